Imports Csla
Imports System.Xml
#If CODE_ACCESS_SECURITY Then
Imports System.Security.Permissions
#End If

''' <summary>
''' VO that stores all Edwin_Global_Data elements one to one or one to many.
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class EdwinGlobalData
    Inherits ReadOnlyBase(Of EdwinGlobalData)

#Region " Business Properties " '''''''''''''''''''''''''''''''''''''''''''''''''

    ''' <summary>
    ''' Returned by GetIdValue. FetchObject sets it from the name of the global node's parent.
    ''' </summary>
    Dim mID As Short = 1    'parameter property
    ''' <summary>
    ''' The setter is Friend, so code outside this library can read these values but not change
    ''' them.
    ''' </summary>
    Public Property FirstForm() As String
        Get
            Return mFirstForm
        End Get
        Friend Set(ByVal Value As String)
            mFirstForm = Value
        End Set
    End Property
    ''' <summary>
    ''' Is the window line width
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property WindowLine() As Short
        Get
            Return mWindowLine
        End Get
        Friend Set(ByVal Value As Short)
            mWindowLine = Value
        End Set
    End Property
    ''' <summary>
    ''' Is the form name length.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property FormNameLength() As Short
        Get
            Return mFormNameLength
        End Get
        Friend Set(ByVal Value As Short)
            mFormNameLength = Value
        End Set
    End Property
    ''' <summary>
    ''' Is the global field name length.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property GlobalFieldNameLength() As Short
        Get
            Return mglobalFieldNameLength
        End Get
        Friend Set(ByVal Value As Short)
            mglobalFieldNameLength = Value
        End Set
    End Property
    ''' <summary>
    ''' Is the function key label length
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property FKeysLabelLength() As Short
        Get
            Return mfKeysLabelLength
        End Get
        Friend Set(ByVal Value As Short)
            mfKeysLabelLength = Value
        End Set
    End Property
    ''' <summary>
    ''' Is the field name length.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property FieldNameLength() As Short
        Get
            Return mfieldNameLength
        End Get
        Friend Set(ByVal Value As Short)
            mfieldNameLength = Value
        End Set
    End Property
    ''' <summary>
    ''' Return a read only reference to the GlobalARBList object.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Globalarblist() As GlobalARBList
        Get
            ' CanReadProperty with True throws when read access is denied.
            CanReadProperty("Globalarblist", True)
            Return mglobalarblist
        End Get
    End Property
    ''' <summary>
    ''' Return a read only reference to the FunctionKeyList object.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Functionkeylist() As FunctionKeyList
        Get
            CanReadProperty("Functionkeylist", True)
            Return mfunctionkeylist
        End Get
    End Property
    ''' <summary>
    ''' Return a read only reference to the GlobalFieldList object.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Globalfieldlist() As GlobalFieldList
        Get
            CanReadProperty("Globalfieldlist", True)
            Return mglobalfieldlist
        End Get
    End Property
    ''' <summary>
    '''  Return a read only reference to the FieldAttribute object.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Fieldattributes() As FieldAttribute
        Get
            CanReadProperty("Fieldattributes", True)
            Return mfieldattributes
        End Get
    End Property
    ''' <summary>
    '''  Return a read only reference to the ErrorAttribute object.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Errorattributes() As ErrorAttribute
        Get
            CanReadProperty("Errorattributes", True)
            Return merrorattributes
        End Get
    End Property
    ''' <summary>
    '''  Return a read only reference to the WindowAttribute object.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Windowattributes() As WindowAttribute
        Get
            CanReadProperty("Windowattributes", True)
            Return mwindowattributes
        End Get
    End Property

#End Region

#Region " Business Methods "
    ''' <summary>
    '''  Overider the get id value method to return the id of the object.
    ''' This method is used by the Equals to verify if two objects are
    ''' identical
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function GetIdValue() As Object
        ' Equals compares objects by this id, so two fetched instances with the same mID
        ' compare equal.
        Return mID
    End Function
    ''' <summary>
    ''' Returns true if the loaded XML file was an EDWIN file or false
    ''' if not.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsEdwinFile() As Boolean
        ' False when the forms file has no world/global element. All values then keep their
        ' defaults and the child objects stay the empty ones made by the constructor.
        Return mIsEdwinFile
    End Function
    ''' <summary>
    ''' Returns a deep copy of the current object.
    ''' </summary>
    ''' <param name="CompileMode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CopyGlobalData(Optional ByVal CompileMode As Boolean = False) As GlobalData

        'create the GlobalData object.
        Dim lGlobaldata As GlobalData = GlobalData.NewGlobalData(CompileMode)

        ' Values are copied into a new GlobalData, so later edits to the copy never touch this
        ' read-only object.
        With lGlobaldata
            .FirstForm = mFirstForm
            .WindowLine = mWindowLine
            .FormNameLength = mFormNameLength
            .GlobalFieldNameLength = mglobalFieldNameLength
            .FKeysLabelLength = mfKeysLabelLength
            .FieldNameLength = mfieldNameLength

            'copy Function key list
            If mfunctionkeylist.Count > 0 Then
                ' Each copied key gets its id from its position (i + 1), not from the source
                ' key; the third key gets id 3. CByte throws OverflowException past 255 keys.
                For i As Integer = 0 To mfunctionkeylist.Count - 1
                    'add a new function key with the same id of the copied one
                    .Functionkeylist.Assign(CByte(i + 1))
                    'add the values to the new object
                    .Functionkeylist.Item(i).Label1 = mfunctionkeylist.Item(i).Label1
                    ' Item(i) is read by position. It relies on the copy holding keys in the
                    ' same order as the source list.
                    .Functionkeylist.Item(i).Label2 = mfunctionkeylist.Item(i).Label2
                Next
            End If

            'copy Global Field List
            If mglobalfieldlist.Count > 0 Then
                ' Fields are added in source order with name, type, length and init value. No
                ' other field data is copied.
                For i As Integer = 0 To mglobalfieldlist.Count - 1
                    'add copies field
                    .Globalfieldlist.Assign(mglobalfieldlist.Item(i).FieldName, mglobalfieldlist.Item(i).Type, mglobalfieldlist.Item(i).Length, mglobalfieldlist.Item(i).Init)
                Next
            End If

            'copy Global ARB List
            If mglobalarblist.Count > 0 Then
                ' ConversionWay is cast to GlobalARB.ConvType because Assign takes the enum
                ' type.
                For i As Integer = 0 To mglobalarblist.Count - 1
                    'add copied arb
                    .Globalarblist.Assign(CType(mglobalarblist.Item(i).ConversionWay, GlobalARB.ConvType), mglobalarblist.Item(i).ConversionFrom, mglobalarblist.Item(i).ConversionTo)
                Next
            End If

            ' copy Field Attribute
            .Fieldattributes.Blink = mfieldattributes.Blink
            .Fieldattributes.Halfbright = mfieldattributes.Halfbright
            .Fieldattributes.Inverse = mfieldattributes.Inverse
            .Fieldattributes.Security = mfieldattributes.Security
            .Fieldattributes.Underline = mfieldattributes.Underline

            ' copy Error Attribute
            .Errorattributes.Blink = merrorattributes.Blink
            .Errorattributes.Halfbright = merrorattributes.Halfbright
            .Errorattributes.Inverse = merrorattributes.Inverse
            .Errorattributes.Underline = merrorattributes.Underline

            ' copy Global Window Attribute
            .Windowattributes.Blink = mwindowattributes.Blink
            .Windowattributes.Halfbright = mwindowattributes.Halfbright
            .Windowattributes.Inverse = mwindowattributes.Inverse
            .Windowattributes.Underline = mwindowattributes.Underline

        End With

        ' The returned object has no link back to this instance.
        Return lGlobaldata

    End Function

