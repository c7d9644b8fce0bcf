' Loads and saves the global settings of the project XML document as a CSLA editable root object.
' It owns six children: conversion, function key and global field lists, and field, error and
' window attribute objects. Fetch reads beltevan/design/global and, when that section is absent,
' reads beltevan/global and sets mCreateDesignSection, so the next Update builds the design
' section and writes every child into it. Insert writes beltevan/global in either the forms file
' or the compile document, depending on mCompileMode. Property setters raise mGlobalChanged
' through SetGlobalChanged, which is a no-op on compile-mode objects. After each successful save,
' the name and label lengths are passed on to BELTEVANDefinitions.
Imports System.Xml
Imports Csla

''' <summary>
''' Root object for the global section of the project XML file. A design copy lives under
''' beltevan/design/global. Compile output and files without a design copy use beltevan/global.
''' </summary>
<Serializable()> _
Public Class GlobalData
    Inherits BusinessBase(Of GlobalData)

    ''' <summary>
    ''' Holds 1 for compile objects and objects read from beltevan/global, and 2 for design objects.
    ''' GetIdValue returns it as the CSLA identity.
    ''' </summary>
    Private mid As Integer = 0
    Private mfirstForm As String = String.Empty
    Private mwindowLine As Short = 0
    Private mformNameLength As Short = 0
    Private mglobalFieldNameLength As Short = 0
    Private mfKeysLabelLength As Short = 0
    Private mfieldNameLength As Short = 0
    Private mnumSaveFields As Short = 0
    Private mnumForms As Short = 0
    Private mmaxFields As Short = 0
    Private mmaxData As Short = 0
    Private mCompiled As String = String.Empty
    Private mBELTEVAN2XMLVersion As String = String.Empty
    Private mEZVXMLVersion As String = String.Empty
    ''' <summary>
    ''' Raised by any property change outside compile mode and stored as the global_changed
    ''' attribute. ExecuteUpdate clears it before writing in compile mode, or when it writes under
    ''' the design element.
    ''' </summary>
    Private mGlobalChanged As Boolean = False 'set at compile 
    ''' <summary>
    ''' Set when the fetch fell back to beltevan/global, so the next update creates the design copy.
    ''' </summary>
    Private mCreateDesignSection As Boolean = False
    ''' <summary>
    ''' Assigned only by SetPeltaDorVersion, which uses the running assembly version, or read from
    ''' the peltador_version attribute. It has no setter.
    ''' </summary>
    Private mPeltaDorVersion As String = String.Empty

    ''' <summary>
    ''' The children start as empty new instances, so a freshly created object can be filled by
    ''' CopyGlobalData and saved. FetchChildren replaces all six with the instances read from the
    ''' XML node.
    ''' </summary>
    Private mglobalarblist As GlobalARBList = GlobalARBList.NewGlobalArbList
    Private mfunctionkeylist As FunctionKeyList = FunctionKeyList.NewFunctionKeyList
    Private mglobalfieldlist As GlobalFieldList = GlobalFieldList.NewGlobalFieldList
    Private mfieldattributes As FieldAttribute = FieldAttribute.NewFieldAttribute
    Private merrorattributes As ErrorAttribute = ErrorAttribute.NewErrorAttribute
    Private mwindowattributes As WindowAttribute = WindowAttribute.NewWindowAttribute

    ''' <summary>
    ''' Set only in DataPortal_Create for compile criteria. It selects the Compile document on save,
    ''' makes SetGlobalChanged do nothing, and keeps the compile timestamp in ExecuteUpdate.
    ''' </summary>
    Private mCompileMode As Boolean = False

#Region " Properties "
    <System.ComponentModel.DataObjectField(True, False)> _
    Public ReadOnly Property ID() As Integer
        Get
            ' The True argument makes CanReadProperty throw instead of returning False when
            ' reading is refused. AddAuthorizationRules registers no roles, so these checks have
            ' nothing to deny.
            CanReadProperty("ID", True)
            Return mid
        End Get
    End Property

    Public Property FirstForm() As String
        Get
            CanReadProperty("FirstForm", True)
            Return mfirstForm
        End Get
        Set(ByVal Value As String)
            CanWriteProperty("FirstForm", True)
            ' Nothing is turned into an empty string so the Equals call below cannot fail on
            ' Nothing, and the field stays non-null when it is written as an XML attribute.
            If Value Is Nothing Then Value = String.Empty
            ' The Equals guard means that assigning the value already held neither marks the
            ' object dirty nor raises the global changed flag.
            If Not mfirstForm.Equals(value) Then
                mfirstForm = Value
                ' PropertyHasChanged marks the object dirty, reruns the validation rules for this
                ' property and raises PropertyChanged. SetGlobalChanged then raises the persisted
                ' flag, unless this is a compile object.
                PropertyHasChanged("FirstForm")
                SetGlobalChanged(True)
            End If
        End Set
    End Property

    Public Property WindowLine() As Short
        Get
            CanReadProperty("WindowLine", True)
            Return mwindowLine
        End Get
        Set(ByVal Value As Short)
            CanWriteProperty("WindowLine", True)
            ' The Short properties below use the same guard-then-notify pattern. Only a real
            ' change marks the object dirty and raises the global changed flag.
            If Not mwindowLine.Equals(Value) Then
                mwindowLine = Value
                PropertyHasChanged("WindowLine")
                SetGlobalChanged(True)
            End If
        End Set
    End Property

    Public Property FormNameLength() As Short
        Get
            CanReadProperty("FormNameLength", True)
            Return mformNameLength
        End Get
        Set(ByVal Value As Short)
            CanWriteProperty("FormNameLength", True)
            If Not mformNameLength.Equals(Value) Then
                mformNameLength = Value
                PropertyHasChanged("FormNameLength")
                SetGlobalChanged(True)
            End If
        End Set
    End Property

    Public Property GlobalFieldNameLength() As Short
        Get
            CanReadProperty("GlobalFieldNameLength", True)
            Return mglobalFieldNameLength
        End Get
        Set(ByVal Value As Short)
            CanWriteProperty("GlobalFieldNameLength", True)
            If Not mglobalFieldNameLength.Equals(Value) Then
                mglobalFieldNameLength = Value
                PropertyHasChanged("GlobalFieldNameLength")
                SetGlobalChanged(True)
            End If
        End Set
    End Property

    Public Property FKeysLabelLength() As Short
        Get
            CanReadProperty("FKeysLabelLength", True)
            Return mfKeysLabelLength
        End Get
        Set(ByVal Value As Short)
            CanWriteProperty("FKeysLabelLength", True)
            If Not mfKeysLabelLength.Equals(Value) Then
                mfKeysLabelLength = Value
                PropertyHasChanged("FKeysLabelLength")
                SetGlobalChanged(True)
            End If
        End Set
    End Property

    Public Property FieldNameLength() As Short
        Get
            CanReadProperty("FieldNameLength", True)
            Return mfieldNameLength
        End Get
        Set(ByVal Value As Short)
            CanWriteProperty("FieldNameLength", True)
            If Not mfieldNameLength.Equals(Value) Then
                mfieldNameLength = Value
                PropertyHasChanged("FieldNameLength")
                SetGlobalChanged(True)
            End If
        End Set
    End Property

    Public Property NumSaveFields() As Short
        Get
            CanReadProperty("NumSaveFields", True)
            Return mnumSaveFields
        End Get
        Set(ByVal Value As Short)
            CanWriteProperty("NumSaveFields", True)
            If Not mnumSaveFields.Equals(Value) Then
                mnumSaveFields = Value
                PropertyHasChanged("NumSaveFields")
                SetGlobalChanged(True)
            End If
        End Set
    End Property

    Public Property NumForms() As Short
        Get
            CanReadProperty("NumForms", True)
            Return mnumForms
        End Get
        Set(ByVal Value As Short)
            CanWriteProperty("NumForms", True)
            If Not mnumForms.Equals(Value) Then
                mnumForms = Value
                PropertyHasChanged("NumForms")
                SetGlobalChanged(True)
            End If
        End Set
    End Property

    Public Property MaxFields() As Short
        Get
            CanReadProperty("MaxFields", True)
            Return mmaxFields
        End Get
        Set(ByVal Value As Short)
            CanWriteProperty("MaxFields", True)
            If Not mmaxFields.Equals(Value) Then
                mmaxFields = Value
                PropertyHasChanged("MaxFields")
                SetGlobalChanged(True)
            End If
        End Set
    End Property

    Public Property MaxData() As Short
        Get
            CanReadProperty("MaxData", True)
            Return mmaxData
        End Get
        Set(ByVal Value As Short)
            CanWriteProperty("MaxData", True)
            If Not mmaxData.Equals(Value) Then
                mmaxData = Value
                PropertyHasChanged("MaxData")
                SetGlobalChanged(True)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A compile object starts with a date-and-time stamp here. A design object starts with "0",
    ''' and ExecuteUpdate writes "0" again on every non-compile save.
    ''' </summary>
    Public Property Compiled() As String
        Get
            CanReadProperty("Compiled", True)
            Return mCompiled
        End Get
        Set(ByVal Value As String)
            CanWriteProperty("Compiled", True)
            If Value Is Nothing Then Value = String.Empty
            If Not mCompiled.Equals(Value) Then
                mCompiled = Value
                PropertyHasChanged("Compiled")
                SetGlobalChanged(True)
            End If
        End Set
    End Property

    Public Property BELTEVAN2XMLVersion() As String
        Get
            CanReadProperty("BELTEVAN2XMLVersion", True)
            Return mBELTEVAN2XMLVersion
        End Get
        Set(ByVal Value As String)
            CanWriteProperty("BELTEVAN2XMLVersion", True)
            If Value Is Nothing Then Value = String.Empty
            If Not mBELTEVAN2XMLVersion.Equals(Value) Then
                mBELTEVAN2XMLVersion = Value
                PropertyHasChanged("BELTEVAN2XMLVersion")
                SetGlobalChanged(True)
            End If
        End Set
    End Property

    Public Property EZVXMLVersion() As String
        Get
            CanReadProperty("EZVXMLVersion", True)
            Return mEZVXMLVersion
        End Get
        Set(ByVal Value As String)
            CanWriteProperty("EZVXMLVersion", True)
            If Value Is Nothing Then Value = String.Empty
            If Not mEZVXMLVersion.Equals(Value) Then
                mEZVXMLVersion = Value
                PropertyHasChanged("EZVXMLVersion")
                SetGlobalChanged(True)
            End If
        End Set
    End Property

    ''' <summary>
    ''' It has no setter, so the only way to change it is SetPeltaDorVersion.
    ''' </summary>
    Public ReadOnly Property PeltaDorVersion() As String
        Get
            CanReadProperty("PeltaDorVersion", True)
            Return mPeltaDorVersion
        End Get
    End Property

    ''' <summary>
    ''' It has no CanReadProperty check. The value reflects either the stored global_changed
    ''' attribute or later edits.
    ''' </summary>
    Public ReadOnly Property GlobalChanged() As Boolean
        Get
            Return mGlobalChanged
        End Get
    End Property

    ''' <summary>
    ''' Friend so the child lists can receive it during AddChildren and decide how to write into a
    ''' newly created design section.
    ''' </summary>
    Friend ReadOnly Property CreateDesignSection() As Boolean
        Get
            Return mCreateDesignSection
        End Get
    End Property

    ''' <summary>
    ''' Each accessor returns the live child instance, not a copy. Edits made through it count
    ''' toward IsDirty and IsValid and are written by UpdateChildren.
    ''' </summary>
    Public ReadOnly Property Globalarblist() As GlobalARBList
        Get
            CanReadProperty("Globalarblist", True)
            Return mglobalarblist
        End Get
    End Property

    Public ReadOnly Property Functionkeylist() As FunctionKeyList
        Get
            CanReadProperty("Functionkeylist", True)
            Return mfunctionkeylist
        End Get
    End Property

    Public ReadOnly Property Globalfieldlist() As GlobalFieldList
        Get
            CanReadProperty("Globalfieldlist", True)
            Return mglobalfieldlist
        End Get
    End Property

    Public ReadOnly Property Fieldattributes() As FieldAttribute
        Get
            CanReadProperty("Fieldattributes", True)
            Return mfieldattributes
        End Get
    End Property

    Public ReadOnly Property Errorattributes() As ErrorAttribute
        Get
            CanReadProperty("Errorattributes", True)
            Return merrorattributes
        End Get
    End Property

    Public ReadOnly Property Windowattributes() As WindowAttribute
        Get
            CanReadProperty("Windowattributes", True)
            Return mwindowattributes
        End Get
    End Property

