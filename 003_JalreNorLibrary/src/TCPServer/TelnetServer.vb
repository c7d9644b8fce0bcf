' Wraps a ThreadedServer to give it line-oriented telnet behaviour. Connection, disconnection and
' status events are passed straight through, and each connecting client is sent WelcomeMessage.
' Incoming data can be echoed back and is buffered per client until a line break arrives. Each
' completed, trimmed line is raised as CommandReceived, and so is any non-empty command the inner
' server reports itself. The listening port is set in the constructor.
Namespace TCPServer
Public Class TelnetServer

    Public Delegate Sub StatusUpdateEventHandler(ByVal sStatus As String)
    Public Event StatusUpdate As StatusUpdateEventHandler
    Public Delegate Sub DataReceivedEventHandler(ByVal sender As ThreadedClient, ByVal Data As String)
    Public Event DataReceived As DataReceivedEventHandler
    Public Delegate Sub CommandReceivedEventHandler(ByVal sender As ThreadedClient, ByVal Data As String)
    Public Event CommandReceived As CommandReceivedEventHandler

    Public Delegate Sub ClientConnectedEventHandler(ByVal sender As ThreadedClient)
    Public Event ClientConnected As ClientConnectedEventHandler

    Public Delegate Sub ClientDisConnectedEventHandler(ByVal sender As ThreadedClient)
    Public Event ClientDisConnected As ClientDisConnectedEventHandler

    Public WelcomeMessage As String
    Public EchoMessage As Boolean = False

    Public WithEvents cServer As ThreadedServer = New ThreadedServer

    Private Sub cServer_ClientConnected(ByVal sender As ThreadedClient) Handles cServer.ClientConnected
        RaiseEvent ClientConnected(sender)
        ' Subscribers are notified before the client is sent the welcome text.
        sender.SendData(WelcomeMessage)
    End Sub

    Private Sub cServer_ClientDisConnected(ByVal sender As ThreadedClient) Handles cServer.ClientDisConnected
        RaiseEvent ClientDisConnected(sender)
    End Sub

    Private Sub cServer_CommandReceived(ByVal sender As ThreadedClient, ByVal Command As String) Handles cServer.CommandReceived
        ' Empty commands from the inner server are dropped.
        If Command.Length > 0 Then
            RaiseEvent CommandReceived(sender, Command)
        End If
    End Sub

    Private Sub cServer_DataReceived(ByVal sender As ThreadedClient, ByVal Data As String) Handles cServer.DataReceived
        ' Echo skips a lone CR or LF chunk, but a CRLF chunk is still echoed.
        If EchoMessage AndAlso (Data <> vbLf And Data <> vbCr) Then sender.SendData(Data)
        RaiseEvent DataReceived(sender, Data)
        ' Any other chunk is added to the client's sExtraData buffer, so one command can arrive
        ' across many chunks.
        If Data <> vbLf And Data <> vbCr And Data <> vbCrLf Then sender.sExtraData &= Data
        ' Only a chunk that is exactly CR, LF or CRLF ends the line. For example, the chunks "ls",
        ' " -a" and then CR raise CommandReceived with "ls -a".
        If Data = vbCr Or Data = vbLf Or Data = vbCrLf Then
            sender.sExtraData = Replace(sender.sExtraData, vbLf, "")
            sender.sExtraData = Replace(sender.sExtraData, vbCr, "")
            sender.sExtraData = Replace(sender.sExtraData, vbCrLf, "")
            sender.sExtraData = Trim(sender.sExtraData)
            ' Blank lines raise nothing, and the buffer is already empty after trimming.
            If sender.sExtraData <> "" Then
                RaiseEvent CommandReceived(sender, sender.sExtraData)
                sender.sExtraData = ""
            End If
        End If
    End Sub

    Private Sub cServer_StatusUpdate(ByVal sStatus As String) Handles cServer.StatusUpdate
        RaiseEvent StatusUpdate(sStatus)
    End Sub

    Public Sub StartServer()
        Me.cServer.StartServer()
    End Sub

    Public Sub StopServer()
        Me.cServer.StopServer()
    End Sub

    Public Sub New(ByVal Port As Integer)
        Me.cServer.LocalPort = Port
    End Sub
End Class
End Namespace
