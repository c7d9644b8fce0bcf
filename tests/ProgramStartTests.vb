Imports System.Net.Sockets
Imports JalreNor.Library
Imports Xunit

Public Class ProgramStartTests

    <Fact>
    Public Sub MainFormServesTheConfiguredPortUntilItCloses()
        Dim main As PeltaDor.MainForm = StartMain()
        Dim port As Integer = RegistryData.GetRegistryData.PortNumber
        Using client As New TcpClient("127.0.0.1", port)
            Assert.True(client.Connected)
        End Using
        main.Close()
        Assert.Null(main.gTelnetServer)
        Assert.Throws(Of SocketException)(Function() New TcpClient("127.0.0.1", port))
    End Sub

End Class
