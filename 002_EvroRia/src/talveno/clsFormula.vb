' Converts and formats game clock strings, derives period codes and small statistics, and computes
' each team's powerplay and shorthanded figures from a CompleteGameReport. calcPPPK drives the
' main path. It groups each team's minor and major penalties by offender and second into
' combination types. It then cancels simultaneous penalties of both teams in two trial orders and
' keeps the better result in homePenalties and awayPenalties. Finally it simulates the game second
' by second with one bench out-list per team, setting each goal's gameStrength and counting
' opportunities and goals before writing the totals to both teams. All working lists are Shared
' fields that calcPPPK fills and the search helpers read, so those helpers only give meaningful
' results during a calcPPPK run, and two runs must not overlap.
Namespace talveno
Public Class clsFormula
    ''' <summary>
    ''' Penalties of each team that survive the cancellation step in calcPPPK. The simulation and
    ''' searchMyPenalty look up combination parts in these lists. While the simulation runs,
    ''' hasBeenAdded on their items means the penalty has already been put on the bench.
    ''' </summary>
    Public Shared homePenalties As List(Of clsPenalty)
    Public Shared awayPenalties As List(Of clsPenalty)
    ''' <summary>
    ''' Every minor and major penalty grouped by calcPPPK, in grouping order. The major phase
    ''' appends first and the minor phase second, and the parts of each combination are added
    ''' together in partNr order. The cancellation loop walks this list.
    ''' </summary>
    Public Shared preSortPenalties As List(Of clsPenalty)

    ''' <summary>
    ''' Scratch lists for one cancellation group, split by team. They hold the source penalty plus
    ''' every not yet grouped penalty of either team at the same second, and they are rebuilt for
    ''' each group.
    ''' </summary>
    Public Shared zwischenListeHome As List(Of clsPenalty)
    Public Shared zwischenListeAway As List(Of clsPenalty)

    ''' <summary>
    ''' Goals of the current report, split by the scoring side at the start of calcPPPK.
    ''' </summary>
    Public Shared homeGoals As List(Of clsGoal)
    Public Shared awayGoals As List(Of clsGoal)


    ''' <summary>
    ''' Simulated penalty bench per team, where item 0 is the earliest started penalty still
    ''' running. Away count minus home count is the strength value written to goals.
    ''' searchPenaltyAtNowNewPenalties only offers a penalty while its team's list holds fewer than
    ''' two items, but follow-up combination parts are added without that check.
    ''' </summary>
    Public Shared listPlayersOutHome As List(Of clsPenalty)
    Public Shared listPlayersOutAway As List(Of clsPenalty)

    ''' <summary>
    ''' Report currently processed by calcPPPK. searchPenaltiesAt reads its penalties, and calcPPPK
    ''' changes the penalty and goal objects inside it and then returns the same object.
    ''' </summary>
    Public Shared savedata As CompleteGameReport

    ''' <summary>
    ''' Reads a clock value by keeping only its digits, taking the last two as seconds and
    ''' everything before them as minutes. "12:34" becomes "1234" and gives 12*60+34 = 754; "1:05"
    ''' becomes "105" and gives 65; one or two digits are seconds only, so "45" gives 45. The
    ''' seconds part is not range checked, so "199" gives 60+99 = 159. A string without digits gives
    ''' 0, because no branch runs and both parts keep their default of 0.
    ''' </summary>
    Public Shared Function anytime2sec(ByVal zeit As String) As Integer
        zeit = returnNumbersOnly(zeit)

        Dim minStr, sekStr As Integer
        If zeit.Length = 1 Then
            sekStr = Int(zeit)
        End If

        If zeit.Length = 2 Then
            sekStr = Int(zeit)
        End If

        If zeit.Length = 3 Then
            minStr = Int(zeit.Substring(0, 1))
            sekStr = Int(zeit.Substring(1, 2))
        End If

        If zeit.Length >= 4 Then
            ' Four or more digits make all leading digits the minutes, so "12034" gives 120
            ' minutes and 34 seconds, which is 7234 seconds.
            minStr = Int(zeit.Substring(0, zeit.Length - 2))
            sekStr = Int(zeit.Substring(zeit.Length - 2, 2))
        End If

        Return (minStr * 60) + sekStr


    End Function

    ''' <summary>
    ''' Builds a string of the digits 0-9 in their original order and drops everything else,
    ''' including signs and separators, so "-12:3a4" gives "1234". Nothing is treated like an empty
    ''' input and gives an empty result.
    ''' </summary>
    Public Shared Function returnNumbersOnly(ByVal sString As String) As String
        If IsNothing(sString) Then
            sString = ""
        End If
        Dim ausgabe As String = ""
        For i = 0 To sString.Length - 1
            If sString.Substring(i, 1) Like "[0-9]" Then ausgabe = ausgabe & sString.Substring(i, 1)
        Next
        Return ausgabe

    End Function

    ''' <summary>
    ''' Counterpart of anytime2sec: it writes minutes and seconds as at least two digits each
    ''' without a separator. 754 gives "1234" and 65 gives "0105", and anytime2sec reads both back
    ''' to the same number. Minutes above 99 widen the minute part, so 6000 gives "10000". Any
    ''' negative input collapses to "0000".
    ''' </summary>
    Public Shared Function sec2mmss(ByVal sec As Integer) As String
        If sec < 0 Then
            Return "0000"
        End If
        ' Math.Floor returns a Double that is narrowed back to Integer here; for non-negative
        ' input this is the number of whole minutes.
        Dim min As Integer = Math.Floor(sec / 60)
        Dim se As Integer = sec - (min * 60)

        Return min.ToString("00") & se.ToString("00")

    End Function

    ''' <summary>
    ''' Inserts a colon before the last two characters of a digit string such as sec2mmss produces
    ''' and pads the minute part to two characters. "5" gives "00:05", "105" gives "01:05" and
    ''' "1234" gives "12:34". A single space or an empty input gives an empty string. The characters
    ''' are not checked to be digits.
    ''' </summary>
    Public Shared Function returnDottedNumbers(ByVal sString As String) As String
        Dim ausgabe As String = String.Empty
        If sString = " " Then sString = ""
        If sString.Length = 0 Then ausgabe = ""
        If sString.Length = 1 Then ausgabe = "00:0" & sString
        If sString.Length = 2 Then ausgabe = "00:" & sString
        If sString.Length = 3 Then ausgabe = "0" & sString.Substring(0, 1) & ":" & sString.Substring(1, 2)
        If sString.Length >= 4 Then ausgabe = sString.Substring(0, sString.Length - 2) & ":" & sString.Substring(sString.Length - 2, 2)

        Return ausgabe
    End Function

    ''' <summary>
    ''' Like returnDottedNumbers, but with a single-character minute part for short input: "5" gives
    ''' "0:05" and "105" gives "1:05". For exactly four characters only the second character is used
    ''' as minutes, so "0534" gives "5:34". Five or more characters keep all leading characters, so
    ''' "12034" gives "120:34".
    ''' </summary>
    Public Shared Function returnSingleDottedNumbers(ByVal sString As String) As String
        Dim ausgabe As String = String.Empty
        If sString = " " Then sString = ""
        If sString.Length = 0 Then ausgabe = ""
        If sString.Length = 1 Then ausgabe = "0:0" & sString
        If sString.Length = 2 Then ausgabe = "0:" & sString
        If sString.Length = 3 Then ausgabe = sString.Substring(0, 1) & ":" & sString.Substring(1, 2)

        If sString.Length = 4 Then ausgabe = sString.Substring(1, 1) & ":" & sString.Substring(sString.Length - 2, 2)
        If sString.Length > 4 Then ausgabe = sString.Substring(0, sString.Length - 2) & ":" & sString.Substring(sString.Length - 2, 2)

        Return ausgabe
    End Function

    ''' <summary>
    ''' Uses the same padding as returnDottedNumbers with " : " as separator, then cuts off one
    ''' leading zero. "105" becomes "01 : 05" and then "1 : 05"; "5" becomes "00 : 05" and then "0 :
    ''' 05".
    ''' </summary>
    Public Shared Function ReturnDottedNumbersWithSpace(ByVal sString As String) As String
        Dim ausgabe As String = String.Empty
        If sString = " " Then sString = ""
        If sString.Length = 0 Then ausgabe = ""
        If sString.Length = 1 Then ausgabe = "00 : 0" & sString
        If sString.Length = 2 Then ausgabe = "00 : " & sString
        If sString.Length = 3 Then ausgabe = "0" & sString.Substring(0, 1) & " : " & sString.Substring(1, 2)
        If sString.Length >= 4 Then ausgabe = sString.Substring(0, sString.Length - 2) & " : " & sString.Substring(sString.Length - 2, 2)
        ' The cut keeps the six characters after the zero, which is exactly the rest of a
        ' seven-character result such as "01 : 05".
        If ausgabe.StartsWith("0") Then ausgabe = ausgabe.Substring(1, 6)
        Return ausgabe
    End Function


    ''' <summary>
    ''' Maps a clock string to a period code. Status labels such as "START-2" or "END-OT" map
    ''' straight to their code: 0 for pre-game, warm-up and break, 100 for the game end, and the
    ''' same code for the start and end of one period. Any other text falls through to the
    ''' calculation from elapsed seconds, where overtimes count from 11 and the shootout is 99. In
    ''' that calculation anytime2sec keeps only the digits of the string.
    ''' </summary>
    Public Shared Function GetPeriodFromMMSS(ByVal time As String, ByVal periodNum As Integer, ByVal periodLengthSec As Integer, ByVal ovtNum As Integer, ByVal ovtLengthSec As Integer, ByVal hasGWS As Boolean) As Integer
        'Periodennummerierung: P1-P4 = 1-4, OT1 = 11, OT2=12, ... PS=99
        If ovtNum > 1 Then hasGWS = False
        If Not IsNumeric(time) Then
            Select Case time
                'time readable from output to number...
                Case "PRE-GAME"
                    Return 0
                Case "WARM-UP"
                    Return 0
                Case "START-1"
                    Return 1
                Case "START-2"
                    Return 2
                Case "START-3"
                    Return 3
                Case "START-4"
                    Return 4
                Case "START-OVT", "START-OT"
                    Return 11
                Case "START-OT2"
                    Return 12
                Case "START-OT3"
                    Return 13
                Case "START-OT4"
                    Return 14
                Case "START-PS"
                    Return 99
                Case "END-1"
                    Return 1
                Case "END-2"
                    Return 2
                Case "END-3"
                    Return 3
                Case "END-4"
                    Return 4
                Case "END-OVT", "END-OT"
                    Return 11
                Case "END-OT2"
                    Return 12
                Case "END-OT3"
                    Return 13
                Case "END-OT4"
                    Return 14
                Case "END-GAME"
                    Return 100
                Case "BREAK"
                    Return 0

            End Select
        End If

        ' Counts how many full periods have elapsed. With three periods of 1200 seconds, 2500
        ' seconds passes the 1200 and 2400 marks and gives period 3, and 3700 seconds passes all
        ' three marks and gives 4.
        Dim period As Integer = 1
        Dim sec As Integer = anytime2sec(time)
        For i = 1 To periodNum
            If sec >= (periodLengthSec * i) Then period += 1
        Next
        ' Without overtime or shootout, time past the end of regulation stays in the last period,
        ' so the 4 above is cut back to 3.
        If ovtNum = 0 And hasGWS = False Then
            If period > periodNum Then period = periodNum
        End If

        If ovtNum > 0 Then
            ' Any time at or after the end of regulation starts the overtime numbering at 11, and
            ' every further full overtime length adds one. With 3 periods of 1200 seconds and
            ' 300-second overtimes, 3900 seconds is 300 past regulation, so period 11 becomes 12.
            ' Times still inside regulation keep the period from the loop above.
            If (sec - (periodNum * periodLengthSec)) >= 0 Then period = 11
            For j = 12 To 98
                If (sec - (periodNum * periodLengthSec)) >= (ovtLengthSec * (j - 11)) Then period += 1
            Next
            If hasGWS = False Then
                ' Without a shootout, the overtime code is capped at the last played overtime;
                ' with one overtime, everything after regulation reports 11.
                If period > 10 + ovtNum Then period = 10 + ovtNum
            End If
        End If

        ' With a shootout, any time at or beyond regulation plus all overtimes is reported as 99;
        ' for 3x1200 with one 300-second overtime that threshold is 3900. More than one overtime
        ' switches hasGWS off at the top, so this branch then never applies.
        If ovtNum < 99 And hasGWS = True Then
            If sec >= (periodNum * periodLengthSec + ovtNum * ovtLengthSec) Then period = 99
        End If
        Return period
    End Function

    ''' <summary>
    ''' Codes 11 to 98 are all shown as "OT" without their overtime number and 99 as "GWS". Every
    ''' other value, including 0 and 100, is shown as its plain number.
    ''' </summary>
    Public Shared Function GetHumanReadablePeriod(ByVal period As Integer) As String
        If period > 10 And period <= 98 Then Return "OT"
        If period = 99 Then Return "GWS"
        Return period.ToString
    End Function

