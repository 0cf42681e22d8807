Imports System.Runtime.Serialization
Imports System.ServiceModel
''' <summary>
''' The contract is what WCF exposes to clients: each method marked OperationContract becomes one
''' operation, and its parameters and results pass through DataContractSerializer using the
''' DataContract classes below. Every operation except getCGR, getCGRAtGameTimeSek, uploadCGR and
''' configureWebservice takes customerID and userPWD as its first two parameters. Some operations
''' name the competition by leagueID and others by divisionID or divID. These are distinct
''' parameters and are not converted into each other here.
''' </summary>
<ServiceContract()>
Public Interface iEvroRia

    ' getGamesOfLeague: liefert alle Spiele einer Liga inkl. Ergebnisse
    <OperationContract()>
    Function getGamesOfLeague(customerID As Integer, userPWD As String, leagueID As Integer) As clsAllGames
    ' getGamesOfLeagueDateOnly: liefert alle Spielen einer Liga an einem bestimmten Datum inkl. Ergebnisse
    <OperationContract()>
    Function getGamesOfLeagueDateOnly(customerID As Integer, userPWD As String, leagueID As Integer, ByVal datum As String) As clsAllGames
    ''' <summary>
    ''' Returns a list where the other game queries return clsAllGames. WCF sends it as an array,
    ''' which is why the client contracts declare clsSingleGameQuick().
    ''' </summary>
    <OperationContract()>
    Function getGamesOfLeagueGameDayOnly(customerID As Integer, userPWD As String, leagueID As Integer, ByVal gameday As Integer) As List(Of Global.EvroRia.clsSingleGameQuick)
    ' getTeams: liefert alle Teams einer Liga mit betreuern, Ibts, Stadion
    <OperationContract()> Function getTeamsOfLeague(customerID As Integer, userPWD As String, leagueID As Integer) As clsAllTeams
    ''' <summary>
    ''' Takes the same first three parameters as getTeamsOfLeague and returns the same clsAllTeams
    ''' type. selectionMode is a bare Integer, so the contract itself accepts any value for it.
    ''' </summary>
    <OperationContract()>
    Function getTeamsOfLeagueSortable(ByVal customerID As Integer, userPWD As String, leagueID As Integer, ByVal selectionMode As Integer) As clsAllTeams

    ' liefert die Tabelle einer Liga
    <OperationContract()>
    Function getLeagueStandings(customerID As Integer, userPWD As String, divisionID As Integer) As clsAllTeams

    ' liefert LeagueTable einer Division
    ' bei AllHomeAway = 0 werden alle Spielen gezählt
    ' bei AllHomeAway = 1 wird nur Hinrunde gezählt
    ' bei AllHomeAway = 2 wird nur Rückrunde gezählt
    ' gameday = 0 "für den gesamten Bewerb"
    ' compareDay = -1 keinen Vergleich
    ' compareday >= 0 Vergleich von "heute" mit z.B. "letzten Spieltag"
    <OperationContract()>
    Function getLeagueTable(customerID As Integer, userPWD As String, divisionID As Integer, gameday As Integer, AllHomeAway As Integer, compareDay As Integer) As List(Of Global.EvroRia.clsSingleTeam)
    ' liefert LeagueTable von einz,gameday bis twogameday
    <OperationContract()>
    Function getLeagueTableFromToGameday(customerID As Integer, userPWD As String, divisionID As Integer, gamedayFrom As Integer, gamedayTo As Integer, AllHomeAway As Integer) As List(Of Global.EvroRia.clsSingleTeam)

    ''' <summary>
    ''' Returns a plain Integer rather than a nullable one, so a caller never receives Nothing from
    ''' this operation. Like getLeagueStandings and getLeagueTable, it is addressed by divisionID,
    ''' not by leagueID.
    ''' </summary>
    <OperationContract()>
    Function lastCompletedGameDay(customerID As Integer, userPWD As String, divisionID As Integer) As Integer

    ''' <summary>
    ''' Parameter names such as userPWD become element names in the request message. Renaming one
    ''' breaks existing callers even when its type stays the same.
    ''' </summary>
    <OperationContract()>
    Function getPlayersOfTeamOfLeague(customerID As Integer, userPWD As String, leagueID As Integer, teamID As Integer) As clsAllPlayers

    ' 20210215: liefert einen CompleteGameReport-Objekt
    <OperationContract()>
    Function getCGR() As CompleteGameReport
    ''' <summary>
    ''' Like getCGR and uploadCGR, this takes no customerID or userPWD. The argument is named in
    ''' seconds. The puck positions inside the report are kept in milliseconds, which ms2mmss in
    ''' clsPuckPosition divides by 1000, so a caller working from those values has to scale them.
    ''' </summary>
    <OperationContract()>
    Function getCGRAtGameTimeSek(gametimeSek As Integer) As CompleteGameReport

    ' 20210217: importiert einen CompleteGameReport
    <OperationContract()>
    Function uploadCGR(cgr As CompleteGameReport) As Boolean

    ' 01.03.2022 Top-10-Punktescorer
    <OperationContract()>
    Function getPlayersHiScores(customerID As Integer, userPWD As String, leagueID As Integer, seasonLimit As Integer, positionLimit As Integer, showPlayersWithZeroGames As Integer) As List(Of Global.EvroRia.clsPlayerHiScore)

    ''' <summary>
    ''' Unlike getPlayersHiScoresSorted this takes no leagueID. WCF allows no overloads within one
    ''' contract, so related queries need distinct names like these.
    ''' </summary>
    <OperationContract()>
    Function getPlayersSYTAVIOHiScoresSorted(customerID As Integer, userPWD As String, seasonLimit As Integer, positionLimit As Integer, showPlayersWithZeroGames As Integer, sortParam As Integer) As List(Of clsPlayerHiScore)


    ' getPlayersHiScores : Abfrage des Online-Scorings:
    ' leagueID = -1: wir sind ein totaler Scrub, das Plugin interessiert uns nicht 
    '    Das bedeutet, die zu benutzende DB steht in der appconfig. Und wird dort eingetragen/gelesen. Schreiben muss aus unserer
    '    Webservice-Software passieren - wir brauchen eine Checkbox für "das Spiel ist für das online-Scoring freigegeben")
    ' leagueID > 0 wir interessieren uns für unser eigenes Plugin, d.h. wir müssen nicht nur DB, sondern auch startparamaters checken
    <OperationContract()>
    Function getPlayersHiScoresSorted(customerID As Integer, userPWD As String, leagueID As Integer, seasonLimit As Integer, positionLimit As Integer, showPlayersWithZeroGames As Integer, sortParam As Integer) As List(Of Global.EvroRia.clsPlayerHiScore)
    ' getOnlineScoringData: gameID --> Onlinescoring-Start-Daten: Liga, Team1, Team2
    <OperationContract()>
    Function getOnlineScoringData(customerID As Integer, userPWD As String, gameID As Integer) As clsSingleGame

    ''' <summary>
    ''' The division is passed as divID here, not as divisionID as in getLeagueTable, so clients
    ''' must use this spelling for this operation. Each returned clsSingleTeamFeverValues holds one
    ''' team with its list of table positions.
    ''' </summary>
    <OperationContract()>
    Function getFeverValues(customerID As Integer, userPWD As String, divID As Integer, AllHomeAway As Integer) As List(Of clsSingleTeamFeverValues)

    ''' <summary>
    ''' Declared with the same signature in both client contracts, so any change here has to be
    ''' matched there.
    ''' </summary>
    <OperationContract()>
    Function configureWebservice(lesen As Boolean, daten As String, code As String) As String

    ' weitere Spielerdaten von der sytavio-Seite holen
    <OperationContract()>
    Function getSinglePlayerDataSYTAVIO(customerID As Integer, userPWD As String, seasonID As Integer, pid As Integer) As clsPlayerHiScore
    ''' <summary>
    ''' Neither client contract declares this, getSinglePlayerDataSYTAVIO,
    ''' getLeagueTableFromToGameday or the encounter operations below, so those proxies cannot reach
    ''' them.
    ''' </summary>
    <OperationContract()>
    Function getSinglePlayerDataTopscorer(customerID As Integer, userPWD As String, leagueID As Integer, seasonLimit As Integer, pid As Integer) As clsPlayerHiScore


    ''' <summary>
    ''' Encounters are selected by a String phase here. getSingleEncounterData and
    ''' getGamesFromEncounter take an Integer encounterID instead, and clsSingleGame carries an
    ''' encounterID of that same Integer type next to its encounterName.
    ''' </summary>
    <OperationContract()>
    Function getEncounterData(customerID As Integer, userPWD As String, leagueID As Integer, encounterPhase As String) As List(Of Global.EvroRia.clsEncounterData)

    ''' <summary>
    ''' Returns one clsEncounterData rather than a list, for one encounterID within the given
    ''' league.
    ''' </summary>
    <OperationContract()>
    Function getSingleEncounterData(customerID As Integer, userPWD As String, leagueID As Integer, encounterID As Integer) As Global.EvroRia.clsEncounterData
    ''' <summary>
    ''' Returns the compact clsSingleGameQuick records, the same type getGamesOfLeagueGameDayOnly
    ''' returns, so the games carry team IDs but no team names.
    ''' </summary>
    <OperationContract()>
    Function getGamesFromEncounter(customerID As Integer, userPWD As String, leagueID As Integer, encounterID As Integer) As List(Of Global.EvroRia.clsSingleGameQuick)
End Interface

#Region "Data_Contracts"

''' <summary>
''' Gathers one whole game in a single object: header data, play-by-play actions, officials, the
''' gameWinningShots list, goalie changes, goals, penalties, both rosters, signatures, team
''' summaries, the three stars and puck positions. getCGR and getCGRAtGameTimeSek return it and
''' uploadCGR receives it. Because DataContract is present, only DataMember members are serialized.
''' DataContractSerializer orders them alphabetically unless an Order is given, so rearranging the
''' declarations does not change the message.
''' </summary>
<System.Serializable(), DataContract()>
Public Class CompleteGameReport
    ''' <summary>
    ''' The fields up to signature get their objects from inline initializers, and HomeTeam,
    ''' AwayTeam, ThreeStars and puckPositions get theirs in Sub New. Both kinds of setup run for
    ''' any instance built with New.
    ''' </summary>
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

    ''' <summary>
    ''' Home and away players sit in separate lists of the same clsSinglePlayer type. Each player
    ''' also has its own isHomeTeam field, which this class does not set from the list the player is
    ''' in.
    ''' </summary>
    <DataMember()>
    Public playersHome As New List(Of clsSinglePlayer)

    <DataMember()>
    Public playersAway As New List(Of clsSinglePlayer)

    ''' <summary>
    ''' signature is created empty, and its strings stay Nothing until they are assigned.
    ''' </summary>
    <DataMember()>
    Public signature As New clsSignatureBlock

    ''' <summary>
    ''' HomeTeam and AwayTeam share the clsTeam type. The isHomeTeam flag set in Sub New is what
    ''' tells them apart when one of them is handled on its own.
    ''' </summary>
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
        ' A fresh clsThreeStars has all jersey numbers at 0 and all home flags False.
        ' puckPositions starts as an empty list, so Add works at once.
        ThreeStars = New clsThreeStars
        puckPositions = New List(Of clsPuckPosition)
    End Sub

