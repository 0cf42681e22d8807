Imports System.Runtime.Serialization

''' <summary>
''' Only allTeams carries DataMember, so it is the only data the client receives.
''' </summary>
<DataContract()> _
Public Class clsAllTeams

    Private _customerID As Integer
    Private _userPWD As String

    Private _leagueID As Integer

    Private _divisionID As Integer

    Private _allClubs As List(Of clsTransferData)
    Private _allNations As List(Of clsTransferData)

    Private _IDToFind As Integer

    '   All Teams of a League
    <System.Runtime.Serialization.DataMember()> Public allTeams As List(Of clsSingleTeam)


    Private Function getAllTeamsOfLeague(ByVal selectionMode As Integer) As Boolean

        'Every mode gives the teams of the league by name
        Me._allClubs = EvroRia.getTransferData("SELECT id, name FROM club")
        Me._allNations = EvroRia.getTransferData("SELECT id, name FROM nation")
        For Each r In EvroRia.getLeagueRows("SELECT id, name, clubid, nationid FROM team WHERE leagueid = @p0 ORDER BY name", Me._leagueID)
            Me.allTeams.Add(New clsSingleTeam With {.teamid = r(0), .teamName = r(1), .clubName = getClubData(r(2)).name, .nationName = getNationData(r(3)).name})
        Next
        Return True

    End Function


    Private Function getTableOfLeague() As Boolean

        'The whole competition, all games, no comparison
        Me.allTeams = EvroRia.computeLeagueTable(Me._divisionID, 1, Integer.MaxValue, 0)
        Return True

    End Function


    ''' <summary>
    ''' Has the Predicate(Of clsSingleTeam) shape for List.Find; _IDToFind must be set before use,
    ''' as the predicate takes only the team.
    ''' </summary>
    Private Function FindID(ByVal obj As clsSingleTeam) As Boolean
        If obj.teamid = Me._IDToFind Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub New(ByVal customerID As Integer, ByVal userPWD As String, ByVal selectionMode As Integer, ByVal int1 As Integer, ByVal int2 As Integer, ByVal int3 As Integer)

        'selectionmode and meaning of parameters

        'Case 0 : select all teams from a League with given leagueID
        '1. placeholder = leagueID to find all teams in
        'Case 1 : select the table of a division with given divisionID
        '1. placeholder = divisionID to find the table of
        'Case 2 : select all teams from a League with given position in the table
        '1. placeholder = position in the league table to find the team
        '2. placeholder = lastRounds per Link > 0 : include team count from

        'Case 20 : select a team with given position and the division of givenTeamID
        '1. placeholder = position in the league table to find the team
        '2. placeholder = teamID 
        'Case 22 : select all teams with given position in league table
        '   including the lastRounds per Link past them in percent enhancement
        '1. placeholder = position in the league table to find the team
        '2. placeholder = teamID (check if available with isInternal)
        '3. placeholder = lastRounds per Link > 0 : include team count from
        'Case 23 : select the position of a team in the table
        '1. placeholder = teamID to find in table

        Me._customerID = customerID
        Me._userPWD = userPWD

        'Create Class
        Me.allTeams = New List(Of clsSingleTeam)

        'Fillup the Class
        Select Case selectionMode
            ' All these modes store int1 as the league ID and pass the mode on, so the difference
            ' between them lies in getAllTeamsOfLeague. Unlisted modes such as 11 leave allTeams
            ' empty.
            Case 0, 2, 3, 10, 12, 13, 20, 22, 23, 30, 32, 33, 40, 42, 43, 50, 52, 53
                'Gemeinsame Änderungen
                Me._leagueID = int1

                Me.getAllTeamsOfLeague(selectionMode)

            Case 1
                Me._divisionID = int1
                Me.getTableOfLeague()

        End Select
    End Sub

    'Generic Function to get ClubName through clubID
    '***********************************************
    Private Function getClubData(ByVal id As Integer) As clsTransferData
        ' The first club with a matching id is returned; with no match the result is a new default
        ' clsTransferData, not Nothing.
        For Each obj As clsTransferData In Me._allClubs
            If obj.id = id Then
                Return obj
            End If
        Next
        Return New clsTransferData
    End Function

    'Generic Function to get Name/ID of Nation through ID of Nation
    '**************************************************************
    Private Function getNationData(ByVal id As Integer) As clsTransferData
        For Each obj As clsTransferData In Me._allNations
            If obj.id = id Then
                Return obj
            End If
        Next
        Return New clsTransferData
    End Function
End Class
