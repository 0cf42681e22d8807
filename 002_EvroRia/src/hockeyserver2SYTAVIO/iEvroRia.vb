' Declares the WCF service contract that a client proxy for the hockeyserver2SYTAVIO endpoint is
' built from, with one method per remote operation. Each operation is bound to a SOAP action under
' the tempuri.org namespace, with a reply action of the same name plus "Response". Fourteen of the
' eighteen operations take a customerID and userPWD pair ahead of their own arguments. Results
' come back as the shared EvroRia data classes, as a wrapper object, a bare array or a scalar.
' Nothing in the contract requires the operations to be called in any particular order.
Option Strict On
Option Explicit On


Namespace hockeyserver2SYTAVIO
    
    ''' <summary>
    ''' Same interface name as the talveno3 reference, but in its own namespace. The
    ''' ConfigurationName decides which endpoint entry in the application config this proxy binds
    ''' to, so it must stay unique and match that entry.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    <System.ServiceModel.ServiceContractAttribute(ConfigurationName:="hockeyserver2SYTAVIO.iEvroRia")>  _
    Public Interface iEvroRia
        
        ''' <summary>
        ''' WCF sends the Action string in the SOAP header and expects the ReplyAction on the
        ''' answer, and both must match the server. Renaming the VB function alone would leave the
        ''' call working, but editing either string breaks it. The result is a single clsAllGames
        ''' container.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/iEvroRia/getGamesOfLeague", ReplyAction:="http://tempuri.org/iEvroRia/getGamesOfLeagueResponse")>  _
        Function getGamesOfLeague(ByVal customerID As Integer, ByVal userPWD As String, ByVal leagueID As Integer) As Global.EvroRia.clsAllGames
        
        ''' <summary>
        ''' Takes the same inputs as getGamesOfLeague plus datum, which is sent as a plain String.
        ''' Its format is whatever the service accepts, because the proxy performs no parsing or
        ''' validation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/iEvroRia/getGamesOfLeagueDateOnly", ReplyAction:="http://tempuri.org/iEvroRia/getGamesOfLeagueDateOnlyResponse")>  _
        Function getGamesOfLeagueDateOnly(ByVal customerID As Integer, ByVal userPWD As String, ByVal leagueID As Integer, ByVal datum As String) As Global.EvroRia.clsAllGames
        
        ''' <summary>
        ''' Unlike the two calls above, this returns a bare array of clsSingleGameQuick rather than
        ''' a clsAllGames wrapper. Callers index it directly and should allow for an empty array or
        ''' Nothing.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/iEvroRia/getGamesOfLeagueGameDayOnly", ReplyAction:="http://tempuri.org/iEvroRia/getGamesOfLeagueGameDayOnlyResponse")>  _
        Function getGamesOfLeagueGameDayOnly(ByVal customerID As Integer, ByVal userPWD As String, ByVal leagueID As Integer, ByVal gameday As Integer) As Global.EvroRia.clsSingleGameQuick()
        
        ''' <summary>
        ''' The parameter and return types are the shared EvroRia data classes. A field added
        ''' to or renamed in them affects this proxy, the talveno3 proxy and the service at once.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/iEvroRia/getTeamsOfLeague", ReplyAction:="http://tempuri.org/iEvroRia/getTeamsOfLeagueResponse")>  _
        Function getTeamsOfLeague(ByVal customerID As Integer, ByVal userPWD As String, ByVal leagueID As Integer) As Global.EvroRia.clsAllTeams
        
        ''' <summary>
        ''' selectionMode travels as an untyped Integer. Any value compiles here, and what each
        ''' value selects is decided by the service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/iEvroRia/getTeamsOfLeagueSortable", ReplyAction:="http://tempuri.org/iEvroRia/getTeamsOfLeagueSortableResponse")>  _
        Function getTeamsOfLeagueSortable(ByVal customerID As Integer, ByVal userPWD As String, ByVal leagueID As Integer, ByVal selectionMode As Integer) As Global.EvroRia.clsAllTeams
        
        ''' <summary>
        ''' Keyed by divisionID rather than leagueID, like getLeagueTable and lastCompletedGameDay
        ''' below. Passing a league ID here still compiles, because both are Integer.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/iEvroRia/getLeagueStandings", ReplyAction:="http://tempuri.org/iEvroRia/getLeagueStandingsResponse")>  _
        Function getLeagueStandings(ByVal customerID As Integer, ByVal userPWD As String, ByVal divisionID As Integer) As Global.EvroRia.clsAllTeams
        
        ''' <summary>
        ''' The last four arguments are all Integer, so swapping gameday, AllHomeAway or compareDay
        ''' compiles without error but asks for different data. The result is a bare clsSingleTeam
        ''' array, not a clsAllTeams container.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/iEvroRia/getLeagueTable", ReplyAction:="http://tempuri.org/iEvroRia/getLeagueTableResponse")>  _
        Function getLeagueTable(ByVal customerID As Integer, ByVal userPWD As String, ByVal divisionID As Integer, ByVal gameday As Integer, ByVal AllHomeAway As Integer, ByVal compareDay As Integer) As Global.EvroRia.clsSingleTeam()
        
        ''' <summary>
        ''' Returns a plain Integer for the given divisionID. It has the same type as the gameday
        ''' argument of getLeagueTable.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/iEvroRia/lastCompletedGameDay", ReplyAction:="http://tempuri.org/iEvroRia/lastCompletedGameDayResponse")>  _
        Function lastCompletedGameDay(ByVal customerID As Integer, ByVal userPWD As String, ByVal divisionID As Integer) As Integer
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/iEvroRia/getPlayersOfTeamOfLeague", ReplyAction:="http://tempuri.org/iEvroRia/getPlayersOfTeamOfLeagueResponse")>  _
        Function getPlayersOfTeamOfLeague(ByVal customerID As Integer, ByVal userPWD As String, ByVal leagueID As Integer, ByVal teamID As Integer) As Global.EvroRia.clsAllPlayers
        
        ''' <summary>
        ''' This call and getCGRAtGameTimeSek carry no customerID or userPWD, so this contract sends
        ''' no credential pair with them.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/iEvroRia/getCGR", ReplyAction:="http://tempuri.org/iEvroRia/getCGRResponse")>  _
        Function getCGR() As Global.EvroRia.CompleteGameReport
        
        ''' <summary>
        ''' The only argument is gametimeSek, an Integer. The result has the same CompleteGameReport
        ''' shape as getCGR.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/iEvroRia/getCGRAtGameTimeSek", ReplyAction:="http://tempuri.org/iEvroRia/getCGRAtGameTimeSekResponse")>  _
        Function getCGRAtGameTimeSek(ByVal gametimeSek As Integer) As Global.EvroRia.CompleteGameReport
        
        ''' <summary>
        ''' Serializes the whole CompleteGameReport into the request. The Boolean reply is the only
        ''' result, so a caller sees only true or false; a service fault arrives on the client as an
        ''' exception instead.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/iEvroRia/uploadCGR", ReplyAction:="http://tempuri.org/iEvroRia/uploadCGRResponse")>  _
        Function uploadCGR(ByVal cgr As Global.EvroRia.CompleteGameReport) As Boolean
        
        ''' <summary>
        ''' showPlayersWithZeroGames is an Integer on the wire, not a Boolean, so the service
        ''' decides which values count as on.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/iEvroRia/getPlayersHiScores", ReplyAction:="http://tempuri.org/iEvroRia/getPlayersHiScoresResponse")>  _
        Function getPlayersHiScores(ByVal customerID As Integer, ByVal userPWD As String, ByVal leagueID As Integer, ByVal seasonLimit As Integer, ByVal positionLimit As Integer, ByVal showPlayersWithZeroGames As Integer) As Global.EvroRia.clsPlayerHiScore()
        
        ''' <summary>
        ''' Has the same parameters as getPlayersHiScoresSorted except that leagueID is missing.
        ''' Because every argument after userPWD is Integer, a call written for one overload shape
        ''' can compile against the other with shifted meaning.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/iEvroRia/getPlayersSYTAVIOHiScoresSorted", ReplyAction:="http://tempuri.org/iEvroRia/getPlayersSYTAVIOHiScoresSortedResponse")>  _
        Function getPlayersSYTAVIOHiScoresSorted(ByVal customerID As Integer, ByVal userPWD As String, ByVal seasonLimit As Integer, ByVal positionLimit As Integer, ByVal showPlayersWithZeroGames As Integer, ByVal sortParam As Integer) As Global.EvroRia.clsPlayerHiScore()
        
        ''' <summary>
        ''' Matches getPlayersHiScores with sortParam appended as the last argument, and returns the
        ''' same clsPlayerHiScore array.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/iEvroRia/getPlayersHiScoresSorted", ReplyAction:="http://tempuri.org/iEvroRia/getPlayersHiScoresSortedResponse")>  _
        Function getPlayersHiScoresSorted(ByVal customerID As Integer, ByVal userPWD As String, ByVal leagueID As Integer, ByVal seasonLimit As Integer, ByVal positionLimit As Integer, ByVal showPlayersWithZeroGames As Integer, ByVal sortParam As Integer) As Global.EvroRia.clsPlayerHiScore()
        
        ''' <summary>
        ''' Returns one clsSingleGame, selected by gameID, rather than an array or container.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/iEvroRia/getOnlineScoringData", ReplyAction:="http://tempuri.org/iEvroRia/getOnlineScoringDataResponse")>  _
        Function getOnlineScoringData(ByVal customerID As Integer, ByVal userPWD As String, ByVal gameID As Integer) As Global.EvroRia.clsSingleGame
        
        ''' <summary>
        ''' Takes divID and the same AllHomeAway Integer as getLeagueTable, and returns one
        ''' clsSingleTeamFeverValues entry per element of the array.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/iEvroRia/getFeverValues", ReplyAction:="http://tempuri.org/iEvroRia/getFeverValuesResponse")>  _
        Function getFeverValues(ByVal customerID As Integer, ByVal userPWD As String, ByVal divID As Integer, ByVal AllHomeAway As Integer) As Global.EvroRia.clsSingleTeamFeverValues()
        
        ''' <summary>
        ''' Same signature as on the server and in the talveno3 contract. A change to it has to be
        ''' applied in all three places.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/iEvroRia/configureWebservice", ReplyAction:="http://tempuri.org/iEvroRia/configureWebserviceResponse")>  _
        Function configureWebservice(ByVal lesen As Boolean, ByVal daten As String, ByVal code As String) As String
        
    End Interface
    
End Namespace