End Class

''' <summary>
''' Holds one stretch of game time during which the puck stays in one zone, together with the zone
''' it left to. durationMS and displayedtype are derived from the stored fields on every read and
''' are sent as data members, so a client receives ready-made values without running this code.
''' </summary>
<System.Serializable(), DataContract()>
Public Class clsPuckPosition
    <DataMember()>
    Public id As Integer

    ''' <summary>
    ''' Game time in milliseconds, as shown by ms2mmss dividing it by 1000 for display.
    ''' </summary>
    <DataMember()>
    Public timeBeginMS As Integer

    ''' <summary>
    ''' Stays 0 after the three-argument constructor until it is assigned. While it is 0, any
    ''' positive begin makes the span negative.
    ''' </summary>
    <DataMember()>
    Public timeEndMS As Integer

    ''' <summary>
    ''' Selects which zone mapping displayedtype uses. The zone numbers themselves are stored
    ''' unchanged.
    ''' </summary>
    <DataMember()>
    Public homeTeamPlayedLeft As Boolean

    ''' <summary>
    ''' Zone numbers 0, 1 and 2 are read in displayedtype, and their meaning for the home team
    ''' depends on homeTeamPlayedLeft. Any value outside 0 to 2 produces an empty zone text.
    ''' </summary>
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

    ''' <summary>
    ''' In VB, declaring the three-argument constructor removes the implicit parameterless one, so
    ''' this empty one keeps New clsPuckPosition() available. It leaves every field at its default,
    ''' including timeBeginMS at 0.
    ''' </summary>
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
            ' The difference is computed once for the test and once for the result. With begin
            ' 30000 and end 42500, both give 12500.
            If (timeEndMS - timeBeginMS) >= 0 Then
                Return timeEndMS - timeBeginMS
            End If
            Return 0
        End Get
        Set(value As Integer)

        End Set
    End Property

    ''' <summary>
    ''' Builds one text line per interval for display. Like durationMS, the value is recomputed on
    ''' every read, and anything assigned or received is dropped by the empty setter.
    ''' </summary>
    <DataMember()>
    Public Property displayedtype As String
        Get
            ' The begin time is formatted even when it is 0, giving "00:00".
            Dim beginTimeString As String = ms2mmss(timeBeginMS)
            Dim endTimeString As String
            If timeEndMS = 0 Then
                endTimeString = "--:--"
            Else
                endTimeString = ms2mmss(timeEndMS)
            End If
            Dim durationString As String
            ' A negative span prints "--:--" here, while durationMS returns 0 for the same case.
            ' With begin 0 and end 0 the span is 0, so the duration shows "00:00" while the end
            ' time shows "--:--".
            If (timeEndMS - timeBeginMS) >= 0 Then
                durationString = ms2mmss(timeEndMS - timeBeginMS)
            Else
                durationString = "--:--"
            End If
            Dim linechangeString As String
            ' Both strings start empty, so a zone number or exit pair that none of the If lines
            ' below matches leaves no text behind.
            Dim beginZoneString As String = ""
            Dim realChangeString As String = ""
            ' With the home team on the left, zone 0 is the home defensive zone. Otherwise the
            ' same zone number maps to the home offensive zone, and the exit texts are mirrored to
            ' match.
            Select Case homeTeamPlayedLeft
                Case True
                    ' The side marker depends only on homeTeamPlayedLeft and never on the zone
                    ' values.
                    linechangeString = ">LEFT2right>"
                    If zone = 0 Then beginZoneString = "homeDEF"
                    If zone = 1 Then beginZoneString = "homeNEU"
                    If zone = 2 Then beginZoneString = "homeOFF"

                    ' Assigning the empty string only repeats the initial value. A stored exitZone
                    ' of -1 also matches none of the pairs below.
                    If exitZone = -1 Then realChangeString = ""
                    ' In this branch only exits that start from zone 0 or 1 are named. A puck that
                    ' began in zone 2, which is homeOFF here, gets no change text whatever its
                    ' exitZone.
                    If zone = 0 And exitZone = 1 Then realChangeString = ">NEUTRAL"
                    If zone = 0 And exitZone = 2 Then realChangeString = ">CLEARING"
                    If zone = 1 And exitZone = 2 Then realChangeString = ">ON ATTACK"
                    If zone = 1 And exitZone = 0 Then realChangeString = ">ON DEFENSE"
                Case Else
                    linechangeString = "<RIGHT2left<"
                    If zone = 0 Then beginZoneString = "homeOFF"
                    ' Zone 1 maps to homeNEU on both sides, and only the texts for 0 and 2 swap.
                    If zone = 1 Then beginZoneString = "homeNEU"
                    If zone = 2 Then beginZoneString = "homeDEF"

                    ' Zone and exit pairs not listed here leave the change text empty.
                    If exitZone = -1 Then realChangeString = ""
                    ' These pairs mirror the left branch with 0 and 2 swapped, so the same
                    ' movement in home-team terms gets the same text. For example, with home on
                    ' the right, zone 2 (homeDEF) and exit 1 give ">NEUTRAL", just as zone 0 and
                    ' exit 1 do with home on the left.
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
    ''' <summary>
    ''' Turns a millisecond count into "mm:ss" text. displayedtype calls it for the begin, the end
    ''' and the duration, and it passes a duration only when that duration is not negative.
    ''' </summary>
    Private Function ms2mmss(ByVal value As Integer) As String
        Dim minutesString As String
        Dim mm As Integer
        Dim ss As Integer
        ' value / 1000 is a Double. Math.Floor drops the milliseconds, and the result is narrowed
        ' back to Integer. Example: 125400 ms gives 125 s, then 2 min 5 s, shown as "02:05".
        ' Minutes are not capped at 59, so 3725000 ms gives "62:05".
        value = Math.Floor(value / 1000)
        ' value now holds whole seconds, so mm is the whole minutes and ss the remaining seconds,
        ' 0 to 59 for a non-negative input.
        mm = Math.Floor(value / 60)
        ss = value - (mm * 60)
        ' Single-digit minutes get a leading zero, so 7 becomes "07". Two or more digits are used
        ' as they are.
        If mm < 10 Then
            minutesString = "0" & mm.ToString
        Else
            minutesString = mm.ToString
        End If
        Dim secondsString As String
        ' Seconds are padded the same way, so 5 becomes "05".
        If ss < 10 Then
            secondsString = "0" & ss.ToString
        Else
            secondsString = ss.ToString
        End If
        Return minutesString & ":" & secondsString
    End Function
    ''' <summary>
    ''' Uses the same 0 to 2 numbering as zone and is read only by displayedtype in this class. With
    ''' the parameterless constructor it starts at 0, which displayedtype treats as zone 0. For
    ''' example, a new instance with zone set to 1 and home on the left shows "&gt;ON DEFENSE".
    ''' </summary>
    <DataMember()>
    Public exitZone As Integer
