Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports JalreNor.Library.TCPServer
Imports Xunit

' The servers run on free ports of this machine. Their event handlers run on the server threads,
' so they only record what they see; the asserts run here, and every wait has a timeout.
Public Class TcpServerTests

    Private Shared ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)

    Private Shared Sub Send(ByVal client As TcpClient, ByVal text As String)
        Dim bytes As Byte() = Latin1.GetBytes(text)
        client.GetStream.Write(bytes, 0, bytes.Length)
    End Sub

    ' Reads until length characters have come, or the server closes, or 5 seconds pass (IOException).
    Private Shared Function Receive(ByVal client As TcpClient, ByVal length As Integer) As String
        Dim buffer(Math.Max(length, 1) - 1) As Byte
        Dim count As Integer = 0
        Do
            Dim n As Integer = client.GetStream.Read(buffer, count, buffer.Length - count)
            count += n
            If n = 0 OrElse count >= length Then Return Latin1.GetString(buffer, 0, count)
        Loop
    End Function

    ' A stopped server ends its listener thread through the shutdown branch, which clears isRunning.
    Private Shared Sub AssertStopped(ByVal server As ThreadedServer)
        Assert.True(server.ServerThread.Join(5000))
        Assert.False(server.isRunning)
    End Sub

    <Fact>
    Public Sub EchoServerSendsDataBackAndStops()
        Dim server As New EchoServer()
        server.cServer.LocalPort = FreePort()
        Dim received As String = Nothing
        Dim got As New ManualResetEvent(False)
        AddHandler server.DataReceived, Sub(sender, data)
                                            received = data
                                            got.Set()
                                        End Sub
        server.StartServer()
        Using client As TcpClient = Connect(server.cServer.LocalPort)
            Send(client, "hello")
            Assert.Equal("hello", Receive(client, 5))
            Assert.True(got.WaitOne(5000))
            Assert.Equal("hello", received)
            server.StopServer()
            AssertStopped(server.cServer)
            Assert.Equal("", Receive(client, 1))
        End Using
    End Sub

    <Fact>
    Public Sub TimeServerSendsUtcTimeOnConnect()
        Dim server As New TimeServer()
        server.cServer.LocalPort = FreePort()
        server.StartServer()
        Dim text As String
        Using client As TcpClient = Connect(server.cServer.LocalPort)
            Dim buffer(63) As Byte
            text = Latin1.GetString(buffer, 0, client.GetStream.Read(buffer, 0, 64))
            ' Stopped at once: the listener is still between two accepts.
            server.StopServer()
            AssertStopped(server.cServer)
        End Using
        Assert.InRange((DateTime.UtcNow - DateTime.Parse(text)).TotalSeconds, -2, 5)
    End Sub

    <Fact>
    Public Sub TelnetServerWelcomesEchoesAndRaisesCommands()
        Dim server As New TelnetServer(FreePort())
        server.WelcomeMessage = "Welcome"
        server.EchoMessage = True
        Dim commands As New List(Of String)
        Dim command As New AutoResetEvent(False)
        Dim data As New AutoResetEvent(False)
        Dim gone As New ManualResetEvent(False)
        AddHandler server.CommandReceived, Sub(sender, text)
                                               SyncLock commands
                                                   commands.Add(text)
                                               End SyncLock
                                               command.Set()
                                           End Sub
        AddHandler server.DataReceived, Sub(sender, text) data.Set()
        AddHandler server.ClientDisConnected, Sub(sender) gone.Set()
        server.StartServer()
        Dim client As TcpClient = Connect(server.cServer.LocalPort)
        Assert.Equal("Welcome", Receive(client, 7))
        ' Typed as a terminal sends it: each chunk is read before the next is sent.
        Send(client, "ls -l ")
        Assert.True(data.WaitOne(5000))
        Assert.Equal("ls -l ", Receive(client, 6))
        Send(client, vbCr)
        Assert.True(command.WaitOne(5000))
        data.Reset()
        Send(client, "dir")
        Assert.True(data.WaitOne(5000))
        Send(client, vbLf)
        Assert.True(command.WaitOne(5000))
        Send(client, Chr(27) & "w")
        Assert.True(command.WaitOne(5000))
        SyncLock commands
            Assert.Equal(New String() {"ls -l", "dir", Chr(27) & "w"}, commands.ToArray)
        End SyncLock
        client.Close()
        Assert.True(gone.WaitOne(5000))
        server.StopServer()
        AssertStopped(server.cServer)
    End Sub

    ' Clients that come in the same second, stopped together: each is served, each is closed and
    ' its thread ends, and the listener stops through its shutdown branch.
    <Fact>
    Public Sub TelnetServerStopsWithClientsConnected()
        Dim server As New TelnetServer(FreePort())
        server.WelcomeMessage = "Hi"
        Dim threads As New List(Of Thread)
        AddHandler server.ClientConnected, Sub(sender)
                                               SyncLock threads
                                                   threads.Add(sender.ClientThread)
                                               End SyncLock
                                           End Sub
        server.StartServer()
        Dim clients As New List(Of TcpClient)
        For i As Integer = 1 To 4
            clients.Add(Connect(server.cServer.LocalPort))
            Assert.Equal("Hi", Receive(clients(i - 1), 2))
        Next
        ' Lets every client thread reach its blocking read.
        Thread.Sleep(200)
        server.StopServer()
        AssertStopped(server.cServer)
        For Each client As TcpClient In clients
            Assert.Equal("", Receive(client, 1))
            client.Close()
        Next
        SyncLock threads
            Assert.Equal(4, threads.Count)
            For Each clientThread As Thread In threads
                Assert.True(clientThread.Join(5000))
            Next
        End SyncLock
    End Sub

End Class