#End Region 'Properties

    Public Overrides ReadOnly Property IsValid() As Boolean
        Get
            ' The object is valid only if its own rules and all six children are valid. One broken
            ' child makes the whole root invalid, and CSLA's Save then refuses to save it.
            If MyBase.IsValid AndAlso _
            mglobalarblist.IsValid AndAlso _
            mfunctionkeylist.IsValid AndAlso _
            mglobalfieldlist.IsValid AndAlso _
            mfieldattributes.IsValid AndAlso _
            merrorattributes.IsValid AndAlso _
            mwindowattributes.IsValid Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            ' A change in any child makes the root dirty, so Save goes ahead even when only a list
            ' changed. Insert and Update still check MyBase.IsDirty alone to decide whether this
            ' object's own attributes are rewritten. When nothing is dirty the getter falls
            ' through and returns the Boolean default, False.
            If MyBase.IsDirty OrElse _
            mglobalarblist.IsDirty OrElse _
            mfunctionkeylist.IsDirty OrElse _
            mglobalfieldlist.IsDirty OrElse _
            mfieldattributes.IsDirty OrElse _
            merrorattributes.IsDirty OrElse _
            mwindowattributes.IsDirty Then _
            Return True

        End Get
    End Property

    Protected Overrides Function GetIdValue() As Object
        Return mid
    End Function

    Public Sub SetPeltaDorVersion()
        ' Uses the running application's version. On a compile object the SetGlobalChanged call
        ' below does nothing, because mCompileMode is already set.
        mPeltaDorVersion = My.Application.Info.Version.ToString
        PropertyHasChanged("PeltaDorVersion")
        SetGlobalChanged(True)
    End Sub

    ''' <summary>
    ''' Builds a new object holding this object's settings, function keys, global fields,
    ''' conversions and display attributes. NumSaveFields counts the copied global fields, NumForms,
    ''' MaxFields, MaxData and Compiled start at zero or empty, and the designer version comes from
    ''' the running assembly. With CompileMode set, the copy saves to the Compile document.
    ''' </summary>
    Public Function CopyGlobalData(Optional ByVal CompileMode As Boolean = False) As GlobalData
        ' NewGlobalData runs DataPortal_Create. With CompileMode set, mCompileMode is already True
        ' before the setters below run, so they leave mGlobalChanged untouched. On a design copy,
        ' each setter that changes a value raises the flag.
        Dim newglobaldata As GlobalData = GlobalData.NewGlobalData(CompileMode)
        Dim keyIndex As Integer
        Dim fieldIndex As Integer
        Dim arbIndex As Integer
        With newglobaldata
            .FirstForm = mfirstForm
            .WindowLine = mwindowLine
            .FormNameLength = mformNameLength
            .GlobalFieldNameLength = mglobalFieldNameLength
            .FKeysLabelLength = mfKeysLabelLength
            .FieldNameLength = mfieldNameLength
            .NumSaveFields = 0
            .NumForms = 0
            .MaxFields = 0
            .MaxData = 0
            .Compiled = String.Empty
            .BELTEVAN2XMLVersion = mBELTEVAN2XMLVersion
            .EZVXMLVersion = mEZVXMLVersion
            .SetPeltaDorVersion()
            If mfunctionkeylist.Count > 0 Then
                For keyIndex = 0 To mfunctionkeylist.Count - 1
                    ' Keys are numbered by position from 1, so the third entry becomes key 3. The
                    ' labels are then set through index keyIndex, which relies on each Assign adding
                    ' one entry at the end. CByte throws OverflowException beyond 255 entries.
                    .Functionkeylist.Assign(CByte(keyIndex + 1))
                    .Functionkeylist(keyIndex).Label1 = mfunctionkeylist(keyIndex).Label1
                    .Functionkeylist(keyIndex).Label2 = mfunctionkeylist(keyIndex).Label2
                Next
            End If
            If mglobalfieldlist.Count > 0 Then
                For fieldIndex = 0 To mglobalfieldlist.Count - 1
                    ' Each global field is added with its name, type, length and initial value, in
                    ' source order, so positions in the copy match the original.
                    .Globalfieldlist.Assign(mglobalfieldlist(fieldIndex).FieldName, mglobalfieldlist(fieldIndex).Type, mglobalfieldlist(fieldIndex).Length, mglobalfieldlist(fieldIndex).Init)
                Next
                ' Makes the copy's count match its field list. Insert and Update recompute it from
                ' the list before writing anyway.
                .NumSaveFields = CShort(mglobalfieldlist.Count)
            End If
            If mglobalarblist.Count > 0 Then
                For arbIndex = 0 To mglobalarblist.Count - 1
                    ' The stored conversion way is cast back to GlobalARB.ConvType, because Assign
                    ' takes the enum rather than the stored value.
                    .Globalarblist.Assign(CType(mglobalarblist(arbIndex).ConversionWay, GlobalARB.ConvType), mglobalarblist(arbIndex).ConversionFrom, mglobalarblist(arbIndex).ConversionTo)
                Next
            End If
            ' The attributes are copied one flag at a time into the copy's own attribute objects,
            ' so later edits to one object do not show in the other.
            .Errorattributes.Blink = merrorattributes.Blink
            .Errorattributes.Halfbright = merrorattributes.Halfbright
            .Errorattributes.Inverse = merrorattributes.Inverse
            .Errorattributes.Underline = merrorattributes.Underline
            .Fieldattributes.Blink = mfieldattributes.Blink
            .Fieldattributes.Halfbright = mfieldattributes.Halfbright
            .Fieldattributes.Inverse = mfieldattributes.Inverse
            .Fieldattributes.Security = mfieldattributes.Security
            .Fieldattributes.Underline = mfieldattributes.Underline
            .Windowattributes.Blink = mwindowattributes.Blink
            .Windowattributes.Halfbright = mwindowattributes.Halfbright
            .Windowattributes.Inverse = mwindowattributes.Inverse
            .Windowattributes.Underline = mwindowattributes.Underline
        End With

        Return newglobaldata

    End Function

    ''' <summary>
    ''' In compile mode the flag is left as it is, so setters and child-list changes on a compile
    ''' object never raise it.
    ''' </summary>
    Private Sub SetGlobalChanged(ByVal Changed As Boolean)
        If Not mCompileMode Then
            mGlobalChanged = Changed
        End If
    End Sub

    Public Overrides Function ToString() As String
        Return "Global Data"
    End Function

    Protected Overrides Sub AddBusinessRules()
        ' Both custom rules are keyed to FirstForm, so they rerun whenever FirstForm changes
        ' through PropertyHasChanged.
        ValidationRules.AddRule(AddressOf CustomRules.CheckFirstForm, "FirstForm")
        ValidationRules.AddRule(AddressOf CustomRules.CheckFormNameLength, "FirstForm")

        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringRequired, "ID")
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringMaxLength, New Validation.CommonRules.MaxLengthRuleArgs("ID", 10))
        ' A FirstForm of 16 characters breaks this rule, and IsValid turns False until it is
        ' shortened to 15 or fewer.
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringMaxLength, New Validation.CommonRules.MaxLengthRuleArgs("FirstForm", 15))

        ' Both version strings must be non-empty and at most 50 characters. A new object fails
        ' these rules until they are set, as CopyGlobalData does.
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringRequired, "BELTEVAN2XMLVersion")
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringMaxLength, New Validation.CommonRules.MaxLengthRuleArgs("BELTEVAN2XMLVersion", 50))
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringRequired, "EZVXMLVersion")
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringMaxLength, New Validation.CommonRules.MaxLengthRuleArgs("EZVXMLVersion", 50))

        MyBase.AddBusinessRules()
    End Sub

    ''' <summary>
    ''' No roles are added here, so the CanReadProperty and CanWriteProperty calls find no
    ''' restriction to enforce.
    ''' </summary>
    Protected Overrides Sub AddAuthorizationRules()

    End Sub