End Class

''' <summary>
''' Carries one data string and four signature strings as plain text. Nothing in this class checks
''' them or links them to the gameOfficials list.
''' </summary>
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


''' <summary>
''' Holds per-team figures for one game report: goals, shots, penalty minutes and faceoffs by period
''' or zone, plus special-team counts, times and colors. The add methods each raise single counters
''' and the reset methods clear groups of them. The three Total properties are sums over the period
''' fields, so they reflect the counters as they stand at the moment of reading.
''' </summary>
<System.Serializable(), DataContract()>
Public Class clsTeam
    ''' <summary>
    ''' CompleteGameReport's constructor sets this flag for the two teams it creates.
    ''' </summary>
    <DataMember()>
    Public isHomeTeam As Boolean
    <DataMember()>
    Public teamName As String
    <DataMember()>
    Public teamShortName As String
    <DataMember()>
    Public teamNameInternational As String
    ''' <summary>
    ''' Held as a String here, whereas clsSingleTeam.teamid is an Integer, so code passing IDs
    ''' between the two types has to convert them.
    ''' </summary>
    <DataMember()>
    Public teamid As String
    <DataMember()>
    Public divisionID As Integer
    <DataMember()>
    Public teamSeasonId As String
    ''' <summary>
    ''' addGoal raises these counters and resetGoals clears them. They are public fields, so they
    ''' can also be assigned directly.
    ''' </summary>
    <DataMember()>
    Public goalsPer1 As Integer
    <DataMember()>
    Public goalsPer2 As Integer
    <DataMember()>
    Public goalsPer3 As Integer
    <DataMember()>
    Public goalsPer4 As Integer
    ''' <summary>
    ''' Goals from every overtime period go into this one counter, so a game with several overtime
    ''' periods keeps no split between them.
    ''' </summary>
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
            ' Example: goalsPer1 1, goalsPer2 2 and goalsgws 1 give a total of 4, so goals counted
            ' under period 99 are part of the total.
            Return goalsPer1 + goalsPer2 + goalsPer3 + goalsPer4 + goalsPerOVT + goalsgws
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
            ' Also counts shotsOnGoalGWS, which is declared after this property. Example: 10, 8
            ' and 12 shots in periods 1 to 3 plus 2 in overtime read as 32.
            Return shotsOnGoalPer1 + shotsOnGoalPer2 + shotsOnGoalPer3 + shotsOnGoalPer4 + shotsOnGoalPerOVT + shotsOnGoalGWS
        End Get
        Set(value As Integer)

        End Set
    End Property
    <DataMember()>
    Public shotsOnGoalGWS As Integer
    ''' <summary>
    ''' Success and opportunity counts are kept as separate integers, and this class computes no
    ''' rate from them.
    ''' </summary>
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
    ''' <summary>
    ''' Penalty minutes are assigned directly to these fields, and this class only sums them in
    ''' PIMTotal.
    ''' </summary>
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
            ' Unlike the goal and shot totals, this sum has no GWS term, because the class keeps
            ' penalty minutes only for periods 1 to 4 and overtime. Example: 2, 4, 0, 0 and 2
            ' minutes give 8.
            Return PIMPer1 + PIMPer2 + PIMPer3 + PIMPer4 + PIMPerOVT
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
    ''' <summary>
    ''' The three zone times are named in milliseconds, like the times in clsPuckPosition. This
    ''' class does not derive them from puck positions.
    ''' </summary>
    <DataMember()>
    Public timeInOffensiveZoneInMilliSec As Integer
    <DataMember()>
    Public timeInNeutralZoneInMilliSec As Integer
    <DataMember()>
    Public timeInDefensiveZoneInMilliSec As Integer
    ''' <summary>
    ''' Foreground and background colors are kept as separate red, green and blue Integers, and
    ''' nothing here limits them to 0 to 255.
    ''' </summary>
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
    ''' <summary>
    ''' The "" default applies only to instances built with New. The content is stored as one string
    ''' and is not split in this class.
    ''' </summary>
    <DataMember()>
    Public shotsOnGoalInLast20MinutesCSV As String = ""


    ''' <summary>
    ''' Clears the six goal counters. goalsTotal reads 0 afterwards because it is computed from
    ''' them.
    ''' </summary>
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
        ' Example: addGoal(1), addGoal(1), addGoal(12) and addGoal(99) leave goalsPer1 at 2,
        ' goalsPerOVT at 1 and goalsgws at 1, and goalsTotal then reads 4. A call of addGoal(5)
        ' would change nothing.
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
    ''' <summary>
    ''' Clears the six shot counters, so shotsOnGoalTotal reads 0 afterwards.
    ''' </summary>
    Public Sub resetSOG()
        shotsOnGoalPer1 = 0
        shotsOnGoalPer2 = 0
        shotsOnGoalPer3 = 0
        shotsOnGoalPer4 = 0
        shotsOnGoalPerOVT = 0
        shotsOnGoalGWS = 0
        ' The total is 0 after this method because of the six assignments above. This line goes to
        ' a setter that stores nothing.
        shotsOnGoalTotal = 0
    End Sub


    ''' <summary>
    ''' Clears the total and zone counters together, although addFaceoff and addFaceoffWithZone fill
    ''' them separately.
    ''' </summary>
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
        ' Every call counts one faceoff taken, and only a won one also raises FaceoffSuccessTotal,
        ' so success cannot exceed opportunities through this method. Example: won, lost, won
        ' gives 2 of 3.
        FaceoffOppTotal += 1
        If gewonnen Then FaceoffSuccessTotal += 1
    End Sub

    ''' <summary>
    ''' Zone 0 is defensive, 1 is neutral and 2 is offensive. Any other zone is ignored.
    ''' </summary>
    Public Sub addFaceoffWithZone(zone As Integer, gewonnen As Boolean)
        ' Example: addFaceoffWithZone(2, False) raises FaceoffOppOffZone by 1 and leaves
        ' FaceoffSuccessOffZone unchanged. To update both the totals and the zones, call this
        ' method and addFaceoff.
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
        ' Example: calls with periods 2, 2 and 15 leave shotsOnGoalPer2 at 2 and shotsOnGoalPerOVT
        ' at 1, and shotsOnGoalTotal then reads 3. A call with period 0 changes nothing.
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
    ''' <summary>
    ''' In a fresh instance all three jersey numbers are 0 and all team flags are False. Nothing in
    ''' this class records whether the stars have been chosen.
    ''' </summary>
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


''' <summary>
''' One play-by-play entry of a report. actiontype, subtype, shottype and team are free strings, and
''' gametimeMS is named in milliseconds. Each action also holds its own copy of the playfield
''' dimensions that clsGamedata carries for the whole game.
''' </summary>
<System.Serializable(), DataContract()>
Public Class clsAction
    <DataMember()>
    Public actiontype As String
    <DataMember()>
    Public aPlayedLeft As Boolean
    <DataMember()>
    Public currentScore As String
    <DataMember()>
    Public gametimeMS As Integer
    <DataMember()>
    Public GoalNetAreaAsForward As Integer
    <DataMember()>
    Public hasVideo As Boolean
    <DataMember()>
    Public id As Integer
    <DataMember()>
    Public playeridAway As Integer
    <DataMember()>
    Public playeridHome As Integer
    <DataMember()>
    Public PLAYFIELD_LONGSIDE_METERS As Integer
    <DataMember()>
    Public PLAYFIELD_SHORTSIDE_METERS As Integer
    <DataMember()>
    Public shottype As String
    <DataMember()>
    Public subtype As String
    <DataMember()>
    Public team As String
    <DataMember()>
    Public withError As Boolean
    <DataMember()>
    Public xp As Integer
    <DataMember()>
    Public yp As Integer
