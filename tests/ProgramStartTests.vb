Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports JalreNor.Library
Imports Xunit

Public Class ProgramStartTests

    <Fact>
    Public Sub MainFormServesTheConfiguredPortUntilItCloses()
        ' StartMain closes any main window left by another test, saves a free port in the registry
        ' data and shows My.Forms.MainForm, whose server then listens on that port.
        Dim main As PeltaDor.MainForm = StartMain()
        Dim port As Integer = RegistryData.GetRegistryData.PortNumber
        Using client As TcpClient = Connect(port)
            Assert.True(client.Connected)
        End Using
        ' Closing the window must stop its server: gTelnetServer becomes Nothing and a new
        ' connection to the port is refused.
        main.Close()
        Assert.Null(main.gTelnetServer)
        Assert.Throws(Of SocketException)(Function() New TcpClient("127.0.0.1", port))
    End Sub

    ' A stored port that another program holds: the start asks for another and serves that one.
    <Fact>
    Public Sub AStoredPortInUseAsksForAnotherAndServesIt()
        CloseMain()
        ' Holding a port that was free a moment ago makes the stored port busy when the main
        ' window starts.
        Dim holder As New TcpListener(IPAddress.Any, FreePort())
        holder.Start()
        Dim registry As RegistryData = RegistryData.GetRegistryData
        registry.PortNumber = CType(holder.LocalEndpoint, IPEndPoint).Port
        registry.Save()
        Dim port As Integer = FreePort()
        Dim main As PeltaDor.MainForm = Nothing
        ' The form's constructor waits in modal dialogs. This timer ticks on their message loop,
        ' types the free port into the port box and presses OK there and on any message box.
        Using answer As New Timer With {.Interval = 50}
            AddHandler answer.Tick, Sub()
                                        For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible).ToList()
                                            If box.Text = "TCP Server Port" Then Find(Of TextBox)(box).Text = port.ToString
                                            If box.Text = "TCP Server Port" OrElse box.GetType.Name = "MessageBoxForm" Then box.DialogResult = DialogResult.OK
                                        Next
                                    End Sub
            answer.Start()
            Try
                main = New PeltaDor.MainForm
            Finally
                ' The held port is released even when the constructor throws.
                holder.Stop()
            End Try
        End Using
        Try
            Assert.NotNull(main.gTelnetServer)
            Assert.Equal(port, RegistryData.GetRegistryData.PortNumber)
            Using client As TcpClient = Connect(port)
                Assert.True(client.Connected)
            End Using
        Finally
            ' stopServer and Dispose free the port and the window without the closing steps of
            ' Close.
            main.stopServer()
            main.Dispose()
        End Try
    End Sub

End Class
