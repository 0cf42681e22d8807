''' <summary>
''' Games, game days, online scoring and encounters from the league database (LeagueDatabase).
''' </summary>
<Collection("league")>
Public Class LeagueGameTests

    ''' <summary>
    ''' The one fixture of the "league" collection, built once for all league tests; the tests use
    ''' it only to reach its hosted service address.
    ''' </summary>
    Private ReadOnly db As LeagueDatabase
    ''' <summary>
    ''' Called in-process, this instance uses the connection that the fixture stored through
    ''' configureWebservice.
    ''' </summary>
    Private ReadOnly svc As New Global.EvroRia.EvroRia()

    Public Sub New(db As LeagueDatabase)
        Me.db = db
    End Sub

    <Fact>
    Public Sub GamesOfALeagueComeWithTheirNames()
        Dim games = svc.getGamesOfLeague(0, "", 1).allGames
        ' The order goes by gameday, not by date: game 11, played in March 2027, is second because
        ' it belongs to gameday 1; the league 3 games 21 to 24 are left out.
        Assert.Equal({1, 11, 2, 12, 3, 4, 5}, games.Select(Function(g) g.gameid))
        Dim first = games(0)
        Assert.Equal({"Division A", "EC Alpha", "HC Beta", "Alpha Arena"}, {first.divisionName, first.homeTeamName, first.awayTeamName, first.locationName})
        Assert.Equal({4, 1}, {first.goalsHome.Value, first.goalsAway.Value})
        Assert.Equal(New Date(2026, 10, 1), first.gamedate)
        Assert.Equal("Quarterfinal 1", games(1).encounterName)
        ' Game 5 has no result yet, so its goals come back as Nothing.
        Assert.Null(games(6).goalsHome)
    End Sub

    <Fact>
    Public Sub GamesOnADate()
        ' The date is given as day.month.year text.
        Assert.Equal({1}, svc.getGamesOfLeagueDateOnly(0, "", 1, "01.10.2026").allGames.Select(Function(g) g.gameid))
        Assert.Empty(svc.getGamesOfLeagueDateOnly(0, "", 1, "02.10.2026").allGames)
    End Sub

    <Fact>
    Public Sub GamesOfAGameDay()
        Dim games = svc.getGamesOfLeagueGameDayOnly(0, "", 1, 4)
        Assert.Equal({4, 5}, games.Select(Function(g) g.gameid))
        Assert.Equal({1, 2, 1, 0}, {games(0).homeTeamID, games(0).awayTeamID, games(0).goalsHome.Value, games(0).goalsAway.Value})
        Assert.Null(games(1).goalsAway)
    End Sub

    <Fact>
    Public Sub OnlineScoringDataOfAGame()
        Dim game = svc.getOnlineScoringData(0, "", 3)
        Assert.Equal({"Division A", "SG Gamma", "EC Alpha"}, {game.divisionName, game.homeTeamName, game.awayTeamName})
        Assert.True(game.overtime)
        Assert.Null(svc.getOnlineScoringData(0, "", 99))
    End Sub

    <Fact>
    Public Sub LastCompletedGameDayStopsBeforeAnUnplayedGame()
        ' Gameday 4 still holds the unplayed game 5, so the last completed gameday is 3; league 4
        ' has no games at all and gives 0.
        Assert.Equal(3, svc.lastCompletedGameDay(0, "", 1))
        Assert.Equal(0, svc.lastCompletedGameDay(0, "", 4))
    End Sub

    <Fact>
    Public Sub EncountersAndTheirGames()
        Dim quarterfinals = svc.getEncounterData(0, "", 1, "QF")
        Assert.Equal({"QF1", "QF2"}, quarterfinals.Select(Function(e) e.shortName))
        Dim first = quarterfinals(0)
        Assert.Equal({1, 6, 3, 1, 2, 1, 0}, {first.encounterID, first.divisionID, first.bestOf, first.teamAid, first.teamBid, first.gamesWonTeamA, first.gamesWonTeamB})
        Assert.True(first.power)
        Assert.Equal("Semifinal 1", svc.getSingleEncounterData(0, "", 1, 3).longName)
        ' Encounter 4 belongs to league 2, so asking for it under league 1 gives Nothing.
        Assert.Null(svc.getSingleEncounterData(0, "", 1, 4))
        Assert.Equal({11, 12}, svc.getGamesFromEncounter(0, "", 1, 1).Select(Function(g) g.gameid))
    End Sub

    <Fact>
    Public Sub LeagueQueriesCrossTheWire()
        ' Both client contracts receive the nullable goal fields across SOAP, including Nothing
        ' for the unplayed game 5.
        Dim game = db.Client(Of talveno3.iEvroRia)().getGamesOfLeague(0, "", 1).allGames(0)
        Assert.Equal({"EC Alpha", "HC Beta"}, {game.homeTeamName, game.awayTeamName})
        Assert.Equal(4, game.goalsHome)
        Dim unplayed = db.Client(Of hockeyserver2SYTAVIO.iEvroRia)().getGamesOfLeagueGameDayOnly(0, "", 1, 4)(1)
        Assert.Equal(5, unplayed.gameid)
        Assert.Null(unplayed.goalsHome)
    End Sub

End Class
