''' <summary>
''' Checks the Shared helpers of clsFormula that turn clock text into seconds, periods and
''' statistics, then the counters of clsTeam and the timing text of clsPuckPosition. Every test
''' calls these members directly with literal inputs and compares the returned value or the object's
''' fields. No test here runs calcPPPK, so this class joins no collection and keeps no state between
''' tests.
''' </summary>
Public Class FormulaTests

    <Fact>
    Public Sub ClockHelpersConvertBetweenTextAndSeconds()
        ' Minutes and seconds add up as 12*60+34=754; a text without a colon counts as seconds,
        ' and Nothing gives 0.
        Assert.Equal(754, clsFormula.anytime2sec("12:34"))
        Assert.Equal(45, clsFormula.anytime2sec("45"))
        Assert.Equal(0, clsFormula.anytime2sec(Nothing))
        Assert.Equal("1234", clsFormula.returnNumbersOnly("12:34 min"))
        ' sec2mmss gives minutes and seconds without a colon, so 754 becomes "1234", and a
        ' negative time gives "0000".
        Assert.Equal("1234", clsFormula.sec2mmss(754))
        Assert.Equal("0000", clsFormula.sec2mmss(-5))
        ' returnDottedNumbers pads to four digits before adding the colon;
        ' returnSingleDottedNumbers drops one leading zero of the minutes but keeps three minute
        ' digits, as "12345" gives "123:45".
        Assert.Equal("00:05", clsFormula.returnDottedNumbers("5"))
        Assert.Equal("12:34", clsFormula.returnDottedNumbers("1234"))
        Assert.Equal("5:23", clsFormula.returnSingleDottedNumbers("523"))
        Assert.Equal("5:23", clsFormula.returnSingleDottedNumbers("0523"))
        Assert.Equal("123:45", clsFormula.returnSingleDottedNumbers("12345"))
        Assert.Equal("5 : 23", clsFormula.ReturnDottedNumbersWithSpace("523"))
        Assert.Equal("07", clsFormula.leadingZero2stellig(7))
        Assert.Equal("12", clsFormula.leadingZero2stellig(12))
        Assert.Equal(42, clsFormula.returnIntOrX("42", -1))
        ' A text that does not parse gives back the second argument.
        Assert.Equal(-1, clsFormula.returnIntOrX("x", -1))
    End Sub

    <Fact>
    Public Sub PeriodsFromStatusWordsAndClock()
        ' The status words map to fixed codes: 0 before the game, 12 for the second overtime, 100
        ' after the game.
        Assert.Equal(0, clsFormula.GetPeriodFromMMSS("PRE-GAME", 3, 1200, 1, 300, True))
        Assert.Equal(12, clsFormula.GetPeriodFromMMSS("START-OT2", 3, 1200, 1, 300, True))
        Assert.Equal(100, clsFormula.GetPeriodFromMMSS("END-GAME", 3, 1200, 1, 300, True))
        ' "2130" is 21:30, which is 1290 seconds and thus past the first 1200-second period,
        ' giving period 2.
        Assert.Equal(2, clsFormula.GetPeriodFromMMSS("2130", 3, 1200, 0, 0, False))
        ' without overtime the end of regulation stays in the last period
        Assert.Equal(3, clsFormula.GetPeriodFromMMSS("6000", 3, 1200, 0, 0, False))
        ' "6200" is 3720 seconds, inside the 300-second overtime after 3600 of regulation, so
        ' period 11; "6500" is 3900 seconds, exactly 3600+300, and already counts as the shootout,
        ' 99.
        Assert.Equal(11, clsFormula.GetPeriodFromMMSS("6200", 3, 1200, 1, 300, True))
        Assert.Equal(99, clsFormula.GetPeriodFromMMSS("6500", 3, 1200, 1, 300, True))
        ' each further overtime starts one overtime length after the one before
        Assert.Equal(12, clsFormula.GetPeriodFromMMSS("8000", 3, 1200, 3, 1200, False))
        Assert.Equal(13, clsFormula.GetPeriodFromMMSS("10000", 3, 1200, 3, 1200, False))
        ' more than one overtime rules out the shootout, and the last overtime is the cap
        Assert.Equal(12, clsFormula.GetPeriodFromMMSS("9000", 3, 1200, 2, 300, True))
        Assert.Equal("2", clsFormula.GetHumanReadablePeriod(2))
        Assert.Equal("OT", clsFormula.GetHumanReadablePeriod(12))
        Assert.Equal("GWS", clsFormula.GetHumanReadablePeriod(99))
    End Sub

    <Fact>
    Public Sub StatisticFormulas()
        ' prozent gives the first value as a percentage of the second, 3 of 12 being 25, and a
        ' zero base gives 0.
        Assert.Equal(25.0, clsFormula.prozent(3, 12))
        Assert.Equal(0.0, clsFormula.prozent(3, 0))
        ' 3 goals against in 1800 seconds played scale to 6 per 3600-second game; no time played
        ' gives 0.
        Assert.Equal(6D, clsFormula.GoalAgainstAverage(3, 1800, 3600))
        Assert.Equal(0D, clsFormula.GoalAgainstAverage(3, 0, 3600))
        Dim today As DateTime = DateTime.Today
        Assert.Equal(20, clsFormula.calculateAge(today.AddYears(-20)))
        Assert.Equal(19, clsFormula.calculateAge(today.AddYears(-20).AddDays(1)))
        Assert.Equal(0, clsFormula.calculateAge(today))
    End Sub

    <Fact>
    Public Sub TeamCountersAndTotals()
        ' addGoal takes a period code: five calls give a total of four, and only the one with code
        ' 11 reaches the overtime counter.
        Dim team As New clsTeam
        team.addGoal(1)
        team.addGoal(3)
        team.addGoal(11)
        team.addGoal(99)
        team.addGoal(7)
        Assert.Equal(4, team.goalsTotal)
        Assert.Equal(1, team.goalsPerOVT)
        team.goalsTotal = 50
        ' goalsTotal is derived from the period counters, so the assignment of 50 above leaves it
        ' at 4.
        Assert.Equal(4, team.goalsTotal)
        team.addSOG(2)
        team.addSOG(12)
        Assert.Equal(2, team.shotsOnGoalTotal)
        team.PIMPer1 = 2
        team.PIMPerOVT = 5
        ' The PIM total sums the period fields, 2+5=7, and with period 4's 10 added below it
        ' becomes 17.
        Assert.Equal(7, team.PIMTotal)
        ' the totals count period 4 as well
        team.addGoal(4)
        team.addSOG(4)
        team.PIMPer4 = 10
        Assert.Equal({5, 3, 17}, {team.goalsTotal, team.shotsOnGoalTotal, team.PIMTotal})
        team.addFaceoff(True)
        team.addFaceoff(False)
        team.addFaceoffWithZone(0, True)
        team.addFaceoffWithZone(2, False)
        team.addFaceoffWithZone(5, True)
        ' Only the two plain addFaceoff calls reach the totals, giving 2 opportunities and 1 win;
        ' zone 0 counts as defensive zone, zone 2 as offensive zone, and zone 5 raises none of the
        ' counters checked here.
        Assert.Equal({2, 1, 1, 1, 0, 1, 0}, {team.FaceoffOppTotal, team.FaceoffSuccessTotal, team.FaceoffOppDefZone, team.FaceoffSuccessDefZone, team.FaceoffOppNeutralZone, team.FaceoffOppOffZone, team.FaceoffSuccessOffZone})
        team.resetGoals()
        team.resetFaceoffs()
        Assert.Equal(0, team.goalsTotal)
        Assert.Equal(0, team.FaceoffOppTotal)
    End Sub

    <Fact>
    Public Sub PuckPositionDurationAndText()
        ' A start of 65000 ms shows as "01:05"; until an end is set the end and duration show as
        ' "--:--", and exitZone starts at -1.
        Dim pp As New clsPuckPosition(65000, True, 0)
        Assert.Equal(-1, pp.exitZone)
        Assert.Equal("01:05 --:-- --:-- >LEFT2right> homeDEF", pp.displayedtype)
        pp.timeEndMS = 90000
        pp.exitZone = 1
        ' The duration is end minus start, 90000-65000=25000 ms, and a set exitZone adds its zone
        ' after a ">".
        Assert.Equal(25000, pp.durationMS)
        Assert.Equal("01:05 01:30 00:25 >LEFT2right> homeDEF>NEUTRAL", pp.displayedtype)
        Dim mirrored As New clsPuckPosition(0, False, 1)
        mirrored.timeEndMS = 3725000
        mirrored.exitZone = 0
        ' 3725000 ms is 3725 seconds, shown as "62:05" because the minutes run past 60.
        Assert.Equal("00:00 62:05 62:05 <RIGHT2left< homeNEU>ON ATTACK", mirrored.displayedtype)
        Dim backwards As New clsPuckPosition(5000, True, 2)
        ' With no end set, a start of 5000 ms gives a duration of 0 rather than a negative one.
        Assert.Equal(0, backwards.durationMS)
    End Sub

End Class