#End Region

#Region " Validation Rules " '''''''''''''''''''''''''''''''''''''''''''''''''''''

#End Region

#Region " Authorization Rules " ''''''''''''''''''''''''''''''''''''''''''''''''''

#End Region

#Region " Factory Methods " ''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    ''' <summary>
    ''' The constructor is placed as private creating a singleton pattern.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub New()
        'child objects.
        mglobalarblist = GlobalARBList.NewGlobalArbList
        ' Empty children are created first. The list and attribute properties are therefore
        ' never Nothing, even when the file has no world/global node.
        mfunctionkeylist = FunctionKeyList.NewFunctionKeyList
        mglobalfieldlist = GlobalFieldList.NewGlobalFieldList
        mfieldattributes = FieldAttribute.NewFieldAttribute
        merrorattributes = ErrorAttribute.NewErrorAttribute
        mwindowattributes = WindowAttribute.NewWindowAttribute
    End Sub

    ''' <summary>
    ''' Factory method. Return a read only instance of EdwinGlobalData.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetEdwinGlobalData() As EdwinGlobalData
        ' CSLA's DataPortal runs DataPortal_Fetch with this Criteria and returns the filled
        ' object.
        Return DataPortal.Fetch(Of EdwinGlobalData)(New Criteria())
    End Function

    ''' <summary>
    '''  Loads the object from XML.
    ''' </summary>
    ''' <param name="criteria"></param>
    ''' <remarks></remarks>
    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)

        ' Create the XmlDocument.
        Dim doc As New XmlDocument
        Dim docExists As Boolean = ConnectionManager.GetConnection(doc, "FormsFile")

        ' Exceptions from ExecuteFetch are rethrown with their original stack. Only the
        ' document reference is dropped.
        Try
            ExecuteFetch(doc, criteria)
        Catch
            Throw
        Finally
            'Clean up unusable XmlDocument object
            doc = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' EdwinGlobalData object.
    ''' </summary>
    ''' <param name="document"></param>
    ''' <param name="criteria"></param>
    ''' <remarks></remarks>
    Private Sub ExecuteFetch(ByVal document As XmlDocument, ByVal criteria As Criteria)

        Dim node As XmlNode

        'check if the element exists in this case only bring the first one
        Dim path As String = "world/global"
        ' The path is relative to the document, so world must be the root element. Only the
        ' first global element is used and any others are ignored.
        node = document.SelectSingleNode(path)

        If Not (node Is Nothing) Then
            ' Set before the children are read, so the flag is True even if a child fetch
            ' later throws.
            mIsEdwinFile = True
            'populate the pertaining object with values from this entry.
            FetchObject(node)

            'iterate through its children and populate them.
            FetchChildren(node, document)
        Else
            mIsEdwinFile = False
        End If

    End Sub
    ''' <summary>
    ''' EdwinGlobalData object.
    ''' </summary>    
    ''' <param name="node">Node to retrieve information from the XmlDocument</param>    
    ''' <remarks></remarks>
    Private Sub FetchObject(ByVal node As XmlNode)
        ' ExecuteFetch selects world/global, so the parent here is world and mID becomes 1.
        If node.ParentNode.Name = "world" Then
            mID = 1
        Else
            mID = 2
        End If

        'get string data types 
        mFirstForm = XMLFunctions.GetString(node, "first_form")

        'get short data types 
        mWindowLine = XMLFunctions.GetShort(node, "window_line")
        ' All length settings are Short. Values outside -32768 to 32767 cannot be stored in
        ' these fields.
        mFormNameLength = XMLFunctions.GetShort(node, "form_name_length")
        mglobalFieldNameLength = XMLFunctions.GetShort(node, "global_field_name_length")
        mfKeysLabelLength = XMLFunctions.GetShort(node, "fkeys_label_length")
        mfieldNameLength = XMLFunctions.GetShort(node, "field_name_length")
    End Sub
    ''' <summary>
    ''' Children of EdwinGlobalObject.
    ''' </summary>    
    ''' <param name="node">Node to retrieve information from the XmlDocument</param>    
    ''' <param name="document">XmlDocument to retrieve information.</param>    
    ''' <remarks></remarks>
    Private Sub FetchChildren(ByVal node As XmlNode, ByVal document As XmlDocument)
        ' Each child is rebuilt from the global node and replaces the empty instance created
        ' in the constructor.
        mglobalarblist = GlobalARBList.GetGlobalArbList(node)
        mfunctionkeylist = FunctionKeyList.GetFunctionKeyList(node, document)
        mglobalfieldlist = GlobalFieldList.GetGlobalFieldList(node)
        mfieldattributes = FieldAttribute.GetFieldAttribute(node)
        merrorattributes = ErrorAttribute.GetErrorAttribute(node)
        mwindowattributes = WindowAttribute.GetWindowAttribute(node)
    End Sub

#End Region

#Region " Properties and Methods "

#Region " Properties "


    ''' <summary>
    ''' Defaults that stay in place when IsEdwinFile is False.
    ''' </summary>
    Dim mFirstForm As String = String.Empty
    Dim mWindowLine As Short = 0
    Dim mFormNameLength As Short = 0
    Dim mglobalFieldNameLength As Short = 0
    Dim mfKeysLabelLength As Short = 0
    Dim mfieldNameLength As Short = 0
    Dim mIsEdwinFile As Boolean = False
    Dim mglobalarblist As GlobalARBList
    Dim mfunctionkeylist As FunctionKeyList
    Dim mglobalfieldlist As GlobalFieldList
    Dim mfieldattributes As FieldAttribute
    Dim merrorattributes As ErrorAttribute
    Dim mwindowattributes As WindowAttribute

#End Region

#Region " Methods "
    'All business methods are on the head of the file.
#End Region

#End Region

#Region "Nested Classes "

    ''' <summary>
    ''' Serializable structure for passing objects between boundaries.
    ''' If you need to filter your select/fetches then include it in
    ''' this structure.
    ''' </summary>    
    ''' <remarks></remarks>
    <Serializable()> _
    Private Class Criteria

        ''' <summary>
        ''' Carries no filter. Only the first world/global element is ever loaded.
        ''' </summary>
        Public Sub New()
            'no params yet
        End Sub

    End Class

#End Region

End Class