#Region "Formulas"
    ''' <summary>
    ''' Pads values below 10 with one zero, so 7 gives "07" while 12 stays "12".
    ''' </summary>
    Public Shared Function leadingZero2stellig(ByVal zahl As Integer) As String
        If zahl < 10 Then
            Return "0" & zahl.ToString
        Else
            Return zahl.ToString
        End If
    End Function
    ''' <summary>
    ''' Returns the string as an Integer when IsNumeric accepts it, and the fallback x otherwise.
    ''' The implicit conversion rounds decimal text to a whole number, so "3.7" gives 4.
    ''' </summary>
    Public Shared Function returnIntOrX(ByVal str As String, ByVal x As Integer) As Integer
        If IsNumeric(str) Then
            Return str
        Else
            Return x
        End If
    End Function
    ''' <summary>
    ''' Expresses wert as a percentage of maximum, so 3 of 12 gives 25. A zero maximum returns 0
    ''' instead of dividing.
    ''' </summary>
    Public Shared Function prozent(ByVal wert As Double, ByVal maximum As Double) As Double
        If maximum = 0 Then Return 0
        Return (wert * 100) / maximum
    End Function

    ''' <summary>
    ''' Age in completed years against today's date. It takes the year difference and reduces it by
    ''' one when this year's birthday has not yet been reached, judged first by month and then,
    ''' within the same month, by day. A birth year equal to or after the current year returns 0.
    ''' </summary>
    Public Shared Function calculateAge(dtBirth As DateTime) As Integer
        ' Date der heute wird 0Uhr
        Dim dtnow As New DateTime(DateTime.Now.Year, DateTime.Now.Month, DateTime.Now.Day)

        If dtBirth.Year >= dtnow.Year Then
            Return 0
        Else
            If dtBirth.Month > dtnow.Month Then Return dtnow.Year - dtBirth.Year - 1
            If dtBirth.Month < dtnow.Month Then Return dtnow.Year - dtBirth.Year
            ' In the birth month, a birthday later in the month than today means the year is not
            ' complete yet; on the birthday itself the full difference is returned.
            If dtBirth.Day > dtnow.Day Then Return dtnow.Year - dtBirth.Year - 1
            Return dtnow.Year - dtBirth.Year
        End If
    End Function

    ''' <summary>
    ''' Scales goals against to one regular game as goalsAllowed * regularGameTime / secondsPlayed,
    ''' so 3 goals in 5400 seconds with a 3600-second game give 2. No time played returns 0 instead
    ''' of dividing by zero.
    ''' </summary>
    Public Shared Function GoalAgainstAverage(goalsAllowed As Integer, secondsPlayed As Integer, ByVal regularGameTime As Integer) As Decimal
        If secondsPlayed = 0 Then Return 0
        Return (goalsAllowed * regularGameTime) / secondsPlayed
    End Function

#End Region


#Region "Compute PP and PK for a game"

    ''' <summary>
    ''' minorMinutes and majorMinutes define the only penalty lengths that count, at minutes * 60
    ''' seconds; every other length is left out of the powerplay logic. The steps must run in this
    ''' order: reset and classify the report's penalties, group them per offender and second, cancel
    ''' simultaneous penalties, then simulate every second up to the current game time. The report's
    ''' penalties and goals are changed in place and the same report object is returned.
    ''' </summary>
    Public Shared Function calcPPPK(ByVal sd As CompleteGameReport, ByVal minorMinutes As Integer, ByVal majorMinutes As Integer) As CompleteGameReport
        ' searchPenaltiesAt reads the penalties through this shared field, so it has to be set
        ' before the grouping phases.
        savedata = sd

        Debug.WriteLine("START--------------------------------------------------------------------")

        ' Fresh lists on every call keep results of an earlier report from leaking into this one.
        homeGoals = New List(Of clsGoal)
        awayGoals = New List(Of clsGoal)
        homePenalties = New List(Of clsPenalty)
        awayPenalties = New List(Of clsPenalty)
        preSortPenalties = New List(Of clsPenalty)
        Dim calcLog As New System.Text.StringBuilder

        For Each tempGoal In savedata.goals
            If tempGoal.scoredByHomeTeam = True Then
                homeGoals.Add(tempGoal)
            Else
                awayGoals.Add(tempGoal)
            End If
        Next

        'Make sure every "unused" penalty has its status set to hasAdded=True, and set influencesGS to true/default
        For Each pen In savedata.penalties
            ' Each run starts from a clean state, so fields left by an earlier call cannot
            ' influence grouping, cancellation or the simulated times. A value of -1 in
            ' calcStartTime and calcEndTime means the penalty has not been placed on the bench
            ' yet.
            pen.hasBeenAdded = False
            pen.isCoincidentalUp = False
            pen.isCoincidentalDown = False
            pen.partNr = 0
            pen.influencesGS = True
            pen.isSearchSource = False
            pen.kombiTyp = ""
            pen.calcStartTime = -1
            pen.calcEndTime = -1

            ' Penalties of any other length are marked as already handled and as not influencing
            ' game strength. Both grouping phases and searchPenaltiesAt therefore skip them, and
            ' they only get their times in the final loop.
            If pen.penaltyLengthSeconds = minorMinutes * 60 Or pen.penaltyLengthSeconds = majorMinutes * 60 Then
                'do nothing
            Else
                pen.hasBeenAdded = True
                pen.influencesGS = False
            End If

        Next

        'Write PenaltyKombi Status to penalty, in two phases - first major, then minor
        'first major:
        Dim searchResponse As List(Of clsPenalty)
        ' Phase one groups every major not yet handled with the other unhandled penalties of the
        ' same team, offender and second. The major is flagged as search source first, so
        ' searchPenaltiesAt does not return it as its own partner. Every penalty put into a group
        ' gets hasBeenAdded set, which keeps it from being grouped twice. A major with three or
        ' more partners matches no case below, so this phase leaves it and its partners ungrouped.
        For Each pen In savedata.penalties
            If pen.hasBeenAdded = False And pen.penaltyLengthSeconds = majorMinutes * 60 Then
                pen.isSearchSource = True
                searchResponse = New List(Of clsPenalty)
                searchResponse = searchPenaltiesAt(pen.gametime, pen.isHomeTeam, pen.offender)
                Select Case searchResponse.Count
                    Case 0 ' single MAJOR penalty with no 2min GS change
                        pen.hasBeenAdded = True
                        ' partNr stays 0 from the reset, which marks this later as a stand-alone
                        ' penalty rather than a combination part.
                        pen.kombiTyp = "5"
                        preSortPenalties.Add(pen)
                    Case 1 ' Es gibt einen weiteren Strafkollegen
                        ' With one partner the type depends only on the partner's length. The
                        ' major becomes part 1 and the partner part 2, so in the simulation the
                        ' partner runs after the major.
                        If searchResponse(0).penaltyLengthSeconds = minorMinutes * 60 Then
                            ' mit Kleinfeldbank
                            pen.kombiTyp = "5+2"
                            searchResponse(0).kombiTyp = "5+2"
                        Else
                            'mit Großfeldbank
                            pen.kombiTyp = "5+5"
                            searchResponse(0).kombiTyp = "5+5"
                        End If
                        pen.partNr = 1
                        searchResponse(0).partNr = 2
                        pen.hasBeenAdded = True
                        preSortPenalties.Add(pen)
                        searchResponse(0).hasBeenAdded = True
                        preSortPenalties.Add(searchResponse(0))

                    Case 2
                        ' Two partners of equal length give "5+2+2" or "5+5+5", with the parts
                        ' numbered in the order searchPenaltiesAt returned them.
                        If searchResponse(0).penaltyLengthSeconds = searchResponse(1).penaltyLengthSeconds Then
                            Select Case searchResponse(0).penaltyLengthSeconds
                                Case minorMinutes * 60
                                    'mit 2 Kleinfeldstrafen
                                    pen.kombiTyp = "5+2+2"
                                    searchResponse(0).kombiTyp = "5+2+2"
                                    searchResponse(1).kombiTyp = "5+2+2"
                                Case Else
                                    'mit 2 Großfeldstrafen
                                    pen.kombiTyp = "5+5+5"
                                    searchResponse(0).kombiTyp = "5+5+5"
                                    searchResponse(1).kombiTyp = "5+5+5"
                            End Select
                            pen.partNr = 1
                            searchResponse(0).partNr = 2
                            searchResponse(1).partNr = 3
                            'add penalty
                            pen.hasBeenAdded = True
                            preSortPenalties.Add(pen)
                            searchResponse(0).hasBeenAdded = True
                            preSortPenalties.Add(searchResponse(0))
                            searchResponse(1).hasBeenAdded = True
                            preSortPenalties.Add(searchResponse(1))
                        Else
                            'eine Großfeldstrafe + eine Kleinfeldstrafe
                            If searchResponse(0).penaltyLengthSeconds = majorMinutes * 60 Then 'kein partner in 2min...
                                Select Case searchResponse(1).penaltyLengthSeconds

                                    Case minorMinutes * 60
                                        ' mit Kleinfeldstrafe
                                        pen.kombiTyp = "5+5+2"
                                        searchResponse(0).kombiTyp = "5+5+2"
                                        searchResponse(1).kombiTyp = "5+5+2"
                                    Case Else
                                        'mit großfeldstrafe
                                        pen.kombiTyp = "5+5+5"
                                        searchResponse(0).kombiTyp = "5+5+5"
                                        searchResponse(1).kombiTyp = "5+5+5"
                                End Select
                                pen.partNr = 1
                                searchResponse(0).partNr = 2
                                searchResponse(1).partNr = 3
                                'add penalty
                                pen.hasBeenAdded = True
                                preSortPenalties.Add(pen)
                                searchResponse(0).hasBeenAdded = True
                                preSortPenalties.Add(searchResponse(0))
                                searchResponse(1).hasBeenAdded = True
                                preSortPenalties.Add(searchResponse(1))
                            End If

                            If searchResponse(1).penaltyLengthSeconds = majorMinutes * 60 Then ' kein partner in 2min
                                Select Case searchResponse(0).penaltyLengthSeconds

                                    Case minorMinutes * 60
                                        ' mit Kleinfeldstrafe
                                        pen.kombiTyp = "5+5+2"
                                        searchResponse(0).kombiTyp = "5+5+2"
                                        searchResponse(1).kombiTyp = "5+5+2"
                                    Case Else
                                        'mit großfeldstrafe
                                        pen.kombiTyp = "5+5+5"
                                        searchResponse(0).kombiTyp = "5+5+5"
                                        searchResponse(1).kombiTyp = "5+5+5"
                                End Select
                                pen.partNr = 1
                                searchResponse(0).partNr = 3
                                searchResponse(1).partNr = 2
                                'add penalty
                                pen.hasBeenAdded = True
                                preSortPenalties.Add(pen)
                                searchResponse(0).hasBeenAdded = True
                                preSortPenalties.Add(searchResponse(0))
                                searchResponse(1).hasBeenAdded = True
                                preSortPenalties.Add(searchResponse(1))
                            End If

                        End If

                End Select
            End If
        Next

        'second phase: minor
        For Each pen In savedata.penalties
            ' Phase two does the same for the minors left after phase one, giving "2", "2+2" or
            ' "2+2+2" with the source as part 1. A minor with three or more partners matches no
            ' case and is not added to preSortPenalties.
            If pen.hasBeenAdded = False And pen.penaltyLengthSeconds = minorMinutes * 60 Then
                pen.isSearchSource = True
                ' A non-numeric offender is set to 0 before the lookup, so partners are searched
                ' with offender 0.
                If Not IsNumeric(pen.offender) Then pen.offender = 0
                searchResponse = searchPenaltiesAt(pen.gametime, pen.isHomeTeam, pen.offender)
                Select Case searchResponse.Count
                    Case 0 ' single minor penalty with no powerplay
                        pen.hasBeenAdded = True
                        pen.kombiTyp = "2"
                        preSortPenalties.Add(pen)
                    Case 1
                        'Sonderfall 2+2-Bench NICHT im Powerplay
                        pen.kombiTyp = "2+2"
                        searchResponse(0).kombiTyp = "2+2"
                        pen.hasBeenAdded = True
                        pen.partNr = 1
                        preSortPenalties.Add(pen)
                        searchResponse(0).hasBeenAdded = True
                        searchResponse(0).partNr = 2
                        preSortPenalties.Add(searchResponse(0))
                    Case 2

                        System.Diagnostics.Debug.WriteLine("2+2+2")
                        'Typ 2+2+2
                        pen.kombiTyp = "2+2+2"
                        searchResponse(0).kombiTyp = "2+2+2"
                        searchResponse(1).kombiTyp = "2+2+2"
                        pen.hasBeenAdded = True
                        pen.partNr = 1
                        preSortPenalties.Add(pen)
                        searchResponse(0).hasBeenAdded = True
                        searchResponse(0).partNr = 2
                        preSortPenalties.Add(searchResponse(0))
                        searchResponse(1).hasBeenAdded = True
                        searchResponse(1).partNr = 3
                        preSortPenalties.Add(searchResponse(1))
                End Select
            End If


        Next
        calcLog.AppendLine(preSortPenalties.Count.ToString & " MINOR + MAJOR Strafen im gesamten Spiel gefunden")

        ' The grouping flags are cleared on the grouped penalties because the cancellation loop
        ' below gives them new meanings. hasBeenAdded there means already placed in a group, and
        ' isSearchSource marks the source of the current group. The alreadyCounted flags must also
        ' start as False for the completeness counts.
        For Each pen In preSortPenalties
            pen.hasBeenAdded = False
            pen.isSearchSource = False
            pen.isCoincidentalUp = False
            pen.isCoincidentalDown = False
            pen.alreadyCountedUp = False
            pen.alreadyCountedDown = False
        Next

        homePenalties.Clear()
        awayPenalties.Clear()


        ' 1. InPhaseCompute: UP/UP CALCULATION---------------------------------------------------------------------------------------------------------
        'Kleinfeldstrafen nur bewerten, wenn die partnerstrafe auch in 2min-Phase >> sonst nicht in homepenalties übernehmen!
        Dim i As Integer
        ' zeitgleicheStrafen holds the partners found at the source's second.
        ' isPenaltyCoincidental is used first as a found flag in the matching loops and later as
        ' the choice between the UP and the DOWN result.
        Dim zeitgleicheStrafen As List(Of clsPenalty)
        Dim isPenaltyCoincidental As Boolean
        ' Cancellation loop: each penalty not yet in a group becomes the source of a new group.
        ' The group holds all grouped but unplaced penalties of both teams at exactly the same
        ' second, whatever the offender. It is cancelled twice, with majors and minors counted
        ' separately: UP prefers to cancel stand-alone penalties and DOWN prefers combination
        ' parts. The variant that leaves fewer uncancelled penalty groups is kept.
        For Each pen In preSortPenalties

            If pen.hasBeenAdded = False Then
                zwischenListeHome = New List(Of clsPenalty)
                zwischenListeAway = New List(Of clsPenalty)

                ' The source is flagged as search source, so searchPenaltiesAtSameTime does not
                ' return it a second time.
                If pen.isHomeTeam = True Then
                    pen.hasBeenAdded = True
                    pen.isSearchSource = True
                    zwischenListeHome.Add(pen)
                Else
                    pen.hasBeenAdded = True
                    pen.isSearchSource = True
                    zwischenListeAway.Add(pen)
                End If


                zeitgleicheStrafen = searchPenaltiesAtSameTime(pen.gametime)
                calcLog.AppendLine("Found " & zeitgleicheStrafen.Count.ToString & " zeitgleiche Penalties")
                For Each zp In zeitgleicheStrafen
                    If zp.isHomeTeam = True Then
                        zp.hasBeenAdded = True
                        zwischenListeHome.Add(zp)
                    Else
                        zp.hasBeenAdded = True
                        zwischenListeAway.Add(zp)
                    End If
                Next

                'Check the differences in penalty numbers
                Dim numberMajorHome As Integer = 0
                ' Majors and minors only cancel against the same length on the other side, so the
                ' four counts below decide how many of each can cancel out.
                Dim numberMajorAway As Integer = 0
                For Each p In zwischenListeHome
                    If p.penaltyLengthSeconds = majorMinutes * 60 Then
                        numberMajorHome = numberMajorHome + 1
                    End If
                Next
                For Each p In zwischenListeAway
                    If p.penaltyLengthSeconds = majorMinutes * 60 Then
                        numberMajorAway = numberMajorAway + 1
                    End If
                Next

                Dim numberMinorHome As Integer = 0
                Dim numberMinorAway As Integer = 0
                For Each p In zwischenListeHome
                    If p.penaltyLengthSeconds = minorMinutes * 60 Then
                        numberMinorHome = numberMinorHome + 1
                    End If
                Next
                For Each p In zwischenListeAway
                    If p.penaltyLengthSeconds = minorMinutes * 60 Then
                        numberMinorAway = numberMinorAway + 1
                    End If
                Next

                calcLog.AppendLine("UP/UP Unterschied in MAJOR Strafen (Home-Away): " & (numberMajorHome - numberMajorAway).ToString)
                ' UP pass for majors. The side with fewer majors has all of them flagged, and the
                ' other side gets exactly that many flagged: first a stand-alone "5", then a major
                ' from "5+2" or "5+5", then one from a three-part combination. Example: home has
                ' one "5", and away has a "5" and the major of a "5+2". The difference is -1, both
                ' single majors are cancelled and the away "5+2" major remains. With no majors on
                ' the smaller side, the For loop runs zero times and nothing is flagged.
                Select Case (numberMajorHome - numberMajorAway)
                    Case Is < 0 'mehr strafen in Away
                        ' Each pass flags one penalty of the larger side. Flagging the whole
                        ' smaller side again on every pass changes nothing after the first pass.
                        For i = numberMajorHome To 1 Step -1
                            'flag home
                            For Each p In zwischenListeHome
                                If p.penaltyLengthSeconds = majorMinutes * 60 Then
                                    p.isCoincidentalUp = True
                                End If
                            Next
                            'find + flag away
                            isPenaltyCoincidental = False
                            'Fall 1: single 5er
                            For Each paw In zwischenListeAway
                                If paw.penaltyLengthSeconds = majorMinutes * 60 And paw.kombiTyp = "5" And paw.isCoincidentalUp = False Then
                                    paw.isCoincidentalUp = True
                                    isPenaltyCoincidental = True
                                    Exit For
                                End If
                            Next
                            'Fall 2: 5+2 od 5+5
                            If isPenaltyCoincidental = False Then
                                For Each paw In zwischenListeAway
                                    If paw.penaltyLengthSeconds = majorMinutes * 60 And (paw.kombiTyp = "5+2" Or paw.kombiTyp = "5+5") And paw.isCoincidentalUp = False Then
                                        paw.isCoincidentalUp = True
                                        isPenaltyCoincidental = True
                                        Exit For
                                    End If
                                Next
                            End If
                            'Fall 3: 5+2+2 / 5+5+2 / 5+5+5
                            If isPenaltyCoincidental = False Then
                                For Each paw In zwischenListeAway
                                    If paw.penaltyLengthSeconds = majorMinutes * 60 And (paw.kombiTyp = "5+2+2" Or paw.kombiTyp = "5+5+2" Or paw.kombiTyp = "5+5+5") And paw.isCoincidentalUp = False Then
                                        paw.isCoincidentalUp = True
                                        isPenaltyCoincidental = True
                                        Exit For
                                    End If
                                Next
                            End If
                        Next

                    ' Equal numbers cancel every major on both sides.
                    Case 0
                        'flag BOTH
                        For Each ph In zwischenListeHome
                            If ph.penaltyLengthSeconds = majorMinutes * 60 Then
                                ph.isCoincidentalUp = True
                            End If
                        Next
                        For Each paw In zwischenListeAway
                            If paw.penaltyLengthSeconds = majorMinutes * 60 Then
                                paw.isCoincidentalUp = True
                            End If
                        Next

                    Case Is > 0
                        ' Mirror of the case above with home as the larger side: every away major
                        ' is flagged, and home gets numberMajorAway of its majors flagged in the
                        ' same order of preference.
                        For i = numberMajorAway To 1 Step -1
                            'find + flag home
                            isPenaltyCoincidental = False
                            'Fall 1: single 5er
                            For Each paw In zwischenListeHome
                                If paw.penaltyLengthSeconds = majorMinutes * 60 And paw.kombiTyp = "5" And paw.isCoincidentalUp = False Then
                                    paw.isCoincidentalUp = True
                                    isPenaltyCoincidental = True
                                    Exit For
                                End If
                            Next
                            'Fall 2: 5+2 od 5+5
                            If isPenaltyCoincidental = False Then
                                For Each paw In zwischenListeHome
                                    If paw.penaltyLengthSeconds = majorMinutes * 60 And (paw.kombiTyp = "5+2" Or paw.kombiTyp = "5+5") And paw.isCoincidentalUp = False Then
                                        paw.isCoincidentalUp = True
                                        isPenaltyCoincidental = True
                                        Exit For
                                    End If
                                Next
                            End If
                            'Fall 3: 5+2+2 / 5+5+2 / 5+5+5
                            If isPenaltyCoincidental = False Then
                                For Each paw In zwischenListeHome
                                    If paw.penaltyLengthSeconds = majorMinutes * 60 And (paw.kombiTyp = "5+2+2" Or paw.kombiTyp = "5+5+2" Or paw.kombiTyp = "5+5+5") And paw.isCoincidentalUp = False Then
                                        paw.isCoincidentalUp = True
                                        isPenaltyCoincidental = True
                                        Exit For
                                    End If
                                Next
                            End If
                            'flag away
                            For Each pap In zwischenListeAway
                                If pap.penaltyLengthSeconds = majorMinutes * 60 Then
                                    pap.isCoincidentalUp = True
                                End If
                            Next
                        Next
                End Select

                ' UP pass for minors, counted the same way as for majors. The preference is a
                ' stand-alone "2", then a minor from "5+2" or "2+2", then a minor from "5+2+2",
                ' "5+5+2" or "2+2+2".
                Select Case (numberMinorHome - numberMinorAway)
                    Case Is < 0 'mehr strafen in Away
                        For i = numberMinorHome To 1 Step -1
                            'flag home
                            For Each p In zwischenListeHome
                                If p.penaltyLengthSeconds = minorMinutes * 60 Then
                                    p.isCoincidentalUp = True
                                End If
                            Next
                            'find + flag away
                            isPenaltyCoincidental = False
                            'Fall 1: single 2er
                            For Each paw In zwischenListeAway
                                If paw.penaltyLengthSeconds = minorMinutes * 60 And paw.kombiTyp = "2" And paw.isCoincidentalUp = False Then
                                    paw.isCoincidentalUp = True
                                    isPenaltyCoincidental = True
                                    Exit For
                                End If
                            Next
                            'Fall 2: 5+2 od 2+2
                            If isPenaltyCoincidental = False Then
                                For Each paw In zwischenListeAway
                                    If paw.penaltyLengthSeconds = minorMinutes * 60 And (paw.kombiTyp = "5+2" Or paw.kombiTyp = "2+2") And paw.isCoincidentalUp = False Then
                                        paw.isCoincidentalUp = True
                                        isPenaltyCoincidental = True
                                        Exit For
                                    End If
                                Next
                            End If
                            'Fall 3: 5+2+2 / 5+5+2 / 2+2+2
                            If isPenaltyCoincidental = False Then
                                For Each paw In zwischenListeAway
                                    If paw.penaltyLengthSeconds = minorMinutes * 60 And (paw.kombiTyp = "5+2+2" Or paw.kombiTyp = "5+5+2" Or paw.kombiTyp = "2+2+2") And paw.isCoincidentalUp = False Then
                                        paw.isCoincidentalUp = True
                                        isPenaltyCoincidental = True
                                        Exit For
                                    End If
                                Next
                            End If
                        Next
                    Case 0
                        'flag BOTH
                        For Each ph In zwischenListeHome
                            If ph.penaltyLengthSeconds = minorMinutes * 60 Then
                                ph.isCoincidentalUp = True
                            End If
                        Next
                        For Each paw In zwischenListeAway
                            If paw.penaltyLengthSeconds = minorMinutes * 60 Then
                                paw.isCoincidentalUp = True
                            End If
                        Next

                    Case Is > 0
                        ' Home has more minors here, so home minors are picked by preference and
                        ' all away minors are flagged.
                        For i = numberMinorAway To 1 Step -1
                            'find + flag home
                            isPenaltyCoincidental = False
                            'Fall 1: single 2er
                            For Each paw In zwischenListeHome
                                If paw.penaltyLengthSeconds = minorMinutes * 60 And paw.kombiTyp = "2" And paw.isCoincidentalUp = False Then
                                    paw.isCoincidentalUp = True
                                    isPenaltyCoincidental = True
                                    Exit For
                                End If
                            Next
                            'Fall 2: 5+2 od 2+2
                            If isPenaltyCoincidental = False Then
                                For Each paw In zwischenListeHome
                                    If paw.penaltyLengthSeconds = minorMinutes * 60 And (paw.kombiTyp = "5+2" Or paw.kombiTyp = "2+2") And paw.isCoincidentalUp = False Then
                                        paw.isCoincidentalUp = True
                                        isPenaltyCoincidental = True
                                        Exit For
                                    End If
                                Next
                            End If
                            'Fall 3: 5+2+2 / 5+5+2 / 2+2+2
                            If isPenaltyCoincidental = False Then
                                For Each paw In zwischenListeHome
                                    If paw.penaltyLengthSeconds = minorMinutes * 60 And (paw.kombiTyp = "5+2+2" Or paw.kombiTyp = "5+5+2" Or paw.kombiTyp = "2+2+2") And paw.isCoincidentalUp = False Then
                                        paw.isCoincidentalUp = True
                                        isPenaltyCoincidental = True
                                        Exit For
                                    End If
                                Next
                            End If
                            'flag away
                            For Each pap In zwischenListeAway
                                If pap.penaltyLengthSeconds = minorMinutes * 60 Then
                                    pap.isCoincidentalUp = True
                                End If
                            Next
                        Next
                End Select


                'Check whether all are complete
                Dim numberMajorCompleteHome As Integer = 0
                ' UP result, counted per side over the penalties left uncancelled.
                ' numberMajorComplete counts each offender, second and combination type once,
                ' using the alreadyCountedUp flags. numberMajorIncomplete counts uncancelled
                ' combination parts whose group was only partly cancelled. Despite the names, both
                ' counts cover minors and majors. Example: if only the major of a home "5+2" was
                ' cancelled, its minor adds 1 to each count.
                Dim numberMajorCompleteAway As Integer = 0
                Dim numberMajorIncompleteHome As Integer = 0
                Dim numberMajorIncompleteAway As Integer = 0

                For Each p In zwischenListeHome
                    If p.isCoincidentalUp = False Then
                        If p.alreadyCountedUp = False Then
                            numberMajorCompleteHome = numberMajorCompleteHome + 1
                        End If
                        ' Flagging the whole group right after counting keeps its other
                        ' uncancelled parts out of the complete count.
                        flagAllAsAlreadyCountedUp(zwischenListeHome, p.offender, p.gametime, p.kombiTyp)
                        ' Stand-alone penalties (partNr 0) cannot be split, so they never count as
                        ' incomplete.
                        If p.partNr = 0 Then
                            'ignore single Strafes in 4es
                        Else
                            If isPenaltyCompleteUp(zwischenListeHome, p.offender, p.gametime, p.kombiTyp) = False Then
                                numberMajorIncompleteHome = numberMajorIncompleteHome + 1
                            End If
                        End If
                    End If
                Next
                For Each p In zwischenListeAway
                    If p.isCoincidentalUp = False Then
                        If p.alreadyCountedUp = False Then
                            numberMajorCompleteAway = numberMajorCompleteAway + 1
                        End If
                        flagAllAsAlreadyCountedUp(zwischenListeAway, p.offender, p.gametime, p.kombiTyp)
                        If p.partNr = 0 Then
                        Else
                            If isPenaltyCompleteUp(zwischenListeAway, p.offender, p.gametime, p.kombiTyp) = False Then
                                numberMajorIncompleteAway = numberMajorIncompleteAway + 1
                            End If
                        End If
                    End If
                Next
                System.Diagnostics.Debug.WriteLine("Ergebnis UP/UP:" & numberMajorCompleteHome.ToString & "/" & numberMajorCompleteAway.ToString & "--" & numberMajorIncompleteHome.ToString & "/" & numberMajorIncompleteAway.ToString)
                '2. PHASE: ALLE AUF ISCOINCIDENTALDOWN=FALSE
                For Each p In zwischenListeHome
                    ' The DOWN pass starts with no DOWN flags set. The UP flags stay as they are
                    ' and are used again for the final choice.
                    p.isCoincidentalDown = False
                Next
                For Each p In zwischenListeAway
                    p.isCoincidentalDown = False
                Next

                'Check the differences in penalty numbers

                calcLog.AppendLine("Unterschied in MAJOR Strafen (Home-Away) " & (numberMajorHome - numberMajorAway).ToString)
                ' DOWN pass for majors: the same counts as in the UP pass, but the preference is
                ' reversed. Three-part combinations come first, then "5+2" or "5+5", and a
                ' stand-alone "5" last. In the example above, away now loses the major of its
                ' "5+2" and keeps its "5".
                Select Case (numberMajorHome - numberMajorAway)
                    Case Is < 0 'mehr strafen in Away
                        For i = numberMajorHome To 1 Step -1
                            'flag home
                            For Each p In zwischenListeHome
                                If p.penaltyLengthSeconds = majorMinutes * 60 Then
                                    p.isCoincidentalDown = True
                                End If
                            Next
                            'find + flag away
                            isPenaltyCoincidental = False
                            'Fall 1: 5+2+2 / 5+5+2 / 5+5+5
                            For Each paw In zwischenListeAway
                                If paw.penaltyLengthSeconds = majorMinutes * 60 And (paw.kombiTyp = "5+2+2" Or paw.kombiTyp = "5+5+2" Or paw.kombiTyp = "5+5+5") And paw.isCoincidentalDown = False Then
                                    paw.isCoincidentalDown = True
                                    isPenaltyCoincidental = True
                                    Exit For
                                End If
                            Next
                            'Fall 2: 5+2 od 5+5
                            If isPenaltyCoincidental = False Then
                                For Each paw In zwischenListeAway
                                    If paw.penaltyLengthSeconds = majorMinutes * 60 And (paw.kombiTyp = "5+2" Or paw.kombiTyp = "5+5") And paw.isCoincidentalDown = False Then
                                        paw.isCoincidentalDown = True
                                        isPenaltyCoincidental = True
                                        Exit For
                                    End If
                                Next
                            End If
                            'Fall 3: single 5er
                            If isPenaltyCoincidental = False Then
                                For Each paw In zwischenListeAway
                                    If paw.penaltyLengthSeconds = majorMinutes * 60 And paw.kombiTyp = "5" And paw.isCoincidentalDown = False Then
                                        paw.isCoincidentalDown = True
                                        isPenaltyCoincidental = True
                                        Exit For
                                    End If
                                Next
                            End If

                        Next

                    Case 0
                        'flag BOTH
                        For Each ph In zwischenListeHome
                            If ph.penaltyLengthSeconds = majorMinutes * 60 Then
                                ph.isCoincidentalDown = True
                            End If
                        Next
                        For Each paw In zwischenListeAway
                            If paw.penaltyLengthSeconds = majorMinutes * 60 Then
                                paw.isCoincidentalDown = True
                            End If
                        Next

                    Case Is > 0
                        For i = numberMajorAway To 1 Step -1
                            'find + flag home
                            isPenaltyCoincidental = False
                            'Fall 1: 5+2+2 / 5+5+2 / 5+5+5
                            For Each paw In zwischenListeHome
                                If paw.penaltyLengthSeconds = majorMinutes * 60 And (paw.kombiTyp = "5+2+2" Or paw.kombiTyp = "5+5+2" Or paw.kombiTyp = "5+5+5") And paw.isCoincidentalDown = False Then
                                    paw.isCoincidentalDown = True
                                    isPenaltyCoincidental = True
                                    Exit For
                                End If
                            Next
                            'Fall 2: 5+2 od 5+5
                            If isPenaltyCoincidental = False Then
                                For Each paw In zwischenListeHome
                                    If paw.penaltyLengthSeconds = majorMinutes * 60 And (paw.kombiTyp = "5+2" Or paw.kombiTyp = "5+5") And paw.isCoincidentalDown = False Then
                                        paw.isCoincidentalDown = True
                                        isPenaltyCoincidental = True
                                        Exit For
                                    End If
                                Next
                            End If
                            'Fall 3: single 5er
                            If isPenaltyCoincidental = False Then
                                For Each paw In zwischenListeHome
                                    If paw.penaltyLengthSeconds = majorMinutes * 60 And paw.kombiTyp = "5" And paw.isCoincidentalDown = False Then
                                        paw.isCoincidentalDown = True
                                        isPenaltyCoincidental = True
                                        Exit For
                                    End If
                                Next
                            End If
                            'flag away
                            For Each pap In zwischenListeAway
                                If pap.penaltyLengthSeconds = majorMinutes * 60 Then
                                    pap.isCoincidentalDown = True
                                End If
                            Next
                        Next
                End Select

                calcLog.AppendLine("Unterschied MINOR Strafen (Home-Away)" & (numberMinorHome - numberMinorAway).ToString)
                ' DOWN pass for minors. It prefers minors from three-part combinations, then from
                ' "5+2" or "2+2", and takes a stand-alone "2" last.
                Select Case (numberMinorHome - numberMinorAway)
                    Case Is < 0 'mehr strafen in Away
                        For i = numberMinorHome To 1 Step -1
                            'flag home
                            For Each p In zwischenListeHome
                                If p.penaltyLengthSeconds = minorMinutes * 60 Then
                                    p.isCoincidentalDown = True
                                End If
                            Next
                            'find + flag away
                            isPenaltyCoincidental = False
                            'Fall 1: 5+2+2 / 5+5+2 / 2+2+2
                            For Each paw In zwischenListeAway
                                If paw.penaltyLengthSeconds = minorMinutes * 60 And (paw.kombiTyp = "5+2+2" Or paw.kombiTyp = "5+5+2" Or paw.kombiTyp = "2+2+2") And paw.isCoincidentalDown = False Then
                                    paw.isCoincidentalDown = True
                                    System.Diagnostics.Debug.WriteLine("KICKING FROM " & paw.kombiTyp & "," & paw.offender.ToString)
                                    isPenaltyCoincidental = True
                                    Exit For
                                End If
                            Next
                            'Fall 2: 5+2 od 2+2
                            If isPenaltyCoincidental = False Then
                                For Each paw In zwischenListeAway
                                    If paw.penaltyLengthSeconds = minorMinutes * 60 And (paw.kombiTyp = "5+2" Or paw.kombiTyp = "2+2") And paw.isCoincidentalDown = False Then
                                        paw.isCoincidentalDown = True
                                        isPenaltyCoincidental = True
                                        Exit For
                                    End If
                                Next
                            End If
                            'Fall 3: single 2er
                            If isPenaltyCoincidental = False Then
                                For Each paw In zwischenListeAway
                                    If paw.penaltyLengthSeconds = minorMinutes * 60 And paw.kombiTyp = "2" And paw.isCoincidentalDown = False Then
                                        paw.isCoincidentalDown = True
                                        isPenaltyCoincidental = True
                                        Exit For
                                    End If
                                Next
                            End If

                        Next
                    Case 0
                        'flag BOTH
                        For Each ph In zwischenListeHome
                            If ph.penaltyLengthSeconds = minorMinutes * 60 Then
                                ph.isCoincidentalDown = True
                            End If
                        Next
                        For Each paw In zwischenListeAway
                            If paw.penaltyLengthSeconds = minorMinutes * 60 Then
                                paw.isCoincidentalDown = True
                            End If
                        Next

                    Case Is > 0
                        For i = numberMinorAway To 1 Step -1
                            'find + flag home
                            isPenaltyCoincidental = False
                            'Fall 1: 5+2+2 / 5+5+2 / 2+2+2
                            For Each paw In zwischenListeHome
                                If paw.penaltyLengthSeconds = minorMinutes * 60 And (paw.kombiTyp = "5+2+2" Or paw.kombiTyp = "5+5+2" Or paw.kombiTyp = "2+2+2") And paw.isCoincidentalDown = False Then
                                    paw.isCoincidentalDown = True
                                    isPenaltyCoincidental = True
                                    Exit For
                                End If
                            Next
                            'Fall 2: 5+2 od 2+2
                            If isPenaltyCoincidental = False Then
                                For Each paw In zwischenListeHome
                                    If paw.penaltyLengthSeconds = minorMinutes * 60 And (paw.kombiTyp = "5+2" Or paw.kombiTyp = "2+2") And paw.isCoincidentalDown = False Then
                                        paw.isCoincidentalDown = True
                                        isPenaltyCoincidental = True
                                        Exit For
                                    End If
                                Next
                            End If
                            'Fall 3: single 2er
                            If isPenaltyCoincidental = False Then
                                For Each paw In zwischenListeHome
                                    If paw.penaltyLengthSeconds = minorMinutes * 60 And paw.kombiTyp = "2" And paw.isCoincidentalDown = False Then
                                        paw.isCoincidentalDown = True
                                        isPenaltyCoincidental = True
                                        Exit For
                                    End If
                                Next
                            End If
                            'flag away
                            For Each pap In zwischenListeAway
                                If pap.penaltyLengthSeconds = minorMinutes * 60 Then
                                    pap.isCoincidentalDown = True
                                End If
                            Next
                        Next
                End Select


                'Check whether all are complete
                Dim numberMinorCompleteHome As Integer = 0
                ' DOWN result, counted exactly like the UP result but into the numberMinor
                ' variables, which again cover both lengths.
                Dim numberMinorCompleteAway As Integer = 0
                Dim numberMinorIncompleteHome As Integer = 0
                Dim numberMinorIncompleteAway As Integer = 0

                For Each p In zwischenListeHome
                    If p.isCoincidentalDown = False Then
                        If p.alreadyCountedDown = False Then
                            numberMinorCompleteHome = numberMinorCompleteHome + 1
                        End If
                        flagAllAsAlreadyCountedDown(zwischenListeHome, p.offender, p.gametime, p.kombiTyp)
                        If p.partNr = 0 Then
                        Else
                            If isPenaltyCompleteDown(zwischenListeHome, p.offender, p.gametime, p.kombiTyp) = False Then
                                numberMinorIncompleteHome = numberMinorIncompleteHome + 1
                            End If
                        End If
                    End If
                Next
                For Each p In zwischenListeAway
                    If p.isCoincidentalDown = False Then
                        If p.alreadyCountedDown = False Then
                            numberMinorCompleteAway = numberMinorCompleteAway + 1
                        End If
                        flagAllAsAlreadyCountedDown(zwischenListeAway, p.offender, p.gametime, p.kombiTyp)
                        If p.partNr = 0 Then
                        Else
                            If isPenaltyCompleteDown(zwischenListeAway, p.offender, p.gametime, p.kombiTyp) = False Then
                                numberMinorIncompleteAway = numberMinorIncompleteAway + 1
                            End If
                        End If
                    End If
                Next
                System.Diagnostics.Debug.WriteLine("Ergebnis DOWN/DOWN:" & numberMinorCompleteHome.ToString & "/" & numberMinorCompleteAway.ToString & "--" & numberMinorIncompleteHome.ToString & "/" & numberMinorIncompleteAway.ToString)
                calcLog.AppendLine("Ergebnis DOWN/DOWN:" & numberMinorCompleteHome.ToString & "/" & numberMinorCompleteAway.ToString & "--" & numberMinorIncompleteHome.ToString & "/" & numberMinorIncompleteAway.ToString)
                'check whether in UP or DOWN and add complete strafes
                Select Case (numberMajorCompleteHome + numberMajorCompleteAway) - (numberMinorCompleteHome + numberMinorCompleteAway)
                    ' Chooses the variant. Fewer uncancelled groups after UP than after DOWN keeps
                    ' UP, and more keeps DOWN. On a tie, the variant with fewer partly cancelled
                    ' combination parts wins, and an equal count keeps UP; isPenaltyCoincidental
                    ' now means UP was chosen. Example: UP leaves 1 group with 1 incomplete part
                    ' and DOWN leaves 1 group with 0. The groups tie, and 1 - 0 > 0 keeps DOWN.
                    Case Is < 0
                        isPenaltyCoincidental = True
                    Case 0
                        Select Case (numberMajorIncompleteHome + numberMajorIncompleteAway) - (numberMinorIncompleteHome + numberMinorIncompleteAway)
                            Case Is <= 0
                                isPenaltyCoincidental = True
                            Case Is > 0
                                isPenaltyCoincidental = False
                        End Select
                    Case Is > 0
                        isPenaltyCoincidental = False
                End Select


                'add Strafe in beide listen, wenn DOWN
                'add Strage nur in eigene liste, wenn up
                For Each p In zwischenListeHome

                    ' Every penalty not cancelled in the chosen variant goes into its own team's
                    ' list only. hasBeenAdded is reset here so the simulation sees it as not yet
                    ' on the bench. Cancelled penalties keep hasBeenAdded set and never enter
                    ' homePenalties or awayPenalties, so they never affect the game strength.
                    If p.isCoincidentalUp = False And isPenaltyCoincidental = True Then
                        p.hasBeenAdded = False
                        homePenalties.Add(p)
                        System.Diagnostics.Debug.WriteLine("HOME PENALTY @" & p.gametime.ToString & " by " & p.offender.ToString & "," & p.kombiTyp & "/" & (p.penaltyLengthSeconds / 60).ToString & "min")
                        calcLog.AppendLine("HOME PENALTY @" & p.gametime.ToString & " by " & p.offender.ToString & "," & p.kombiTyp & "/" & (p.penaltyLengthSeconds / 60).ToString & "min, Part:" & p.partNr.ToString)
                    End If
                    If p.isCoincidentalDown = False And isPenaltyCoincidental = False Then
                        p.hasBeenAdded = False
                        homePenalties.Add(p)
                        System.Diagnostics.Debug.WriteLine("HOME PENALTY @" & p.gametime.ToString & " by " & p.offender.ToString & "," & p.kombiTyp & "/" & (p.penaltyLengthSeconds / 60).ToString & "min")
                        calcLog.AppendLine("HOME PENALTY @" & p.gametime.ToString & " by " & p.offender.ToString & "," & p.kombiTyp & "/" & (p.penaltyLengthSeconds / 60).ToString & "min, Part:" & p.partNr.ToString)
                    End If
                Next

                For Each p In zwischenListeAway

                    If p.isCoincidentalUp = False And isPenaltyCoincidental = True Then
                        p.hasBeenAdded = False
                        awayPenalties.Add(p)
                        System.Diagnostics.Debug.WriteLine("AWAY PENALTY @" & p.gametime.ToString & " by " & p.offender.ToString & "," & p.kombiTyp & "/" & (p.penaltyLengthSeconds / 60).ToString & "min")
                        calcLog.AppendLine("AWAY PENALTY @" & p.gametime.ToString & " by " & p.offender.ToString & "," & p.kombiTyp & "/" & (p.penaltyLengthSeconds / 60).ToString & "min, Part:" & p.partNr.ToString)
                    End If
                    If p.isCoincidentalDown = False And isPenaltyCoincidental = False Then
                        p.hasBeenAdded = False
                        awayPenalties.Add(p)
                        System.Diagnostics.Debug.WriteLine("AWAY PENALTY @" & p.gametime.ToString & " by " & p.offender.ToString & "," & p.kombiTyp & "/" & (p.penaltyLengthSeconds / 60).ToString & "min")
                        calcLog.AppendLine("AWAY PENALTY @" & p.gametime.ToString & " by " & p.offender.ToString & "," & p.kombiTyp & "/" & (p.penaltyLengthSeconds / 60).ToString & "min, Part:" & p.partNr.ToString)
                    End If
                Next

            End If

        Next

        System.Diagnostics.Debug.WriteLine("PENALTIES READY AS HOME/AWAY: " & homePenalties.Count.ToString & ":" & awayPenalties.Count.ToString)
        calcLog.AppendLine("PENALTIES READY AS HOME/AWAY: " & homePenalties.Count.ToString & ":" & awayPenalties.Count.ToString)

        ' Simulation over every second from 0 to the current game clock, inclusive. The order
        ' inside each second matters: expiries first, then combination follow-up parts, then
        ' powerplay goals, then new penalties, then parts without a predecessor, and last the goal
        ' strengths and opportunity counts.
        Dim sec As Integer = 0 'current simulated time in sec
        ' The current game clock bounds the simulation, so for a report of a running game the
        ' figures cover play up to that moment.
        Dim gameendzeit As Integer = anytime2sec(savedata.gamedata.currentGameTime)
        listPlayersOutHome = New List(Of clsPenalty)
        listPlayersOutAway = New List(Of clsPenalty)
        Dim loopPenalty, loopPenalty2, endPenalty As clsPenalty
        Dim numberAddedHome As Integer
        Dim numberAddedAway As Integer
        loopPenalty = New clsPenalty
        loopPenalty2 = New clsPenalty
        endPenalty = New clsPenalty
        Dim anfitemp As Boolean
        Dim gaFrom, gaTo, itemp As Integer
        itemp = 0
        Dim anfSearchElem As Integer
        Dim kombiPenalty As Boolean
        ' The pp counters build up during the loop. After the loop, the pk counters are
        ' overwritten from the opposing pp values.
        Dim ppSucHome, ppOppHome, pkSucHome, pkOppHome As Integer
        Dim ppSucAway, ppOppAway, pkSucAway, pkOppAway As Integer
        'Strafen in outliste nach dauer durchsuchen: wenn 0 erreicht, löschen + endTime setzen
        For sec = 0 To gameendzeit
            'Durch outliste loopen
            numberAddedHome = 0
            ' Number of penalties started this second for each team, used for the opportunity
            ' counts at the end of the second.
            numberAddedAway = 0
            gaFrom = 0
            calcLog.AppendLine("COMPUTING @" & sec2mmss(sec) & "(=" & sec.ToString() & " sek)")
            ' Strength before anything changes this second, as away penalties running minus home
            ' penalties running, so a positive value means away has more running. It becomes the
            ' gameStrength of goals at this second and is used to detect strength changes.
            Dim alterStatus As Integer = listPlayersOutAway.Count - listPlayersOutHome.Count
            If listPlayersOutHome.Count > 0 Then
                loopPenalty = listPlayersOutHome(0)

                ' A penalty ends at the second that equals calcStartTime plus its length. Item 0
                ' is checked first. If it is still running, item 1 is checked, because a shorter
                ' penalty started later can end earlier: with a 120-second minor, a minor started
                ' at 100 behind a major started at 0 ends at 220.
                If (loopPenalty.calcStartTime + loopPenalty.penaltyLengthSeconds) = sec Then ' erste Strafende entfernen, wenn dauer um
                    endPenalty = listPlayersOutHome(0)
                    endPenalty.calcEndTime = sec
                    listPlayersOutHome.RemoveAt(0)
                    pkSucHome = pkSucHome + 1
                    calcLog.AppendLine("pkSucHome = pkSucHome + 1")
                    calcLog.AppendLine("1:Removing HOME with  " & loopPenalty.calcStartTime.ToString & "+" & loopPenalty.penaltyLengthSeconds.ToString & "/" & loopPenalty.partNr.ToString)
                Else

                    If listPlayersOutHome.Count > 1 Then 'Ist schon eine 2min Strafe steckengeblieben?
                        loopPenalty2 = listPlayersOutHome(1)
                        If loopPenalty2.calcStartTime + loopPenalty2.penaltyLengthSeconds = sec Then 'Prüfen, ob die 2te Strafe "steckengeblieben" ist
                            endPenalty = listPlayersOutHome(1)
                            endPenalty.calcEndTime = sec
                            listPlayersOutHome.RemoveAt(1)
                            pkSucHome = pkSucHome + 1
                            calcLog.AppendLine("pkSucHome = pkSucHome + 1")
                            calcLog.AppendLine("1:Removing HOME @ SLOT 1 with  " & loopPenalty2.calcStartTime.ToString & "+" & loopPenalty2.penaltyLengthSeconds.ToString & "/" & loopPenalty2.partNr.ToString)
                        End If
                    End If
                End If
            End If

            ' Checked again so that a second home penalty ending in this same second is also
            ' removed, now from the front of the list. In this way at most two home penalties
            ' leave in the same second.
            If listPlayersOutHome.Count > 0 Then
                loopPenalty = listPlayersOutHome(0)

                If (loopPenalty.calcStartTime + loopPenalty.penaltyLengthSeconds) = sec Then ' erste Strafende entfernen, wenn dauer um - MEHRFACHPRÜFEN I: wenn mehrere zeitleich fertigstehen
                    endPenalty = listPlayersOutHome(0)
                    endPenalty.calcEndTime = sec
                    listPlayersOutHome.RemoveAt(0)
                    pkSucHome = pkSucHome + 1
                    calcLog.AppendLine("pkSucHome = pkSucHome + 1")
                    calcLog.AppendLine("1:Removing HOME with  " & loopPenalty.calcStartTime.ToString & "+" & loopPenalty.penaltyLengthSeconds.ToString & "/" & loopPenalty.partNr.ToString)
                End If

            End If

            ' Same expiry handling for the away bench, checking item 0 and then item 1.
            If listPlayersOutAway.Count > 0 Then
                loopPenalty = listPlayersOutAway(0)

                If (loopPenalty.calcStartTime + loopPenalty.penaltyLengthSeconds) = sec Then ' erste Strafende entfernen, wenn dauer um
                    calcLog.AppendLine("1:Removing AWAY with  " & loopPenalty.calcStartTime.ToString & "+" & loopPenalty.penaltyLengthSeconds.ToString & "/" & loopPenalty.partNr.ToString)
                    endPenalty = listPlayersOutAway(0)
                    endPenalty.calcEndTime = sec
                    listPlayersOutAway.RemoveAt(0)
                    pkSucAway = pkSucAway + 1
                    calcLog.AppendLine(" pkSucAway = pkSucAway + 1")

                Else

                    If listPlayersOutAway.Count > 1 Then 'Ist schon eine 2min Strafe steckengeblieben?
                        loopPenalty2 = listPlayersOutAway(1)
                        If loopPenalty2.calcStartTime + loopPenalty2.penaltyLengthSeconds = sec Then 'Prüfen, ob die 2te Strafe "steckengeblieben" ist
                            calcLog.AppendLine("1:Removing AWAY @ SLOT 1 with  " & loopPenalty2.calcStartTime.ToString & "+" & loopPenalty2.penaltyLengthSeconds.ToString & "/" & loopPenalty2.partNr.ToString)
                            endPenalty = listPlayersOutAway(1)
                            endPenalty.calcEndTime = sec
                            listPlayersOutAway.RemoveAt(1)
                            pkSucAway = pkSucAway + 1
                            calcLog.AppendLine(" pkSucAway = pkSucAway + 1")
                        End If
                    End If
                End If
            End If

            ' bei allen Gegnern bei dennen ein anfang sec + dauer = jetztsec ist, abziehen

            If listPlayersOutAway.Count > 0 Then
                ' Second away expiry in the same second, taken again from the front.
                loopPenalty = listPlayersOutAway(0)

                If (loopPenalty.calcStartTime + loopPenalty.penaltyLengthSeconds) = sec Then ' erste Strafende entfernen, wenn dauer um - MEHRFACHPRÜFEN II wenn mehrere zeitleich fertigstehen
                    calcLog.AppendLine("1:Removing AWAY with  " & loopPenalty.calcStartTime.ToString & "+" & loopPenalty.penaltyLengthSeconds.ToString & "/" & loopPenalty.partNr.ToString)
                    endPenalty = listPlayersOutAway(0)
                    endPenalty.calcEndTime = sec
                    listPlayersOutAway.RemoveAt(0)
                    pkSucAway = pkSucAway + 1
                    calcLog.AppendLine(" pkSucAway = pkSucAway + 1")
                End If

            End If

            'zuerst alle neuen KOMBIstrafen hinzufügen
            Do
                ' Starts every combination follow-up part whose preceding part has been on the
                ' bench and has left it. Its start is set to the current second, so it runs right
                ' after its predecessor. The loop ends when the search returns the sentinel with
                ' gametime -1.
                endPenalty = searchPenaltyAtNowCombinedOnly(sec) ' Try for first strafe innerhalb outliste
                If endPenalty.gametime = -1 Then Exit Do

                endPenalty.hasBeenAdded = True
                endPenalty.calcStartTime = sec
                If endPenalty.isHomeTeam = True Then
                    listPlayersOutHome.Add(endPenalty)
                    numberAddedHome = numberAddedHome + 1
                    calcLog.AppendLine("1:Adding KOMBI HOME with starttime" & endPenalty.calcStartTime.ToString & " / part:" & endPenalty.partNr.ToString)
                Else
                    listPlayersOutAway.Add(endPenalty)
                    numberAddedAway = numberAddedAway + 1
                    calcLog.AppendLine("1:Adding KOMBI AWAY with starttime" & endPenalty.calcStartTime.ToString & " / part:" & endPenalty.partNr.ToString)
                End If

                If endPenalty.gametime = -1 Then Exit Do
            Loop

            'Tore werden geshoten: Strafen nach Powerplay-Toren entfernen
            For Each p In savedata.goals.Where(Function(gg) gg.isPShot = False)
                ' Only goals that are not penalty shots can end a penalty. Every goal at this
                ' second is looked at, so several goals in the same second are each processed.
                If p.gametime = sec Then


                    If p.scoredByHomeTeam = True Then
                        'Goal Scored by HOME, removes a penalty of AWAY
                        gaFrom = 1
                        'Finde eine Kleinfeldstrafe, die noch nicht geschluckt wurde
                        'die ersetzen durch eine neue, aus den neuen kleinfeldstrafen, und hasbeenadded = false markieren, damit sie bei den "neuen strafen" raufkommt

                        If listPlayersOutAway.Count > listPlayersOutHome.Count Then

                            'find the first small penalty that "will be on ice before a big one" in listPlayersOutAway
                            loopPenalty = listPlayersOutAway(0)
                            ' A home goal only ends an away penalty when away has more penalties
                            ' running. The candidate is the front penalty, or the second one when
                            ' the front one is a major and exactly two are out, so a minor behind
                            ' a major is ended instead.
                            anfSearchElem = 0

                            'Go for the big one if present
                            If loopPenalty.penaltyLengthSeconds = majorMinutes * 60 Then
                                If listPlayersOutAway.Count = 2 Then
                                    loopPenalty = listPlayersOutAway(1)
                                    anfSearchElem = 1
                                End If
                            End If
                            'What about KP?
                            kombiPenalty = False
                            ' Only a minor is ended by the goal, and a major candidate leaves the
                            ' bench unchanged. When the front minor is a combination part and the
                            ' second is a stand-alone minor started in the same second, the
                            ' stand-alone one is ended so the combination keeps running.
                            If loopPenalty.penaltyLengthSeconds = minorMinutes * 60 Then
                                If listPlayersOutAway.Count > 1 Then
                                    If listPlayersOutAway(0).partNr > 0 And listPlayersOutAway(0).penaltyLengthSeconds = minorMinutes * 60 And listPlayersOutAway(1).partNr = 0 And listPlayersOutAway(1).penaltyLengthSeconds = minorMinutes * 60 Then
                                        If listPlayersOutAway(0).calcStartTime = listPlayersOutAway(1).calcStartTime Then
                                            loopPenalty = listPlayersOutAway(1)
                                            anfSearchElem = 1
                                        End If
                                    End If
                                End If
                                kombiPenalty = True
                                loopPenalty.calcEndTime = sec
                                ' Ending a combination part pulls its next part (partNr + 1)
                                ' forward. That part starts in this same second in place of the
                                ' removed one, so the number of away penalties running stays the
                                ' same.
                                If loopPenalty.partNr > 0 Then
                                    endPenalty = searchMyPenalty(loopPenalty.gametime, loopPenalty.offender, loopPenalty.partNr + 1, loopPenalty.isHomeTeam, loopPenalty.kombiTyp)
                                End If
                                listPlayersOutAway.RemoveAt(anfSearchElem)
                                calcLog.AppendLine("2:HOME PP GOAL! Removing AWAY at index " & anfSearchElem.ToString)
                                anfitemp = False
                                If endPenalty.gametime > -1 Then
                                    endPenalty.hasBeenAdded = True
                                    endPenalty.calcStartTime = sec
                                    anfitemp = True
                                    listPlayersOutAway.Add(endPenalty)
                                    calcLog.AppendLine("2:Adding COMBI AWAY after goal with starttime" & endPenalty.calcStartTime.ToString & "/" & endPenalty.partNr.ToString)
                                End If

                            End If
                            'add neue strafen + set addstart to sec + find new penalties:
                            If anfitemp = False Then
                                ' When no follow-up part took the place, a waiting away penalty
                                ' may start now; a home one starts with the new penalties below.
                                endPenalty = searchPenaltyAtNowNewPenalties(sec, minorMinutes, majorMinutes) ' Try for first strafe innerhalb outliste
                                If endPenalty.gametime > -1 And endPenalty.isHomeTeam = False Then
                                    endPenalty.hasBeenAdded = True
                                    endPenalty.calcStartTime = sec
                                    anfitemp = True
                                    listPlayersOutAway.Add(endPenalty)
                                    calcLog.AppendLine("2:Adding NEW AWAY after goal with starttime" & endPenalty.calcStartTime.ToString & "/" & endPenalty.partNr.ToString)
                                End If

                            End If


                            ' Counting for a home goal: when a minor was ended, the goal only adds
                            ' a powerplay success. When no penalty was ended, as with a major
                            ' candidate, the goal adds a success, one more powerplay opportunity
                            ' for home and one more penalty-kill opportunity for away.
                            If kombiPenalty = True Then
                                ppSucHome = ppSucHome + 1
                                calcLog.AppendLine("  ppSucHome = ppSucHome + 1")
                            Else
                                ppSucHome = ppSucHome + 1
                                ppOppHome = ppOppHome + 1
                                pkOppAway = pkOppAway + 1
                                calcLog.AppendLine("ppSucHome = ppSucHome + 1, ppOppHome = ppOppHome + 1, pkOppAway = pkOppAway + 1")
                            End If

                        End If
                    Else
                        'Goal Scored by AWAY, removes a penalty of HOME
                        gaFrom = 2
                        'Finde eine Kleinfeldstrafe, die noch nicht geschluckt wurde
                        'die ersetzen durch eine neue, aus den neuen kleinfeldstrafen, und hasbeenadded = false markieren, damit sie bei den "neuen strafen" raufkommt

                        If listPlayersOutAway.Count < listPlayersOutHome.Count Then

                            'find the first small penalty that "will be on ice before a big one" in listPlayersOutHome
                            loopPenalty = listPlayersOutHome(0)
                            ' Mirror of the home goal: an away goal while home has more penalties
                            ' running ends a home minor with the same rules.
                            anfSearchElem = 0

                            'Go for the big one if present
                            If loopPenalty.penaltyLengthSeconds = majorMinutes * 60 Then
                                If listPlayersOutHome.Count = 2 Then
                                    loopPenalty = listPlayersOutHome(1)
                                    anfSearchElem = 1
                                End If
                            End If
                            'What about KP?
                            kombiPenalty = False
                            If loopPenalty.penaltyLengthSeconds = minorMinutes * 60 Then
                                If listPlayersOutHome.Count > 1 Then
                                    If listPlayersOutHome(0).partNr > 0 And listPlayersOutHome(0).penaltyLengthSeconds = minorMinutes * 60 And listPlayersOutHome(1).partNr = 0 And listPlayersOutHome(1).penaltyLengthSeconds = minorMinutes * 60 Then
                                        If listPlayersOutHome(0).calcStartTime = listPlayersOutHome(1).calcStartTime Then
                                            loopPenalty = listPlayersOutHome(1)
                                            anfSearchElem = 1
                                        End If
                                    End If
                                End If
                                kombiPenalty = True
                                loopPenalty.calcEndTime = sec
                                If loopPenalty.partNr > 0 Then
                                    endPenalty = searchMyPenalty(loopPenalty.gametime, loopPenalty.offender, loopPenalty.partNr + 1, loopPenalty.isHomeTeam, loopPenalty.kombiTyp)
                                End If
                                listPlayersOutHome.RemoveAt(anfSearchElem)
                                calcLog.AppendLine("2:AWAY PP GOAL! Removing HOME at index " & anfSearchElem.ToString)
                                anfitemp = False
                                If endPenalty.gametime > -1 Then
                                    endPenalty.hasBeenAdded = True
                                    endPenalty.calcStartTime = sec
                                    anfitemp = True
                                    listPlayersOutHome.Add(endPenalty)
                                    calcLog.AppendLine("2:Adding COMBI AWAY after goal with starttime" & endPenalty.calcStartTime.ToString & "/" & endPenalty.partNr.ToString)
                                End If

                            End If
                            'add neue strafen + set addstart to sec + find new penalties:
                            If anfitemp = False Then
                                ' As for the home goal, a waiting home penalty may start now when
                                ' no follow-up part took the freed place. Away penalties are left
                                ' to the loop for new penalties below.
                                endPenalty = searchPenaltyAtNowNewPenalties(sec, minorMinutes, majorMinutes) ' Try for first strafe innerhalb outliste
                                If endPenalty.gametime > -1 And endPenalty.isHomeTeam = True Then
                                    endPenalty.hasBeenAdded = True
                                    endPenalty.calcStartTime = sec
                                    anfitemp = True
                                    listPlayersOutHome.Add(endPenalty)
                                    calcLog.AppendLine("2:Adding NEW AWAY after goal with starttime" & endPenalty.calcStartTime.ToString & "/" & endPenalty.partNr.ToString)
                                End If

                            End If
                            ' Counting for an away goal mirrors the home side.
                            If kombiPenalty = True Then
                                ppSucAway = ppSucAway + 1
                                calcLog.AppendLine("ppSucAway = ppSucAway + 1")
                            Else
                                ppSucAway = ppSucAway + 1
                                ppOppAway = ppOppAway + 1
                                pkOppHome = pkOppHome + 1
                                calcLog.AppendLine("ppSucAway = ppSucAway + 1, ppOppAway = ppOppAway + 1,pkOppHome = pkOppHome + 1")
                            End If

                        End If
                    End If
                End If
            Next


            'zum schluss neue strafen hinzufügen
            'Strafen durchsuchen: wenn sec := startzeit, dann sind sie noch nicht hinzugefügt > fügen 1x in outliste + 1x in startzeitKORREKT
            Do
                ' Starts every stand-alone penalty or first combination part that has not been
                ' placed and whose gametime has been reached, as long as its team has fewer than
                ' two running. A penalty that finds its team's bench full waits until a later
                ' second frees a place. Its calcStartTime is then that later second, so its end
                ' moves back by the same amount.
                endPenalty = searchPenaltyAtNowNewPenalties(sec, minorMinutes, majorMinutes) ' Try for first strafe innerhalb outliste
                If endPenalty.gametime = -1 Then Exit Do

                endPenalty.hasBeenAdded = True
                endPenalty.calcStartTime = sec
                If endPenalty.isHomeTeam = True Then
                    listPlayersOutHome.Add(endPenalty)
                    numberAddedHome = numberAddedHome + 1
                    calcLog.AppendLine("3:Adding new HOME with starttime" & endPenalty.calcStartTime.ToString & "/" & endPenalty.partNr.ToString & " (" & endPenalty.penaltyLengthSeconds.ToString & " sec)")
                Else
                    listPlayersOutAway.Add(endPenalty)
                    numberAddedAway = numberAddedAway + 1
                    calcLog.AppendLine("3:Adding new AWAY with starttime" & endPenalty.calcStartTime.ToString & "/" & endPenalty.partNr.ToString & " (" & endPenalty.penaltyLengthSeconds.ToString & " sec)")
                End If


                If endPenalty.gametime = -1 Then Exit Do
            Loop

            For Each p In homePenalties
                ' A part 2 whose part 1 is not in the team's surviving list, because that part was
                ' cancelled, starts at its own second if fewer than two home penalties are
                ' running.
                If p.gametime = sec And p.partNr = 2 And searchMyPenalty(p.gametime, p.offender, 1, True, p.kombiTyp).gametime = -1 Then
                    'der Erste von beiden ist schon weg
                    If listPlayersOutHome.Count < 2 Then
                        If p.hasBeenAdded = False Then
                            p.hasBeenAdded = True
                            p.calcStartTime = sec
                            listPlayersOutHome.Add(p)
                            numberAddedHome = numberAddedHome + 1
                            calcLog.AppendLine("3:Adding HOME KOMBI WITHOUT 1 with starttime" & p.calcStartTime.ToString & "/" & p.partNr.ToString & " (" & p.penaltyLengthSeconds.ToString & " sec)")
                        End If
                    End If
                End If
                ' Same for a part 3 whose part 2 is not in the surviving list.
                If p.gametime = sec And p.partNr = 3 And searchMyPenalty(p.gametime, p.offender, 2, True, p.kombiTyp).gametime = -1 Then
                    'der Erste von beiden ist schon weg
                    If listPlayersOutHome.Count < 2 Then
                        If p.hasBeenAdded = False Then
                            p.hasBeenAdded = True
                            p.calcStartTime = sec
                            listPlayersOutHome.Add(p)
                            numberAddedHome = numberAddedHome + 1
                            calcLog.AppendLine("3:Adding HOME KOMBI WITHOUT 2 with starttime" & p.calcStartTime.ToString & "/" & p.partNr.ToString & " (" & p.penaltyLengthSeconds.ToString & " sec)")
                        End If
                    End If
                End If
            Next

            For Each p In awayPenalties
                ' Same handling for away combination parts without a surviving predecessor.
                If p.gametime = sec And p.partNr = 2 And searchMyPenalty(p.gametime, p.offender, 1, False, p.kombiTyp).gametime = -1 Then
                    'der Erste von beiden ist schon weg
                    If listPlayersOutAway.Count < 2 Then
                        If p.hasBeenAdded = False Then
                            p.hasBeenAdded = True
                            p.calcStartTime = sec
                            listPlayersOutAway.Add(p)
                            numberAddedAway = numberAddedAway + 1
                            calcLog.AppendLine("3:Adding AWAY KOMBI WITHOUT 1 with starttime" & p.calcStartTime.ToString & "/" & p.partNr.ToString & " (" & p.penaltyLengthSeconds.ToString & " sec)")
                        End If
                    End If
                End If
                If p.gametime = sec And p.partNr = 3 And searchMyPenalty(p.gametime, p.offender, 2, False, p.kombiTyp).gametime = -1 Then
                    'der Erste von beiden ist schon weg
                    If listPlayersOutAway.Count < 2 Then
                        If p.hasBeenAdded = False Then
                            p.hasBeenAdded = True
                            p.calcStartTime = sec
                            listPlayersOutAway.Add(p)
                            numberAddedAway = numberAddedAway + 1
                            calcLog.AppendLine("3:Adding AWAY KOMBI WITHOUT 2 with starttime" & p.calcStartTime.ToString & "/" & p.partNr.ToString & " (" & p.penaltyLengthSeconds.ToString & " sec)")
                        End If
                    End If
                End If
            Next
            'Tore werden ALLE geshoten (also auch PShot, wenn Tor>0): gameStrength nachgetragen
            For Each p In savedata.goals
                ' Every goal at this second, penalty shots included, gets the strength from before
                ' this second's changes, seen from the scoring team. With 2 away and 1 home
                ' penalty running, alterStatus is 1, so a home goal gets 1 and an away goal -1.
                If p.gametime = sec Then
                    Select Case p.scoredByHomeTeam

                        Case False
                            p.gameStrength = alterStatus * -1
                        Case True
                            p.gameStrength = alterStatus

                    End Select
                    calcLog.AppendLine("GOAL SCORED WITH GAMESTRENGTH " & (p.gameStrength.ToString))
                End If
            Next

            ' Strength after all changes of this second.
            gaTo = listPlayersOutAway.Count - listPlayersOutHome.Count
            If alterStatus <> gaTo Then
                calcLog.AppendLine("GAMESTRENGTH HAS CHANGED FROM " & alterStatus.ToString & " TO " & gaTo.ToString)
            End If

            ' Home powerplay opportunities gained this second start as new away penalties minus
            ' new home penalties, never below 0. If the strength moved further toward home than
            ' that, the strength change is used instead, capped at the number of new away
            ' penalties. Example: home had 1 running and away none (alterStatus -1). This second
            ' the home one ends and one away penalty starts (gaTo 1). The first value is 1 and the
            ' change is 2, and the cap brings it back to 1.
            itemp = numberAddedAway - numberAddedHome
            If itemp < 0 Then itemp = 0
            If itemp < gaTo - alterStatus Then ' wenn die anzahl der neuen größer ist als dem unterschied des alten zum aktuellen gamestrenghth 
                calcLog.AppendLine("HOME GAMESTRENGTH CHANGE > CHANGEINMYFAVOR")
                itemp = gaTo - alterStatus
                If itemp > numberAddedAway Then
                    calcLog.AppendLine("BUT THERE ARE ONLY " & numberAddedAway.ToString & " NEW PENALTIES AGAINST AWAY THIS SECOND -> IGNORE")
                    itemp = numberAddedAway
                End If
            End If
            ppOppHome = ppOppHome + itemp

            If itemp > 0 Then
                calcLog.AppendLine("ppOppHome = ppOppHome + " & itemp.ToString)
            End If

            ' Away side of the same count with the signs reversed. A strength change caused only
            ' by an ending or a goal adds nothing, because the cap is the number of new penalties
            ' of the other team.
            itemp = numberAddedHome - numberAddedAway
            If itemp < 0 Then itemp = 0
            If itemp < alterStatus - gaTo Then ' wenn die anzahl der neuen größer ist als dem unterschied des alten zum aktuellen gamestrenghth 
                calcLog.AppendLine("AWAY GAMESTRENGTH CHANGE > CHANGEINMYFAVOR")
                itemp = alterStatus - gaTo
                If itemp > numberAddedHome Then
                    calcLog.AppendLine("BUT THERE ARE ONLY " & numberAddedHome.ToString & " NEW PENALTIES AGAINST AWAY THIS SECOND -> IGNORE")
                    itemp = numberAddedHome
                End If
            End If
            ppOppAway = ppOppAway + itemp
            If itemp > 0 Then calcLog.AppendLine("ppOppAway = ppOppAway + " & itemp.ToString)

        Next

        ' Penalty-kill figures are derived from the opponent's powerplay: the opportunities are
        ' equal, and the successes are the opportunities not converted. With ppOppHome 4 and
        ' ppSucHome 1, away gets 4 opportunities and 3 successes.
        pkOppAway = ppOppHome
        pkSucAway = ppOppHome - ppSucHome
        pkOppHome = ppOppAway
        pkSucHome = ppOppAway - ppSucAway
        savedata.HomeTeam.PowerplaySuccess = ppSucHome
        savedata.HomeTeam.PowerPlayOpp = ppOppHome
        savedata.HomeTeam.ShorthandedSuccess = pkSucHome
        savedata.HomeTeam.ShorthandedOpp = pkOppHome
        savedata.AwayTeam.PowerplaySuccess = ppSucAway
        savedata.AwayTeam.PowerPlayOpp = ppOppAway
        savedata.AwayTeam.ShorthandedSuccess = pkSucAway
        savedata.AwayTeam.ShorthandedOpp = pkOppAway


        'Testausgabe
        Debug.WriteLine("END")
        ' Penalties never placed on the simulated bench, the cancelled ones and those of other
        ' lengths, take their times straight from the report. They start at their gametime and end
        ' after their length, except that lengths of 1200 or 1500 seconds run to the game end.
        For Each p In savedata.penalties
            If p.calcStartTime = -1 And p.calcEndTime = -1 Then
                p.calcStartTime = p.gametime
                p.calcEndTime = p.calcStartTime + p.penaltyLengthSeconds
                If p.penaltyLengthSeconds = 1500 Or p.penaltyLengthSeconds = 1200 Then
                    p.calcEndTime = savedata.gamedata.gameEndTimeSeconds
                End If
            End If
            ' A penalty with a start but no end was still running when the simulation stopped, so
            ' its end is set to start plus length.
            If p.calcEndTime = -1 Then
                Select Case p.isHomeTeam
                    Case True
                        If listPlayersOutAway.Count < listPlayersOutHome.Count Then
                            pkSucHome = pkSucHome + (listPlayersOutHome.Count - listPlayersOutAway.Count)
                        End If
                    Case Else
                        If listPlayersOutAway.Count > listPlayersOutHome.Count Then
                            pkSucAway = pkSucAway + (listPlayersOutAway.Count - listPlayersOutHome.Count)
                        End If
                End Select
                p.calcEndTime = p.calcStartTime + p.penaltyLengthSeconds
            End If
            ' No end time may lie after the game end.
            If p.calcEndTime > savedata.gamedata.gameEndTimeSeconds Then
                p.calcEndTime = savedata.gamedata.gameEndTimeSeconds
            End If
        Next

        Return savedata
    End Function