End Class

''' <summary>
''' Header data of one game. Times come in mixed forms: strings for the current game time, Integer
''' seconds for gameEndTimeSeconds and the period lengths, and DateTime for the real and scheduled
''' moments. A DateTime field that is never assigned keeps DateTime.MinValue, so a period that has
''' not started has no Nothing value to test for.
''' </summary>
<System.Serializable(), DataContract()>
Public Class clsGamedata
    <DataMember()>
    Public Attendance As Integer
    <DataMember()>
    Public comment As String
    <DataMember()>
    Public createdBy As String
    <DataMember()>
    Public currentGameTime As String
    <DataMember()>
    Public currentGameTimeAsText As String
    <DataMember()>
    Public currentPeriod As Integer
    <DataMember()>
    Public divisionID As Integer
    <DataMember()>
    Public eventName As String
    <DataMember()>
    Public gameEndPeriod As Integer
    <DataMember()>
    Public gameEndTimeSeconds As Integer
    <DataMember()>
    Public gameid As Integer
    <DataMember()>
    Public gamename As String
    <DataMember()>
    Public gameTieingGoalPlayerIDAway As Integer
    <DataMember()>
    Public gameTieingGoalPlayerIDHome As Integer
    <DataMember()>
    Public gameWinningGoalPlayerIDAway As Integer
    <DataMember()>
    Public gameWinningGoalPlayerIDHome As Integer
    <DataMember()>
    Public hasGWS As Boolean
    <DataMember()>
    Public lastActionGameTimeAsMMSS As String
    <DataMember()>
    Public overtimeLengthSec As Integer
    <DataMember()>
    Public overtimeNum As Integer
    <DataMember()>
    Public periodLengthSec As Integer
    <DataMember()>
    Public periodNum As Integer
    <DataMember()>
    Public PLAYFIELD_LONGSIDE_METERS As Integer
    <DataMember()>
    Public PLAYFIELD_SHORTSIDE_METERS As Integer
    <DataMember()>
    Public RealEnd1 As DateTime
    <DataMember()>
    Public RealEnd2 As DateTime
    <DataMember()>
    Public RealEnd3 As DateTime
    <DataMember()>
    Public RealEnd4 As DateTime
    <DataMember()>
    Public RealEndGWS As DateTime
    <DataMember()>
    Public RealEndOT As DateTime
    <DataMember()>
    Public RealGameEnd As DateTime
    <DataMember()>
    Public RealGameStart As DateTime
    <DataMember()>
    Public RealStart1 As DateTime
    <DataMember()>
    Public RealStart2 As DateTime
    <DataMember()>
    Public RealStart3 As DateTime
    <DataMember()>
    Public RealStart4 As DateTime
    <DataMember()>
    Public RealStartGWS As DateTime
    <DataMember()>
    Public RealStartOT As DateTime
    <DataMember()>
    Public ScheduledGameStart As DateTime
    <DataMember()>
    Public venueID As Integer
    <DataMember()>
    Public venueNameOnGR As String
