Imports System.Configuration
Imports Csla
Imports JalreNor.Library.Security

''' <summary>
''' Editable CSLA root object that holds program settings kept in the per-user VB settings store,
''' with app.config as the fallback source. It also owns three child default-attribute objects that
''' are loaded, saved and deleted along with it. It is reached only through the shared factory
''' methods and the data portal.
''' </summary>
<Serializable()> Public Class RegistryData
    Inherits BusinessBase(Of RegistryData)

#Region " Business Methods "

#Region " Properties and Methods "

    ''' <summary>
    ''' Nothing assigns this after its 0 initializer, so ID and GetIdValue report 0 for every
    ''' instance.
    ''' </summary>
    Private mid As Integer = 0
    Private mXMLFileBackup As Boolean = True
    Private mMRUFileList As Integer = 0
    Private mBELTEVANLibraryVersion As String = String.Empty
    Private mPeltaDorVersion As String = String.Empty
    Private mBELTEVANTraceLevel As Integer = 0
    Private mFieldFillerDots As Boolean = False
    ''' <summary>
    ''' 1000 is also the value forced when settings come from app.config, and the value written back
    ''' on delete.
    ''' </summary>
    Private mPortNumber As Integer = 1000
    Private mfieldattributes As DefaultFieldAttribute
    Private merrorattributes As DefaultErrorAttribute
    Private mwindowattributes As DefaultWindowAttribute
    ''' <summary>
    ''' Set by FetchObject when the stored MRU count reads as 0, which happens when the key is
    ''' missing, non-numeric or really 0. It makes Update write every value and makes the children
    ''' take the add path, so app.config values get copied into the settings store.
    ''' </summary>
    Private mTransferToRegistry As Boolean = False

    ''' <summary>
    ''' Marks ID as the key field, not an identity column, for data-binding designers.
    ''' </summary>
    <System.ComponentModel.DataObjectField(True, False)> _
    Public ReadOnly Property ID() As Integer
        Get
            CanReadProperty("ID", True)
            Return mid
        End Get
    End Property

    Public Property MRUFileList() As Integer
        Get
            CanReadProperty("MRUFileList", True)
            Return mMRUFileList
        End Get
        Set(ByVal value As Integer)
            CanWriteProperty("MRUFileList", True)
            ' PropertyHasChanged runs only on a real change, and it marks the object dirty.
            ' Assigning the current value again leaves IsDirty untouched and so avoids a needless
            ' write on Save.
            If Not mMRUFileList.Equals(value) Then
                mMRUFileList = value
                PropertyHasChanged("MRUFileList")
            End If
        End Set
    End Property
    Public Property BELTEVANTraceLevel() As Integer
        Get
            CanReadProperty("BELTEVANTraceLevel", True)
            Return mBELTEVANTraceLevel
        End Get
        Set(ByVal value As Integer)
            CanWriteProperty("BELTEVANTraceLevel", True)
            If Not mBELTEVANTraceLevel.Equals(value) Then
                mBELTEVANTraceLevel = value
                PropertyHasChanged("BELTEVANTraceLevel")
            End If
        End Set
    End Property

    Public Property PortNumber() As Integer
        Get
            CanReadProperty("PortNumber", True)
            Return mPortNumber
        End Get
        Set(ByVal value As Integer)
            CanWriteProperty("PortNumber", True)
            If Not mPortNumber.Equals(value) Then
                mPortNumber = value
                PropertyHasChanged("PortNumber")
            End If
        End Set
    End Property
    Public Property XMLFileBackup() As Boolean
        Get
            CanReadProperty("XMLFileBackup", True)
            Return mXMLFileBackup
        End Get
        Set(ByVal value As Boolean)
            CanWriteProperty("XMLFileBackup", True)
            If Not mXMLFileBackup.Equals(value) Then
                mXMLFileBackup = value
                PropertyHasChanged("XMLFileBackup")
            End If
        End Set
    End Property
    Public Property FieldFillerDots() As Boolean
        Get
            CanReadProperty("FieldFillerDots", True)
            Return mFieldFillerDots
        End Get
        Set(ByVal value As Boolean)
            CanWriteProperty("FieldFillerDots", True)
            If Not mFieldFillerDots.Equals(value) Then
                mFieldFillerDots = value
                PropertyHasChanged("FieldFillerDots")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Filled from CFunctions in Create and Fetch only. It has no setter and is never written to
    ''' the settings store.
    ''' </summary>
    Public ReadOnly Property BELTEVANLibraryVersion() As String
        Get
            Return mBELTEVANLibraryVersion
        End Get
    End Property
    ''' <summary>
    ''' Reads the running application's assembly version each time instead of returning a stored
    ''' field.
    ''' </summary>
    Public ReadOnly Property PeltaDorVersion() As String
        Get
            Return My.Application.Info.Version.ToString
        End Get
    End Property
    Public ReadOnly Property Fieldattributes() As DefaultFieldAttribute
        Get
            CanReadProperty("Fieldattributes", True)
            Return mfieldattributes
        End Get
    End Property
    Public ReadOnly Property Errorattributes() As DefaultErrorAttribute
        Get
            CanReadProperty("Errorattributes", True)
            Return merrorattributes
        End Get
    End Property
    Public ReadOnly Property Windowattributes() As DefaultWindowAttribute
        Get
            CanReadProperty("Windowattributes", True)
            Return mwindowattributes
        End Get
    End Property

