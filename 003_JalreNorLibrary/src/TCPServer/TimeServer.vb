' Daytime-style service on ThreadedServer, listening on TCP port 13: each client, once connected,
' receives the current UTC time as text. The server's status, connect, disconnect and data events
' are passed on to this class's own subscribers.
Namespace TCPServer
Public Class TimeServer

    Public WithEvents cServer As ThreadedServer
#Region " Fire Events "

    Public Event StatusUpdate(ByVal sStatus As String)
    Public Event DataReceived(ByVal sender As ThreadedClient, ByVal Data As String)
    Public Event ClientConnected(ByVal sender As ThreadedClient)
    Public Event ClientDisConnected(ByVal sender As ThreadedClient)

#End Region

    Private Sub cServer_ClientConnected(ByVal sender As ThreadedClient) Handles cServer.ClientConnected
        RaiseEvent ClientConnected(sender)
        ' This is sent after subscribers handle the connect event, on the client's own thread;
        ' ToString uses the current culture's date format, so the text depends on machine
        ' settings.
        sender.SendData(Now.ToUniversalTime().ToString)
    End Sub

    Private Sub cServer_ClientDisConnected(ByVal sender As ThreadedClient) Handles cServer.ClientDisConnected
        RaiseEvent ClientDisConnected(sender)
    End Sub

    Private Sub cServer_DataReceived(ByVal sender As ThreadedClient, ByVal Data As String) Handles cServer.DataReceived
        RaiseEvent DataReceived(sender, Data)
    End Sub

    Private Sub cServer_StatusUpdate(ByVal sStatus As String) Handles cServer.StatusUpdate
        RaiseEvent StatusUpdate(sStatus)
    End Sub

    Public Sub StartServer()
        cServer.StartServer()
    End Sub

    Public Sub StopServer()
        cServer.StopServer()
    End Sub

    Public Sub New()
        cServer = New ThreadedServer
        cServer.LocalPort = 13
    End Sub

End Class
End Namespace
