Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Collections
Imports System.Threading
Imports System.Windows.Forms
Imports JalreNor.Library.TCPServer
Imports Reflection1
Imports Xunit

Public Class ReflectionSessionTests

    Private Shared ReadOnly Esc As String = ChrW(27)

    <Fact>
    Public Sub SessionShowsWhatTheServerSendsAndEnterSendsTheScreenBack()
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        ' A screen as the designer sends it: a text placed by cursor address, and a field.
        Dim screen As String = Esc & "X" & Esc & "H" & Esc & "J" & Esc & "&a5c1R" & "NAM" & ChrW(201) &
            Esc & "&a2c2R" & Esc & "[F1...." & Esc & "]" & Esc & "H" & Esc & "b" & Esc & "&jR"
        Dim received As New Concurrent.ConcurrentQueue(Of String)
        Dim commands As New Concurrent.ConcurrentQueue(Of String)
        Dim server As New TelnetServer(port)
        AddHandler server.ClientConnected, Sub(client) client.SendData(screen)
        AddHandler server.DataReceived, Sub(client, data) received.Enqueue(data)
        AddHandler server.CommandReceived, Sub(client, data) commands.Enqueue(data)
        server.StartServer()
        Dim settings As String = Path.GetTempFileName
        File.WriteAllLines(settings, {"host=127.0.0.1", "port=" & port.ToString})
        Dim session As Session = New SessionClass
        Try
            WaitFor(Function() server.cServer.listener IsNot Nothing AndAlso server.cServer.listener.Server.IsBound)
            Thread.Sleep(100)
            session.OpenSettings(settings, Constants.rcSettings)
            session.Caption = "Reflection session test"
            session.Visible = True
            Dim window As Form = Application.OpenForms.Cast(Of Form).First(Function(f) f.Text = session.Caption)
            Dim screenBox As TextBox = window.Controls.OfType(Of TextBox).First
            WaitFor(Function() screenBox.TextLength > 0)

            Find(Of Button)(window, "Enter").PerformClick()
            WaitFor(Function() String.Concat(received).EndsWith(ChrW(30)))
            Assert.Equal(vbCrLf & "     NAM" & ChrW(201) & vbCrLf & "  " & Esc & "[F1...." & Esc & "]" & vbCrLf & ChrW(30), String.Concat(received))

            Find(Of Button)(window, "Exit").PerformClick()
            WaitFor(Function() commands.Count > 0)
            Assert.Equal(Esc & "w", String.Concat(commands))
        Finally
            session.Disconnect()
            server.StopServer()
            File.Delete(settings)
        End Try
    End Sub

End Class