#Region " Factory Methods "

    ''' <summary>
    ''' All four checks return True, so the SecurityException branches in the factories and in Save
    ''' are never taken with this code.
    ''' </summary>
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

    ''' <summary>
    ''' Private, so instances come only from the factory methods through the data portal.
    ''' </summary>
    Private Sub New()

    End Sub

    Public Shared Function NewGlobalData(Optional ByVal CompileMode As Boolean = False) As GlobalData

        If Not CanAddObject() Then _
            Throw New System.Security.SecurityException("User not authorized to add GlobalData")

        ' The RunLocal attribute on DataPortal_Create means the create step runs locally, with the
        ' criteria's CompileMode deciding how the object is set up.
        Return DataPortal.Create(Of GlobalData)(New Criteria(CompileMode))

    End Function

    Public Shared Function GetGlobalData() As GlobalData

        If Not CanGetObject() Then _
           Throw New System.Security.SecurityException("User not authorized to view GlobalData")

        ' The default Criteria has CompileMode False, so a fetched object is never a compile
        ' object and always reads the FormsFile connection.
        Return DataPortal.Fetch(Of GlobalData)(New Criteria())

    End Function

    Public Shared Sub DeleteGlobalData()

        If Not CanDeleteObject() Then _
            Throw New System.Security.SecurityException("User not authorized to remove GlobalData")

        ' The delete only removes the design section. The top-level beltevan/global section is
        ' left in place.
        DataPortal.Delete(New Criteria())

    End Sub

#End Region

    ''' <summary>
    ''' Only the first matching authorization branch is tested. With all four checks returning True,
    ''' execution always reaches the save.
    ''' </summary>
    Public Overrides Function Save() As GlobalData
        If Me.IsDeleted AndAlso Not CanDeleteObject() Then
            Throw New System.Security.SecurityException("User not authorized to remove a GlobalData")
        ElseIf Me.IsNew AndAlso Not CanAddObject() Then
            Throw New System.Security.SecurityException("User not authorized to add a GlobalData")
        ElseIf Not CanEditObject() Then
            Throw New System.Security.SecurityException("User not authorized to update a GlobalData")
        End If

        ' Changes in the conversion, key or field lists raise the persisted flag before saving.
        ' The three attribute objects are not checked here, although IsDirty counts them.
        ' MyBase.Save then sends a new object to DataPortal_Insert and an existing one to
        ' DataPortal_Update.
        If (mglobalarblist.IsDirty OrElse mglobalfieldlist.IsDirty OrElse mfunctionkeylist.IsDirty) Then
            SetGlobalChanged(True)
        End If

        Return MyBase.Save()
    End Function


#Region " DataPortal Methods "

    ''' <summary>
    ''' Carries CompileMode only to DataPortal_Create. Fetch and Delete pass the default, False.
    ''' </summary>
    <Serializable()> _
    Private Class Criteria
        Public CompileMode As Boolean = False
        Public Sub New()
        End Sub
        Public Sub New(ByVal CompileMode As Boolean)
            Me.CompileMode = CompileMode
        End Sub
    End Class

    <RunLocal()> _
    Private Sub DataPortal_Create(ByVal criteria As Criteria)
        If criteria.CompileMode Then
            ' The stamp is eight digits of date followed by four of hour and minute, twelve
            ' characters in all, taken from the current local time.
            mid = 1
            mCompiled = Format(Now.Date, "yyyyMMdd")
            mCompiled &= Format(Now.ToLocalTime, "HHmm")
            ' Set before SetPeltaDorVersion, so that call does not raise the changed flag on a
            ' compile object.
            mCompileMode = criteria.CompileMode
            SetPeltaDorVersion()
        Else
            ' A design object gets ID 2 and compiled "0", the same values that Fetch and
            ' ExecuteUpdate use for design data.
            mid = 2
            mCompiled = "0"
        End If

        ' Runs every rule on the new object, so empty version strings and FirstForm show as broken
        ' rules right away.
        ValidationRules.CheckRules()

    End Sub

    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)

        Dim doc As New XmlDocument
        Dim myConnection As Boolean

        ' Fills doc from the FormsFile connection. Fetch never reads the Compile document.
        myConnection = ConnectionManager.GetConnection(doc, "FormsFile")

        Try
            ExecuteFetch(doc, criteria)
        Catch
            Throw
        Finally
            doc = Nothing
        End Try

    End Sub

    Private Sub ExecuteFetch(ByVal document As XmlDocument, ByVal criteria As Criteria)

        Dim node As XmlNode
        Dim xPath As String

        'create a filter
        xPath = "beltevan/design/global"

        'get the node
        node = document.SelectSingleNode(xPath)
        ' Falls back to the top-level section and marks it for copying into a design section on
        ' the next Update. If neither section exists, node stays Nothing and FetchObject throws a
        ' NullReferenceException on node.ParentNode.
        If node Is Nothing Then
            xPath = "beltevan/global"
            node = document.SelectSingleNode(xPath)
            mCreateDesignSection = True
        End If

        'populate the object's fields
        FetchObject(node)
        ' Rules are checked after the fields are loaded and before the children replace the empty
        ' defaults.
        ValidationRules.CheckRules()

        'populate the GlobalData child collections
        FetchChildren(node, document)

    End Sub

    Private Sub FetchObject(ByVal node As XmlNode)

        ' ID follows the section that was read: 1 for beltevan/global, 2 for beltevan/design/global.
        ' DataPortal_Create uses the same numbers for compile and design objects.
        If node.ParentNode.Name = "beltevan" Then
            mid = 1
        Else
            mid = 2
        End If
        ' These attribute names must match the ones ExecuteInsert and ExecuteUpdate write.
        ' Renaming one means changing all three methods.
        mfirstForm = XMLFunctions.GetString(node, "first_form")
        mwindowLine = XMLFunctions.GetShort(node, "window_line")
        mformNameLength = XMLFunctions.GetShort(node, "form_name_length")
        mglobalFieldNameLength = XMLFunctions.GetShort(node, "global_field_name_length")
        mfKeysLabelLength = XMLFunctions.GetShort(node, "fkeys_label_length")
        mfieldNameLength = XMLFunctions.GetShort(node, "field_name_length")
        mnumSaveFields = XMLFunctions.GetShort(node, "num_save_fields")
        mnumForms = XMLFunctions.GetShort(node, "num_forms")
        mmaxFields = XMLFunctions.GetShort(node, "max_fields")
        mmaxData = XMLFunctions.GetShort(node, "max_data")
        mCompiled = XMLFunctions.GetString(node, "compiled")
        mBELTEVAN2XMLVersion = XMLFunctions.GetString(node, "beltevan2xml_version")
        mEZVXMLVersion = XMLFunctions.GetString(node, "ezvxml_version")
        mPeltaDorVersion = XMLFunctions.GetString(node, "peltador_version")
        ' Read straight into the field, bypassing SetGlobalChanged, so the stored flag is kept
        ' exactly as saved.
        mGlobalChanged = XMLFunctions.GetBoolean(node, "global_changed")

    End Sub

    Private Sub FetchChildren(ByVal node As XmlNode, ByVal document As XmlDocument)

        ' Each child reads its part from the same global node. The function key list also receives
        ' the whole document.
        mglobalarblist = GlobalArbList.GetGlobalArbList(node)
        mfunctionkeylist = FunctionKeyList.GetFunctionKeyList(node, document)
        mglobalfieldlist = GlobalFieldList.GetGlobalFieldList(node)
        mfieldattributes = FieldAttribute.GetFieldAttribute(node)
        merrorattributes = ErrorAttribute.GetErrorAttribute(node)
        mwindowattributes = WindowAttribute.GetWindowAttribute(node)

    End Sub

    Protected Overrides Sub DataPortal_Insert()

        Dim document As New XmlDocument
        Dim node As XmlNode
        Dim pnode As XmlNode
        Dim xPath As String
        Dim myConnection As Boolean
        Try
            ' The count goes through the property setter. For example, with three fields and a
            ' stored value of 2, the setter marks the object dirty and raises the flag, so
            ' ExecuteInsert then runs.
            NumSaveFields = CShort(mglobalfieldlist.Count)
            myConnection = False
            If mCompileMode Then
                ' Compile objects write to the Compile document and design objects to the
                ' FormsFile document.
                myConnection = ConnectionManager.GetConnection(document, "Compile")
            Else
                myConnection = ConnectionManager.GetConnection(document, "FormsFile")
            End If
            
            'create a filter
            xPath = "beltevan/global"
            ' Insert always writes the top-level beltevan/global section and adds it under the beltevan root
            ' when it is missing. Without an beltevan root, pnode is Nothing and AppendChild fails.
            node = document.SelectSingleNode(xPath)
            If node Is Nothing Then
                node = document.CreateElement("global")
                pnode = document.SelectSingleNode("beltevan")
                pnode.AppendChild(node)
            End If

            ' This object's attributes are written only when it is dirty, while the children are
            ' always handed to UpdateChildren. IsNew is True here, so that call creates the child
            ' containers.
            If MyBase.IsDirty Then
                ExecuteInsert(node, document)
            End If
            UpdateChildren(node, document)

            If mCompileMode Then

                ' The document is persisted only after both the attributes and the children have
                ' been written into it.
                ConnectionManager.SaveDocument("Compile")
            Else
                ConnectionManager.SaveDocument("FormsFile")
            End If
            ' Passes the saved name and label lengths to BELTEVANDefinitions after each successful
            ' write.
            SetBELTEVANDefinitions()
        Catch
            Throw
        Finally
            document = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Writes every scalar field as an attribute of the global element. Short values are written
    ''' with ToString, and the flag is written through AddBooleanAttribute.
    ''' </summary>
    Private Sub ExecuteInsert(ByVal node As XmlNode, ByVal document As XmlDocument)

        'insert the GlobalData
        XMLFunctions.AddAttribute(node, document, "first_form", mfirstForm)
        XMLFunctions.AddAttribute(node, document, "window_line", mwindowLine.ToString)
        XMLFunctions.AddAttribute(node, document, "form_name_length", mformNameLength.ToString)
        XMLFunctions.AddAttribute(node, document, "global_field_name_length", mglobalFieldNameLength.ToString)
        XMLFunctions.AddAttribute(node, document, "fkeys_label_length", mfKeysLabelLength.ToString)
        XMLFunctions.AddAttribute(node, document, "field_name_length", mfieldNameLength.ToString)
        XMLFunctions.AddAttribute(node, document, "num_save_fields", mnumSaveFields.ToString)
        XMLFunctions.AddAttribute(node, document, "num_forms", mnumForms.ToString)
        XMLFunctions.AddAttribute(node, document, "max_fields", mmaxFields.ToString)
        XMLFunctions.AddAttribute(node, document, "max_data", mmaxData.ToString)
        XMLFunctions.AddAttribute(node, document, "compiled", mCompiled)
        XMLFunctions.AddAttribute(node, document, "beltevan2xml_version", mBELTEVAN2XMLVersion)
        XMLFunctions.AddAttribute(node, document, "ezvxml_version", mEZVXMLVersion)
        XMLFunctions.AddAttribute(node, document, "peltador_version", mPeltaDorVersion)
        XMLFunctions.AddBooleanAttribute(node, document, "global_changed", mGlobalChanged)

    End Sub

    Protected Overrides Sub DataPortal_Update()

        Dim document As New XmlDocument
        Dim node As XmlNode
        Dim xPath As String
        Dim myConnection As Boolean
        Try
            ' As in Insert, a count change marks the object dirty, so the attributes below are
            ' rewritten.
            NumSaveFields = CShort(mglobalfieldlist.Count)
            'create a filter
            myConnection = False
            If mCompileMode Then
                myConnection = ConnectionManager.GetConnection(document, "Compile")
            Else
                myConnection = ConnectionManager.GetConnection(document, "FormsFile")
            End If
            ' Update writes to the design copy when one exists, and otherwise to the top-level
            ' section.
            xPath = "beltevan/design/global"
            node = document.SelectSingleNode(xPath)
            If node Is Nothing Then
                xPath = "beltevan/global"
                node = document.SelectSingleNode(xPath)
            End If
            ' Before the design copy is made, the top-level section it came from is marked as
            ' changed and not compiled.
            If mCreateDesignSection Then
                XMLFunctions.SetAttribute(node, document, "global_changed", "1")
                XMLFunctions.SetAttribute(node, document, "compiled", "0")
                'create a filter
                xPath = "beltevan/design"
                Dim ps As XmlNode = document.SelectSingleNode(xPath)
                ' When there is no design element, the design element and its empty global child
                ' are built under the root.
                If ps Is Nothing Then
                    Dim x As XmlNode = document.SelectSingleNode("beltevan")
                    Dim p As XmlNode = document.CreateElement("design")
                    Dim c As XmlNode = document.CreateElement("global")
                    p.AppendChild(c)
                    x.AppendChild(p)
                Else
                    ' The new global element goes in front of an existing forms element, so the
                    ' global section comes before the forms inside the design element.
                    Dim f As XmlNode = ps.SelectSingleNode("forms")
                    Dim c As XmlNode = document.CreateElement("global")
                    If f IsNot Nothing Then
                        ps.InsertBefore(c, f)
                    Else
                        ps.AppendChild(c)
                    End If
                End If
                ' From here on, node is the new empty design section, so the attributes and
                ' children below are written there and not into the top-level section.
                node = document.SelectSingleNode("beltevan/design/global")
            End If
            ' A new design section is written in full even when nothing is dirty, because it
            ' starts with no attributes at all. Because this is Or and not OrElse, both operands
            ' are evaluated.
            If MyBase.IsDirty Or mCreateDesignSection Then
                ExecuteUpdate(node, document)
            End If
            ' While mCreateDesignSection is set, UpdateChildren takes the AddChildren path and
            ' creates the child containers in the new section.
            UpdateChildren(node, document)
            If mCompileMode Then
                ConnectionManager.SaveDocument("Compile")
            Else
                ConnectionManager.SaveDocument("FormsFile")
            End If
            ' The flag is cleared only after the document is saved. If any earlier step throws, it
            ' stays set.
            mCreateDesignSection = False
            SetBELTEVANDefinitions()
        Catch
            Throw
        Finally
            document = Nothing
        End Try

    End Sub

    Private Sub ExecuteUpdate(ByVal node As XmlNode, ByVal document As XmlDocument)

        'update the GlobalData
        XMLFunctions.SetAttribute(node, document, "first_form", mfirstForm)
        XMLFunctions.SetAttribute(node, document, "window_line", mwindowLine.ToString)
        XMLFunctions.SetAttribute(node, document, "form_name_length", mformNameLength.ToString)
        XMLFunctions.SetAttribute(node, document, "global_field_name_length", mglobalFieldNameLength.ToString)
        XMLFunctions.SetAttribute(node, document, "fkeys_label_length", mfKeysLabelLength.ToString)
        XMLFunctions.SetAttribute(node, document, "field_name_length", mfieldNameLength.ToString)
        XMLFunctions.SetAttribute(node, document, "num_save_fields", mnumSaveFields.ToString)
        XMLFunctions.SetAttribute(node, document, "num_forms", mnumForms.ToString)
        XMLFunctions.SetAttribute(node, document, "max_fields", mmaxFields.ToString)
        XMLFunctions.SetAttribute(node, document, "max_data", mmaxData.ToString)
        ' Design saves always store "0". Compile saves keep the timestamp set at creation.
        If Not mCompileMode Then
            mCompiled = "0"
        End If
        XMLFunctions.SetAttribute(node, document, "compiled", mCompiled)
        XMLFunctions.SetAttribute(node, document, "beltevan2xml_version", mBELTEVAN2XMLVersion)
        XMLFunctions.SetAttribute(node, document, "ezvxml_version", mEZVXMLVersion)
        XMLFunctions.SetAttribute(node, document, "peltador_version", mPeltaDorVersion)
        ' The flag is cleared when writing a compile object or a section under the design element.
        ' A non-compile write to the top-level beltevan/global section keeps the flag as it is.
        If mCompileMode OrElse node.ParentNode.Name.Contains("design") Then
            mGlobalChanged = False
        End If
        XMLFunctions.SetBooleanAttribute(node, document, "global_changed", mGlobalChanged)

    End Sub

    Private Sub UpdateChildren(ByVal node As XmlNode, ByVal document As XmlDocument)
        ' New objects and newly made design sections have no child containers yet, so they are
        ' created. Otherwise the existing containers are updated in place.
        If IsNew OrElse mCreateDesignSection Then
            AddChildren(node, document)
        Else
            ModifyChildren(node, document)
        End If
    End Sub

    ''' <summary>
    ''' Finds or creates the arb, functionkeys and global_fields containers under the global node.
    ''' The three attribute objects receive the global node itself.
    ''' </summary>
    Private Sub AddChildren(ByVal node As XmlNode, ByVal document As XmlDocument)

        Dim nodeT As XmlNode

        nodeT = node.SelectSingleNode("arb")
        If nodeT Is Nothing Then
            nodeT = document.CreateElement("arb")
            node.AppendChild(nodeT)
        End If
        ' The conversion and key lists receive CreateDesignSection. The global field list does not
        ' take it.
        mglobalarblist.Update(nodeT, document, Me, CreateDesignSection)

        nodeT = node.SelectSingleNode("functionkeys")
        If nodeT Is Nothing Then
            nodeT = document.CreateElement("functionkeys")
            node.AppendChild(nodeT)
        End If
        mfunctionkeylist.Update(nodeT, document, Me, CreateDesignSection)

        nodeT = node.SelectSingleNode("global_fields")
        If nodeT Is Nothing Then
            nodeT = document.CreateElement("global_fields")
            node.AppendChild(nodeT)
        End If
        mglobalfieldlist.Update(nodeT, document, Me)

        merrorattributes.Update(node, document, Me)
        mfieldattributes.Update(node, document, Me)
        mwindowattributes.Update(node, document, Me)

    End Sub

    ''' <summary>
    ''' Selects the existing containers without creating them. If one is missing, Nothing is passed
    ''' on to that child's Update.
    ''' </summary>
    Private Sub ModifyChildren(ByVal node As XmlNode, ByVal document As XmlDocument)
        Dim nodeT As XmlNode

        nodeT = node.SelectSingleNode("arb")
        mglobalarblist.Update(nodeT, document, Me, False)

        nodeT = node.SelectSingleNode("functionkeys")
        mfunctionkeylist.Update(nodeT, document, CreateDesignSection, False)

        nodeT = node.SelectSingleNode("global_fields")
        mglobalfieldlist.Update(nodeT, document, Me)

        merrorattributes.Update(node, document, Me)
        mfieldattributes.Update(node, document, Me)
        mwindowattributes.Update(node, document, Me)
    End Sub

   
    Protected Overrides Sub DataPortal_DeleteSelf()
        ' Deleting through Save uses the same path as the shared DeleteGlobalData, with default
        ' criteria.
        DataPortal_Delete(New Criteria())
    End Sub

    Private Sub DataPortal_Delete(ByVal criteria As Criteria)

        Dim doc As New XmlDocument
        Dim node As XmlNode
        Dim xPath As String
        Dim myConnection As Boolean
        Dim pNode As XmlNode

        Try
            ' Delete always works on the FormsFile connection. Once the design section is removed,
            ' the next Fetch falls back to beltevan/global and sets mCreateDesignSection again.
            myConnection = ConnectionManager.GetConnection(doc, "FormsFile")

            'create a filter
            xPath = "beltevan/design/global"
            node = doc.SelectSingleNode(xPath)
            If Not node Is Nothing Then
                pNode = node.ParentNode
                pNode.RemoveChild(node)

                'update the data source
                doc.Save(ConnectionManager.GetFilePath("FormsFile"))
            End If
        Catch
            Throw
        Finally
            doc = Nothing
        End Try

    End Sub


    ''' <summary>
    ''' Passes the field-name, form-name and key-label lengths, in that order. Insert and Update
    ''' call this only after the document has been saved.
    ''' </summary>
    Private Sub SetBELTEVANDefinitions()
        BELTEVANDefinitions.SetBELTEVANDefinitions(mfieldNameLength, mformNameLength, mfKeysLabelLength)
    End Sub
#End Region ' DataPortal Methods

End Class
