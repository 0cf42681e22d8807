''' <summary>
''' Teams, standings, tables and fever values from the league database (LeagueDatabase). Division 1
''' played 1: EC Alpha-HC Beta 4:1, 2: HC Beta-SG Gamma 2:2, 3: SG Gamma-EC Alpha 3:2 after
''' overtime, 4: EC Alpha-HC Beta 1:0; SG Gamma-HC Beta on gameday 4 is unplayed, and Delta Devils
''' (4) play no game.
''' </summary>
<Collection("league")>
Public Class LeagueTableTests

    Private ReadOnly db As LeagueDatabase
    Private ReadOnly svc As New Global.EvroRia.EvroRia()

    Public Sub New(db As LeagueDatabase)
        Me.db = db
    End Sub

    ''' <summary>
    ''' Reduces a table to its team ids in row order, so one assertion checks a whole ranking.
    ''' </summary>
    Private Shared Function Ids(table As IEnumerable(Of clsSingleTeam)) As Integer()
        Return table.Select(Function(t) t.teamid).ToArray()
    End Function

    <Fact>
    Public Sub TeamsOfALeagueByName()
        ' Sorted by team name, including EC Alpha II from division 4; sort code 22 gives the same
        ' order.
        Dim teams = svc.getTeamsOfLeague(0, "", 1).allTeams
        Assert.Equal({"Delta Devils", "EC Alpha", "EC Alpha II", "HC Beta", "SG Gamma"}, teams.Select(Function(t) t.teamName))
        Assert.Equal({"HC Beta Club", "Slovenia"}, {teams(3).clubName, teams(3).nationName})
        Assert.Equal(Ids(teams), Ids(svc.getTeamsOfLeagueSortable(0, "", 1, 22).allTeams))
    End Sub

    <Fact>
    Public Sub StandingsOfADivision()
        ' EC Alpha: win 4:1 for 3, overtime loss 2:3 for 1, win 1:0 for 3, so 7 points and 7:4
        ' goals; SG Gamma: tie 1 plus overtime win 2 makes 3; HC Beta has only its tie, 1.
        Dim table = db.Client(Of talveno3.iEvroRia)().getLeagueStandings(0, "", 1).allTeams
        Assert.Equal({1, 3, 2, 4}, Ids(table))
        Assert.Equal({1, 2, 3, 4}, table.Select(Function(t) t.position))
        Assert.Equal({7, 3, 1, 0}, table.Select(Function(t) t.points))
        Assert.Equal({7, 4}, {table(0).goalsFor, table(0).goalsAgainst})
    End Sub

    <Fact>
    Public Sub TableUpToAGameDayComparedWithAnEarlierOne()
        ' The comparison uses gameday 1, where EC Alpha led and the others had 0 points: SG Gamma
        ' and Delta Devils both at 0:0 split by team id (3 before 4), HC Beta last on 1:4.
        Dim table = db.Client(Of hockeyserver2SYTAVIO.iEvroRia)().getLeagueTable(0, "", 1, 3, 0, 1)
        Assert.Equal({1, 3, 2, 4}, Ids(table))
        Assert.Equal({4, 3, 1, 0}, table.Select(Function(t) t.points))
        Assert.Equal({1, 2, 4, 3}, table.Select(Function(t) t.comparePosition))
        Assert.All(svc.getLeagueTable(0, "", 1, 3, 0, -1), Sub(t) Assert.Equal(0, t.comparePosition))
    End Sub

    <Fact>
    Public Sub TableFromOneGameDayToAnother()
        ' Gamedays 2 and 3 only: SG Gamma 1+2=3; HC Beta and EC Alpha both have 1, split by goal
        ' difference, Beta's 0 ahead of Alpha's -1.
        Dim table = svc.getLeagueTableFromToGameday(0, "", 1, 2, 3, 0)
        Assert.Equal({3, 2, 1, 4}, Ids(table))
        Assert.Equal({3, 1, 1, 0}, table.Select(Function(t) t.points))
    End Sub

    <Fact>
    Public Sub FeverValuesUpToTheLastCompletedGameDay()
        ' One position per gameday up to the last completed one, 3; after gameday 2 HC Beta's tie
        ' puts it ahead of Delta Devils. Rows follow the final positions.
        Dim fever = db.Client(Of talveno3.iEvroRia)().getFeverValues(0, "", 1, 0)
        Assert.Equal({"EC Alpha", "SG Gamma", "HC Beta", "Delta Devils"}, fever.Select(Function(f) f.teamName))
        Assert.Equal({"1 1 1", "2 2 2", "4 3 3", "3 4 4"}, fever.Select(Function(f) String.Join(" ", f.positions)))
    End Sub

    <Fact>
    Public Sub OvertimeGivesTwoPointsToTheWinnerAndOneToTheLoser()
        ' A regular win gives 3, an overtime win 2, an overtime loss 1; the tie of gameday 2 shows
        ' in none of these four counters.
        Dim table = svc.getLeagueTable(0, "", 1, 0, 0, -1)
        Dim alpha = table(0), gamma = table(1), beta = table(2)
        Assert.Equal({2, 0, 1, 0, 7}, {alpha.wins, alpha.overtimeWins, alpha.overtimeLosses, alpha.losses, alpha.points})
        Assert.Equal({0, 1, 0, 0, 3}, {gamma.wins, gamma.overtimeWins, gamma.overtimeLosses, gamma.losses, gamma.points})
        Assert.Equal({0, 0, 0, 2, 1}, {beta.wins, beta.overtimeWins, beta.overtimeLosses, beta.losses, beta.points})
    End Sub

    ''' <summary>
    ''' Winners 9 (2:0) and 7 (5:4) split by goal difference; the tied teams 11 and 12 (3:3) lead 13
    ''' and 14 (1:1) on goals for, equal goals fall back to team id, and loser 8 (-1) stands before
    ''' 10 (-2).
    ''' </summary>
    <Fact>
    Public Sub EqualPointsGoByGoalDifferenceThenGoalsForThenTeamId()
        ' 7-8 5:4, 9-10 2:0, 12-11 3:3, 14-13 1:1
        Assert.Equal({9, 7, 11, 12, 13, 14, 8, 10}, Ids(svc.getLeagueTable(0, "", 3, 0, 0, -1)))
    End Sub

    <Fact>
    Public Sub FirstAndSecondHalfOfTheSeason()
        ' The highest gameday is 4: the first half is gamedays 1 and 2, the second 3 and 4.
        Dim first = svc.getLeagueTable(0, "", 1, 0, 1, -1)
        ' First half: EC Alpha 3 from one game; SG Gamma and HC Beta 1 point each, Gamma ahead on
        ' 0 against -3 goal difference.
        Assert.Equal({1, 3, 2, 4}, Ids(first))
        Assert.Equal({1, 1, 2, 0}, first.Select(Function(t) t.games))
        Dim second = svc.getLeagueTable(0, "", 1, 0, 2, -1)
        ' Second half: EC Alpha 1+3=4, SG Gamma 2; Delta Devils (no games) stand before HC Beta,
        ' who lost 0:1.
        Assert.Equal({1, 3, 4, 2}, Ids(second))
        Assert.Equal({4, 2, 0, 0}, second.Select(Function(t) t.points))
    End Sub

    <Fact>
    Public Sub UnplayedGamesDoNotCountAndTeamsWithoutGamesStand()
        Dim table = svc.getLeagueTable(0, "", 1, 0, 0, -1)
        ' The unplayed game 5 is not counted for SG Gamma, and Delta Devils stay in the table with
        ' 0 games.
        Assert.Equal({3, 2, 3, 0}, table.Select(Function(t) t.games))
        Assert.Equal({4, 0}, {table(3).teamid, table(3).points})
    End Sub

End Class