End Class

''' <summary>
''' One official of the game, with function, number, name and nation fields. signatureGoffA and
''' signatureGoffB are held separately in clsSignatureBlock, not here.
''' </summary>
<System.Serializable(), DataContract()>
Public Class clsGameOfficial
    <DataMember()>
    Public functionName As String
    <DataMember()>
    Public goffNr As Integer
    <DataMember()>
    Public goffPwd As String
    <DataMember()>
    Public personFirstName As String
    <DataMember()>
    Public personName As String
    <DataMember()>
    Public personNationOlympic As String
End Class

''' <summary>
''' One entry of the gameWinningShots list. gwsShotOrder, isHomeTeam and hasScored are stored as
''' given, and player and goalie are plain Integers.
''' </summary>
<System.Serializable(), DataContract()>
Public Class clsGameWinningShot
    <DataMember()>
    Public goalie As Integer
    <DataMember()>
    Public gwsShotOrder As Integer
    <DataMember()>
    Public hasScored As Boolean
    <DataMember()>
    Public id As Integer
    <DataMember()>
    Public isHomeTeam As Boolean
    <DataMember()>
    Public player As Integer
End Class

''' <summary>
''' One goalie change records the jersey numbers of both sides at once, together with an Integer
''' gametime and a DateTime timestamp. The record does not mark which of the two numbers changed.
''' </summary>
<System.Serializable(), DataContract()>
Public Class clsGKchange
    <DataMember()>
    Public gametime As Integer
    <DataMember()>
    Public jerseyNrAway As Integer
    <DataMember()>
    Public jerseyNrHome As Integer
    <DataMember()>
    Public timestamp As DateTime
End Class

''' <summary>
''' One goal of the report. pp1 to pp6 and np1 to np6 are six Integer slots each, and any slot left
''' unassigned is 0. isGWG, isGTG, isPShot, isOwnGoal and isEmptyNet are independent flags, so any
''' combination can be set.
''' </summary>
<System.Serializable(), DataContract()>
Public Class clsGoal
    <DataMember()>
    Public assist2By As Integer
    <DataMember()>
    Public assistBy As Integer
    <DataMember()>
    Public timestamp As DateTime
    <DataMember()>
    Public extra1 As String
    <DataMember()>
    Public extra2 As String
    <DataMember()>
    Public gameStrength As Integer
    <DataMember()>
    Public gametime As Integer
    <DataMember()>
    Public GoalNetAreaAsForward As Integer
    <DataMember()>
    Public goalnr As Integer
    <DataMember()>
    Public id As Integer
    <DataMember()>
    Public isEmptyNet As Boolean
    <DataMember()>
    Public isGTG As Boolean
    <DataMember()>
    Public isGWG As Boolean
    <DataMember()>
    Public isOwnGoal As Boolean
    <DataMember()>
    Public isPShot As Boolean
    <DataMember()>
    Public newScore As String
    <DataMember()>
    Public np1 As Integer
    <DataMember()>
    Public np2 As Integer
    <DataMember()>
    Public np3 As Integer
    <DataMember()>
    Public np4 As Integer
    <DataMember()>
    Public np5 As Integer
    <DataMember()>
    Public np6 As Integer
    <DataMember()>
    Public playByPlayActionID As Integer
    <DataMember()>
    Public pp1 As Integer
    <DataMember()>
    Public pp2 As Integer
    <DataMember()>
    Public pp3 As Integer
    <DataMember()>
    Public pp4 As Integer
    <DataMember()>
    Public pp5 As Integer
    <DataMember()>
    Public pp6 As Integer
    <DataMember()>
    Public scoredBy As Integer
    <DataMember()>
    Public scoredByHomeTeam As Boolean
    <DataMember()>
    Public scoringDistance As Integer
    <DataMember()>
    Public scoringZoneSeenFromGK As Integer
    <DataMember()>
    Public shottype As String
End Class

''' <summary>
''' One penalty of the report. The Boolean flags and calculated times are stored as sent, and no
''' method in this class updates them.
''' </summary>
<System.Serializable(), DataContract()>
Public Class clsPenalty
    <DataMember()>
    Public alreadyCountedDown As Boolean
    <DataMember()>
    Public alreadyCountedUp As Boolean
    ''' <summary>
    ''' The -1 comes from an initializer, so it holds only for instances built with New. A
    ''' deserialized penalty that lacks this member keeps 0 instead, and the same applies to
    ''' calcStartTime.
    ''' </summary>
    <DataMember()>
    Public calcEndTime As Integer = -1
    <DataMember()>
    Public calcStartTime As Integer = -1
    <DataMember()>
    Public endtime As Integer
    <DataMember()>
    Public gametime As Integer
    <DataMember()>
    Public hasBeenAdded As Boolean
    <DataMember()>
    Public id As Integer
    <DataMember()>
    Public influencesGS As Boolean
    <DataMember()>
    Public isCoincidentalDown As Boolean
    <DataMember()>
    Public isCoincidentalUp As Boolean
    <DataMember()>
    Public isHomeTeam As Boolean
    <DataMember()>
    Public isSearchSource As Boolean
    <DataMember()>
    Public kombiTyp As String
    <DataMember()>
    Public offender As Integer
    <DataMember()>
    Public partNr As Integer
    <DataMember()>
    Public penaltyLengthSeconds As Integer
    <DataMember()>
    Public penaltyType As String
    <DataMember()>
    Public pim As Integer
    <DataMember()>
    Public playByPlayActionID As Integer
    <DataMember()>
    Public servedBy As Integer
    <DataMember()>
    Public starttime As Integer
    <DataMember()>
    Public stufe As Integer
    <DataMember()>
    Public timestamp As DateTime
