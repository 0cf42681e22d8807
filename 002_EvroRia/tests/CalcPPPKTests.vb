''' <summary>
''' clsFormula keeps its power-play state in Shared fields, so every test that runs calcPPPK
''' belongs to this collection and none of them run in parallel.
''' </summary>
<Collection("calcPPPK")>
Public Class CalcPPPKTests

    ''' <summary>
    ''' Builds a penalty of the given length in minutes, stored in seconds, so 2 gives 120 and 5
    ''' gives 300; gametime is the second the penalty is called and offender the player number.
    ''' </summary>
    Friend Shared Function Penalty(home As Boolean, offender As Integer, gametime As Integer, minutes As Integer) As clsPenalty
        Return New clsPenalty With {.isHomeTeam = home, .offender = offender, .gametime = gametime, .penaltyLengthSeconds = minutes * 60}
    End Function

    Friend Shared Function Goal(home As Boolean, gametime As Integer) As clsGoal
        Return New clsGoal With {.scoredByHomeTeam = home, .gametime = gametime}
    End Function

    ''' <summary>Ten minutes played of a 60-minute game.</summary>
    Friend Shared Function Report(penalties As clsPenalty(), goals As clsGoal()) As CompleteGameReport
        ' The clock text "10:00" is 600 seconds, which lies past every penalty end these tests
        ' expect (the latest is 520), so calcPPPK weighs each penalty and goal as already played.
        Dim cgr As New CompleteGameReport
        cgr.gamedata.currentGameTime = "10:00"
        cgr.gamedata.gameEndTimeSeconds = 3600
        cgr.penalties.AddRange(penalties)
        cgr.goals.AddRange(goals)
        Return cgr
    End Function

    ''' <summary>
    ''' Order is power-play goals, power-play opportunities, shorthanded successes, shorthanded
    ''' opportunities, so each Assert.Equal below compares all four counters of a team at once.
    ''' </summary>
    Private Shared Function PowerPlay(team As clsTeam) As Integer()
        Return {team.PowerplaySuccess, team.PowerPlayOpp, team.ShorthandedSuccess, team.ShorthandedOpp}
    End Function

    <Fact>
    Public Sub PowerPlayGoalEndsTheMinor()
        ' The home minor runs 100 to 220 and the away goal at 150 falls inside it: the away team
        ' scores one power play of one, the home team has one shorthanded chance without a kill,
        ' the minor ends at 150 and the goal gets gameStrength 1.
        Dim cgr = clsFormula.calcPPPK(Report({Penalty(True, 10, 100, 2)}, {Goal(False, 150)}), 2, 5)
        Assert.Equal({1, 1, 0, 0}, PowerPlay(cgr.AwayTeam))
        Assert.Equal({0, 0, 0, 1}, PowerPlay(cgr.HomeTeam))
        Assert.Equal(100, cgr.penalties(0).calcStartTime)
        Assert.Equal(150, cgr.penalties(0).calcEndTime)
        Assert.Equal("2", cgr.penalties(0).kombiTyp)
        Assert.Equal(1, cgr.goals(0).gameStrength)
    End Sub

    <Fact>
    Public Sub MinorRunsOutWithoutGoal()
        ' The goal at 300 comes after the minor ran out at 220, so it counts at even strength (0),
        ' and the home team's unbroken kill counts as a shorthanded success.
        Dim cgr = clsFormula.calcPPPK(Report({Penalty(True, 10, 100, 2)}, {Goal(True, 300)}), 2, 5)
        Assert.Equal({0, 1, 0, 0}, PowerPlay(cgr.AwayTeam))
        Assert.Equal({0, 0, 1, 1}, PowerPlay(cgr.HomeTeam))
        Assert.Equal(220, cgr.penalties(0).calcEndTime)
        Assert.Equal(0, cgr.goals(0).gameStrength)
        ' a second run on the same report, stopped before the penalty starts, gives its nominal times
        cgr.gamedata.currentGameTime = "01:00"
        ' The results are read from cgr itself afterwards, since calcPPPK updates the report it is
        ' given.
        clsFormula.calcPPPK(cgr, 2, 5)
        Assert.Equal({100, 220}, {cgr.penalties(0).calcStartTime, cgr.penalties(0).calcEndTime})
    End Sub

    <Fact>
    Public Sub PowerPlayGoalLeavesAPenaltyOfTheScorersTeamToItsTeam()
        ' one team scores on the power play in the second its own minor is called, then the other on theirs
        For Each home As Boolean In {True, False}
            ' The other team's minor runs from 100; the goal of the team `home` at 150 ends it and
            ' only then does that team's own minor start, which the other team's goal at 200 ends,
            ' so each side scores one power play of one; the loop checks both sides.
            Dim ownMinor = Penalty(home, 10, 150, 2)
            Dim cgr = clsFormula.calcPPPK(Report({Penalty(Not home, 20, 100, 2), ownMinor}, {Goal(home, 150), Goal(Not home, 200)}), 2, 5)
            Assert.Equal({1, 1, 0, 1}, PowerPlay(cgr.HomeTeam))
            Assert.Equal({1, 1, 0, 1}, PowerPlay(cgr.AwayTeam))
            Assert.Equal({1, 1}, {cgr.goals(0).gameStrength, cgr.goals(1).gameStrength})
            Assert.Equal({150, 200}, {ownMinor.calcStartTime, ownMinor.calcEndTime})
        Next
    End Sub

    <Fact>
    Public Sub EqualCoincidentalMinorsGiveNoPowerPlay()
        ' Equal minors at the same second cancel out: neither team gets a power play, and the goal
        ' at 150 stays at even strength.
        Dim cgr = clsFormula.calcPPPK(Report({Penalty(True, 10, 100, 2), Penalty(False, 20, 100, 2)}, {Goal(False, 150)}), 2, 5)
        Assert.Equal({0, 0, 0, 0}, PowerPlay(cgr.HomeTeam))
        Assert.Equal({0, 0, 0, 0}, PowerPlay(cgr.AwayTeam))
        Assert.Equal(0, cgr.goals(0).gameStrength)
        ' penalties that never went on the clock keep their nominal times
        Assert.Equal(100, cgr.penalties(1).calcStartTime)
        Assert.Equal(220, cgr.penalties(1).calcEndTime)
    End Sub

    <Fact>
    Public Sub MajorPlusMinorIsServedPartAfterPart()
        Dim major = Penalty(True, 10, 100, 5)
        Dim minor = Penalty(True, 10, 100, 2)
        ' Both penalties are passed minor first, yet the major becomes part 1: it runs 100 to
        ' 100+300=400, then the minor 400 to 400+120=520, and each part gives the away team one
        ' opportunity.
        Dim cgr = clsFormula.calcPPPK(Report({minor, major}, {}), 2, 5)
        Assert.Equal("5+2", major.kombiTyp)
        Assert.Equal({1, 2}, {major.partNr, minor.partNr})
        Assert.Equal({100, 400}, {major.calcStartTime, major.calcEndTime})
        Assert.Equal({400, 520}, {minor.calcStartTime, minor.calcEndTime})
        Assert.Equal(2, cgr.AwayTeam.PowerPlayOpp)
    End Sub

    <Fact>
    Public Sub GoalDoesNotEndAMajor()
        ' The major keeps its full 100 to 400 although the away team scores twice within it, and
        ' both goals count as power-play goals.
        Dim cgr = clsFormula.calcPPPK(Report({Penalty(True, 10, 100, 5)}, {Goal(False, 150), Goal(False, 160)}), 2, 5)
        Assert.Equal(400, cgr.penalties(0).calcEndTime)
        Assert.Equal(2, cgr.AwayTeam.PowerplaySuccess)
        Assert.Equal({1, 1}, {cgr.goals(0).gameStrength, cgr.goals(1).gameStrength})
    End Sub

End Class