#End Region


#Region "Suchmethoden"
    'Such-Funktionen gehen durch die vorsortierten Listen, und geben alle Strafen zurück, zu denen es zeitgleich Gegenstrafen gibt 
    'searchPenaltiesAtSameTime schaut vorsortierte listen durch, für die immer ersten 2 hasbeenadded false! (Bei anderen kann man sich ja gleich die kollision sparen
    Public Shared Function searchPenaltiesAtSameTime(ByVal zeitSek As Integer) As List(Of clsPenalty)
        ' Returns every penalty of preSortPenalties at exactly zeitSek that is not in a group yet
        ' and is not the current group's source, from both teams and any offender.
        Dim zwischenErgebnisListe As List(Of clsPenalty)
        zwischenErgebnisListe = New List(Of clsPenalty)

        For Each p In preSortPenalties
            If p.hasBeenAdded = False And p.isSearchSource = False Then
                If p.gametime = zeitSek Then
                    System.Diagnostics.Debug.WriteLine("Found ZEITGLEICHEN penalty:" & p.offender.ToString & "," & p.gametime.ToString & "," & p.hasBeenAdded.ToString)
                    zwischenErgebnisListe.Add(p)
                End If
            End If
        Next

        Return zwischenErgebnisListe
    End Function

    'marks all penalties for a player at one time as "alreadyCounted"
    Public Shared Sub flagAllAsAlreadyCountedUp(ByVal liste As List(Of clsPenalty), ByVal jnr As Integer, ByVal zeit As Integer, ByVal kTyp As String)
        ' Marks every penalty in the list that shares offender, second and combination type, so
        ' the UP count in calcPPPK counts such a group once.
        For Each p In liste
            If p.offender = jnr And p.gametime = zeit And p.kombiTyp = kTyp Then
                p.alreadyCountedUp = True
                System.Diagnostics.Debug.WriteLine("Marking " & p.partNr.ToString & " as COUNTED UP")
            End If
        Next
    End Sub

    'marks all penalties for a player at one time as "alreadyCounted"
    Public Shared Sub flagAllAsAlreadyCountedDown(ByVal liste As List(Of clsPenalty), ByVal jnr As Integer, ByVal zeit As Integer, ByVal kTyp As String)
        ' DOWN counterpart, used by the DOWN count in calcPPPK.
        For Each p In liste

            If p.offender = jnr And p.gametime = zeit And p.kombiTyp = kTyp Then
                p.alreadyCountedDown = True
            End If

        Next
    End Sub

    ''' <summary>
    ''' Looks for the next combination follow-up part to start, checking home part 2, home part 3,
    ''' away part 2 and away part 3 in that order. It returns the first unplaced part with gametime
    ''' at or before gtime whose predecessor has hasBeenAdded set and is no longer in its team's
    ''' out-list. The size of the out-list is not checked. When no part qualifies, a new penalty
    ''' with gametime -1 is returned.
    ''' </summary>
    Private Shared Function searchPenaltyAtNowCombinedOnly(ByVal gtime As Integer) As clsPenalty
        Dim tempPenalty As clsPenalty
        Dim tempPenalty2 As clsPenalty
        Dim checkPenalty As clsPenalty
        Dim checkPenalty2 As clsPenalty
        tempPenalty = New clsPenalty
        tempPenalty2 = New clsPenalty
        checkPenalty = New clsPenalty
        checkPenalty2 = New clsPenalty
        tempPenalty.gametime = -1
        Dim nextPenalty As Boolean
        'Für jede home penalty id mit partnr 2, die noch nicht hinzugefügt wurde und die kleiner gleich gtime ist:
        For Each p In homePenalties
            If p.partNr = 2 And p.hasBeenAdded = False And p.gametime <= gtime Then
                'Checke, ob es die partnerstrafe gibt, wenn ja: Merke und sehe nach dem Rest

                tempPenalty2 = searchMyPenalty(p.gametime, p.offender, 1, True, p.kombiTyp)
                'is the partner penalty still in the out list?
                nextPenalty = isFreeSpaceInPenaltyOutList(tempPenalty2, True)

                ' The predecessor has been on the bench and has left it, so this part follows
                ' directly.
                If nextPenalty = False Then
                    'prüfen ob die partnerstrafe schon auf der Strafbank war
                    If tempPenalty2.hasBeenAdded = True Then
                        Return p
                    End If
                End If

            End If
        Next
        For Each p In homePenalties
            If p.partNr = 3 And p.hasBeenAdded = False And p.gametime <= gtime Then
                'Checke, ob es die partnerstrafe gibt, wenn ja: Merke und sehe nach dem Rest

                tempPenalty2 = searchMyPenalty(p.gametime, p.offender, 2, True, p.kombiTyp)
                'is the partner penalty still in the out list?
                nextPenalty = isFreeSpaceInPenaltyOutList(tempPenalty2, True)

                If nextPenalty = False Then
                    'prüfen ob die partnerstrafe schon auf der Strafbank war
                    If tempPenalty2.hasBeenAdded = True Then
                        Return p
                    End If
                End If

            End If
        Next

        For Each p In awayPenalties
            If p.partNr = 2 And p.hasBeenAdded = False And p.gametime <= gtime Then
                'Checke, ob es die partnerstrafe gibt, wenn ja: Merke und sehe nach dem Rest

                tempPenalty2 = searchMyPenalty(p.gametime, p.offender, 1, False, p.kombiTyp)
                'is the partner penalty still in the out list?
                nextPenalty = isFreeSpaceInPenaltyOutList(tempPenalty2, False)

                If nextPenalty = False Then
                    'prüfen ob die partnerstrafe schon auf der Strafbank war
                    If tempPenalty2.hasBeenAdded = True Then
                        Return p
                    End If
                End If

            End If
        Next
        For Each p In awayPenalties
            If p.partNr = 3 And p.hasBeenAdded = False And p.gametime <= gtime Then
                'Checke, ob es die partnerstrafe gibt, wenn ja: Merke und sehe nach dem Rest

                tempPenalty2 = searchMyPenalty(p.gametime, p.offender, 2, False, p.kombiTyp)
                'is the partner penalty still in the out list?
                nextPenalty = isFreeSpaceInPenaltyOutList(tempPenalty2, False)

                If nextPenalty = False Then
                    'prüfen ob die partnerstrafe schon auf der Strafbank war
                    If tempPenalty2.hasBeenAdded = True Then
                        Return p
                    End If
                End If

            End If
        Next


        Return tempPenalty
    End Function

    ''' <summary>
    ''' Finds the part with the given number of one combination, identified by second, offender and
    ''' kombiTyp, in the surviving list of the chosen team. A cancelled part is missing from that
    ''' list, so the sentinel with gametime -1 comes back for it.
    ''' </summary>
    Private Shared Function searchMyPenalty(ByVal gtime As Integer, ByVal jnr As Integer, ByVal pnr As Integer, ByVal ishome As Boolean, ByVal ktyp As String) As clsPenalty
        Dim tempPenalty As clsPenalty
        tempPenalty = New clsPenalty
        tempPenalty.gametime = -1

        Select Case ishome
            Case True
                For Each p In homePenalties
                    If p.gametime = gtime And p.offender = jnr And p.kombiTyp = ktyp And p.partNr = pnr Then
                        Return p
                    End If
                Next
            Case False
                For Each p In awayPenalties
                    If p.gametime = gtime And p.offender = jnr And p.kombiTyp = ktyp And p.partNr = pnr Then
                        Return p
                    End If
                Next
        End Select


        Return tempPenalty
    End Function

    ' returns true if the penalty is currently in the out list of its team
    Private Shared Function isFreeSpaceInPenaltyOutList(ByVal pp As clsPenalty, ByVal isHome As Boolean) As Boolean
        ' Compares each running penalty of the chosen team with Equals. Callers read False as
        ' meaning the predecessor has left the bench.
        Select Case isHome
            Case True
                For Each p In listPlayersOutHome
                    If p.Equals(pp) Then
                        Return True
                    End If
                Next
            Case Else
                For Each p In listPlayersOutAway
                    If p.Equals(pp) Then
                        Return True
                    End If
                Next
        End Select
        Return False
    End Function


    ''' <summary>
    ''' The first matching penalty sets the reference flag, and any later match with a different
    ''' isCoincidentalUp makes the result False. No match or a single match returns True.
    ''' </summary>
    Public Shared Function isPenaltyCompleteUp(ByVal liste As List(Of clsPenalty), ByVal jnr As Integer, ByVal zeit As Integer, ByVal kTyp As String) As Boolean
        'Returns true if all penalties for one player at a specific time from a specific list have the same is coincidental up status
        Dim retVal As Boolean = True
        Dim checked As Boolean = False
        Dim lastCoinValue As Boolean = False

        For Each p In liste
            If p.offender = jnr And p.gametime = zeit And p.kombiTyp = kTyp Then
                If checked = False Then
                    checked = True
                    lastCoinValue = p.isCoincidentalUp
                Else
                    If checked = True Then
                        If p.isCoincidentalUp <> lastCoinValue Then
                            retVal = False
                        End If
                    End If
                End If
            End If
        Next

        Return retVal
    End Function

    ''' <summary>
    ''' Same check as isPenaltyCompleteUp, applied to the isCoincidentalDown flags.
    ''' </summary>
    Public Shared Function isPenaltyCompleteDown(ByVal liste As List(Of clsPenalty), ByVal jnr As Integer, ByVal zeit As Integer, ByVal kTyp As String) As Boolean
        'Returns true if all penalties for one player at a specific time from a specific list have the same is coincidental DOWN status
        Dim retVal As Boolean = True
        Dim checked As Boolean = False
        Dim lastCoinValue As Boolean = False

        For Each p In liste
            If p.offender = jnr And p.gametime = zeit And p.kombiTyp = kTyp Then
                If checked = False Then
                    checked = True
                    lastCoinValue = p.isCoincidentalDown
                Else
                    If checked = True Then
                        If p.isCoincidentalDown <> lastCoinValue Then
                            retVal = False
                        End If
                    End If
                End If
            End If
        Next

        Return retVal
    End Function


    'sucht die erste noch nicht hinzugefügte Einzel- oder Erststrafe (zuerst Großfeld, dann Kleinfeld), wenn in der Outliste Platz ist
    Private Shared Function searchPenaltyAtNowNewPenalties(ByVal gtime As Integer, ByVal minorMinutes As Integer, ByVal majorMinutes As Integer) As clsPenalty
        ' Home penalties are searched before away ones, and only items with partNr below 2, not
        ' yet placed and with gametime at or before gtime are considered. A team with two
        ' penalties running gets nothing, and the sentinel with gametime -1 means no candidate was
        ' found.
        Dim tempPenalty As clsPenalty
        Dim tempPenalty2 As clsPenalty
        Dim checkPenalty As clsPenalty
        Dim checkPenalty2 As clsPenalty
        tempPenalty = New clsPenalty
        tempPenalty2 = New clsPenalty
        checkPenalty = New clsPenalty
        checkPenalty2 = New clsPenalty
        tempPenalty.gametime = -1


        For Each p In homePenalties
            If p.partNr < 2 And p.gametime <= gtime And p.hasBeenAdded = False And listPlayersOutHome.Count < 2 Then
                If p.penaltyLengthSeconds = majorMinutes * 60 Then Return p
            End If


        Next

        For Each p In homePenalties
            If p.partNr < 2 And p.gametime <= gtime And p.hasBeenAdded = False And listPlayersOutHome.Count < 2 Then
                If p.penaltyLengthSeconds = minorMinutes * 60 Then Return p
            End If

        Next

        For Each p In awayPenalties
            If p.partNr < 2 And p.gametime <= gtime And p.hasBeenAdded = False And listPlayersOutAway.Count < 2 Then
                If p.penaltyLengthSeconds = majorMinutes * 60 Then Return p
            End If


        Next

        For Each p In awayPenalties
            If p.partNr < 2 And p.gametime <= gtime And p.hasBeenAdded = False And listPlayersOutAway.Count < 2 Then
                If p.penaltyLengthSeconds = minorMinutes * 60 Then Return p
            End If


        Next


        Return tempPenalty
    End Function

    ''' <summary>
    ''' Lists the penalties of the report held in savedata that match team, offender and exact
    ''' second and are neither already grouped nor the current search source. Both grouping phases
    ''' of calcPPPK use it to find an offender's partners, so savedata must be set first.
    ''' </summary>
    Public Shared Function searchPenaltiesAt(ByVal zeitSek As Integer, ByVal isHome As Boolean, ByVal jnr As Integer) As List(Of clsPenalty)
        Dim zwischenErgebnisListe As List(Of clsPenalty)
        zwischenErgebnisListe = New List(Of clsPenalty)

        For Each p In savedata.penalties

            If p.hasBeenAdded = False And p.isSearchSource = False And p.isHomeTeam = isHome And p.offender = jnr And p.gametime = zeitSek Then
                zwischenErgebnisListe.Add(p)
            End If
        Next

        Return zwischenErgebnisListe
    End Function

#End Region


End Class
End Namespace
