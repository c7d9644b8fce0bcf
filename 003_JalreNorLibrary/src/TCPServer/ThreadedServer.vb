' A multi-client TCP server: StartServer starts a listener thread that accepts connections and
' hands each one to a ThreadedClient with its own reading thread. Clients decode bytes as Latin-1
' text and raise command or data events, which the server drops when empty and re-raises, so
' handlers run on worker threads. Live clients sit in Clients, keyed by thread name, until their
' read loop ends; client loops also stop once isRunning is cleared after the accept loop ends.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Text

Namespace TCPServer

    Public Class ThreadedServer

        Public isRunning As Boolean
        Public LocalPort As Int32 = 1000
        Public listener As TcpListener
        ''' <summary>
        ''' Keyed by each client's thread name; the synchronized wrapper lets the listener thread
        ''' add entries while client threads remove them.
        ''' </summary>
        Public Clients As Hashtable = Hashtable.Synchronized(New Hashtable)
        Public ServerThread As Thread

#Region " Fire Events "

        Public Event StatusUpdate(ByVal sStatus As String)
        Public Event DataReceived(ByVal sender As ThreadedClient, ByVal Data As String)
        Public Event CommandReceived(ByVal sender As ThreadedClient, ByVal Command As String)
        Public Event ClientConnected(ByVal sender As ThreadedClient)
        Public Event ClientDisConnected(ByVal sender As ThreadedClient)

#End Region

        ''' <summary>
        ''' isRunning is set before the thread starts, so a client accepted right away does not
        ''' leave its loop at once; the same status text is raised again from the listener thread.
        ''' </summary>
        Public Sub StartServer()
            isRunning = True
            ServerThread = New Thread(AddressOf ListenForConnections)
            ServerThread.Name = "BELTEVAN Designer Server Thread"
            ServerThread.Start()

            RaiseEvent StatusUpdate("Server started")
        End Sub

        Public Sub StopServer()

            'Stop listening for connections
            On Error Resume Next
            ' Stopping the listener makes the blocked AcceptTcpClient throw, which ends
            ' ListenForConnections; if the listener was never created, errors are ignored and the
            ' clients are still closed.
            listener.Stop()
            'Close Clients connection if connected or disconnect them

            Dim ClientObject As ThreadedClient
            ' A copy, taken under the table's lock, is enumerated, because each closed client's own
            ' thread removes it from Clients.
            For Each Details As DictionaryEntry In CType(Clients.Clone, Hashtable)

                ClientObject = Details.Value

                If ClientObject.Connected Then CloseClient(ClientObject, False)
            Next
            RaiseEvent StatusUpdate("Server stopped")
        End Sub

        ''' <summary>
        ''' Connected is cleared before the socket closes, so the client's read loop exits at its
        ''' next check; errors are ignored, so each later step still runs if an earlier one fails.
        ''' </summary>
        Sub CloseClient(ByVal cClient As ThreadedClient, Optional ByVal RemoveClient As Boolean = True)
            On Error Resume Next
            Dim tempNetStream As NetworkStream = cClient.Client.GetStream
            cClient.Connected = False
            cClient.Client.Close()
            tempNetStream.Flush()
            tempNetStream.Close()
            If RemoveClient Then Clients.Remove(cClient.ClientThread.Name)
            RaiseEvent ClientDisConnected(cClient)
        End Sub

        Sub ListenForConnections()
            RaiseEvent StatusUpdate("Server started")
            Try
                listener = New TcpListener(System.Net.IPAddress.Any, LocalPort)
                listener.Start()

                Do
                    Thread.Sleep(10)
                    Dim NewClient As TcpClient = listener.AcceptTcpClient
                    RaiseEvent StatusUpdate("Client Connecting...")
                    Dim NewClientHandler As New ThreadedClient(NewClient, Me)
                    NewClientHandler.Client.ReceiveBufferSize = 32768
                    ' Handlers are attached and the client is stored before its thread starts, so
                    ' the ClientConnect raised at the top of DoClientListen is heard, and a quick
                    ' disconnect finds the entry to remove.
                    AddHandler NewClientHandler.DataReceived, AddressOf OnDataReceived
                    AddHandler NewClientHandler.CommandReceived, AddressOf OnCommandReceived
                    AddHandler NewClientHandler.ClientClose, AddressOf OnClientDisconnect
                    AddHandler NewClientHandler.ClientConnect, AddressOf OnClientConnect
                    Clients.Add(NewClientHandler.ClientThread.Name, NewClientHandler)
                    NewClientHandler.ClientThread.Start()
                Loop
            Catch ex As SocketException
                Select Case ex.ErrorCode
                    ' This case is left empty because the interrupted accept caused by
                    ' listener.Stop is the normal way out; isRunning is then cleared below.
                    Case SocketError.Interrupted 'Server Shutdown- Blocking call cancelled
                    Case Else
                        Throw
                End Select
            Catch ex As InvalidOperationException 'Server Shutdown- listener stopped between two accepts
            Catch ex As Exception
                Throw
            End Try
            isRunning = False
        End Sub

        Sub OnDataReceived(ByVal sender As ThreadedClient, ByVal data As String)
            ' Len treats Nothing as length 0, so both empty and Nothing text are dropped.
            If Len(data) > 0 Then
                RaiseEvent DataReceived(sender, data)
            End If
        End Sub

        Sub OnClientConnect(ByVal sender As ThreadedClient)
            RaiseEvent ClientConnected(sender)
        End Sub

        Sub OnClientDisconnect(ByVal sender As ThreadedClient)
            On Error Resume Next
            RaiseEvent ClientDisConnected(sender)
            Dim tempNetStream As NetworkStream = sender.Client.GetStream
            sender.Connected = False
            tempNetStream.Flush()
            tempNetStream.Close()
            sender.Client.Close()
            Clients.Remove(sender.ClientThread.Name)
            sender = Nothing
        End Sub

        Sub OnCommandReceived(ByVal sender As ThreadedClient, ByVal Command As String)
            If Len(Command) > 0 Then
                RaiseEvent CommandReceived(sender, Command)
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Represents one connection: it owns the TcpClient and a thread that reads from it until the
    ''' peer closes, an I/O error occurs, Connected is cleared or the server stops running.
    ''' </summary>
    Public Class ThreadedClient

        Public Connected As Boolean
        Public Client As TcpClient
        Public cServer As ThreadedServer
        Public ClientThread As Thread

