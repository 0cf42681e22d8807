Imports System.Runtime.Serialization
#Region "Data_Contracts"

<System.Serializable(), DataContract()>
Public Class CompleteGameReport
    <DataMember()>
    Public actions As New List(Of clsAction)

    <DataMember()>
    Public gamedata As New clsGamedata

    <DataMember()>
    Public gameOfficials As New List(Of clsGameOfficial)

    <DataMember()>
    Public gameWinningShots As New List(Of clsGameWinningShot)

    <DataMember()>
    Public gkChanges As New List(Of clsGKchange)

    <DataMember()>
    Public goals As New List(Of clsGoal)

    <DataMember()>
    Public penalties As New List(Of clsPenalty)

    <DataMember()>
    Public playersHome As New List(Of clsSinglePlayer)

    <DataMember()>
    Public playersAway As New List(Of clsSinglePlayer)

    <DataMember()>
    Public signature As New clsSignatureBlock

    <DataMember()>
    Public HomeTeam As clsTeam

    <DataMember()>
    Public AwayTeam As clsTeam

    <DataMember()>
    Public ThreeStars As clsThreeStars

    <DataMember()>
    Public puckPositions As List(Of clsPuckPosition)

    ''' <summary>
    ''' DataContractSerializer runs neither constructors nor field initializers when deserializing.
    ''' A received report holds only what the payload carried, and HomeTeam, AwayTeam or the lists
    ''' can be Nothing if they were absent.
    ''' </summary>
    Sub New()
        HomeTeam = New clsTeam
        HomeTeam.isHomeTeam = True
        AwayTeam = New clsTeam
        AwayTeam.isHomeTeam = False
        ThreeStars = New clsThreeStars
        puckPositions = New List(Of clsPuckPosition)
    End Sub

End Class

<System.Serializable(), DataContract()>
Public Class clsPuckPosition
    <DataMember()>
    Public id As Integer

    <DataMember()>
    Public timeBeginMS As Integer

    <DataMember()>
    Public timeEndMS As Integer

    <DataMember()>
    Public homeTeamPlayedLeft As Boolean

    <DataMember()>
    Public zone As Integer

    ''' <summary>
    ''' An exitZone of -1 marks that the puck has not left its zone. The parameterless constructor
    ''' leaves exitZone at 0 instead.
    ''' </summary>
    Public Sub New(beginTimeMS As Integer, homeTeamIsLeft As Boolean, zoneNr As Integer)
        timeBeginMS = beginTimeMS
        homeTeamPlayedLeft = homeTeamIsLeft
        zone = zoneNr
        exitZone = -1
    End Sub

    Public Sub New()

    End Sub
    ''' <summary>
    ''' A data member property needs a setter to be serialized. The setter discards the value, so
    ''' the duration is always recomputed from the two times. A negative span reports 0; for
    ''' example, end 0 with begin 5000 gives 0.
    ''' </summary>
    <DataMember()>
    Public Property durationMS As Integer
        Get
            If (timeEndMS - timeBeginMS) >= 0 Then
                Return timeEndMS - timeBeginMS
            End If
            Return 0
        End Get
        Set(value As Integer)

        End Set
    End Property

    <DataMember()>
    Public Property displayedtype As String
        Get
            ' This local is always True, so the first branch runs when homeTeamPlayedLeft is True.
            Dim naechsteMittellinienbewegung As Boolean = True
            Dim beginTimeString As String = ms2mmss(timeBeginMS)
            Dim endTimeString As String
            If timeEndMS = 0 Then
                endTimeString = "--:--"
            Else
                endTimeString = ms2mmss(timeEndMS)
            End If
            Dim durationString As String
            If (timeEndMS - timeBeginMS) >= 0 Then
                durationString = ms2mmss(timeEndMS - timeBeginMS)
            Else
                durationString = "--:--"
            End If
            Dim linechangeString As String
            Dim beginZoneString As String = ""
            Dim realChangeString As String = ""
            ' With the home team on the left, zone 0 is the home defensive zone. Otherwise the
            ' same zone number maps to the home offensive zone, and the exit texts are mirrored to
            ' match.
            Select Case homeTeamPlayedLeft
                Case naechsteMittellinienbewegung
                    linechangeString = ">LEFT2right>"
                    If zone = 0 Then beginZoneString = "homeDEF"
                    If zone = 1 Then beginZoneString = "homeNEU"
                    If zone = 2 Then beginZoneString = "homeOFF"

                    If exitZone = -1 Then realChangeString = ""
                    If zone = 0 And exitZone = 1 Then realChangeString = ">NEUTRAL"
                    If zone = 0 And exitZone = 2 Then realChangeString = ">CLEARING"
                    If zone = 1 And exitZone = 2 Then realChangeString = ">ON ATTACK"
                    If zone = 1 And exitZone = 0 Then realChangeString = ">ON DEFENSE"
                Case Else
                    linechangeString = "<RIGHT2left<"
                    If zone = 0 Then beginZoneString = "homeOFF"
                    If zone = 1 Then beginZoneString = "homeNEU"
                    If zone = 2 Then beginZoneString = "homeDEF"

                    ' Zone and exit pairs not listed here leave the change text empty.
                    If exitZone = -1 Then realChangeString = ""
                    If zone = 2 And exitZone = 1 Then realChangeString = ">NEUTRAL"
                    If zone = 2 And exitZone = 0 Then realChangeString = ">CLEARING"
                    If zone = 1 And exitZone = 0 Then realChangeString = ">ON ATTACK"
                    If zone = 1 And exitZone = 2 Then realChangeString = ">ON DEFENSE"
            End Select
            ' Example: begin 65000, end 90000, home left, zone 0 and exit 1 give "01:05 01:30
            ' 00:25 >LEFT2right> homeDEF>NEUTRAL". An end of 0 shows --:-- as the end time.
            Return beginTimeString & " " & endTimeString & " " & durationString & " " & linechangeString & " " & beginZoneString & realChangeString
        End Get
        Set(value As String)

        End Set
    End Property
    Private Function ms2mmss(ByVal value As Integer) As String
        Dim nullfull As String
        Dim mm As Integer
        Dim ss As Integer
        ' value / 1000 is a Double. Math.Floor drops the milliseconds, and the result is narrowed
        ' back to Integer. Example: 125400 ms gives 125 s, then 2 min 5 s, shown as "02:05".
        ' Minutes are not capped at 59, so 3725000 ms gives "62:05".
        value = Math.Floor(value / 1000)
        mm = Math.Floor(value / 60)
        ss = value - (mm * 60)
        If mm < 10 Then
            nullfull = "0" & mm.ToString
        Else
            nullfull = mm.ToString
        End If
        Dim rightful As String
        If ss < 10 Then
            rightful = "0" & ss.ToString
        Else
            rightful = ss.ToString
        End If
        Return nullfull & ":" & rightful
    End Function
    <DataMember()>
    Public exitZone As Integer
