Imports System.Net
Imports System.Net.Sockets
Imports JalreNor.Library
Imports Xunit

Public Class ProgramStartTests

    Friend Shared Function FreePort() As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Return port
    End Function

    <Fact>
    Public Sub MainFormServesTheConfiguredPortUntilItCloses()
        Dim home As String = TestHome
        Dim registry As RegistryData = RegistryData.GetRegistryData
        registry.PortNumber = FreePort()
        registry.Save()
        Dim main As New PeltaDor.MainForm
        main.Show()
        Windows.Forms.Application.DoEvents()
        Using client As New TcpClient("127.0.0.1", registry.PortNumber)
            Assert.True(client.Connected)
        End Using
        main.Close()
        Assert.Null(main.gTelnetServer)
        Assert.Throws(Of SocketException)(Function() New TcpClient("127.0.0.1", registry.PortNumber))
    End Sub

End Class
