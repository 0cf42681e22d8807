' Answers league queries (games, teams, tables, player scoring lists and encounters) from a
' PostgreSQL database reached through Npgsql, and stores and serves one complete game report kept
' as an XML file. Every database read goes through getLeagueRows, which opens a new connection
' from the text of the settings file, so configureWebservice must have written that file before
' any query can succeed. League tables come from computeLeagueTable, which counts each played game
' for both teams through countGame and then sorts them; comparison positions and fever values
' rebuild that table for other gameday ranges. The game report is written and read with
' DataContractSerializer under one shared lock, given power play and penalty kill values by
' calcPPPK, and cached in a shared field that uploads and a file watcher clear. clsAllGames loads
' four name lookups first and then fills its game list with names resolved through them.
Imports System.IO
Imports System.Runtime.Serialization
Imports System.ServiceModel

''' <summary>
''' MaxItemsInObjectGraph is raised to Integer.MaxValue so that large replies, such as a full game
''' report or every game of a league, do not fail on the serializer's default item limit.
''' </summary>
<ServiceBehavior(MaxItemsInObjectGraph:=Integer.MaxValue)>
Public Class EvroRia
    Implements iEvroRia

#Region "fields_nested_service_behavior"

#End Region

#Region "fields service_interface"


#End Region