#Region " Fire Events "

        Public Event ClientConnect(ByVal sender As ThreadedClient)
        Public Event DataReceived(ByVal sender As ThreadedClient, ByVal Data As String)
        Public Event CommandReceived(ByVal sender As ThreadedClient, ByVal Data As String)
        Public Event ClientClose(ByVal sender As ThreadedClient)

#End Region

        Public sExtraData As String
        Public sExtraValues As ValueType
        ''' <summary>
        ''' Latin-1 maps each byte to the character with the same code, so for decoded text a byte
        ''' count equals a character count, and GetBytes gives back the bytes GetString was given.
        ''' </summary>
        Public Shared ReadOnly CodePage28591 As Encoding = Encoding.GetEncoding(28591) 'Latin-1

        Sub New(ByVal ConSocket As TcpClient, ByVal ConServer As ThreadedServer)
            cServer = ConServer
            Client = ConSocket
            Connected = True

            ClientThread = New Thread(AddressOf Me.DoClientListen)
            ' Built from unpadded time parts and the thread's id, so 9:05:07 on thread 12 gives
            ' "Client Thread 957.12".
            ClientThread.Name = "Client Thread " & Hour(Now) & Minute(Now) & Second(Now) & "." & ClientThread.ManagedThreadId
        End Sub

        Private Sub DoClientListen()

            Try
                Dim msg As String = String.Empty
                Dim NumberOfBytesRead As Integer = 0
                Dim tempNetStream As NetworkStream = Client.GetStream
                RaiseEvent ClientConnect(Me)

                Connected = True

                Do While True
                    Try
                        If Connected = False Then Exit Do
                        ' Both flags are checked only between reads, so a client blocked in Read
                        ' leaves only once Read returns or throws, as when CloseClient closes its
                        ' socket.
                        If cServer.isRunning = False Then Exit Do
                        Thread.Sleep(50)
                        ' The upper bound is ReceiveBufferSize, so the array holds one byte more
                        ' than Read is asked to fill: 32769 bytes with the server's 32768 setting.
                        Dim message(Client.ReceiveBufferSize) As Byte
                        NumberOfBytesRead = tempNetStream.Read(message, 0, Client.ReceiveBufferSize)
                        If NumberOfBytesRead < 1 Then
                            Connected = False
                            Exit Do
                        End If

                        msg = CodePage28591.GetString(message)
                        ' The whole buffer is decoded and then cut to the bytes actually read, so
                        ' a 5-byte read gives 32769 characters, of which the first 5 are kept.
                        msg = Mid$(msg, 1, NumberOfBytesRead)
                        ' CR NUL LF sequences become plain CRLF before the text is checked for
                        ' markers.
                        msg = msg.Replace(vbCr & vbNullChar & vbLf, vbCrLf)

                        Dim cmd As String = Chr(255) & Chr(251) & Chr(3)
                        Dim esc As String = Chr(27) & "w"

                        'Only check for some commands
                        If msg.Contains(esc) Or msg.Contains(cmd) Then
                            RaiseEvent CommandReceived(Me, msg)


                        Else
                            RaiseEvent DataReceived(Me, msg)
                        End If

                        msg = ""
                    Catch Ex As Exception When TypeOf Ex Is SocketException OrElse TypeOf Ex Is System.IO.IOException
                        'Server Shutdown- Blocking call cancelled
                        'Client Closed the connection
                        Connected = False
                    Catch Ex As Exception
                    End Try
                Loop
                Connected = False
                ' Raised once the loop ends for any reason; the server's OnClientDisconnect then
                ' closes the stream and removes this client from Clients.
                RaiseEvent ClientClose(Me)

            Catch Ex As Exception
                Throw
            End Try

        End Sub

        Public Sub CloseClientConnection()
            RaiseEvent ClientClose(Me)
        End Sub

        Public Sub SendData(ByVal Data As String)

            If Connected = False Then Exit Sub

            If Data Is Nothing Then Exit Sub
            If Data.Length = 0 Then Exit Sub
            ' The writer is flushed but not closed, since closing a BinaryWriter also closes the
            ' client's network stream; writing a byte array adds no length prefix.
            Dim writer As System.IO.BinaryWriter = New System.IO.BinaryWriter(Client.GetStream)
            Dim buffer() As Byte = CodePage28591.GetBytes(Data)
            writer.Write(buffer)
            writer.Flush()

        End Sub

        Public Sub SendFile(ByVal sFilename As String)

            If Connected = False Then Exit Sub

            Dim tempNetStream As NetworkStream = Client.GetStream
            Dim bytesNow As Integer
            ' Chunks are SendBufferSize + 1 bytes, so with 8192 a 10000-byte file goes out as 8193
            ' and then 1807 bytes.
            Dim tempData(Client.SendBufferSize) As Byte
            Dim tempFInfo As New IO.FileInfo(sFilename)
            Dim tempFile As IO.FileStream = New IO.FileStream(sFilename, IO.FileMode.Open, IO.FileAccess.Read)
            Dim fileReader As New IO.BinaryReader(tempFile)

            Try
                Do While bytesNow < tempFInfo.Length
                    Dim bytesRead As Integer
                    bytesRead = tempFile.Read(tempData, 0, tempData.Length)
                    tempNetStream.Write(tempData, 0, bytesRead)
                    bytesNow = bytesNow + bytesRead
                    tempNetStream.Flush()
                Loop
                tempNetStream.Flush()
            Finally
                tempFile.Close()
                fileReader.Close()
                tempFile.Dispose()
            End Try

        End Sub

    End Class
End Namespace
