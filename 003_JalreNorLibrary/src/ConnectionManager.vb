Imports System.Xml
Imports System.IO
Imports System.Text

''' <summary>
''' Class To Hold XMLDocument and File Path for Open XMLFiles
''' </summary>
<Serializable()> Public Class Connection

    ''' <summary>
    ''' The backup flag is read from the registry each time a Connection is built, so every open
    ''' or refresh re-arms one backup for the next save.
    ''' </summary>
    Public Sub New(ByVal ConnectionName As String, ByVal XmlDocument As XmlDocument, ByVal FormsFilePath As String)
        mConnectionName = ConnectionName
        mXmlDocument = XmlDocument
        mFormsFilePath = FormsFilePath
        mBackupOnSave = RegistryData.GetRegistryData().XMLFileBackup
    End Sub

    Private mConnectionName As String
    Private mXmlDocument As XmlDocument
    Private mFormsFilePath As String = String.Empty
    ''' <summary>
    ''' This default is always overwritten by the constructor.
    ''' </summary>
    Private mBackupOnSave As Boolean = True

    Public Property ConnectionName() As String
        Get
            Return mConnectionName
        End Get
        Set(ByVal Value As String)
            mConnectionName = Value
        End Set
    End Property

    Public Property XmlDocument() As XmlDocument
        Get
            Return mXmlDocument
        End Get
        Set(ByVal Value As XmlDocument)
            mXmlDocument = Value
        End Set
    End Property

    Public Property FormsFilePath() As String
        Get
            Return mFormsFilePath
        End Get
        Set(ByVal Value As String)
            mFormsFilePath = Value
        End Set
    End Property

    Public Property Backup() As Boolean
        Get
            Return mBackupOnSave
        End Get
        Set(ByVal Value As Boolean)
            mBackupOnSave = Value
        End Set
    End Property
End Class

