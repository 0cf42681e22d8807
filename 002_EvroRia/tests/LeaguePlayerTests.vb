''' <summary>
''' Rosters, hi-score lists and single-player lines from the league database (LeagueDatabase).
''' </summary>
<Collection("league")>
Public Class LeaguePlayerTests

    Private ReadOnly db As LeagueDatabase
    Private ReadOnly svc As New Global.EvroRia.EvroRia()

    Public Sub New(db As LeagueDatabase)
        Me.db = db
    End Sub

    ''' <summary>
    ''' Reduces a list to its last names in list order, so one assertion checks a whole ranking.
    ''' </summary>
    Private Shared Function Names(lines As IEnumerable(Of clsPlayerHiScore)) As String()
        Return lines.Select(Function(l) l.lastName).ToArray()
    End Function

    <Fact>
    Public Sub RosterOfEveryTeamOfTheClubInTheLeague()
        ' EC Alpha II (5) and EC Alpha (1) are club 1's teams in league 1; EC Alpha Ladies plays in
        ' league 2, and Berger's cup line is of league 7.
        Dim players = svc.getPlayersOfTeamOfLeague(0, "", 1, 5).allPlayers
        ' Sorted by last name; Auer's row carries person 2's nation 2, Slovenia, and his jersey
        ' number 4.
        Assert.Equal({"Auer", "Berger", "Huber"}, players.Select(Function(p) p.lastName))
        Assert.Equal({"2", "Chris", "4", "Slovenia"}, {CStr(players(0).playerid), players(0).firstName, CStr(players(0).playerJerseyNr), players(0).playerNationOlympic1})
    End Sub

    <Fact>
    Public Sub HiScoreListOfALeagueAndSeason()
        ' Points are goals plus assists: Zach 5+6=11, Berger 8+2=10, Auer 1+7=8; Huber, without
        ' games, stays out, as do Zach's 2025 line and Berger's cup line.
        Dim lines = db.Client(Of talveno3.iEvroRia)().getPlayersHiScores(0, "", 1, 2026, 10, 0)
        Assert.Equal({"Zach", "Berger", "Auer"}, Names(lines))
        Assert.Equal({11, 10, 8}, lines.Select(Function(l) l.points))
        Assert.Equal({"Dora", "HC Beta"}, {lines(0).firstName, lines(0).teamName})
        Assert.Equal({3, 17, 9, 5, 6, 0}, {lines(0).playerid, lines(0).jerseyNr, lines(0).games, lines(0).goals, lines(0).assists, lines(0).pim})
    End Sub

    <Fact>
    Public Sub SytavioListOfASeasonOverEveryLeague()
        ' Across all leagues Moser's 9+3=12 leads, and Berger appears twice: 10 points in league 1
        ' and 1 point in the cup.
        Dim lines = db.Client(Of hockeyserver2SYTAVIO.iEvroRia)().getPlayersSYTAVIOHiScoresSorted(0, "", 2026, 10, 0, 0)
        Assert.Equal({"Moser", "Zach", "Berger", "Auer", "Berger"}, Names(lines))
    End Sub

    <Fact>
    Public Sub SinglePlayerLines()
        Dim zach = svc.getSinglePlayerDataTopscorer(0, "", 1, 2026, 3)
        Assert.Equal({"Zach", "HC Beta", "11"}, {zach.lastName, zach.teamName, CStr(zach.points)})
        ' Season 2025 takes Zach's other line, 2+2=4; an unknown person id gives Nothing.
        Assert.Equal(4, svc.getSinglePlayerDataTopscorer(0, "", 1, 2025, 3).points)
        Assert.Null(svc.getSinglePlayerDataTopscorer(0, "", 1, 2026, 99))
        Assert.Equal("EC Alpha Ladies", svc.getSinglePlayerDataSYTAVIO(0, "", 2026, 5).teamName)
        ' Berger's league line comes before the cup line.
        Assert.Equal(10, svc.getSinglePlayerDataSYTAVIO(0, "", 2026, 1).points)
        Assert.Null(svc.getSinglePlayerDataSYTAVIO(0, "", 2026, 99))
    End Sub

    <Fact>
    Public Sub EachSortParameter()
        ' Sort 1 ranks by goals (8, 5, 1), sort 2 by assists (7, 6, 2) and sort 3 by penalty
        ' minutes (20, 4, 0).
        Assert.Equal({"Berger", "Zach", "Auer"}, Names(svc.getPlayersHiScoresSorted(0, "", 1, 2026, 10, 0, 1)))
        Assert.Equal({"Auer", "Zach", "Berger"}, Names(svc.getPlayersHiScoresSorted(0, "", 1, 2026, 10, 0, 2)))
        Assert.Equal({"Auer", "Berger", "Zach"}, Names(svc.getPlayersHiScoresSorted(0, "", 1, 2026, 10, 0, 3)))
    End Sub

    <Fact>
    Public Sub ZeroGameRowsShownOnRequestAfterEqualsWithMorePoints()
        ' Zach and Huber both have 0 penalty minutes; Zach has the points.
        Assert.Equal({"Auer", "Berger", "Zach", "Huber"}, Names(svc.getPlayersHiScoresSorted(0, "", 1, 2026, 10, 1, 3)))
    End Sub

    <Fact>
    Public Sub PositionLimitCutsTheList()
        ' A limit of 2 keeps only the top two scorers by points.
        Assert.Equal({"Zach", "Berger"}, Names(svc.getPlayersHiScores(0, "", 1, 2026, 2, 0)))
    End Sub

    <Fact>
    Public Sub LeagueMinusOneTakesEveryLeague()
        ' League -1 gives the same list as the season-wide call of
        ' SytavioListOfASeasonOverEveryLeague.
        Assert.Equal({"Moser", "Zach", "Berger", "Auer", "Berger"}, Names(svc.getPlayersHiScoresSorted(0, "", -1, 2026, 10, 0, 0)))
    End Sub

End Class