End Class

''' <summary>
''' One player record, used for the home and away rosters and for skater and goalie statistics
''' alike, so any given player leaves many fields at their defaults. Season, playoff and all-time
''' counters are separate fields, and none is summed from another here.
''' </summary>
<System.Serializable(), DataContract()>
Public Class clsSinglePlayer
    ''' <summary>
    ''' playerid and the two jersey numbers are separate Integers. A lookup by jersey number also
    ''' needs the side, as clsThreeStars shows by pairing each number with a team flag.
    ''' </summary>
    <DataMember()>
    Public playerid As Integer
    <DataMember()>
    Public playerJerseyNr As Integer
    <DataMember()>
    Public playerAlternativeJerseyNr As Integer
    <DataMember()>
    Public academicTitle As String
    <DataMember()>
    Public addressCity As String
    <DataMember()>
    Public addressNationID As Integer
    <DataMember()>
    Public addressStreet As String
    <DataMember()>
    Public addressZipcode As String
    <DataMember()>
    Public assignmentEndDate As DateTime
    <DataMember()>
    Public assignmentStartDate As DateTime
    <DataMember()>
    Public assists As Integer
    <DataMember()>
    Public AssistsScoredAllPlayoffs As Integer
    <DataMember()>
    Public AssistsScoredAllSeasons As Integer
    <DataMember()>
    Public AssistsScoredThisFIN As Integer
    <DataMember()>
    Public AssistsScoredThisPlayoff As Integer
    <DataMember()>
    Public AssistsScoredThisQF As Integer
    <DataMember()>
    Public AssistsScoredThisRegularSeason As Integer
    <DataMember()>
    Public AssistsScoredThisSeason As Integer
    <DataMember()>
    Public AssistsScoredThisSF As Integer
    <DataMember()>
    Public averageScoringDistance As Double
    <DataMember()>
    Public captain As Boolean
    <DataMember()>
    Public college As String
    <DataMember()>
    Public dateOfBirth As DateTime
    <DataMember()>
    Public document1Exists As Boolean
    <DataMember()>
    Public document2Exists As Boolean
    <DataMember()>
    Public emailAddress As String
    <DataMember()>
    Public extra1 As String
    <DataMember()>
    Public extra2 As String
    <DataMember()>
    Public faceoffOpp As Integer
    <DataMember()>
    Public faceoffOppDefensiveZone As Integer
    <DataMember()>
    Public faceoffOppNeutralZone As Integer
    <DataMember()>
    Public faceoffOppOffensiveZone As Integer
    <DataMember()>
    Public faceoffSuccess As Integer
    <DataMember()>
    Public faceoffSucDefensiveZone As Integer
    <DataMember()>
    Public faceoffSucNeutralZone As Integer
    <DataMember()>
    Public faceoffSucOffensiveZone As Integer
    <DataMember()>
    Public federationPointValue As Integer
    <DataMember()>
    Public firstName As String
    <DataMember()>
    Public gameLicenseID As Integer
    <DataMember()>
    Public gameLicenseType As String
    <DataMember()>
    Public gameOfficialID As Integer
    <DataMember()>
    Public gamesLost As Integer
    <DataMember()>
    Public gamesPlayed As Integer
    <DataMember()>
    Public GamesPlayedAllPlayoffs As Integer
    <DataMember()>
    Public GamesPlayedAllSeasons As Integer
    <DataMember()>
    Public GamesPlayedThisFIN As Integer
    <DataMember()>
    Public GamesPlayedThisPlayoff As Integer
    <DataMember()>
    Public GamesPlayedThisQF As Integer
    <DataMember()>
    Public GamesPlayedThisRegularSeason As Integer
    <DataMember()>
    Public GamesPlayedThisSeason As Integer
    <DataMember()>
    Public GamesPlayedThisSF As Integer
    <DataMember()>
    Public gamesTied As Integer
    <DataMember()>
    Public gamesWon As Integer
    <DataMember()>
    Public gender As String
    <DataMember()>
    Public giveAways As Integer
    <DataMember()>
    Public giveawaysDefensiveZone As Integer
    <DataMember()>
    Public giveawaysNeutralZone As Integer
    <DataMember()>
    Public giveawaysOffensiveZone As Integer
    ''' <summary>
    ''' goalAgainstAverage is a Decimal, while savePercentage and averageScoringDistance are
    ''' Doubles. All three are stored as given and are not computed from the counts in this class.
    ''' </summary>
    <DataMember()>
    Public goalAgainstAverage As Decimal
    <DataMember()>
    Public goalsAgainst As Integer
    <DataMember()>
    Public goalsReceivedNetArea1 As Integer
    <DataMember()>
    Public goalsReceivedNetArea2 As Integer
    <DataMember()>
    Public goalsReceivedNetArea3 As Integer
    <DataMember()>
    Public goalsReceivedNetArea4 As Integer
    <DataMember()>
    Public goalsReceivedNetArea5 As Integer
    <DataMember()>
    Public goalsReceivedNetArea6 As Integer
    <DataMember()>
    Public goalsReceivedNetArea7 As Integer
    <DataMember()>
    Public goalsReceivedNetArea8 As Integer
    <DataMember()>
    Public goalsReceivedNetArea9 As Integer
    <DataMember()>
    Public goalsReceivedRinkZone0 As Integer
    <DataMember()>
    Public goalsReceivedRinkZone1 As Integer
    <DataMember()>
    Public goalsReceivedRinkZone2 As Integer
    <DataMember()>
    Public goalsReceivedRinkZone3 As Integer
    <DataMember()>
    Public goalsReceivedRinkZone4 As Integer
    <DataMember()>
    Public goalsReceivedRinkZone5 As Integer
    <DataMember()>
    Public goalsReceivedRinkZone6 As Integer
    <DataMember()>
    Public goalsReceivedRinkZone7 As Integer
    <DataMember()>
    Public goalsReceivedRinkZone8 As Integer
    <DataMember()>
    Public goalsReceivedRinkZone9 As Integer
    <DataMember()>
    Public goalsScored As Integer
    <DataMember()>
    Public GoalsScoredAllPlayoffs As Integer
    <DataMember()>
    Public GoalsScoredAllSeasons As Integer
    <DataMember()>
    Public goalsScoredNetArea1 As Integer
    <DataMember()>
    Public goalsScoredNetArea2 As Integer
    <DataMember()>
    Public goalsScoredNetArea3 As Integer
    <DataMember()>
    Public goalsScoredNetArea4 As Integer
    <DataMember()>
    Public goalsScoredNetArea5 As Integer
    <DataMember()>
    Public goalsScoredNetArea6 As Integer
    <DataMember()>
    Public goalsScoredNetArea7 As Integer
    <DataMember()>
    Public goalsScoredNetArea8 As Integer
    <DataMember()>
    Public goalsScoredNetArea9 As Integer
    <DataMember()>
    Public goalsScoredOnPowerPlay As Integer
    <DataMember()>
    Public goalsScoredRinkZone0 As Integer
    <DataMember()>
    Public goalsScoredRinkZone1 As Integer
    <DataMember()>
    Public goalsScoredRinkZone2 As Integer
    <DataMember()>
    Public goalsScoredRinkZone3 As Integer
    <DataMember()>
    Public goalsScoredRinkZone4 As Integer
    <DataMember()>
    Public goalsScoredRinkZone5 As Integer
    <DataMember()>
    Public goalsScoredRinkZone6 As Integer
    <DataMember()>
    Public goalsScoredRinkZone7 As Integer
    <DataMember()>
    Public goalsScoredRinkZone8 As Integer
    <DataMember()>
    Public goalsScoredRinkZone9 As Integer
    <DataMember()>
    Public goalsScoredSlap As Integer
    <DataMember()>
    Public goalsScoredSnap As Integer
    <DataMember()>
    Public GoalsScoredThisFIN As Integer
    <DataMember()>
    Public GoalsScoredThisPlayoff As Integer
    <DataMember()>
    Public GoalsScoredThisQF As Integer
    <DataMember()>
    Public GoalsScoredThisRegularSeason As Integer
    <DataMember()>
    Public GoalsScoredThisSeason As Integer
    <DataMember()>
    Public GoalsScoredThisSF As Integer
    <DataMember()>
    Public goalsScoredTipped As Integer
    <DataMember()>
    Public goalsScoredWhileShortHanded As Integer
    <DataMember()>
    Public goalsScoredWrist As Integer
    <DataMember()>
    Public height As Integer
    <DataMember()>
    Public hitsClean As Integer
    <DataMember()>
    Public hitsPenalty As Integer
    <DataMember()>
    Public hitsTaken As Integer
    <DataMember()>
    Public isHomeTeam As Boolean
    ''' <summary>
    ''' Declared as Integer, not Boolean, so it can hold more than two values.
    ''' </summary>
    <DataMember()>
    Public isStartingPlayer As Integer
    <DataMember()>
    Public isTeamBestAssistScorer As Boolean
    <DataMember()>
    Public isTeamBestBadBoy As Boolean
    <DataMember()>
    Public isTeamBestGoalScorer As Boolean
    <DataMember()>
    Public isTeamBestPointScorer As Boolean
    <DataMember()>
    Public isTransferCard As Boolean
    <DataMember()>
    Public jobDescription As String
    <DataMember()>
    Public lastchange As DateTime
    <DataMember()>
    Public lastName As String
    <DataMember()>
    Public LineupLine As Integer
    <DataMember()>
    Public numberOfPenalties As Integer
    <DataMember()>
    Public organiceLightPlayerID As Integer
    <DataMember()>
    Public penaltiesGAMI As Integer
    <DataMember()>
    Public penaltiesMAJOR As Integer
    <DataMember()>
    Public penaltiesMATCH As Integer
    <DataMember()>
    Public penaltiesMINOR As Integer
    <DataMember()>
    Public penaltiesMISC As Integer
    <DataMember()>
    Public penaltyMinutes As Integer
    <DataMember()>
    Public phoneNumber As String
    <DataMember()>
    Public PIMAllPlayoffs As Integer
    <DataMember()>
    Public PIMAllSeasons As Integer
    <DataMember()>
    Public PIMThisFIN As Integer
    <DataMember()>
    Public PIMThisPlayoff As Integer
    <DataMember()>
    Public PIMThisQF As Integer
    <DataMember()>
    Public PIMThisRegularSeason As Integer
    <DataMember()>
    Public PIMThisSeason As Integer
    <DataMember()>
    Public PIMThisSF As Integer
    <DataMember()>
    Public playedAsGK As Boolean
    <DataMember()>
    Public playedAsPrimaryGK As Boolean
    <DataMember()>
    Public playerdata As String
    <DataMember()>
    Public playerNationOlympic1 As String
    <DataMember()>
    Public playerNationOlympic2 As String
    <DataMember()>
    Public playingTime As Integer
    <DataMember()>
    Public plusMinus As Integer
    <DataMember()>
    Public points As Integer
    <DataMember()>
    Public positionAsString As String
    <DataMember()>
    Public PShotAttemptsEver As Integer
    <DataMember()>
    Public PShotAttemptsThisGame As Integer
    <DataMember()>
    Public PShotSuccessEver As Integer
    <DataMember()>
    Public PShotSuccessThisGame As Integer
    <DataMember()>
    Public registerDate As DateTime
    <DataMember()>
    Public savePercentage As Double
    <DataMember()>
    Public secondaryGameLicenseID As Integer
    <DataMember()>
    Public shifts As Integer
    <DataMember()>
    Public shootsOrCatches As String
    <DataMember()>
    Public shotsAgainst As Integer
    <DataMember()>
    Public shotsBlockedAsDefender As Integer
    <DataMember()>
    Public shotsBlockedByDefender As Integer
    <DataMember()>
    Public shotsMissed As Integer
    <DataMember()>
    Public shotsOnGoal As Integer
    <DataMember()>
    Public shotsSavedByGK As Integer
    <DataMember()>
    Public shotsSlap As Integer
    <DataMember()>
    Public shotsSnap As Integer
    <DataMember()>
    Public shotsTipped As Integer
    <DataMember()>
    Public shotsTotalIncludingMissedOrBlocked As Integer
    <DataMember()>
    Public shotsWrist As Integer
    <DataMember()>
    Public sogOnGameReport As Integer
    <DataMember()>
    Public specialPermission As Boolean
    <DataMember()>
    Public streakColdBadBoyDuration As Integer
    <DataMember()>
    Public streakColdBadBoySince As DateTime
    <DataMember()>
    Public streakColdGoalDuration As Integer
    <DataMember()>
    Public streakColdGoalSince As DateTime
    <DataMember()>
    Public streakColdPointsDuration As Integer
    <DataMember()>
    Public streakColdPointsSince As DateTime
    <DataMember()>
    Public streakHotBadBoyDuration As Integer
    <DataMember()>
    Public streakHotBadBoyPIM As Integer
    <DataMember()>
    Public streakHotBadBoySince As DateTime
    <DataMember()>
    Public streakHotGoalDuration As Integer
    <DataMember()>
    Public streakHotGoalGoals As Integer
    <DataMember()>
    Public streakHotGoalSince As DateTime
    <DataMember()>
    Public streakHotPointsDuration As Integer
    <DataMember()>
    Public streakHotPointsPoints As Integer
    <DataMember()>
    Public streakHotPointsSince As DateTime
    <DataMember()>
    Public takeAways As Integer
    <DataMember()>
    Public takeawaysDefensiveZone As Integer
    <DataMember()>
    Public takeawaysNeutralZone As Integer
    <DataMember()>
    Public takeawaysOffensiveZone As Integer
    <DataMember()>
    Public votingFirstStar As Integer
    <DataMember()>
    Public votingSecondStar As Integer
    <DataMember()>
    Public votingThirdStar As Integer
    <DataMember()>
    Public weight As Integer