''' <summary>
''' Dictionary of XMLConnections, Key on XMLConnection
''' </summary>
<Serializable()> _
Public Class ConnectionDictionary
    Inherits DictionaryBase

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' A missing name reads back as Nothing rather than throwing. Setting adds or replaces the
    ''' entry, and the key is not checked against the value's ConnectionName.
    ''' </summary>
    Default Property Item(ByVal ConnectionName As String) As Connection
        Get
            Return CType(Dictionary(ConnectionName), Connection)
        End Get
        Set(ByVal Value As Connection)
            Dictionary(ConnectionName) = Value
        End Set
    End Property

    ''' <summary>
    ''' ContainsConnection determines whether a given Connection is in the collection.
    ''' </summary>
    ''' <param name="Connection">The Connection to locate.</param>
    ''' <returns>Boolean, True if the Connection exists in the collection.</returns>
    Public Function Contains(ByVal Connection As Connection) As Boolean

        ' Only the name is compared, so a different Connection object with the same name also
        ' counts as contained.
        Return Dictionary.Contains(Connection.ConnectionName)

    End Function

    ''' <summary>
    ''' ContainsConnection determines whether a given Connection is in the collection.
    ''' </summary>
    ''' <param name="ConnectionName">The Connection to locate.</param>
    ''' <returns>Boolean, True if the Connection exists in the collection.</returns>
    Public Function Contains(ByVal ConnectionName As String) As Boolean

        Return Dictionary.Contains(ConnectionName)

    End Function

#End Region

#Region "Methods"

    ''' <summary>
    ''' Add allows you to add an Connection object to the List of Connections.
    ''' </summary>
    ''' <param name="Connection">The item to add to the list.</param>
    Public Sub Add(ByVal Connection As Connection)

        ' Adding a name that is already present throws ArgumentException. A Nothing name
        ' throws ArgumentNullException.
        Dictionary.Add(Connection.ConnectionName, Connection)

    End Sub

    ''' <summary>
    ''' Add allows you to add an Connection object to the List of Connections.
    ''' </summary>
    ''' <param name="ConnectionName">The Connection we are adding </param>
    ''' <param name="XmlDocument">The XmlDocument element</param>
    ''' <param name="FormsFilePath">The FormsFilePath </param>
    Public Sub Add(ByVal ConnectionName As String, ByVal XmlDocument As XmlDocument, ByVal FormsFilePath As String)
        Dim Connection As Connection = New Connection(ConnectionName, XmlDocument, FormsFilePath)
        Dictionary.Add(ConnectionName, Connection)

    End Sub

    ''' <summary>
    ''' Remove allows you to remove an Connection from the list
    ''' </summary>
    ''' <param name="Connection">The Connection to remove.</param>
    Public Sub Remove(ByVal Connection As Connection)

        ' Removing a name that is not present does nothing.
        Dictionary.Remove(Connection.ConnectionName)

    End Sub

    ''' <summary>
    ''' Remove allows you to remove an Connection from the list
    ''' </summary>
    ''' <param name="ConnectionName">The Connection to remove.</param>
    Public Sub Remove(ByVal ConnectionName As String)

        Dictionary.Remove(ConnectionName)

    End Sub

#End Region

End Class

''' <summary>
''' Manager to hold all XMLFile Connections
''' </summary>
<Serializable()> Public Class ConnectionManager
    ''' <summary>
    ''' This list is Shared, so every caller in the application domain sees the same open files.
    ''' </summary>
    Private Shared mConnectionList As New ConnectionDictionary
    ''' <summary>
    ''' The path is captured once, when the type is first used. Backups are written beneath it.
    ''' </summary>
    Private Shared mApplicationPath As String = My.Application.Info.DirectoryPath

    Public Shared Property ApplicationPath() As String
        Get
            Return mApplicationPath
        End Get
        Set(ByVal Value As String)
            If Not mApplicationPath.Equals(Value) Then
                mApplicationPath = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Shared Function for Opening an XMLFile
    ''' </summary>
    ''' <param name="FormsFilePath">The Full Path and Name of the XMLFile to Open</param>
    ''' <param name="ConnectionName">The Connection's ID</param>
    ''' <returns>XmlDocument</returns>
    Public Shared Function OpenConnection(ByVal FormsFilePath As String, Optional ByVal ConnectionName As String = "FormsFile") As XmlDocument
        ' Reopening the same name with the same path returns the cached document without
        ' rereading the disk. A different path drops the old document along with any unsaved
        ' edits.
        If mConnectionList.Contains(ConnectionName) Then
            Dim Connection As Connection
            Connection = mConnectionList(ConnectionName)
            If Not Connection.FormsFilePath = FormsFilePath Then
                mConnectionList.Remove(Connection)
            Else
                Return Connection.XmlDocument
            End If
        End If
        ' The name is registered only after Load succeeds. If the path changed and the load
        ' fails, the name is left with no connection at all.
        Dim document As XmlDocument = New XmlDocument
        Try
            document.Load(FormsFilePath)
            mConnectionList.Add(ConnectionName, document, FormsFilePath)
            Return document
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Shared Function to refresh a XMLFile Connection
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Shared Function RefreshConnection(Optional ByVal ConnectionName As String = "FormsFile") As Boolean
        Dim FilePath As String = String.Empty
        If mConnectionList.Contains(ConnectionName) Then
            Dim Connection As Connection
            Connection = mConnectionList(ConnectionName)
            FilePath = Connection.FormsFilePath
            ' The entry is removed before reloading, so a failed load leaves the name
            ' unregistered. The caller must then call OpenConnection again.
            mConnectionList.Remove(Connection)
            Dim document As XmlDocument = New XmlDocument
            Try
                document.Load(FilePath)
                ' Re-adding builds a new Connection, which rereads the backup setting, so the
                ' next save backs up again.
                mConnectionList.Add(ConnectionName, document, FilePath)
                Return True
            Catch ex As Exception
                Throw
            End Try
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Shared Function to Get a XMLFile's Connection
    ''' </summary>
    ''' <param name="document">XmlDocument to Get</param>
    ''' <param name="ConnectionName">The Connection's ID</param>
    ''' <returns>Boolean</returns>
    Public Shared Function GetConnection(ByRef document As XmlDocument, Optional ByVal ConnectionName As String = "FormsFile") As Boolean
        If mConnectionList.Contains(ConnectionName) Then
            Dim Connection As Connection
            Connection = mConnectionList(ConnectionName)
            ' The cached document itself is handed out, so the caller's edits change what
            ' SaveDocument writes.
            document = Connection.XmlDocument
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Shared Function to get a XMLFile's Connection's Filepath
    ''' </summary>
    ''' <param name="ConnectionName">The Connection to look for</param>
    ''' <returns>String</returns>
    Public Shared Function GetFilePath(Optional ByVal ConnectionName As String = "FormsFile") As String
        If mConnectionList.Contains(ConnectionName) Then
            Dim Connection As Connection
            Connection = mConnectionList(ConnectionName)
            Return Connection.FormsFilePath
        End If
        ' Nothing means the name is not open.
        Return Nothing
    End Function

    ''' <summary>
    ''' Shared Function to test whether or not to Backup a Connection's XMLFile
    ''' </summary>
    ''' <param name="ConnectionName">The Connection to look for</param>
    ''' <returns>Boolean</returns>
    Public Shared Function BackupRequired(Optional ByVal ConnectionName As String = "FormsFile") As Boolean
        If mConnectionList.Contains(ConnectionName) Then
            Dim Connection As Connection
            Connection = mConnectionList(ConnectionName)
            Return Connection.Backup
        End If
        ' A name that is not open never needs a backup.
        Return False
    End Function

    ''' <summary>
    ''' Shared Sub to Remove a Connection
    ''' </summary>
    ''' <param name="ConnectionName">The Connection to be removed</param>
    Public Shared Sub RemoveConnection(Optional ByVal ConnectionName As String = "FormsFile")
        If mConnectionList.Contains(ConnectionName) Then
            Dim Connection As Connection
            Connection = mConnectionList(ConnectionName)
            mConnectionList.Remove(Connection)
        End If
    End Sub

    ''' <summary>
    ''' Shared Sub to Remove all Connections
    ''' </summary>
    Public Shared Sub RemoveAllConnections()

        mConnectionList.Clear()

    End Sub

    ''' <summary>
    ''' Shared Sub to save a XMLFile
    ''' </summary>
    ''' <param name="ConnectionName">The Connection of the XMLFile to Save</param>
    Public Shared Sub SaveDocument(Optional ByVal ConnectionName As String = "FormsFile")
        If mConnectionList.Contains(ConnectionName) Then
            Dim Connection As Connection

            Connection = mConnectionList(ConnectionName)

            ' The "Compile" connection is never backed up. For other names only the first save
            ' after opening is backed up; later saves overwrite the file without a copy.
            If Connection.Backup AndAlso Not ConnectionName.Equals("Compile") Then
                'backup existing forms file before saving
                Dim sb As New StringBuilder(mApplicationPath)
                sb.Append("\Backup\")
                ' The backup name is the forms file's base name, an underscore and 14 digits.
                ' For example, Forms.xml becomes Backup\Forms_ followed by yyyyMMddHHmmss and
                ' .xml.
                sb.Append(Path.GetFileNameWithoutExtension(Connection.FormsFilePath))
                sb.Append("_")
                ' The date and time digits both come from local time.
                sb.Append(Format(Now.Date, "yyyyMMdd"))
                sb.Append(Format(Now.ToLocalTime, "HHmmss"))
                sb.Append(".xml")
                ' If the copy throws, the Backup flag stays set and the document is not saved.
                FileCopy(Connection.FormsFilePath, sb.ToString)
                Connection.Backup = False
            End If
            ' The whole in-memory document is written over the original file.
            Connection.XmlDocument.Save(Connection.FormsFilePath)
        End If
    End Sub

End Class
