' Stand-in for the Reflection terminal emulator's session (Reflection1.Session, SessionClass), a host
' program this machine lacks; only the members the program calls. OpenSettings reads the host and
' port from a plain settings file (lines "host=..." and "port=...") and connects there; what the
' host sends is shown in a small window (title Caption, status line StatusBar) whose screen a person
' can edit, and sends back on Enter. Text goes both ways in code page 28591, a byte a character.
Imports System.IO
Imports System.Net.Sockets
Imports System.Threading
Imports System.Windows.Forms

Namespace Reflection1

    Public Class Session

        Private Shared ReadOnly Latin1 As System.Text.Encoding = System.Text.Encoding.GetEncoding(28591)
        Private mWindow As SessionWindow
        Private mClient As TcpClient
        Private mStream As NetworkStream

        ''' <summary>The window is made on the thread that makes the session, which must run its messages.</summary>
        Public Sub New()
            mWindow = New SessionWindow(Me)
        End Sub

        Public Property BlockMode As Boolean
        Public Property LocalEcho As Boolean
        Public Property FormatMode As Boolean
        Public Property InhibitHandshake As Boolean
        Public Property InhibitDC2 As Boolean

        Public Property Caption() As String
            Get
                Return mWindow.Text
            End Get
            Set(ByVal value As String)
                mWindow.Text = value
            End Set
        End Property

        Public Property StatusBar() As String
            Get
                Return mWindow.Status
            End Get
            Set(ByVal value As String)
                mWindow.Status = value
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return mWindow.Visible
            End Get
            Set(ByVal value As Boolean)
                mWindow.Visible = value
            End Set
        End Property

        ''' <summary>
        ''' Connects to the host the settings file names. This stand-in knows session settings
        ''' files only.
        ''' </summary>
        Public Sub OpenSettings(ByVal SettingsFile As String, ByVal SettingsType As Constants)
            If SettingsType <> Constants.rcSettings Then
                Throw New NotSupportedException("The session loads settings files only")
            End If
            Dim host As String = Nothing
            Dim port As Integer = 0
            For Each line As String In File.ReadAllLines(SettingsFile)
                Dim equals As Integer = line.IndexOf("="c)
                If equals > 0 AndAlso Not line.TrimStart.StartsWith("#") Then
                    Dim value As String = line.Substring(equals + 1).Trim
                    Select Case line.Substring(0, equals).Trim.ToLowerInvariant
                        Case "host"
                            host = value
                        Case "port"
                            Integer.TryParse(value, port)
                    End Select
                End If
            Next
            If String.IsNullOrEmpty(host) OrElse port <= 0 Then
                Throw New InvalidDataException(SettingsFile & " does not name a host and a port")
            End If
            mClient = New TcpClient
            mClient.Connect(host, port)
            mStream = mClient.GetStream
            Dim reader As New Thread(AddressOf ReadHost)
            reader.IsBackground = True
            reader.Name = "Reflection1 session " & host & ":" & port.ToString
            reader.Start()
        End Sub

        ''' <summary>Empties the screen. The options are taken but not used: there is one screen.</summary>
        Public Sub Clear(ByVal Options As Integer)
            mWindow.ClearScreen()
        End Sub

        Public Sub Activate()
            mWindow.Activate()
        End Sub

        ''' <summary>Closes the connection and the window.</summary>
        Public Sub Disconnect()
            CloseConnection()
            mWindow.Dispose()
        End Sub

        ''' <summary>
        ''' Shows a message box over the session; Buttons is a MsgBoxStyle value (buttons and icon,
        ''' or Type.Missing for OK only). Returns the answer as a MsgBoxResult value.
        ''' </summary>
        Public Function MsgBox(ByVal Message As Object, Optional ByVal Buttons As Object = Nothing, Optional ByVal Title As Object = Nothing) As Integer
            Dim style As Integer = 0
            If Buttons IsNot Nothing AndAlso Not TypeOf Buttons Is System.Reflection.Missing Then style = Convert.ToInt32(Buttons)
            Dim heading As String = If(Title Is Nothing OrElse TypeOf Title Is System.Reflection.Missing, mWindow.Text, Convert.ToString(Title))
            Return MessageBox.Show(mWindow, Convert.ToString(Message), heading, CType(style And 7, MessageBoxButtons), CType(style And &H70, MessageBoxIcon))
        End Function

        Friend Sub Send(ByVal data As String)
            If mClient Is Nothing OrElse Not mClient.Connected Then Return
            Dim bytes As Byte() = Latin1.GetBytes(data)
            mStream.Write(bytes, 0, bytes.Length)
        End Sub

        Friend Sub CloseConnection()
            If mClient IsNot Nothing Then mClient.Close()
        End Sub

        ''' <summary>Reads what the host sends, on its own thread, and hands it to the window's thread.</summary>
        Private Sub ReadHost()
            Dim buffer(4095) As Byte
            Try
                Do
                    Dim count As Integer = mStream.Read(buffer, 0, buffer.Length)
                    If count < 1 Then Exit Do
                    mWindow.BeginInvoke(New Action(Of String)(AddressOf mWindow.ShowData), Latin1.GetString(buffer, 0, count))
                Loop
            Catch ex As IOException
                ' The connection was closed.
            Catch ex As ObjectDisposedException
            Catch ex As InvalidOperationException
                ' The window is gone.
            End Try
        End Sub

    End Class

    ''' <summary>The creatable name of the session.</summary>
    Public Class SessionClass
        Inherits Session
    End Class

End Namespace
