' Echo service on ThreadedServer, listening on TCP port 7, the standard echo port. Received text
' is sent straight back to its sender, and the server's status, connect, disconnect and data
' events are passed on to this class's own subscribers on the server's worker threads.
Namespace TCPServer
Public Class EchoServer

    Public WithEvents cServer As ThreadedServer

#Region " Fire Events "

    Public Event StatusUpdate(ByVal sStatus As String)
    Public Event DataReceived(ByVal sender As ThreadedClient, ByVal Data As String)
    Public Event ClientConnected(ByVal sender As ThreadedClient)
    Public Event ClientDisConnected(ByVal sender As ThreadedClient)

#End Region

    Private Sub cServer_ClientConnected(ByVal sender As ThreadedClient) Handles cServer.ClientConnected
        RaiseEvent ClientConnected(sender)
    End Sub

    Private Sub cServer_ClientDisConnected(ByVal sender As ThreadedClient) Handles cServer.ClientDisConnected
        RaiseEvent ClientDisConnected(sender)
    End Sub

    ''' <summary>
    ''' Only non-empty text without the command markers reaches here, so commands are not echoed;
    ''' the reply goes out before subscribers run.
    ''' </summary>
    Private Sub cServer_DataReceived(ByVal sender As ThreadedClient, ByVal Data As String) Handles cServer.DataReceived
        sender.SendData(Data)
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
        cServer.LocalPort = 7
    End Sub

End Class
End Namespace