End Class

<System.Serializable(), DataContract()>
Public Class clsSignatureBlock
    <DataMember()>
    Public data As String
    <DataMember()>
    Public signatureRef1 As String
    <DataMember()>
    Public signatureRef2 As String
    <DataMember()>
    Public signatureGoffA As String
    <DataMember()>
    Public signatureGoffB As String
End Class


<System.Serializable(), DataContract()>
Public Class clsTeam
    <DataMember()>
    Public isHomeTeam As Boolean
    <DataMember()>
    Public teamName As String
    <DataMember()>
    Public teamShortName As String
    <DataMember()>
    Public teamNameInternational As String
    <DataMember()>
    Public teamid As String
    <DataMember()>
    Public divisionID As Integer
    <DataMember()>
    Public teamSeasonId As String
    <DataMember()>
    Public goalsPer1 As Integer
    <DataMember()>
    Public goalsPer2 As Integer
    <DataMember()>
    Public goalsPer3 As Integer
    <DataMember()>
    Public goalsPer4 As Integer
    <DataMember()>
    Public goalsPerOVT As Integer
    <DataMember()>
    Public goalsgws As Integer
    ''' <summary>
    ''' The total is recomputed from the period fields on every read. A value that is assigned or
    ''' deserialized is stored in _goalstotal but never returned.
    ''' </summary>
    <DataMember()>
    Public Property goalsTotal As Integer
        Get
            Return goalsPer1 + goalsPer2 + goalsPer3 + goalsPerOVT + goalsgws
        End Get
        Set(value As Integer)
            _goalstotal = value
        End Set
    End Property
    Dim _goalstotal As Integer
    <DataMember()>
    Public shotsOnGoalPer1 As Integer
    <DataMember()>
    Public shotsOnGoalPer2 As Integer
    <DataMember()>
    Public shotsOnGoalPer3 As Integer
    <DataMember()>
    Public shotsOnGoalPer4 As Integer
    <DataMember()>
    Public shotsOnGoalPerOVT As Integer
    ''' <summary>
    ''' The total is recomputed on every read, and the setter discards the assigned value.
    ''' </summary>
    <DataMember()>
    Public Property shotsOnGoalTotal As Integer
        Get
            Return shotsOnGoalPer1 + shotsOnGoalPer2 + shotsOnGoalPer3 + shotsOnGoalPerOVT + shotsOnGoalGWS
        End Get
        Set(value As Integer)

        End Set
    End Property
    <DataMember()>
    Public shotsOnGoalGWS As Integer
    <DataMember()>
    Public PowerplaySuccess As Integer
    <DataMember()>
    Public PowerPlayOpp As Integer
    <DataMember()>
    Public ShorthandedSuccess As Integer
    <DataMember()>
    Public ShorthandedOpp As Integer
    <DataMember()>
    Public FaceoffSuccessTotal As Integer
    <DataMember()>
    Public FaceoffOppTotal As Integer
    <DataMember()>
    Public FaceoffSuccessDefZone As Integer
    <DataMember()>
    Public FaceoffOppDefZone As Integer
    <DataMember()>
    Public FaceoffSuccessNeutralZone As Integer
    <DataMember()>
    Public FaceoffOppNeutralZone As Integer
    <DataMember()>
    Public FaceoffSuccessOffZone As Integer
    <DataMember()>
    Public FaceoffOppOffZone As Integer
    <DataMember()>
    Public PIMPer1 As Integer
    <DataMember()>
    Public PIMPer2 As Integer
    <DataMember()>
    Public PIMPer3 As Integer
    <DataMember()>
    Public PIMPer4 As Integer
    <DataMember()>
    Public PIMPerOVT As Integer
    ''' <summary>
    ''' The total is recomputed on every read. A value that is assigned is stored in _PIMtotal but
    ''' never returned.
    ''' </summary>
    <DataMember()>
    Public Property PIMTotal As Integer
        Get
            Return PIMPer1 + PIMPer2 + PIMPer3 + PIMPerOVT
        End Get
        Set(value As Integer)
            _PIMtotal = value
        End Set
    End Property
    Dim _PIMtotal As Integer
    <DataMember()>
    Public timeLeading As Integer
    <DataMember()>
    Public timeTied As Integer
    <DataMember()>
    Public timeTrailing As Integer
    <DataMember()>
    Public TimeOnPowerplay As Integer
    <DataMember()>
    Public TimeNotScored As Integer
    <DataMember()>
    Public TimeOnPowerplaySeason As Integer
    <DataMember()>
    Public TimeNotScoredSeason As Integer
    <DataMember()>
    Public TimeTillPowerplaySuccessAvg As Integer
    <DataMember()>
    Public timeoutTakenAt As Integer
    <DataMember()>
    Public icingsCommitted As Integer
    <DataMember()>
    Public offsidesCommitted As Integer
    <DataMember()>
    Public timeInOffensiveZoneInMilliSec As Integer
    <DataMember()>
    Public timeInNeutralZoneInMilliSec As Integer
    <DataMember()>
    Public timeInDefensiveZoneInMilliSec As Integer
    <DataMember()>
    Public colorFGred As Integer
    <DataMember()>
    Public colorFGgreen As Integer
    <DataMember()>
    Public colorFGblue As Integer
    <DataMember()>
    Public colorBGred As Integer
    <DataMember()>
    Public colorBGgreen As Integer
    <DataMember()>
    Public colorBGblue As Integer
    <DataMember()>
    Public durationSinceLastShotOnGoalSek As Integer
    <DataMember()>
    Public shotsOnGoalInLast20MinutesCSV As String = ""


    Public Sub resetGoals()
        goalsPer1 = 0
        goalsPer2 = 0
        goalsPer3 = 0
        goalsPer4 = 0
        goalsPerOVT = 0
        goalsgws = 0
    End Sub

    ''' <summary>
    ''' Periods 1 to 4 are counted separately. Every period from 11 to 98 goes to the overtime
    ''' counter, and 99 goes to goalsgws. Any other number is ignored without error.
    ''' </summary>
    Public Sub addGoal(period As Integer)
        Select Case period
            Case 1
                goalsPer1 += 1
            Case 2
                goalsPer2 += 1
            Case 3
                goalsPer3 += 1
            Case 4
                goalsPer4 += 1
            Case 11 To 98
                goalsPerOVT += 1
            Case 99
                goalsgws += 1
        End Select
    End Sub
    Public Sub resetSOG()
        shotsOnGoalPer1 = 0
        shotsOnGoalPer2 = 0
        shotsOnGoalPer3 = 0
        shotsOnGoalPer4 = 0
        shotsOnGoalPerOVT = 0
        shotsOnGoalTotal = 0
    End Sub


    Public Sub resetFaceoffs()
        FaceoffOppTotal = 0
        FaceoffSuccessTotal = 0
        FaceoffOppDefZone = 0
        FaceoffOppNeutralZone = 0
        FaceoffOppOffZone = 0
        FaceoffSuccessDefZone = 0
        FaceoffSuccessNeutralZone = 0
        FaceoffSuccessOffZone = 0
    End Sub

    ''' <summary>
    ''' This changes only the total counters. addFaceoffWithZone changes only the zone counters, so
    ''' the two sets of counters are updated independently.
    ''' </summary>
    Public Sub addFaceoff(gewonnen As Boolean)
        FaceoffOppTotal += 1
        If gewonnen Then FaceoffSuccessTotal += 1
    End Sub

    ''' <summary>
    ''' Zone 0 is defensive, 1 is neutral and 2 is offensive. Any other zone is ignored.
    ''' </summary>
    Public Sub addFaceoffWithZone(zone As Integer, gewonnen As Boolean)
        Select Case zone
            Case 0
                FaceoffOppDefZone += 1
                If gewonnen Then FaceoffSuccessDefZone += 1
            Case 1
                FaceoffOppNeutralZone += 1
                If gewonnen Then FaceoffSuccessNeutralZone += 1
            Case 2
                FaceoffOppOffZone += 1
                If gewonnen Then FaceoffSuccessOffZone += 1
        End Select
    End Sub

    ''' <summary>
    ''' Uses the same period numbers as addGoal, with 99 going to shotsOnGoalGWS.
    ''' </summary>
    Public Sub addSOG(period As Integer)
        Select Case period
            Case 1
                shotsOnGoalPer1 += 1
            Case 2
                shotsOnGoalPer2 += 1
            Case 3
                shotsOnGoalPer3 += 1
            Case 4
                shotsOnGoalPer4 += 1
            Case 11 To 98
                shotsOnGoalPerOVT += 1
            Case 99
                shotsOnGoalGWS += 1
        End Select
    End Sub

End Class

''' <summary>
''' Each star is a jersey number plus a team flag, because the same jersey number can appear on both
''' teams.
''' </summary>
<System.Serializable(), DataContract()>
Public Class clsThreeStars
    <DataMember()>
    Public firstStarJerseyNr As Integer
    <DataMember()>
    Public firstStarIsHomeTeam As Boolean
    <DataMember()>
    Public secondStarJerseyNr As Integer
    <DataMember()>
    Public secondStarIsHomeTeam As Boolean
    <DataMember()>
    Public thirdStarJerseyNr As Integer
    <DataMember()>
    Public thirdStarIsHomeTeam As Boolean
End Class


#End Region
