Imports System.IO
Imports System.ServiceModel
Imports Npgsql

''' <summary>
''' The league tests share one database and the service's settings file, which ServiceTests also
''' writes, so this collection runs alone.
''' </summary>
<CollectionDefinition("league", DisableParallelization:=True)>
Public Class LeagueCollection
    Implements ICollectionFixture(Of LeagueDatabase)
End Class

''' <summary>
''' Rebuilds league_test from league.sql with a small league of its own, points the service at it
''' with configureWebservice and hosts the service on a loopback port.
''' League 1: division 1 plays gamedays 1-4 (team 4 plays none, game 5 is unplayed), division 6
''' holds the playoff games of encounter 1. League 2 holds a team of club 1. League 3 (division 3)
''' orders its table by the tie-breaks alone. Players of season 2026: Berger (EC Alpha) 8+2,
''' Auer (EC Alpha II) 1+7, Zach (HC Beta) 5+6, Huber (EC Alpha) without games, Moser (league 2) 9+3,
''' and Berger again with EC Alpha in a cup (league 7) 0+1.
''' </summary>
Public Class LeagueDatabase
    Implements IDisposable

    Private Const CONNECTION As String = "Host=localhost;Database=league_test;Username=league;Password=league"
    Private ReadOnly host As ServiceHost
    Public ReadOnly address As String

    Public Sub New()
        Dim N = DBNull.Value
        Using con As New NpgsqlConnection(CONNECTION)
            con.Open()
            Execute(con, "DROP SCHEMA public CASCADE; CREATE SCHEMA public;")
            Execute(con, File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "league.sql")))
            Insert(con, "nation", 1, "Austria")
            Insert(con, "nation", 2, "Slovenia")
            Insert(con, "nation", 3, "Italy")
            Insert(con, "club", 1, "EC Alpha Club")
            Insert(con, "club", 2, "HC Beta Club")
            Insert(con, "club", 3, "SG Gamma Club")
            Insert(con, "club", 4, "Delta Club")
            Insert(con, "location", 1, "Alpha Arena")
            Insert(con, "location", 2, "Beta Halle")
            Insert(con, "division", 1, 1, "Division A")
            Insert(con, "division", 4, 1, "Juniors")
            Insert(con, "division", 6, 1, "Playoffs")
            Insert(con, "division", 2, 2, "Division B")
            Insert(con, "division", 3, 3, "Division C")
            ' team: id, leagueid, divisionid, clubid, nationid, name
            Insert(con, "team", 1, 1, 1, 1, 1, "EC Alpha")
            Insert(con, "team", 2, 1, 1, 2, 2, "HC Beta")
            Insert(con, "team", 3, 1, 1, 3, 1, "SG Gamma")
            Insert(con, "team", 4, 1, 1, 4, 3, "Delta Devils")
            Insert(con, "team", 5, 1, 4, 1, 1, "EC Alpha II")
            Insert(con, "team", 6, 2, 2, 1, 1, "EC Alpha Ladies")
            For id As Integer = 7 To 14
                Insert(con, "team", id, 3, 3, N, N, "T" & id)
            Next
            ' encounter: id, leagueid, divisionid, encounterphase, longname, shortname, posx, posy, bestof,
            ' isdecided, teamaid, teambid, power, gameswonteama, gameswonteamb
            Insert(con, "encounter", 1, 1, 6, "QF", "Quarterfinal 1", "QF1", 1, 2, 3, False, 1, 2, True, 1, 0)
            Insert(con, "encounter", 2, 1, 6, "QF", "Quarterfinal 2", "QF2", 1, 3, 3, False, 3, 4, False, 0, 0)
            Insert(con, "encounter", 3, 1, 6, "SF", "Semifinal 1", "SF1", 2, 1, 5, False, N, N, False, 0, 0)
            Insert(con, "encounter", 4, 2, 2, "QF", "Ladies Quarterfinal", "LQF", 1, 1, 3, True, 6, N, False, 2, 0)
            ' game: id, leagueid, divisionid, gameday, gamedate, hometeamid, awayteamid, locationid,
            ' encounterid, goalshome, goalsaway, overtime
            Insert(con, "game", 1, 1, 1, 1, New Date(2026, 10, 1), 1, 2, 1, N, 4, 1, False)
            Insert(con, "game", 2, 1, 1, 2, New Date(2026, 10, 8), 2, 3, 2, N, 2, 2, False)
            Insert(con, "game", 3, 1, 1, 3, New Date(2026, 10, 15), 3, 1, 1, N, 3, 2, True)
            Insert(con, "game", 4, 1, 1, 4, New Date(2026, 10, 22), 1, 2, 1, N, 1, 0, False)
            Insert(con, "game", 5, 1, 1, 4, New Date(2026, 10, 22), 3, 2, 1, N, N, N, False)
            Insert(con, "game", 11, 1, 6, 1, New Date(2027, 3, 1), 1, 2, 1, 1, 3, 2, False)
            Insert(con, "game", 12, 1, 6, 2, New Date(2027, 3, 3), 2, 1, 2, 1, N, N, False)
            Insert(con, "game", 21, 3, 3, 1, New Date(2026, 10, 1), 7, 8, N, N, 5, 4, False)
            Insert(con, "game", 22, 3, 3, 1, New Date(2026, 10, 1), 9, 10, N, N, 2, 0, False)
            Insert(con, "game", 23, 3, 3, 1, New Date(2026, 10, 1), 12, 11, N, N, 3, 3, False)
            Insert(con, "game", 24, 3, 3, 1, New Date(2026, 10, 1), 14, 13, N, N, 1, 1, False)
            Insert(con, "person", 1, "Anna", "Berger", 1)
            Insert(con, "person", 2, "Chris", "Auer", 2)
            Insert(con, "person", 3, "Dora", "Zach", 1)
            Insert(con, "person", 4, "Emil", "Huber", 3)
            Insert(con, "person", 5, "Franz", "Moser", 1)
            ' player: personid, teamid, leagueid, seasonid, jerseynr, games, goals, assists, pim
            Insert(con, "player", 1, 1, 1, 2026, 9, 10, 8, 2, 4)
            Insert(con, "player", 2, 5, 1, 2026, 4, 8, 1, 7, 20)
            Insert(con, "player", 3, 2, 1, 2026, 17, 9, 5, 6, 0)
            Insert(con, "player", 4, 1, 1, 2026, 30, 0, 0, 0, 0)
            Insert(con, "player", 5, 6, 2, 2026, 11, 7, 9, 3, 2)
            Insert(con, "player", 3, 2, 1, 2025, 17, 12, 2, 2, 30)
            Insert(con, "player", 1, 1, 7, 2026, 9, 2, 0, 1, 0)
        End Using
        Assert.Equal("OK", New Global.EvroRia.EvroRia().configureWebservice(False, CONNECTION, "CONFIGURATION_CODE_PLACEHOLDER"))
        host = ServiceTests.OpenHost(address)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Close()
    End Sub

    Public Function Client(Of T)() As T
        Return ServiceTests.Client(Of T)(address)
    End Function

    Private Shared Sub Execute(con As NpgsqlConnection, sql As String)
        Using cmd As New NpgsqlCommand(sql, con)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Sub Insert(con As NpgsqlConnection, table As String, ParamArray values() As Object)
        Using cmd As New NpgsqlCommand("INSERT INTO " & table & " VALUES (" & String.Join(", ", values.Select(Function(v, i) "@p" & i)) & ")", con)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("p" & i, values(i))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

End Class
