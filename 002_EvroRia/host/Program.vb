Imports System.ServiceModel

''' <summary>
''' Does IIS's part for the game-report service: hosts EvroRia.EvroRia over SOAP (BasicHttpBinding)
''' at the address given as the first argument, until the process is ended.
''' </summary>
Module Program

    Sub Main(args As String())
        Dim address As String = If(args.Length > 0, args(0), "http://localhost:8733/EvroRia")
        ' Large reports carry long action, goal and puck position lists, for which the class's
        ' ServiceBehavior also lifts MaxItemsInObjectGraph.
        Dim binding As New BasicHttpBinding()
        binding.MaxReceivedMessageSize = Integer.MaxValue
        Dim host As New ServiceHost(GetType(Global.EvroRia.EvroRia), New Uri(address))
        host.AddServiceEndpoint(GetType(Global.EvroRia.iEvroRia), binding, "")
        host.Open()
        Console.WriteLine("EvroRia serves at " & address)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

End Module