#Region "interface_implementation"

    ''' <summary>
    ''' The report with power play and penalty kill already computed, shared by all instances;
    ''' Nothing means the next getCGR reads the file and computes it again.
    ''' </summary>
    Private Shared lastKnownGoodGR As CompleteGameReport
    Private Shared SFS_LOCAL_LASTCHANGE As String
    ''' <summary>
    ''' Created by the first constructor that runs and then reused by every later instance.
    ''' </summary>
    Private Shared watcherEGA As System.IO.FileSystemWatcher
    ''' <summary>
    ''' getPersonData walks this list; nothing here adds to it, so it holds whatever it was given
    ''' and starts empty.
    ''' </summary>
    Private _allPersons As Object = New List(Of clsTransferData)()
    ''' <summary>
    ''' Guards the report file, the cached report and calls into clsFormula.
    ''' </summary>
    Private Shared monitorobj As New Object()
    Private SFS_LOCAL_MEMSTREAM As MemoryStream
    ''' <summary>
    ''' The watcher watches this file's folder, and its filter matches this file's name.
    ''' </summary>
    Private Const CGR_LOCAL_FILE As String = "c:\inetpub\LocalUser\gamereporter\gamereport-ega.xml"
    ''' <summary>
    ''' Its whole text is the database connection string, read again for each connection.
    ''' </summary>
    Private Const SETTINGS_FILE As String = "C:\Inetpub\LocalUser\gamereporter\gamereport-settings.txt"


    ''' <summary>
    ''' The empty datum passed by this constructor means no filter by day.
    ''' </summary>
    Public Function getGamesOfLeague(customerID As Integer, userPWD As String, leagueID As Integer) As clsAllGames Implements iEvroRia.getGamesOfLeague
        Return New clsAllGames(customerID, userPWD, leagueID)
    End Function

    ''' <summary>
    ''' datum is compared as text against gamedate written as DD.MM.YYYY, so it must use two-digit
    ''' day and month and a four-digit year to match.
    ''' </summary>
    Public Function getGamesOfLeagueDateOnly(customerID As Integer, userPWD As String, leagueID As Integer, datum As String) As clsAllGames Implements iEvroRia.getGamesOfLeagueDateOnly
        Return New clsAllGames(customerID, userPWD, leagueID, datum)
    End Function

    Public Function getGamesOfLeagueGameDayOnly(customerID As Integer, userPWD As String, leagueID As Integer, gameday As Integer) As List(Of clsSingleGameQuick) Implements iEvroRia.getGamesOfLeagueGameDayOnly
        Return INTERNALgetGamesOfLeagueGameDayOnly(customerID, userPWD, leagueID, gameday)
    End Function

    ''' <summary>
    ''' The three team calls differ only in the first two numbers given to clsAllTeams: 0 here,
    ''' selectionMode in the sortable call, and 1 with a division id for the standings.
    ''' </summary>
    Public Function getTeamsOfLeague(customerID As Integer, userPWD As String, leagueID As Integer) As clsAllTeams Implements iEvroRia.getTeamsOfLeague
        Return New clsAllTeams(customerID, userPWD, 0, leagueID, 0, 0)
    End Function

    Public Function getTeamsOfLeagueSortable(customerID As Integer, userPWD As String, leagueID As Integer, selectionMode As Integer) As clsAllTeams Implements iEvroRia.getTeamsOfLeagueSortable
        Return New clsAllTeams(customerID, userPWD, selectionMode, leagueID, 0, 0)
    End Function

    Public Function getLeagueStandings(customerID As Integer, userPWD As String, divisionID As Integer) As clsAllTeams Implements iEvroRia.getLeagueStandings
        Return New clsAllTeams(customerID, userPWD, 1, divisionID, 0, 0)
    End Function

    ''' <summary>
    ''' getTableOfLeague turns gameday 0 and compareDay 0 into the whole competition.
    ''' </summary>
    Public Function getLeagueTable(customerID As Integer, userPWD As String, divisionID As Integer, gameday As Integer, AllHomeAway As Integer, compareDay As Integer) As List(Of clsSingleTeam) Implements iEvroRia.getLeagueTable
        Return getTableOfLeague(customerID, userPWD, divisionID, gameday, AllHomeAway, compareDay)
    End Function

    ''' <summary>
    ''' Unlike getLeagueTable, no value is turned into the whole season here; with gamedayFrom above
    ''' gamedayTo, BETWEEN matches no game and every team stands with zeros, ordered by teamid.
    ''' </summary>
    Public Function getLeagueTableFromToGameday(customerID As Integer, userPWD As String, divisionID As Integer, gamedayFrom As Integer, gamedayTo As Integer, AllHomeAway As Integer) As List(Of clsSingleTeam) Implements iEvroRia.getLeagueTableFromToGameday
        Return getTableOfLeagueFromToGameday(customerID, userPWD, divisionID, gamedayFrom, gamedayTo, AllHomeAway)
    End Function

    Public Function getPlayersOfTeamOfLeague(customerID As Integer, userPWD As String, leagueID As Integer, teamID As Integer) As clsAllPlayers Implements iEvroRia.getPlayersOfTeamOfLeague
        Return New clsAllPlayers(customerID, userPWD, 0, teamID, leagueID, 0)
    End Function

    Public Function lastCompletedGameDay(customerID As Integer, userPWD As String, divisionID As Integer) As Integer Implements iEvroRia.lastCompletedGameDay
        Return INTERNALlastCompletedGameDay(customerID, userPWD, divisionID)
    End Function

    ''' <summary>
    ''' makeHiScoreList takes positionLimit before seasonLimit, so the two are passed in swapped
    ''' order to keep their meaning.
    ''' </summary>
    Public Function getPlayersHiScores(customerID As Integer, userPWD As String, leagueID As Integer, seasonLimit As Integer, positionLimit As Integer, showPlayersWithZeroGames As Integer) As List(Of clsPlayerHiScore) Implements iEvroRia.getPlayersHiScores
        Return makeHiScoreList(customerID, userPWD, leagueID, positionLimit, seasonLimit, showPlayersWithZeroGames, 0)
    End Function

    Public Function getPlayersHiScoresSorted(customerID As Integer, userPWD As String, leagueID As Integer, seasonLimit As Integer, positionLimit As Integer, showPlayersWithZeroGames As Integer, sortParam As Integer) As List(Of clsPlayerHiScore) Implements iEvroRia.getPlayersHiScoresSorted
        Return makeHiScoreList(customerID, userPWD, leagueID, positionLimit, seasonLimit, showPlayersWithZeroGames, sortParam)
    End Function

    ''' <summary>
    ''' makeSYTAVIOHiScoreList takes the season first, so the arguments pass in their own order.
    ''' </summary>
    Public Function getPlayersSYTAVIOHiScoresSorted(customerID As Integer, userPWD As String, seasonLimit As Integer, positionLimit As Integer, showPlayersWithZeroGames As Integer, sortParam As Integer) As List(Of clsPlayerHiScore) Implements iEvroRia.getPlayersSYTAVIOHiScoresSorted
        Return makeSYTAVIOHiScoreList(customerID, userPWD, seasonLimit, positionLimit, showPlayersWithZeroGames, sortParam)
    End Function

    Public Function getFeverValues(customerID As Integer, userPWD As String, divID As Integer, AllHomeAway As Integer) As List(Of clsSingleTeamFeverValues) Implements iEvroRia.getFeverValues
        Return INTERNALgetFeverValues(customerID, userPWD, divID, AllHomeAway)
    End Function

    Public Function getOnlineScoringData(customerID As Integer, userPWD As String, gameID As Integer) As clsSingleGame Implements iEvroRia.getOnlineScoringData
        ' Nothing for an unknown game id.
        Return New clsAllGames(gameID).allGames.FirstOrDefault()
    End Function

    ''' <summary>
    ''' Nothing when the person has no row in that league and season; sortParam 0 orders by points,
    ''' which does not affect which row Find picks for a given pid.
    ''' </summary>
    Public Function getSinglePlayerDataTopscorer(customerID As Integer, userPWD As String, leagueID As Integer, seasonLimit As Integer, pid As Integer) As clsPlayerHiScore Implements iEvroRia.getSinglePlayerDataTopscorer
        ' The person's first line in the list of every row, zero games included.
        Return makeHiScoreList(customerID, userPWD, leagueID, Integer.MaxValue, seasonLimit, 1, 0).Find(Function(line) line.playerid = pid)
    End Function

    Public Function getEncounterData(customerID As Integer, userPWD As String, leagueID As Integer, encounterPhase As String) As List(Of clsEncounterData) Implements iEvroRia.getEncounterData
        Return getEncounters("encounterphase = @p1", leagueID, encounterPhase)
    End Function

    ''' <summary>
    ''' Nothing when the id does not exist in that league.
    ''' </summary>
    Public Function getSingleEncounterData(customerID As Integer, userPWD As String, leagueID As Integer, encounterID As Integer) As clsEncounterData Implements iEvroRia.getSingleEncounterData
        Return getEncounters("id = @p1", leagueID, encounterID).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Both filters apply together, and the games come back ordered by gameday, date and id.
    ''' </summary>
    Public Function getGamesFromEncounter(customerID As Integer, userPWD As String, leagueID As Integer, encounterID As Integer) As List(Of clsSingleGameQuick) Implements iEvroRia.getGamesFromEncounter
        Return getGamesQuick("leagueid = @p0 AND encounterid = @p1", leagueID, encounterID)
    End Function

    ''' <summary>
    ''' A wrong code returns ERROR before the file is touched. With lesen False, daten replaces the
    ''' whole settings file and the reply is OK; with lesen True, the reply is the file's text.
    ''' Because that text is the connection string, a write changes the database that every later
    ''' query opens. Any exception in either branch gives ERROR.
    ''' </summary>
    Public Function configureWebservice(lesen As Boolean, daten As String, code As String) As String Implements iEvroRia.configureWebservice
        If code <> "CONFIGURATION_CODE_PLACEHOLDER" Then
            Return "ERROR"
        End If
        Dim result As String = "?"
        If lesen = False Then
            Try
                ' The append argument False makes the new text replace the old file content
                ' instead of adding to it.
                My.Computer.FileSystem.WriteAllText(SETTINGS_FILE, daten, False)
                result = "OK"
            Catch ex As System.Exception
                result = "ERROR"
            End Try

        ElseIf lesen = True Then
            Try
                result = My.Computer.FileSystem.ReadAllText(SETTINGS_FILE)
            Catch ex As Exception
                result = "ERROR"
            End Try

        End If
        Return result
    End Function

    Public Function getSinglePlayerDataSYTAVIO(customerID As Integer, userPWD As String, seasonID As Integer, pid As Integer) As clsPlayerHiScore Implements iEvroRia.getSinglePlayerDataSYTAVIO
        Return INTERNALgetSinglePlayerDataSYTAVIO(customerID, userPWD, seasonID, pid)
    End Function

    ''' <summary>
    ''' Keeps the report as the current game report in the report file; the next getCGR computes
    ''' it afresh. False when the file cannot be written.
    ''' </summary>
    Public Function uploadCGR(cgr As CompleteGameReport) As Boolean Implements iEvroRia.uploadCGR
        ' getCGR and getCGRAtGameTimeSek read the file under the same lock, so they never read it
        ' while this method is writing it.
        SyncLock monitorobj
            Try
                ' FileMode.Create truncates an existing file, so a shorter report leaves none of
                ' the older bytes behind.
                Using fs As New FileStream(CGR_LOCAL_FILE, FileMode.Create)
                    Dim dcs As New DataContractSerializer(GetType(CompleteGameReport))
                    dcs.WriteObject(fs, cgr)
                End Using
            Catch ex As Exception
                ' Returning here skips clearing the cache, so getCGR keeps its previous report.
                Return False
            End Try
            ' Cleared only after a successful write, so the next getCGR reads the new file.
            lastKnownGoodGR = Nothing
        End SyncLock
        Return True

    End Function

    ''' <summary>
    ''' Nothing until a report has been uploaded. Power play and penalty kill are computed once and
    ''' kept until the report file changes.
    ''' </summary>
    Public Function getCGR() As CompleteGameReport Implements iEvroRia.getCGR
        SyncLock monitorobj
            ' With no report file the cache stays Nothing and so does the reply; calcPPPK runs
            ' only when the cache is empty.
            If lastKnownGoodGR Is Nothing AndAlso File.Exists(CGR_LOCAL_FILE) Then
                lastKnownGoodGR = talveno.clsFormula.calcPPPK(readCGR(), 2, 5)
            End If
            ' Every caller gets the same cached object until the cache is cleared.
            Return lastKnownGoodGR
        End SyncLock
    End Function

    Public Function getCGRAtGameTimeSek(currentGameTimeSek As Integer) As CompleteGameReport Implements iEvroRia.getCGRAtGameTimeSek
        ' clsFormula keeps its state in Shared fields, so calcPPPK runs under the same lock as
        ' in getCGR.
        SyncLock monitorobj
            ' The file is read fresh, not taken from the cache, so setting currentGameTime here
            ' leaves the cached report unchanged. With no report file, opening it throws
            ' FileNotFoundException.
            Dim cgr As CompleteGameReport = readCGR()
            ' The requested time, converted by sec2mmss, is set before calcPPPK so that the
            ' computation sees it.
            cgr.gamedata.currentGameTime = talveno.clsFormula.sec2mmss(currentGameTimeSek)
            Return talveno.clsFormula.calcPPPK(cgr, 2, 5)
        End SyncLock
    End Function

    Private Function readCGR() As CompleteGameReport
        ' Read access only, for the serializer to build a new report object on each call.
        Using fs As New FileStream(CGR_LOCAL_FILE, FileMode.Open, FileAccess.Read)
            Return CType(New DataContractSerializer(GetType(CompleteGameReport)).ReadObject(fs), CompleteGameReport)
        End Using
    End Function

#End Region

    'file change notification
    Private Sub egrepFileChanged()
        ' Runs on a watcher thread for any change to a *-ega.xml file in the report folder,
        ' uploadCGR's own write included; clearing the cache makes the next getCGR read and
        ' compute the file again.
        System.Threading.Monitor.Enter(Me)
        lastKnownGoodGR = Nothing
        System.Threading.Monitor.Exit(Me)
    End Sub

#Region "construction"

    Public Sub New()
        ' One watcher serves every instance, as the cache it clears is shared; the host makes an
        ' instance for each call.
        If watcherEGA IsNot Nothing Then Return
        ' The watcher needs the folder, so it is taken from the report file's path.
        Dim fi As New FileInfo(CGR_LOCAL_FILE)
        watcherEGA = New FileSystemWatcher(fi.Directory.FullName, "*-ega.xml")
        watcherEGA.EnableRaisingEvents = True
        ' Only Changed is handled; writing into an existing report file raises it.
        AddHandler watcherEGA.Changed, AddressOf egrepFileChanged
    End Sub

#End Region

#Region "own_methods"

    Public Function makeHiScoreList(_customerID As Integer, _userPWD As String, _leagueID As Integer, _positionLimit As Integer, _seasonLimit As Integer, showPlayersWithZeroGames As Integer, sortParam As Integer) As List(Of clsPlayerHiScore)
        ' leagueID -1 takes every league.
        Return getHiScoreList("(@p0 = -1 OR pl.leagueid = @p0) AND pl.seasonid = @p1", _positionLimit, showPlayersWithZeroGames, sortParam, _leagueID, _seasonLimit)
    End Function

    ''' <summary>
    ''' Walks the list in order and returns the first match, or a new blank record when no id
    ''' matches.
    ''' </summary>
    Private Function getPersonData(id As Integer) As clsTransferData
        For Each ps As clsTransferData In _allPersons
            If ps.id = id Then
                Return ps
            End If
        Next
        Return New clsTransferData()
    End Function

    ''' <summary>
    ''' Every league of the season counts, since only the season is in the condition.
    ''' </summary>
    Public Function makeSYTAVIOHiScoreList(_customerID As Integer, _userPWD As String, _seasonID As Integer, _positionLimit As Integer, showPlayersWithZeroGames As Integer, sortParam As Integer) As List(Of clsPlayerHiScore)

        Return getHiScoreList("pl.seasonid = @p0", _positionLimit, showPlayersWithZeroGames, sortParam, _seasonID)

    End Function

    Public Function INTERNALgetSinglePlayerDataSYTAVIO(_customerID As Integer, _userPWD As String, _seasonID As Integer, pid As Integer) As clsPlayerHiScore
        ' The person's first line in the list of every row, zero games included.
        Return makeSYTAVIOHiScoreList(_customerID, _userPWD, _seasonID, Integer.MaxValue, 1, 0).Find(Function(line) line.playerid = pid)
    End Function

    ''' <summary>
    ''' Example: gameday 5 and compareDay 4 give the table over gamedays 1 to 5, with each team's
    ''' comparePosition being its place over gamedays 1 to 4. With compareDay below 0,
    ''' comparePosition is left as it was set when the team line was made.
    ''' </summary>
    Private Function getTableOfLeague(_customerID As Integer, _userPWD As String, divid As Integer, gameday As Integer, AllHomeAway As Integer, compareDay As Integer) As List(Of clsSingleTeam)

        ' gameday 0 and compareDay 0 stand for the whole competition; compareDay -1 compares nothing.
        Dim table As List(Of clsSingleTeam) = computeLeagueTable(divid, 1, If(gameday = 0, Integer.MaxValue, gameday), AllHomeAway)
        If compareDay >= 0 Then
            Dim compared As List(Of clsSingleTeam) = computeLeagueTable(divid, 1, If(compareDay = 0, Integer.MaxValue, compareDay), AllHomeAway)
            For Each stm As clsSingleTeam In table
                stm.comparePosition = getClsSingleTeam(compared, stm.teamid).position
            Next
        End If
        Return table

    End Function

    ''' <summary>
    ''' No values are turned into defaults; both bounds are inclusive.
    ''' </summary>
    Private Function getTableOfLeagueFromToGameday(_customerID As Integer, _userPWD As String, divid As Integer, gamedayFrom As Integer, gamedayTo As Integer, AllHomeAway As Integer) As List(Of clsSingleTeam)

        Return computeLeagueTable(divid, gamedayFrom, gamedayTo, AllHomeAway)

    End Function

    ''' <summary>
    ''' Linear search by teamid that returns Nothing when the team is absent; countGame relies on
    ''' that Nothing to skip teams from outside the division.
    ''' </summary>
    Private Shared Function getClsSingleTeam(liste As List(Of clsSingleTeam), teamid As Integer) As clsSingleTeam
        For Each stm As clsSingleTeam In liste
            If stm.teamid = teamid Then
                Return stm
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Example: if gamedays 1, 2 and 4 have every result and gameday 3 has one open game, the
    ''' result is 4, because the maximum is taken over all completed gamedays, not the first
    ''' unbroken run.
    ''' </summary>
    Private Function INTERNALlastCompletedGameDay(_customerID As Integer, _userPWD As String, divisionID As Integer) As Integer

        ' The highest gameday of the division whose games all have a result, 0 when there is none.
        Return getLeagueRows("SELECT coalesce(max(gameday), 0) FROM (SELECT gameday FROM game WHERE divisionid = @p0 GROUP BY gameday " &
                             "HAVING bool_and(goalshome IS NOT NULL AND goalsaway IS NOT NULL)) AS completed", divisionID)(0)(0)

    End Function

    ''' <summary>
    ''' Ordered by gameday, date and id by getGamesQuick.
    ''' </summary>
    Private Function INTERNALgetGamesOfLeagueGameDayOnly(customerID As Integer, userPWD As String, leagueID As Integer, gameDay As Integer) As List(Of clsSingleGameQuick)

        Return getGamesQuick("leagueid = @p0 AND gameday = @p1", leagueID, gameDay)

    End Function

    ''' <summary>
    ''' Example: with last completed gameday 3, each team gets three positions: after gameday 1,
    ''' after gamedays 1 to 2 and after gamedays 1 to 3. With no completed gameday, the lists stay
    ''' empty. Each gameday rebuilds the table with two queries.
    ''' </summary>
    Private Function INTERNALgetFeverValues(customerID As Integer, userPWD As String, divID As Integer, AllHomeAway As Integer) As List(Of clsSingleTeamFeverValues)

        ' Each team of the division, in the order of the table, with its position after every gameday
        ' up to the last completed one.
        Dim fever As List(Of clsSingleTeamFeverValues) = computeLeagueTable(divID, 1, Integer.MaxValue, AllHomeAway).Select(
            Function(stm) New clsSingleTeamFeverValues With {.teamid = stm.teamid, .teamName = stm.teamName, .positions = New List(Of Integer)}).ToList()
        For day As Integer = 1 To INTERNALlastCompletedGameDay(customerID, userPWD, divID)
            Dim table As List(Of clsSingleTeam) = computeLeagueTable(divID, 1, day, AllHomeAway)
            For Each team As clsSingleTeamFeverValues In fever
                team.positions.Add(getClsSingleTeam(table, team.teamid).position)
            Next
        Next
        Return fever

    End Function

#End Region

#Region "localmethods"

    ''' <summary>
    ''' Opens the league database. Its connection string is the whole text of the settings file that
    ''' configureWebservice writes, e.g. Host=localhost;Database=league;Username=league;Password=league.
    ''' </summary>
    Friend Shared Function getLeagueConnection() As NpgsqlConnection
        ' Each call reads the file and opens a new connection; the caller owns it and must dispose
        ' it, as getLeagueRows does with Using.
        Dim con As New NpgsqlConnection(My.Computer.FileSystem.ReadAllText(SETTINGS_FILE))
        con.Open()
        Return con
    End Function

    ''' <summary>
    ''' Runs a league query whose values go in as the parameters @p0, @p1, ... in the order given.
    ''' Each row comes back as its column values, with NULL as Nothing.
    ''' </summary>
    Friend Shared Function getLeagueRows(sql As String, ParamArray values() As Object) As List(Of Object())
        Dim rows As New List(Of Object())
        Using con As NpgsqlConnection = getLeagueConnection(), cmd As New NpgsqlCommand(sql, con)
            ' The names p0, p1, ... bind to @p0, @p1, ... in the SQL, and one value can be
            ' referenced more than once, as computeLeagueTable does with @p0.
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("p" & i, values(i))
            Next
            Using reader As NpgsqlDataReader = cmd.ExecuteReader()
                While reader.Read()
                    ' A VB array is declared by its upper bound, so FieldCount - 1 gives exactly
                    ' FieldCount slots.
                    Dim row(reader.FieldCount - 1) As Object
                    reader.GetValues(row)
                    ' DBNull becomes Nothing so callers can test with Is Nothing or let it convert
                    ' to a default value.
                    rows.Add(row.Select(Function(v) If(IsDBNull(v), Nothing, v)).ToArray())
                End While
            End Using
        End Using
        Return rows
    End Function

    ''' <summary>
    ''' The lookup list that a query of id and name gives.
    ''' </summary>
    Friend Shared Function getTransferData(sql As String) As List(Of clsTransferData)
        ' Column 0 becomes the id and column 1 the name, so a query of id and longname uses
        ' longname as the name.
        Return getLeagueRows(sql).Select(Function(r) New clsTransferData With {.id = r(0), .name = r(1)}).ToList()
    End Function

    ''' <summary>
    ''' The table of the division over its played games of gamedays gamedayFrom to gamedayTo.
    ''' AllHomeAway 0 counts all of them, 1 only the first half of the season (Hinrunde: gamedays up to
    ''' half the division's highest gameday, rounded up), 2 only the second half (Rückrunde). Every
    ''' team of the division stands in it, ordered by points, goal difference, goals for and teamid.
    ''' </summary>
    Friend Shared Function computeLeagueTable(divid As Integer, gamedayFrom As Integer, gamedayTo As Integer, AllHomeAway As Integer) As List(Of clsSingleTeam)
        ' Every team of the division is listed before any game is counted, so a team without
        ' played games still appears with zeros.
        Dim table As List(Of clsSingleTeam) = getLeagueRows("SELECT id, name FROM team WHERE divisionid = @p0", divid).Select(
            Function(r) New clsSingleTeam With {.teamid = r(0), .teamName = r(1)}).ToList()
        ' half is taken over the whole division, whatever the gameday range: highest gameday 22
        ' gives (22 + 1) / 2 = 11 in integer division, and 21 also gives 11. AllHomeAway 1 keeps
        ' gamedays up to 11, 2 keeps those above, and any other value keeps all. Only games with
        ' both results set count.
        For Each g In getLeagueRows("WITH half AS (SELECT (max(gameday) + 1) / 2 AS gameday FROM game WHERE divisionid = @p0) " &
                                    "SELECT hometeamid, awayteamid, goalshome, goalsaway, overtime FROM game, half " &
                                    "WHERE divisionid = @p0 AND goalshome IS NOT NULL AND goalsaway IS NOT NULL AND game.gameday BETWEEN @p1 AND @p2 " &
                                    "AND CASE @p3 WHEN 1 THEN game.gameday <= half.gameday WHEN 2 THEN game.gameday > half.gameday ELSE true END",
                                    divid, gamedayFrom, gamedayTo, AllHomeAway)
            ' The home team counts goalshome as goals for; the away team gets the two reversed.
            ' Both share the overtime flag.
            countGame(getClsSingleTeam(table, g(0)), g(2), g(3), g(4))
            countGame(getClsSingleTeam(table, g(1)), g(3), g(2), g(4))
        Next
        ' teamid as the last key gives a fixed order when points, goal difference and goals for
        ' are all equal.
        table = table.OrderByDescending(Function(stm) stm.points).ThenByDescending(Function(stm) stm.goalsFor - stm.goalsAgainst).
            ThenByDescending(Function(stm) stm.goalsFor).ThenBy(Function(stm) stm.teamid).ToList()
        ' Places run from 1 to the team count with no shared places, even for teams equal on every
        ' key but teamid.
        For i As Integer = 0 To table.Count - 1
            table(i).position = i + 1
        Next
        Return table
    End Function

    ''' <summary>
    ''' A win gives 3 points, 2 after overtime, an overtime loss 1 and equal goals 1 to each team.
    ''' </summary>
    Private Shared Sub countGame(team As clsSingleTeam, goalsFor As Integer, goalsAgainst As Integer, overtime As Boolean)
        ' A team from outside the division has no line in its table.
        If team Is Nothing Then Return
        team.games += 1
        team.goalsFor += goalsFor
        team.goalsAgainst += goalsAgainst
        ' Overtime is checked before the plain result. Example: 3:2 with overtime gives the winner
        ' 2 points and an overtime win and the loser 1 point and an overtime loss. Equal goals
        ' give 1 point each, whether or not the overtime flag is set.
        If goalsFor > goalsAgainst AndAlso overtime Then
            team.overtimeWins += 1
            team.points += 2
        ElseIf goalsFor > goalsAgainst Then
            team.wins += 1
            team.points += 3
        ElseIf goalsFor < goalsAgainst AndAlso overtime Then
            team.overtimeLosses += 1
            team.points += 1
        ElseIf goalsFor < goalsAgainst Then
            team.losses += 1
        Else
            team.points += 1
        End If
    End Sub

    ''' <summary>
    ''' One line for each player row that the condition picks, its points being goals and assists.
    ''' showPlayersWithZeroGames 0 leaves out rows without games. sortParam 1 sorts by goals, 2 by
    ''' assists, 3 by penalty minutes and any other by points, each descending, then by points and last
    ''' name. At most positionLimit lines.
    ''' </summary>
    Private Function getHiScoreList(condition As String, positionLimit As Integer, showPlayersWithZeroGames As Integer, sortParam As Integer, ParamArray values() As Object) As List(Of clsPlayerHiScore)
        ' The condition's @p0, @p1, ... are bound from values in the given order.
        Dim lines As IEnumerable(Of clsPlayerHiScore) = getLeagueRows(
            "SELECT p.id, p.firstname, p.lastname, t.name, pl.jerseynr, pl.games, pl.goals, pl.assists, pl.pim FROM player pl " &
            "JOIN person p ON p.id = pl.personid JOIN team t ON t.id = pl.teamid WHERE " & condition, values).Select(
            Function(r) New clsPlayerHiScore With {.playerid = r(0), .firstName = r(1), .lastName = r(2), .teamName = r(3), .jerseyNr = r(4),
                                                   .games = r(5), .goals = r(6), .assists = r(7), .points = r(6) + r(7), .pim = r(8)})
        ' Filtering comes before Take, so positionLimit counts only the lines that remain.
        If showPlayersWithZeroGames = 0 Then
            lines = lines.Where(Function(line) line.games > 0)
        End If
        Dim sortKey As Func(Of clsPlayerHiScore, Integer)
        Select Case sortParam
            Case 1
                sortKey = Function(line) line.goals
            Case 2
                sortKey = Function(line) line.assists
            Case 3
                sortKey = Function(line) line.pim
            Case Else
                sortKey = Function(line) line.points
        End Select
        ' Example: with sortParam 1, two lines with 10 goals each are ordered by points, higher
        ' first, and then by last name A to Z. Take with 0 or less gives an empty list.
        Return lines.OrderByDescending(sortKey).ThenByDescending(Function(line) line.points).ThenBy(Function(line) line.lastName).Take(positionLimit).ToList()
    End Function

    ''' <summary>
    ''' The games that the condition picks, by gameday, date and id.
    ''' </summary>
    Private Function getGamesQuick(condition As String, ParamArray values() As Object) As List(Of clsSingleGameQuick)
        ' The condition's placeholders are bound from values in order, @p0 first.
        Return getLeagueRows("SELECT id, gameday, gamedate, hometeamid, awayteamid, goalshome, goalsaway, overtime FROM game WHERE " &
                             condition & " ORDER BY gameday, gamedate, id", values).Select(
            Function(r) New clsSingleGameQuick With {.gameid = r(0), .gameday = r(1), .gamedate = r(2), .homeTeamID = r(3),
                                                     .awayTeamID = r(4), .goalsHome = r(5), .goalsAway = r(6), .overtime = r(7)}).ToList()
    End Function

    ''' <summary>
    ''' The encounters of the league (@p0) that the condition picks, by id.
    ''' </summary>
    Private Function getEncounters(condition As String, ParamArray values() As Object) As List(Of clsEncounterData)
        ' leagueid always uses @p0, so callers put the league first and let the condition use @p1
        ' for the second value.
        Return getLeagueRows("SELECT id, encounterphase, divisionid, longname, shortname, posx, posy, bestof, isdecided, teamaid, teambid, " &
                             "power, gameswonteama, gameswonteamb FROM encounter WHERE leagueid = @p0 AND " & condition & " ORDER BY id", values).Select(
            Function(r) New clsEncounterData With {.encounterID = r(0), .encounterPhase = r(1), .divisionID = r(2), .longName = r(3),
                                                   .shortName = r(4), .posX = r(5), .posY = r(6), .bestOf = r(7), .isDecided = r(8),
                                                   .teamAid = r(9), .teamBid = r(10), .power = r(11), .gamesWonTeamA = r(12),
                                                   .gamesWonTeamB = r(13)}).ToList()
    End Function

#End Region


#Region "fields service-class"
#End Region

End Class

''' <summary>
''' Only allGames is a DataMember, so only the games are sent to the caller; the lookup lists and
''' credentials stay in the object.
''' </summary>
<DataContract()>
Public Class clsAllGames

#Region "fields"
    Private _customerID As Integer
    Private _userPWD As String
    Private _leagueID As Integer

    Private _allTeams As List(Of clsTransferData)
    Private _allDivisions As List(Of clsTransferData)
    Private _allLocations As List(Of clsTransferData)
    Private _allEncounters As List(Of clsTransferData)
#End Region

    <DataMember()>
    Public allGames As List(Of clsSingleGame)

    Private Function fill(datum As String) As Boolean
        ' An empty datum takes every game of the league, else those played on that day (dd.MM.yyyy).
        Return fillWhere("leagueid = @p0 AND (@p1 = '' OR to_char(gamedate, 'DD.MM.YYYY') = @p1)", _leagueID, datum)
    End Function

    ''' <summary>
    ''' Loads the four lookup lists, then the games that the condition picks, named through them.
    ''' </summary>
    Private Function fillWhere(condition As String, ParamArray values() As Object) As Boolean
        ' The lookups are loaded without a filter, each through its own connection, before the
        ' games query, so a name can be found for any game's ids. They replace the lists set in
        ' the constructor.
        _allTeams = EvroRia.getTransferData("SELECT id, name FROM team")
        _allDivisions = EvroRia.getTransferData("SELECT id, name FROM division")
        _allLocations = EvroRia.getTransferData("SELECT id, name FROM location")
        _allEncounters = EvroRia.getTransferData("SELECT id, longname FROM encounter")
        ' An id with no match gets the blank record from the lookup. A NULL id arrives as Nothing
        ' and converts to 0 when passed as an Integer, so it is looked up as id 0.
        For Each r In EvroRia.getLeagueRows("SELECT id, leagueid, divisionid, gameday, gamedate, hometeamid, awayteamid, locationid, encounterid, " &
                                            "goalshome, goalsaway, overtime FROM game WHERE " & condition & " ORDER BY gameday, gamedate, id", values)
            allGames.Add(New clsSingleGame With {.gameid = r(0), .leagueID = r(1), .divisionID = r(2), .divisionName = getDivisionData(r(2)).name,
                                                 .gameday = r(3), .gamedate = r(4), .homeTeamID = r(5), .homeTeamName = getTeamData(r(5)).name,
                                                 .awayTeamID = r(6), .awayTeamName = getTeamData(r(6)).name, .locationID = r(7),
                                                 .locationName = getLocationData(r(7)).name, .encounterID = r(8),
                                                 .encounterName = getEncounterData(r(8)).name, .goalsHome = r(9), .goalsAway = r(10),
                                                 .overtime = r(11)})
        Next
        Return True
    End Function

    ''' <summary>
    ''' Holds only the game with the given id, for the online scoring data.
    ''' </summary>
    Friend Sub New(gameID As Integer)
        ' allGames must exist before fillWhere adds to it; the league id stays 0 because the
        ' condition here is the game id alone.
        allGames = New List(Of clsSingleGame)()
        fillWhere("id = @p0", gameID)
    End Sub

    Public Sub New(customerID As Integer, userPWD As String, leagueID As Integer)
        _customerID = customerID
        _userPWD = userPWD
        _leagueID = leagueID

        allGames = New List(Of clsSingleGame)()
        allGames.Clear()

        _allTeams = New List(Of clsTransferData)()
        _allDivisions = New List(Of clsTransferData)()
        _allLocations = New List(Of clsTransferData)()
        _allEncounters = New List(Of clsTransferData)()
        ' All queries run during construction, so the object is complete when the service returns
        ' it.
        fill("")
    End Sub

    Public Sub New(customerID As Integer, userPWD As String, leagueID As Integer, datum As String)
        _customerID = customerID
        _userPWD = userPWD
        _leagueID = leagueID

        allGames = New List(Of clsSingleGame)()
        allGames.Clear()

        _allTeams = New List(Of clsTransferData)()
        _allDivisions = New List(Of clsTransferData)()
        _allLocations = New List(Of clsTransferData)()
        _allEncounters = New List(Of clsTransferData)()
        fill(datum)
    End Sub

    ''' <summary>
    ''' Like the other three lookups below, a linear search that returns the first match or a new
    ''' blank record.
    ''' </summary>
    Private Function getTeamData(id As Integer) As clsTransferData
        For Each ps As clsTransferData In _allTeams
            If ps.id = id Then
                Return ps
            End If
        Next
        Return New clsTransferData()
    End Function

    Private Function getEncounterData(id As Integer) As clsTransferData
        For Each ps As clsTransferData In _allEncounters
            If ps.id = id Then
                Return ps
            End If
        Next
        Return New clsTransferData()
    End Function

    Private Function getDivisionData(id As Integer) As clsTransferData
        For Each ps As clsTransferData In _allDivisions
            If ps.id = id Then
                Return ps
            End If
        Next
        Return New clsTransferData()
    End Function

    Private Function getLocationData(id As Integer) As clsTransferData
        For Each ps As clsTransferData In _allLocations
            If ps.id = id Then
                Return ps
            End If
        Next
        Return New clsTransferData()
    End Function
End Class
