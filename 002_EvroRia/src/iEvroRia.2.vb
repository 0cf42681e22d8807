Imports System.ServiceModel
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


    <OperationContract()>
    Function getEncounterData(customerID As Integer, userPWD As String, leagueID As Integer, encounterPhase As String) As List(Of Global.EvroRia.clsEncounterData)

    <OperationContract()>
    Function getSingleEncounterData(customerID As Integer, userPWD As String, leagueID As Integer, encounterID As Integer) As Global.EvroRia.clsEncounterData
    <OperationContract()>
    Function getGamesFromEncounter(customerID As Integer, userPWD As String, leagueID As Integer, encounterID As Integer) As List(Of Global.EvroRia.clsSingleGameQuick)
End Interface