#End Region

#Region " Validation "

    ''' <summary>
    ''' The object is valid only when the base rules and all three children pass. The children must
    ''' already exist, which Create and Fetch ensure.
    ''' </summary>
    Public Overrides ReadOnly Property IsValid() As Boolean
        Get
            If Not MyBase.IsValid Then Return False
            If Not mfieldattributes.IsValid Then Return False
            If Not merrorattributes.IsValid Then Return False
            If Not mwindowattributes.IsValid Then Return False
            Return True
        End Get
    End Property
    ''' <summary>
    ''' This works as an OR of this object and the three children. For example, if the base is clean
    ''' and only the window attributes are dirty, the third test fails to return False and the
    ''' getter falls through to True.
    ''' </summary>
    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            If Not MyBase.IsDirty Then
                If mfieldattributes.IsDirty Then Return True
                If merrorattributes.IsDirty Then Return True
                If Not mwindowattributes.IsDirty Then Return False
            End If
            Return True
        End Get
    End Property

#End Region

#Region " Overridable Methods "

    ''' <summary>
    ''' CSLA uses this value for Equals and GetHashCode.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return mid
    End Function

    Public Overrides Function ToString() As String
        Return "Registry Data"
    End Function

    Protected Overrides Sub AddBusinessRules()

        MyBase.AddBusinessRules()

    End Sub

    Protected Overrides Sub AddAuthorizationRules()

    End Sub

    Public Shared Function CanGetObject() As Boolean
        Return True
    End Function

    Public Shared Function CanAddObject() As Boolean
        Return True
    End Function

    Public Shared Function CanEditObject() As Boolean
        Return True
    End Function

    Public Shared Function CanDeleteObject() As Boolean
        Return True
    End Function


#End Region

#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' The private constructor forces callers through NewRegistryData and GetRegistryData, so the
    ''' data portal always initializes the fields and children.
    ''' </summary>
    Private Sub New()
        ' prevent direct creation
    End Sub

    Public Shared Function NewRegistryData() As RegistryData
        If Not CanAddObject() Then
            Throw New System.Security.SecurityException( _
                "User not authorized to add RegistryData")
        End If
        ' Produces defaults and new children in memory. Nothing touches the settings store until
        ' Save.
        Return DataPortal.Create(Of RegistryData)(New Criteria)
    End Function

    Public Shared Function GetRegistryData() As RegistryData
        If Not CanGetObject() Then
            Throw New System.Security.SecurityException( _
                "User not authorized to view RegistryData")
        End If
        ' Reads the settings store, falling back to app.config, and loads the children.
        Return DataPortal.Fetch(Of RegistryData)(New Criteria)
    End Function

    Public Shared Sub DeleteRegistryData()
        If Not CanDeleteObject() Then
            Throw New System.Security.SecurityException( _
                "User not authorized to remove RegistryData")
        End If
        ' Runs DataPortal_Delete on a fresh instance, so the children are loaded there before they
        ' are deleted.
        DataPortal.Delete(New Criteria)
    End Sub

    ''' <summary>
    ''' The checks run in the order delete, then new, then edit. While every Can function returns
    ''' True they never throw. MyBase.Save then sends the object to Insert, Update or DeleteSelf
    ''' depending on IsNew and IsDeleted.
    ''' </summary>
    Public Overrides Function Save() As RegistryData

        If IsDeleted AndAlso Not CanDeleteObject() Then
            Throw New System.Security.SecurityException( _
                "User not authorized to remove a RegistryData")
        ElseIf IsNew AndAlso Not CanAddObject() Then
            Throw New System.Security.SecurityException( _
                "User not authorized to add a RegistryData")
        ElseIf Not CanEditObject() Then
            Throw New System.Security.SecurityException( _
                "User not authorized to update a RegistryData")
        End If

        Return MyBase.Save()

    End Function