End Class

''' <summary>
''' A bare id and name pair with no behavior.
''' </summary>
<System.Serializable(), DataContract()>
Public Class clsTransferData
    <DataMember()>
    Public id As Integer
    <DataMember()>
    Public name As String
End Class

''' <summary>
''' One row of a league table, as returned by getLeagueTable and getLeagueTableFromToGameday. Wins,
''' overtime results, losses, goals and points arrive as separate counts, and nothing in this class
''' derives points or position from them.
''' </summary>
<System.Serializable(), DataContract()>
Public Class clsSingleTeam
    ''' <summary>
    ''' Integer here, while clsTeam.teamid is a String.
    ''' </summary>
    <DataMember()>
    Public teamid As Integer
    <DataMember()>
    Public teamName As String
    <DataMember()>
    Public clubName As String
    <DataMember()>
    Public nationName As String
    <DataMember()>
    Public position As Integer
    <DataMember()>
    Public games As Integer
    <DataMember()>
    Public wins As Integer
    <DataMember()>
    Public overtimeWins As Integer
    <DataMember()>
    Public overtimeLosses As Integer
    <DataMember()>
    Public losses As Integer
    <DataMember()>
    Public goalsFor As Integer
    <DataMember()>
    Public goalsAgainst As Integer
    <DataMember()>
    Public points As Integer
    ''' <summary>The position in the table of the compared gameday, 0 without a comparison.</summary>
    <DataMember()>
    Public comparePosition As Integer
