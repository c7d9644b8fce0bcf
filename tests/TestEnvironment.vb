Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports JalreNor.Library

''' <summary>
''' Shared set-up of the tests: a folder for their files, in the HOME of their own that
''' test.runsettings gives the test host (Mono keeps the registry under it), and forms files.
''' </summary>
Public Module TestEnvironment

    Private mHome As String

    Public ReadOnly Property TestHome() As String
        Get
            If mHome Is Nothing Then
                ' test.runsettings gives the test host a HOME of its own; the files of earlier runs go.
                Dim home As String = Environment.GetEnvironmentVariable("HOME")
                If Path.GetFileName(home) <> "beltevan-tests-home" Then Throw New InvalidOperationException("Run the tests with tests/test.runsettings")
                ' Mono's file dialogs start on the Desktop.
                Directory.CreateDirectory(Path.Combine(home, "Desktop"))
                For Each folder As String In Directory.GetDirectories(home, "files-*")
                    Directory.Delete(folder, True)
                Next
                mHome = Path.Combine(home, "files-" & Guid.NewGuid.ToString("N"))
                Directory.CreateDirectory(mHome)
            End If
            Return mHome
        End Get
    End Property

    ''' <summary>
    ''' Writes a forms file with the global settings of a new file and the given XML (forms etc.)
    ''' after them, and opens it as "FormsFile", as the program does.
    ''' </summary>
    Public Function OpenFormsFile(Optional ByVal content As String = "") As String
        Dim fileName As String = Path.Combine(TestHome, Guid.NewGuid.ToString("N") & ".xml")
        File.WriteAllText(fileName, "<?xml version=""1.0"" encoding=""utf-8"" standalone=""yes""?><beltevan>" &
            "<global window_line=""1"" form_name_length=""15"" global_field_name_length=""15"" fkeys_label_length=""8"" " &
            "field_name_length=""15"" compiled=""0"" beltevan2xml_version=""1.0"" ezvxml_version=""1.0"" peltador_version=""1.0.0.0"">" &
            "<arb /><functionkeys /><global_fields /><error_attribute /><field_attribute /><window_attribute /></global>" &
            content & "</beltevan>")
        ConnectionManager.RemoveAllConnections()
        ConnectionManager.OpenConnection(fileName)
        Return fileName
    End Function

    Public Function FreePort() As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Return port
    End Function

    ' The server opens its listener on its own thread, so the first tries may be refused.
    Public Function Connect(ByVal port As Integer) As TcpClient
        Dim giveUp As DateTime = DateTime.UtcNow.AddSeconds(5)
        Do
            Try
                Dim client As New TcpClient()
                client.Connect(IPAddress.Loopback, port)
                client.ReceiveTimeout = 5000
                Return client
            Catch ex As SocketException
                If DateTime.UtcNow > giveUp Then Throw
                Threading.Thread.Sleep(50)
            End Try
        Loop
    End Function

    ''' <summary>My.Forms, whose MainForm is the program's main window and the one its windows reach.</summary>
    Private ReadOnly Property MyForms() As Object
        Get
            Return GetType(PeltaDor.MainForm).Assembly.GetType("PeltaDor.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        End Get
    End Property

    ''' <summary>
    ''' Shows the main window as the program starts it (My.Forms.MainForm), its server on a free
    ''' port; a main window an earlier test left goes first.
    ''' </summary>
    Public Function StartMain() As PeltaDor.MainForm
        CloseMain()
        Dim home As String = TestHome
        Dim registry As RegistryData = RegistryData.GetRegistryData
        registry.PortNumber = FreePort()
        registry.Save()
        Dim main As PeltaDor.MainForm = CType(MyForms.GetType.GetProperty("MainForm").GetValue(MyForms), PeltaDor.MainForm)
        main.Show()
        Windows.Forms.Application.DoEvents()
        Return main
    End Function

    ''' <summary>Stops the main window's server, closes its files and disposes it, without its closing questions.</summary>
    Public Sub CloseMain()
        Dim main As PeltaDor.MainForm = CType(MyForms.GetType.GetField("m_MainForm").GetValue(MyForms), PeltaDor.MainForm)
        If main Is Nothing Then Return
        main.stopServer()
        ConnectionManager.RemoveAllConnections()
        MyForms.GetType.GetProperty("MainForm").SetValue(MyForms, Nothing)
    End Sub

    ''' <summary>The first control of the type under parent, with the name or text when one is given.</summary>
    Public Function Find(Of T As Windows.Forms.Control)(ByVal parent As Windows.Forms.Control, Optional ByVal name As String = Nothing) As T
        For Each child As Windows.Forms.Control In parent.Controls
            If TypeOf child Is T AndAlso (name Is Nothing OrElse child.Name = name OrElse child.Text = name) Then Return CType(child, T)
            Dim found As T = Find(Of T)(child, name)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>Runs the window messages until the condition holds, twenty seconds at most.</summary>
    Public Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim until As Date = Now.AddSeconds(20)
        Do Until condition() OrElse Now > until
            Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

End Module
