Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.ServiceModel

''' <summary>
''' Reaches the service as a client does: a ServiceHost on a free local port, called through the
''' client contracts. getCGR runs calcPPPK, hence the calcPPPK collection.
''' </summary>
<Collection("calcPPPK")>
Public Class ServiceTests
    Implements IDisposable

    Private Const REPORT_FILE As String = "c:\inetpub\LocalUser\gamereporter\gamereport-ega.xml"
    Private Const SETTINGS_FILE As String = "C:\Inetpub\LocalUser\gamereporter\gamereport-settings.txt"
    Private ReadOnly host As ServiceHost
    Private ReadOnly address As String

    Public Sub New()
        File.Delete(REPORT_FILE)
        host = OpenHost(address)
    End Sub

    ''' <summary>
    ''' Hosts the service on a free loopback port, whose address it gives back. Mono's ServiceHost
    ''' leaves a transaction scope on the thread that opens it, where the league queries' database
    ''' connections would later find it as the ambient transaction, so a thread of its own opens it.
    ''' </summary>
    Friend Shared Function OpenHost(ByRef address As String) As ServiceHost
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        address = "http://127.0.0.1:" & CType(probe.LocalEndpoint, IPEndPoint).Port & "/EvroRia"
        probe.Stop()
        Dim host As New ServiceHost(GetType(Global.EvroRia.EvroRia), New Uri(address))
        host.AddServiceEndpoint(GetType(Global.EvroRia.iEvroRia), New BasicHttpBinding(), "")
        Threading.Tasks.Task.Factory.StartNew(AddressOf host.Open, Threading.Tasks.TaskCreationOptions.LongRunning).Wait()
        Return host
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Close()
        File.Delete(REPORT_FILE)
        File.Delete(SETTINGS_FILE)
    End Sub

    Private Function Client(Of T)() As T
        Return Client(Of T)(address)
    End Function

    Friend Shared Function Client(Of T)(address As String) As T
        Return New ChannelFactory(Of T)(New BasicHttpBinding(), New EndpointAddress(address)).CreateChannel()
    End Function

    <Fact>
    Public Sub ServiceInstancesOfEarlierCallsAreReleased()
        Dim first As New Global.EvroRia.EvroRia()
        Dim later As WeakReference = NewService()
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Assert.False(later.IsAlive)
        GC.KeepAlive(first)
    End Sub

    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Shared Function NewService() As WeakReference
        Return New WeakReference(New Global.EvroRia.EvroRia())
    End Function

    <Fact>
    Public Sub ConfigureWebserviceWritesAndReadsSettings()
        Dim svc = Client(Of talveno3.iEvroRia)()
        Assert.Equal("OK", svc.configureWebservice(False, "league=7", "CONFIGURATION_CODE_PLACEHOLDER"))
        Assert.Equal("league=7", svc.configureWebservice(True, "", "CONFIGURATION_CODE_PLACEHOLDER"))
        Assert.Equal("ERROR", svc.configureWebservice(True, "", "wrong"))
        Assert.Equal("ERROR", Client(Of hockeyserver2SYTAVIO.iEvroRia)().configureWebservice(False, "x", "wrong"))
    End Sub

    <Fact>
    Public Sub UploadedReportComesBackWithPowerPlay()
        Dim svc = Client(Of talveno3.iEvroRia)()
        Assert.Null(svc.getCGR())
        Dim report = CalcPPPKTests.Report({CalcPPPKTests.Penalty(True, 10, 100, 2)}, {CalcPPPKTests.Goal(False, 150)})
        Assert.True(svc.uploadCGR(report))
        Dim cgr = svc.getCGR()
        Assert.Equal({1, 1}, {cgr.AwayTeam.PowerplaySuccess, cgr.AwayTeam.PowerPlayOpp})
        Assert.Equal(1, cgr.goals(0).gameStrength)
        Assert.Equal(150, cgr.penalties(0).calcEndTime)

        ' a second upload replaces the first
        report.goals.Clear()
        Assert.True(svc.uploadCGR(report))
        cgr = Client(Of hockeyserver2SYTAVIO.iEvroRia)().getCGR()
        Assert.Empty(cgr.goals)
        Assert.Equal({0, 1}, {cgr.AwayTeam.PowerplaySuccess, cgr.AwayTeam.PowerPlayOpp})
    End Sub

    <Fact>
    Public Sub ReportAtAGameSecondBeforeTheGoal()
        Dim svc = Client(Of talveno3.iEvroRia)()
        svc.uploadCGR(CalcPPPKTests.Report({CalcPPPKTests.Penalty(True, 10, 100, 2)}, {CalcPPPKTests.Goal(False, 150)}))
        Dim cgr = svc.getCGRAtGameTimeSek(140)
        Assert.Equal({0, 1}, {cgr.AwayTeam.PowerplaySuccess, cgr.AwayTeam.PowerPlayOpp})
        Assert.Equal(1, svc.getCGRAtGameTimeSek(200).AwayTeam.PowerplaySuccess)
    End Sub

End Class
