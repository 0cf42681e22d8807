Imports System.Runtime.Serialization

''' <summary>
''' Only allPlayers carries DataMember, so under DataContract it is the sole member sent to clients;
''' the private fields and allHiPlayers stay server side.
''' </summary>
<DataContract()> _
Public Class clsAllPlayers

    'Fields
    '******
    Private _customerID As Integer
    Private _userPWD As String

    Private _leagueID As String
    Private _teamID As String
    Private _gameID As String

    Private _seasonLimit As Integer
    Private _positionLimit As Integer

    Private _allNations As List(Of clsTransferData)
    Private _allPersons As List(Of clsTransferData)

    'Displayed Properties
    '********************
    <System.Runtime.Serialization.DataMember()> _
    Public allPlayers As List(Of clsSinglePlayer)

    ''' <summary>
    ''' Without DataMember this list is left out of the serialized message, even when constructor 2
    ''' has created it.
    ''' </summary>
    Public allHiPlayers As List(Of clsPlayerHiScore)

    'Functions
    '*********
    Public Function fillAllPlayersFromTeamAndSpecificLeague(ByVal tid As Integer, ByVal lid As Integer) As Boolean

        'The club of the team, every team of that club in the league, their players of that league
        Me._allNations = EvroRia.getTransferData("SELECT id, name FROM nation")
        For Each r In EvroRia.getLeagueRows("SELECT p.id, p.firstname, p.lastname, pl.jerseynr, p.nationid FROM player pl JOIN person p ON p.id = pl.personid " &
                                            "WHERE pl.leagueid = @p1 AND pl.teamid IN (SELECT id FROM team WHERE leagueid = @p1 AND " &
                                            "clubid = (SELECT clubid FROM team WHERE id = @p0)) ORDER BY p.lastname", tid, lid)
            Me.allPlayers.Add(New clsSinglePlayer With {.playerid = r(0), .firstName = r(1), .lastName = r(2), .playerJerseyNr = r(3),
                                                        .playerNationOlympic1 = getNationData(r(4)).name})
        Next
        Return True
    End Function

    'Constructor 1
    '*************
    Public Sub New(ByVal customerID As Integer, ByVal userPWD As String, ByVal selectionMode As Integer, ByVal int1 As Integer, ByVal int2 As Integer, ByVal int3 As Integer)
        'selectionmode and meaning of parameters

        'Case 0 : select only the team with the given teamID, specify the
        'leagueID
        '1. param = teamId of new manager
        '2. param = leagueID
        Me._customerID = customerID
        Me._userPWD = userPWD
        ' Only allPlayers is created here; allHiPlayers stays Nothing for objects built by this
        ' constructor.
        Me.allPlayers = New List(Of clsSinglePlayer)

        'Klasse füllen
        Select Case selectionMode
            Case 0
                ' The IDs are kept as strings and turned back with CInt for the call; an Integer
                ' survives this round trip unchanged, e.g. 42 to "42" to 42.
                Me._teamID = CStr(int1)
                Me._leagueID = CStr(int2)
                'Aus dem Team selber den Verein holen und alle anderen Teams
                'mit demselben Verein aus der gewünschten Liga
                Me.fillAllPlayersFromTeamAndSpecificLeague(CInt(Me._teamID), CInt(Me._leagueID))
                'Case 1 : select all players of a given League only
                '1. param = ID of league to read out
            Case 1
                Me._leagueID = CStr(int1)
                Me._seasonLimit = int2
                Me._positionLimit = int3

        End Select
    End Sub

    'Constructor 2
    '*************
    Public Sub New(ByVal customerID As Integer, ByVal userPWD As String, ByVal selectionMode As Integer, ByVal int1 As Integer, ByVal int2 As Integer, ByVal int3 As Integer, ByVal int4 As Integer, ByVal int5 As Integer, ByVal int6 As Integer)
        'selectionmode and meaning of parameters

        'Case 1 : select all players of a given League only
        '1. param = ID of league to read out
        Me._customerID = customerID
        Me._userPWD = userPWD
        ' Here the reverse holds: allHiPlayers is created and allPlayers stays Nothing.
        Me.allHiPlayers = New List(Of clsPlayerHiScore)

        'Klasse füllen
        Select Case selectionMode
            Case 1
                Me._leagueID = CStr(int1)
                'Seasons
                Me._seasonLimit = int2
                'Position
                Me._positionLimit = int3
        End Select
    End Sub


    'Generic Function to get Name/ID of Nation through ID of Nation
    '**************************************************************
    Private Function getNationData(ByVal id As Integer) As clsTransferData
        ' Returns the first entry whose id matches. With no match a new default clsTransferData is
        ' returned instead of Nothing.
        For Each obj As clsTransferData In Me._allNations
            If obj.id = id Then
                Return obj
            End If
        Next
        Return New clsTransferData
    End Function

    'Generic Function to get Forename and Surname through personid
    '*************************************************************
    Private Function getPersonData(ByVal id As Integer) As clsTransferData
        ' Same rule as getNationData: first match wins, otherwise a new default clsTransferData.
        For Each obj As clsTransferData In Me._allPersons
            If obj.id = id Then
                Return obj
            End If
        Next
        Return New clsTransferData
    End Function
End Class