End Class

''' <summary>
''' Full description of one game, including the division, team, location and encounter names, as
''' returned by getOnlineScoringData. gamedate is a VB Date, which is the same type as DateTime.
''' </summary>
<System.Serializable(), DataContract()>
Public Class clsSingleGame
    <DataMember()>
    Public gameid As Integer
    <DataMember()>
    Public leagueID As Integer
    <DataMember()>
    Public divisionID As Integer
    <DataMember()>
    Public divisionName As String
    <DataMember()>
    Public gameday As Integer
    <DataMember()>
    Public gamedate As Date
    <DataMember()>
    Public homeTeamID As Integer
    <DataMember()>
    Public homeTeamName As String
    <DataMember()>
    Public awayTeamID As Integer
    <DataMember()>
    Public awayTeamName As String
    <DataMember()>
    Public locationID As Integer
    <DataMember()>
    Public locationName As String
    <DataMember()>
    Public encounterID As Integer
    <DataMember()>
    Public encounterName As String
    ''' <summary>Nothing until the game is played.</summary>
    <DataMember()>
    Public goalsHome As Integer?
    <DataMember()>
    Public goalsAway As Integer?
    ''' <summary>
    ''' Defaults to False, so on its own it cannot tell an unplayed game from one decided in
    ''' regulation time. goalsHome being Nothing is what marks an unplayed game.
    ''' </summary>
    <DataMember()>
    Public overtime As Boolean
End Class

''' <summary>
''' A reduced form of clsSingleGame without names, division, location or encounter fields. It is
''' returned by getGamesOfLeagueGameDayOnly and getGamesFromEncounter. goalsHome and goalsAway are
''' nullable, as in clsSingleGame.
''' </summary>
<System.Serializable(), DataContract()>
Public Class clsSingleGameQuick
    <DataMember()>
    Public gameid As Integer
    <DataMember()>
    Public gameday As Integer
    <DataMember()>
    Public gamedate As Date
    <DataMember()>
    Public homeTeamID As Integer
    <DataMember()>
    Public awayTeamID As Integer
    <DataMember()>
    Public goalsHome As Integer?
    <DataMember()>
    Public goalsAway As Integer?
    <DataMember()>
    Public overtime As Boolean
End Class

''' <summary>
''' One scorer row for the hi-score and single-player operations. goals, assists and points are
''' independent fields, and points is not summed from the other two here.
''' </summary>
<System.Serializable(), DataContract()>
Public Class clsPlayerHiScore
    <DataMember()>
    Public playerid As Integer
    <DataMember()>
    Public firstName As String
    <DataMember()>
    Public lastName As String
    <DataMember()>
    Public teamName As String
    <DataMember()>
    Public jerseyNr As Integer
    <DataMember()>
    Public games As Integer
    <DataMember()>
    Public goals As Integer
    <DataMember()>
    Public assists As Integer
    <DataMember()>
    Public points As Integer
    <DataMember()>
    Public pim As Integer
End Class

''' <summary>
''' One team's course through the table, returned in a list by getFeverValues. positions has no
''' initializer, so it is Nothing until a list is assigned, both after New and after deserializing a
''' payload without that member.
''' </summary>
<System.Serializable(), DataContract()>
Public Class clsSingleTeamFeverValues
    <DataMember()>
    Public teamid As Integer
    <DataMember()>
    Public teamName As String
    ''' <summary>The team's table position after gameday 1, 2, ...</summary>
    <DataMember()>
    Public positions As List(Of Integer)
End Class


#End Region
