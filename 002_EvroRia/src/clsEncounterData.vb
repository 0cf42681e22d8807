' Holds one encounter between team A and team B of a division as a data contract; every property
' is a serialized member, and the class computes nothing itself.
Imports System.Runtime.Serialization

<DataContract()> _
Public Class clsEncounterData

    <DataMember()> _
    Public Property encounterID() As Integer
    <DataMember()> _
    Public Property encounterPhase() As String
    <DataMember()> _
    Public Property divisionID() As Integer
    <DataMember()> _
    Public Property longName() As String
    <DataMember()> _
    Public Property shortName() As String
    <DataMember()> _
    Public Property posX() As Integer
    <DataMember()> _
    Public Property posY() As Integer
    ''' <summary>
    ''' bestOf and the two win counts are set independently; nothing here keeps a win count within
    ''' bestOf.
    ''' </summary>
    <DataMember()> _
    Public Property bestOf() As Integer
    <DataMember()> _
    Public Property isDecided() As Boolean
    <DataMember()> _
    Public Property teamAid() As Integer
    <DataMember()> _
    Public Property teamBid() As Integer
    <DataMember()> _
    Public Property power() As Boolean
    <DataMember()> _
    Public Property gamesWonTeamA() As Integer
    <DataMember()> _
    Public Property gamesWonTeamB() As Integer

End Class