#End Region

#Region " Data Access "

#Region " CriteriaClass "
    ''' <summary>
    ''' Carries no data. Its type only tells the data portal which DataPortal_ overload to call.
    ''' </summary>
    <Serializable()> Private Class Criteria
        'Empty Class

        Public Sub New()
            'No data is normally carried here.
            'It normally has a Null Constructor and has no data in it.

        End Sub

    End Class
#End Region 'CriteriaClass

    '=========  Create Data Portal Method =======================
    <RunLocal()> _
    Private Sub DataPortal_Create(ByVal criteria As Criteria)

        ' The RunLocal attribute makes creation run in the calling process. It needs no store
        ' access because the defaults come from the field initializers and the child factories.
        Dim lFunctions As New CFunctions

        mBELTEVANLibraryVersion = lFunctions.GetLibraryVersion

        mfieldattributes = DefaultFieldAttribute.NewDefaultFieldAttribute()
        merrorattributes = DefaultErrorAttribute.NewDefaultErrorAttribute()
        mwindowattributes = DefaultWindowAttribute.NewDefaultWindowAttribute()

        ValidationRules.CheckRules()
    End Sub
    '=========  Fetch Data Portal Method =======================
    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)

        ' The bare Throw re-raises any failure unchanged, with its original stack trace.
        Try
            Dim lFunctions As New CFunctions

            mBELTEVANLibraryVersion = lFunctions.GetLibraryVersion

            ExecuteFetch(criteria)

        Catch

            Throw

        End Try

    End Sub
    Private Sub ExecuteFetch(ByVal criteria As Criteria)

        ' FetchObject must run first because it sets mTransferToRegistry, which FetchChildren
        ' passes on to each child.
        FetchObject()

        ValidationRules.CheckRules()

        FetchChildren()

    End Sub
    Private Sub FetchObject()

        ' GetInteger returns 0 when the key is missing or non-numeric. That 0 is the signal to
        ' fall back to app.config.
        mMRUFileList = RegistryFunctions.GetInteger("RegistryData", "MRU_File_List")
        If mMRUFileList = 0 Then
            mTransferToRegistry = True
            ' If app.config holds "6", the count becomes 6. If the setting is absent or not
            ' numeric, the count defaults to 4.
            Dim lMRU As String = ConfigurationManager.AppSettings("mru_file_list")
            If Not IsNumeric(lMRU) Then
                mMRUFileList = 4
            Else
                mMRUFileList = CInt(lMRU)
            End If
        End If

        ' In the fallback case, the remaining values also come from app.config and the port is
        ' fixed at 1000. Otherwise every value is read from the store, where a missing key reads
        ' as False or 0.
        If mTransferToRegistry Then
            mXMLFileBackup = CBool(ConfigurationManager.AppSettings("xml_file_backup"))
            mBELTEVANTraceLevel = CInt(ConfigurationManager.AppSettings("BELTEVAN_trace_level"))
            mFieldFillerDots = CBool(ConfigurationManager.AppSettings("field_filler_dots"))
            mPortNumber = 1000
        Else
            mXMLFileBackup = RegistryFunctions.GetBoolean("RegistryData", "XML_File_Backup")
            mBELTEVANTraceLevel = RegistryFunctions.GetInteger("RegistryData", "BELTEVAN_Trace_Level")
            mFieldFillerDots = RegistryFunctions.GetBoolean("RegistryData", "Field_Filler_Dots")
            mPortNumber = RegistryFunctions.GetInteger("RegistryData", "Port_Number")
        End If

    End Sub
    Private Sub FetchChildren()

        ' Each child gets the same flag, so it reads from the matching source.
        mfieldattributes = DefaultFieldAttribute.GetDefaultFieldAttribute(mTransferToRegistry)
        merrorattributes = DefaultErrorAttribute.GetDefaultErrorAttribute(mTransferToRegistry)
        mwindowattributes = DefaultWindowAttribute.GetDefaultWindowAttribute(mTransferToRegistry)

    End Sub
    '=========  Insert Data Portal Method =======================
    Protected Overrides Sub DataPortal_Insert()

        Try


            ' Own values are written only when this object changed, but the children are always
            ' saved.
            If MyBase.IsDirty Then
                ExecuteInsert()
            End If

            ' A new object is always IsNew here, so UpdateChildren takes the add path.
            UpdateChildren()

        Catch

            Throw

        End Try

    End Sub
    Private Sub ExecuteInsert()

        RegistryFunctions.SetStringAttribute("RegistryData", "MRU_File_List", mMRUFileList.ToString)
        RegistryFunctions.SetBooleanAttribute("RegistryData", "XML_File_Backup", mXMLFileBackup)
        RegistryFunctions.SetIntegerAttribute("RegistryData", "BELTEVAN_Trace_Level", mBELTEVANTraceLevel)
        RegistryFunctions.SetBooleanAttribute("RegistryData", "Field_Filler_Dots", mFieldFillerDots)
        RegistryFunctions.SetIntegerAttribute("RegistryData", "Port_Number", mPortNumber)

    End Sub
    Protected Overrides Sub DataPortal_Update()
        Try

            ' Writes even when unchanged if the values came from app.config, so the first save
            ' moves them into the settings store.
            If MyBase.IsDirty OrElse mTransferToRegistry Then
                ExecuteUpdate()
            End If

            UpdateChildren()

        Catch

            Throw

        End Try
    End Sub
    Private Sub ExecuteUpdate()

        ' The Set helpers delete a key for a False or 0 value instead of storing it. A later fetch
        ' still reads those as False or 0. MRU is stored as text, so a count of 0 is saved as "0",
        ' and the next fetch takes the app.config path again.
        RegistryFunctions.SetStringAttribute("RegistryData", "MRU_File_List", mMRUFileList.ToString)
        RegistryFunctions.SetBooleanAttribute("RegistryData", "XML_File_Backup", mXMLFileBackup)
        RegistryFunctions.SetIntegerAttribute("RegistryData", "BELTEVAN_Trace_Level", mBELTEVANTraceLevel)
        RegistryFunctions.SetBooleanAttribute("RegistryData", "Field_Filler_Dots", mFieldFillerDots)
        RegistryFunctions.SetIntegerAttribute("RegistryData", "Port_Number", mPortNumber)

    End Sub
    Private Sub UpdateChildren()

        ' The add path, Update(True), is used for new objects and for data that came from
        ' app.config. Otherwise Update(False) is used.
        If Me.IsNew OrElse mTransferToRegistry Then
            AddChildren()
        Else
            ModifyChildren()
        End If

    End Sub
    Private Sub AddChildren()

        mfieldattributes.Update(True)
        merrorattributes.Update(True)
        mwindowattributes.Update(True)

    End Sub
    Private Sub ModifyChildren()

        mfieldattributes.Update(False)
        merrorattributes.Update(False)
        mwindowattributes.Update(False)

    End Sub
    Protected Overrides Sub DataPortal_DeleteSelf()

        ' Deleting an existing object reuses the criteria-based delete with its loaded children.
        DataPortal_Delete(New Criteria)

    End Sub
    '=========  Delete Data Portal Method =======================
    Private Sub DataPortal_Delete(ByVal criteria As Criteria)

        Try
            ' When called through DeleteRegistryData the children are still Nothing. FetchChildren
            ' then loads them with mTransferToRegistry at its default False, which reads them from
            ' the store.
            If mfieldattributes Is Nothing Then FetchChildren()
            merrorattributes.DeleteSelf()
            mfieldattributes.DeleteSelf()
            mwindowattributes.DeleteSelf()

            ' An empty MRU string, False and 0 all delete their keys. Port_Number is instead
            ' rewritten as 1000, so that key remains.
            RegistryFunctions.SetStringAttribute("RegistryData", "MRU_File_List", String.Empty)
            RegistryFunctions.SetBooleanAttribute("RegistryData", "XML_File_Backup", False)
            RegistryFunctions.SetIntegerAttribute("RegistryData", "BELTEVAN_Trace_Level", 0)
            RegistryFunctions.SetBooleanAttribute("RegistryData", "Field_Filler_Dots", False)
            RegistryFunctions.SetIntegerAttribute("RegistryData", "Port_Number", 1000)

        Catch

            Throw

        End Try

    End Sub

#End Region

End Class
