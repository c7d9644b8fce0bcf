' Loads, checks and saves one form definition held in the "FormsFile" XML document through the
' CSLA data portal. A fetch picks a design entry for the id, or else the run-time entry, copies
' its attributes into fields and then builds the function key, field and ARB child lists from that
' node. Saving a new object inserts a design entry and, when the id has none, a run-time entry.
' Saving an existing object saves a cloned FormData under a fresh change alias and then rewrites
' the design node that carries that alias. IsValid and IsDirty combine the form's own state with
' its three child lists, and GenerateARB rebuilds the ARB list from the fields and the global
' conversion table.
Imports System.Security.Permissions
Imports System.Xml
Imports Csla
Imports Csla.Validation


''' <summary>
''' One data-entry screen held in the "FormsFile" XML document. Dated design versions sit under
''' beltevan/design/forms and one run-time entry per id sits under beltevan/forms. The object owns its
''' function key, field and ARB child lists.
''' </summary>
<Serializable()> Public Class FormDataMaintenance
    Inherits BusinessBase(Of FormDataMaintenance)
#Region "Variables"
    Private mname As String = String.Empty
    ''' <summary>
    ''' Zero means the form has no number yet; DataPortal_Insert then reserves the next one from the
    ''' global form count.
    ''' </summary>
    Private mid As Short = 0
    Private mrepeat As String = String.Empty
    Private mnextOption As String = String.Empty
    Private mnextForm As String = String.Empty
    Private mreproducedFrom As String = String.Empty
    Private mfieldTypeDef As String = String.Empty
    Private mdataTypeDef As String = String.Empty
    ''' <summary>
    ''' Height starts at 1 and width at 0. DataPortal_Create sets the width to 80 for a form created
    ''' without an id.
    ''' </summary>
    Private mheight As Short = 1
    Private mwidth As Short = 0
    Private mmaxFieldId As Integer = 0
    Private mcomments As String = String.Empty
    ''' <summary>
    ''' Read from logically_deleted and written back on insert and update. No setter exists, so only
    ''' a fetch changes it.
    ''' </summary>
    Private mlogicallyDeleted As Boolean = False
    ''' <summary>
    ''' Both values take the form name, "_" and a 14-digit UTC stamp; see SetChangeAlias.
    ''' ExecuteInsert writes them to the node, but ExecuteUpdate does not.
    ''' </summary>
    Private mchangePointer As String = String.Empty
    Private mchangeAlias As String = String.Empty
    Private mfieldsInForm As Short = 0
    Private mformBufferLength As Short = 0
    ''' <summary>
    ''' FetchObject and the ReproducedFrom setter set this to False for a reproduced form and to
    ''' True otherwise. EnableDesignMode works out the same answer from mreproducedFrom instead of
    ''' reading this field.
    ''' </summary>
    Private mDesignEnabled As Boolean = False
    Private mCancelChanges As Boolean = False
    ''' <summary>
    ''' The three child lists start empty; FetchChildren replaces them when the form is fetched.
    ''' </summary>
    Private mfunctionkeylist As FunctionKeyList = FunctionKeyList.NewFunctionKeyList()
    Private mfieldlist As FormFieldList = FormFieldList.NewFormFieldList()
    Private mFormARBList As FormARBList = FormARBList.NewFormARBList()
    ''' <summary>
    ''' Pointer and alias as FetchObject read them, kept apart from the current values.
    ''' </summary>
    Private mOldPointer As String = String.Empty
    Private mOldAlias As String = String.Empty
    ''' <summary>
    ''' Starts True; the CancelChanges setter clears it on any change of value.
    ''' </summary>
    Private mCreateNewFormInDesignArea As Boolean = True
    ''' <summary>
    ''' Set only while SaveField runs; see IsValid.
    ''' </summary>
    Private mFieldSave As Boolean = False
#End Region

#Region "Properties"
    ''' <summary>
    ''' Null becomes an empty string. This setter compares with the current culture, while the other
    ''' text setters compare ordinally. Only a change the culture sees as different marks the object
    ''' changed and reruns the Name rules.
    ''' </summary>
    Public Property Name() As String
        Get
            CanReadProperty("Name", True)
            Return mname
        End Get
        Set(ByVal value As String)
            CanWriteProperty("Name", True)
            If value Is Nothing Then
                value = String.Empty
            End If
            If Not mname.Equals(value, StringComparison.CurrentCulture) Then
                mname = value
                PropertyHasChanged("Name")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Marks Id as the primary key, not an identity column, for data-bound tools. There is no
    ''' setter: the value comes from DataPortal_Create, FetchObject or the number that
    ''' DataPortal_Insert reserves.
    ''' </summary>
    <System.ComponentModel.DataObjectField(True, False)> _
    Public ReadOnly Property Id() As Short
        Get
            CanReadProperty("Id", True)
            Return mid
        End Get
    End Property

    ''' <summary>
    ''' Must be present, one character long and match the RepeatOption pattern; see
    ''' AddBusinessRules.
    ''' </summary>
    Public Property Repeat() As String
        Get
            CanReadProperty("Repeat", True)
            Return mrepeat
        End Get
        Set(ByVal value As String)
            CanWriteProperty("Repeat", True)
            If value Is Nothing Then
                value = String.Empty
            End If
            If Not mrepeat.Equals(value) Then
                mrepeat = value
                PropertyHasChanged("Repeat")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same limits as Repeat, using the NextOption pattern. A new form without an id starts with
    ''' "C".
    ''' </summary>
    Public Property NextOption() As String
        Get
            CanReadProperty("NextOption", True)
            Return mnextOption
        End Get
        Set(ByVal value As String)
            CanWriteProperty("NextOption", True)
            If value Is Nothing Then
                value = String.Empty
            End If
            If Not mnextOption.Equals(value) Then
                mnextOption = value
                PropertyHasChanged("NextOption")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Must be present and pass CheckValidName. A new form without an id starts with "$HEAD".
    ''' </summary>
    Public Property NextForm() As String
        Get
            CanReadProperty("NextForm", True)
            Return mnextForm
        End Get
        Set(ByVal value As String)
            CanWriteProperty("NextForm", True)
            If value Is Nothing Then
                value = String.Empty
            End If
            If Not mnextForm.Equals(value) Then
                mnextForm = value
                PropertyHasChanged("NextForm")
            End If
        End Set
    End Property

    Public Property FieldTypeDefault() As String
        Get
            CanReadProperty("FieldTypeDefault", True)
            Return mfieldTypeDef
        End Get
        Set(ByVal value As String)
            CanWriteProperty("FieldTypeDefault", True)
            If value Is Nothing Then
                value = String.Empty
            End If
            If Not mfieldTypeDef.Equals(value) Then
                mfieldTypeDef = value
                PropertyHasChanged("FieldTypeDefault")
            End If
        End Set
    End Property

    Public Property DataTypeDefault() As String
        Get
            CanReadProperty("DataTypeDefault", True)
            Return mdataTypeDef
        End Get
        Set(ByVal value As String)
            CanWriteProperty("DataTypeDefault", True)
            If value Is Nothing Then
                value = String.Empty
            End If
            If Not mdataTypeDef.Equals(value) Then
                mdataTypeDef = value
                PropertyHasChanged("DataTypeDefault")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A non-empty value turns mDesignEnabled off and an empty one turns it back on.
    ''' EnableDesignMode applies the same test.
    ''' </summary>
    Public Property ReproducedFrom() As String
        Get
            CanReadProperty("ReproducedFrom", True)
            Return mreproducedFrom
        End Get
        Set(ByVal value As String)
            CanWriteProperty("ReproducedFrom", True)
            If value Is Nothing Then
                value = String.Empty
            End If
            If Not mreproducedFrom.Equals(value) Then
                mreproducedFrom = value
                PropertyHasChanged("ReproducedFrom")
                If value.Length > 0 Then
                    mDesignEnabled = False
                Else
                    mDesignEnabled = True
                End If

            End If
        End Set
    End Property

    ''' <summary>
    ''' No rule limits Height or Width. Both are stored as Short and written to the node as decimal
    ''' text.
    ''' </summary>
    Public Property Height() As Short
        Get
            CanReadProperty("Height", True)
            Return mheight
        End Get
        Set(ByVal value As Short)
            CanWriteProperty("Height", True)
            If Not mheight.Equals(value) Then
                mheight = value
                PropertyHasChanged("Height")
            End If
        End Set
    End Property

    Public Property Width() As Short
        Get
            CanReadProperty("Width", True)
            Return mwidth
        End Get
        Set(ByVal value As Short)
            CanWriteProperty("Width", True)
            If Not mwidth.Equals(value) Then
                mwidth = value
                PropertyHasChanged("Width")
            End If
        End Set
    End Property

    Public Property MaxFieldId() As Integer
        Get
            CanReadProperty("MaxFieldId", True)
            Return mmaxFieldId
        End Get
        Set(ByVal value As Integer)
            CanWriteProperty("MaxFieldId", True)
            If Not mmaxFieldId.Equals(value) Then
                mmaxFieldId = value
                PropertyHasChanged("MaxFieldId")
            End If
        End Set
    End Property

    Public Property Comments() As String
        Get
            CanReadProperty("Comments", True)
            Return mcomments
        End Get
        Set(ByVal value As String)
            CanWriteProperty("Comments", True)
            If value Is Nothing Then
                value = String.Empty
            End If
            If Not mcomments.Equals(value) Then
                mcomments = value
                PropertyHasChanged("Comments")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter makes no read check. Any change of value, to True or to False, clears
    ''' mCreateNewFormInDesignArea, and nothing in this class sets it True again.
    ''' </summary>
    Public Property CancelChanges() As Boolean
        Get
            Return mCancelChanges
        End Get
        Set(ByVal value As Boolean)
            CanWriteProperty("CancelChanges", True)
            If Not mCancelChanges.Equals(value) Then
                mCreateNewFormInDesignArea = False
                mCancelChanges = value
                PropertyHasChanged("CancelChanges")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reports the stored logically_deleted flag, not the CSLA IsDeleted state that Save checks.
    ''' </summary>
    Public ReadOnly Property Deleted() As Boolean
        Get
            Return mlogicallyDeleted
        End Get
    End Property

    ''' <summary>
    ''' Read-only here. SetChangePointer or a fetch changes the value.
    ''' </summary>
    Public ReadOnly Property ChangePointer() As String
        Get
            Return mchangePointer
        End Get
    End Property

    Public ReadOnly Property ChangeAlias() As String
        Get
            Return mchangeAlias
        End Get
    End Property

    ''' <summary>
    ''' Builds name, "_", the UTC date as yyyyMMdd and the UTC time as HHmmss. For a form "MAIN"
    ''' that is 5 + 14 = 19 characters. Two calls for the same name within one second give the
    ''' same alias. Unlike SetChangePointer, this does not mark the object as changed.
    ''' </summary>
    Public Sub SetChangeAlias()
        With New Text.StringBuilder(32)
            .Append(mname)
            .Append("_")
            .Append(Format(Now.ToUniversalTime.Date, "yyyyMMdd"))
            .Append(Format(Now.ToUniversalTime, "HHmmss"))
            mchangeAlias = .ToString
        End With
    End Sub

    ''' <summary>
    ''' Builds the same name-plus-stamp text as SetChangeAlias but stores it as the pointer.
    ''' PropertyHasChanged then marks the object changed and reruns any rules on ChangePointer.
    ''' </summary>
    Public Sub SetChangePointer()
        With New Text.StringBuilder(32)
            .Append(mname)
            .Append("_")
            .Append(Format(Now.ToUniversalTime.Date, "yyyyMMdd"))
            .Append(Format(Now.ToUniversalTime, "HHmmss"))
            mchangePointer = .ToString
            Me.PropertyHasChanged("ChangePointer")
        End With
    End Sub

    ''' <summary>
    ''' Read from fields_in_form and written back on save. Nothing in this class recomputes it from
    ''' the field list.
    ''' </summary>
    Public ReadOnly Property FieldsInForm() As Short
        Get
            Return mfieldsInForm
        End Get
    End Property

    Public ReadOnly Property FormBufferLength() As Short
        Get
            Return mformBufferLength
        End Get
    End Property

    ''' <summary>
    ''' The names checked here are the field names, not the property names.
    ''' </summary>
    Public ReadOnly Property FunctionKeys() As FunctionKeyList
        Get
            CanReadProperty("Mfunctionkeylist", True)
            Return mfunctionkeylist
        End Get
    End Property

    Public ReadOnly Property Fields() As FormFieldList
        Get
            CanReadProperty("Mfieldlist", True)
            Return mfieldlist
        End Get
    End Property

    Public ReadOnly Property ARBItems() As FormARBList
        Get
            CanReadProperty("MFormARBList", True)
            Return mFormARBList
        End Get
    End Property
#End Region

#Region "Methods"
    Public Overrides ReadOnly Property IsValid() As Boolean
        Get
            ' Only SaveField sets this flag, for its own save. While set, IsValid reports True
            ' whatever rules the form or its three child lists break.
            If mFieldSave Then
                Return True
            End If
            ' Without the flag, the form's own rules are checked first, then the function keys,
            ' fields and ARB entries. The first invalid part ends the check.
            If Not MyBase.IsValid Then
                Return False
            End If
            If Not mfunctionkeylist.IsValid OrElse Not mfieldlist.IsValid Then
                Return False
            End If
            If Not mFormARBList.IsValid Then
                Return False
            End If
            Return True
        End Get
    End Property

    ''' <summary>
    ''' True when the form's own fields changed or any child list reports changes.
    ''' DataPortal_Update's IsDirty test therefore also passes when only a child list changed.
    ''' </summary>
    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            If Not MyBase.IsDirty Then
                If mfunctionkeylist.IsDirty Then
                    Return True
                ElseIf mfieldlist.IsDirty Then
                    Return True
                ElseIf mFormARBList.IsDirty Then
                    Return True
                End If
                Return False
            End If
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Shows only the form's first broken rule, then one prefixed block for each invalid child
    ''' list, in the order fields, function keys, ARB. Blocks are separated by CRLF. A broken Name
    ''' rule plus a bad field gives the Name description, CRLF, then "Field Errors: " and the field
    ''' list's text. A valid form gives an empty string.
    ''' </summary>
    Public ReadOnly Property GetBrokenRules() As String
        Get
            With New Text.StringBuilder
                If Not MyBase.IsValid Then
                    .Append(Me.BrokenRulesCollection.Item(0).Description)
                End If
                If Not mfieldlist.IsValid Then
                    If .Length > 0 Then .Append(vbCrLf)
                    .Append("Field Errors: ")
                    .Append(mfieldlist.GetBrokenRules)
                End If
                If Not mfunctionkeylist.IsValid Then
                    If .Length > 0 Then .Append(vbCrLf)
                    .Append("Function Key Errors: ")
                    .Append(mfunctionkeylist.GetBrokenRules)
                End If
                If Not mFormARBList.IsValid Then
                    If .Length > 0 Then .Append(vbCrLf)
                    .Append("ARB Errors: ")
                    .Append(mFormARBList.GetBrokenRules)
                End If
                Return .ToString
            End With
        End Get
    End Property

    ''' <summary>
    ''' CSLA uses this value as the object's identity. A form with a change alias is identified by
    ''' that alias, and any other form by its name. Two unsaved forms with the same name therefore
    ''' count as equal.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        If mchangeAlias.Length > 0 Then
            Return mchangeAlias
        End If
        Return mname
    End Function

    ''' <summary>
    ''' Recomputed on each read. A form reproduced from another, shown by a non-empty
    ''' ReproducedFrom, cannot be designed.
    ''' </summary>
    Public ReadOnly Property EnableDesignMode() As Boolean
        Get
            If mreproducedFrom.Length > 0 Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Discards every existing ARB entry and builds one per field, in field order. Each conversion
    ''' starts as CHAR before the global table is searched.
    ''' </summary>
    Public Sub GenerateARB()
        mFormARBList.Clear()
        Dim gd As GlobalData = GlobalData.GetGlobalData
        For Each item As FormField In Me.mfieldlist
            Dim conversion As String
            conversion = "CHAR"
            Dim sType As String = String.Empty

            ' Maps the field type to the key used in the global table. CHAR and DIG stay as they
            ' are, the three date orders become DATE, and any other type keeps its first three
            ' characters plus "n", so "XYZ12" looks up "XYZn". A type shorter than three
            ' characters makes Substring throw.
            Select Case item.Type
                Case "CHAR", "DIG"
                    sType = item.Type
                Case "DMY", "MDY", "YMD"
                    sType = "DATE"
                Case Else
                    sType = item.Type.Substring(0, 3) & "n"
            End Select
            ' The first global entry with ConversionWay ScreenToApp whose ConversionFrom matches wins.
            ' With no match the conversion stays "CHAR".
            For Each arbItem As GlobalARB In gd.Globalarblist
                If arbItem.ConversionWay = GlobalARB.ConvType.ScreenToApp Then
                    If sType = arbItem.ConversionFrom Then
                        conversion = arbItem.ConversionTo
                        Exit For
                    End If
                End If
            Next
            ' The entry just assigned is then taken as the last item of the list, so this relies
            ' on AssignField adding at the end.
            mFormARBList.AssignField(item.Id, item.Name, False, False)
            Dim thisItem As FormARB = mFormARBList.Item(mFormARBList.Count - 1)
            thisItem.Convert = conversion
            ' Binary conversions get fixed sizes; any other conversion, including the CHAR
            ' default, keeps the field's own length. A DMY field whose DATE entry converts to
            ' YYMMDD gets length 6, whatever its screen length.
            Select Case conversion
                Case "INT"
                    thisItem.Length = 2
                Case "DINT", "REAL"
                    thisItem.Length = 4
                Case "YYMMDD"
                    thisItem.Length = 6
                Case "LONG"
                    thisItem.Length = 8
                Case Else
                    thisItem.Length = item.Length
            End Select
            ' The count includes the entry just added, so sequence numbers run 1, 2, 3 in field
            ' order.
            thisItem.SequenceNo = CShort(mFormARBList.Count)
        Next
    End Sub

    Public Overrides Function ToString() As String
        Return "Form: " & mname
    End Function
#End Region

#Region " Validation Rules "
    ''' <summary>
    ''' Each rule runs when its property changes and on the CheckRules calls in Create and Fetch. A
    ''' new form starts with an empty name, so StringRequired keeps it invalid until a name is
    ''' entered.
    ''' </summary>
    Protected Overrides Sub AddBusinessRules()
        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "Name")
        ValidationRules.AddRule(AddressOf CustomRules.CheckFormNameLength, "Name")
        ValidationRules.AddRule(AddressOf CustomRules.CheckFormName, "Name")
        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "Repeat")
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Repeat", 1))
        ValidationRules.AddRule(AddressOf CommonRules.RegExMatch, New CommonRules.RegExRuleArgs("Repeat", CustomRules.RegExConsts.RepeatOption))
        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "NextOption")
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("NextOption", 1))
        ValidationRules.AddRule(AddressOf CommonRules.RegExMatch, New CommonRules.RegExRuleArgs("NextOption", CustomRules.RegExConsts.NextOption))
        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "NextForm")
        ValidationRules.AddRule(AddressOf CustomRules.CheckValidName, "NextForm")
        MyBase.AddBusinessRules()
    End Sub
#End Region

#Region " Authorization Rules "
    ''' <summary>
    ''' No per-property roles are added, so the CanReadProperty and CanWriteProperty calls have no
    ''' role rules to apply.
    ''' </summary>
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

    ''' <summary>
    ''' Always False, so Save throws for any object marked for deletion.
    ''' </summary>
    Public Shared Function CanDeleteObject() As Boolean
        Return False
    End Function

#End Region

#Region " Factory Methods "
    Private Sub New() : End Sub

    ''' <summary>
    ''' Passes a Criteria with id 0, so DataPortal_Create fills in the defaults.
    ''' </summary>
    Public Shared Function NewFormData() As FormDataMaintenance
        If Not CanAddObject() Then
            Throw New System.Security.SecurityException("User not authorized to add a Form")
        End If

        Return DataPortal.Create(Of FormDataMaintenance)(New Criteria)
    End Function

    ''' <summary>
    ''' Fetches through the data portal; ExecuteFetch decides which XML entry is read.
    ''' </summary>
    Public Shared Function GetFormData(ByVal id As Short) As FormDataMaintenance
        If Not CanGetObject() Then
            Throw New System.Security.SecurityException("User not authorized to view a Form")
        End If

        Return DataPortal.Fetch(Of FormDataMaintenance)(New Criteria(id))
    End Function

    ''' <summary>
    ''' The first failing check decides. A deleted object is always refused, a new one needs add
    ''' permission, and any other needs edit permission. MyBase.Save then refuses an invalid object
    ''' and runs Insert or Update depending on IsNew.
    ''' </summary>
    Public Overrides Function Save() As FormDataMaintenance
        If Me.IsDeleted AndAlso Not CanDeleteObject() Then
            Throw New System.Security.SecurityException("User not authorized to remove a FormData")
        ElseIf Me.IsNew AndAlso Not CanAddObject() Then
            Throw New System.Security.SecurityException("User not authorized to add a FormData")
        ElseIf Not CanEditObject() Then
            Throw New System.Security.SecurityException("User not authorized to update a FormData")
        End If
        Return MyBase.Save
    End Function
    ''' <summary>
    ''' Runs the same permission checks as Save, but validity is not enforced.
    ''' </summary>
    Public Function SaveField() As FormDataMaintenance
        If Me.IsDeleted AndAlso Not CanDeleteObject() Then
            Throw New System.Security.SecurityException("User not authorized to remove a FormData")
        ElseIf Me.IsNew AndAlso Not CanAddObject() Then
            Throw New System.Security.SecurityException("User not authorized to add a FormData")
        ElseIf Not CanEditObject() Then
            Throw New System.Security.SecurityException("User not authorized to update a FormData")
        End If
        ' Must be set before MyBase.Save, which refuses to save an invalid object. With the
        ' flag set, IsValid returns True, so fields can be stored while other rules are still
        ' broken. It is cleared again afterwards, so later saves check the rules.
        mFieldSave = True
        Try
            Return MyBase.Save
        Finally
            mFieldSave = False
        End Try
    End Function
#End Region

#Region "Data Access"
    ''' <summary>
    ''' RunLocal keeps creation on the calling machine, and this path reads no XML. A zero id gets
    ''' the defaults below; any other id goes to CopyDataFromForm and skips the defaults.
    ''' </summary>
    <RunLocal()> Private Overloads Sub DataPortal_Create(ByVal criteria As Criteria)
        If criteria.Id <> 0 Then
            CopyDataFromForm(criteria.Id)
        Else
            mid = criteria.Id
            mnextOption = "C"
            mnextForm = "$HEAD"
            mfieldTypeDef = "O"
            mdataTypeDef = "CHAR"
            mrepeat = "N"
            mwidth = 80
        End If
        ' Checks every rule against the starting values, so an empty Name is reported as broken at
        ' once.
        ValidationRules.CheckRules()
    End Sub

    ''' <summary>
    ''' Narrows the Integer id to Short; an id above 32767 makes CShort overflow.
    ''' </summary>
    Private Sub CopyDataFromForm(ByVal ID As Integer)
        FormData.GetFormData(CShort(ID), False, False)
    End Sub

    ''' <summary>
    ''' Opens the "FormsFile" document through ConnectionManager and reads it in ExecuteFetch;
    ''' exceptions pass on to the caller.
    ''' </summary>
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)

        Dim doc As Xml.XmlDocument = New Xml.XmlDocument
        Dim result As Boolean
        result = ConnectionManager.GetConnection(doc, "FormsFile")
        Try
            ExecuteFetch(doc, criteria)
        Catch ex As System.Exception
            Throw
        Finally
            doc = Nothing
        End Try
    End Sub

    Private Overloads Sub ExecuteFetch(ByVal document As Xml.XmlDocument, ByVal criteria As Criteria)
        Dim XPath As String
        XPath = "beltevan/design/forms/form[@id=" & criteria.Id.ToString & "]"
        Dim list As Xml.XmlNodeList = document.SelectNodes(XPath)
        Dim node As Xml.XmlNode = Nothing
        ' With no design entry for this id, the run-time entry under beltevan/forms is read
        ' instead.
        If list.Count = 0 Then
            XPath = "beltevan/forms/form[@id=" & criteria.Id.ToString & "]"
            node = document.SelectSingleNode(XPath)
        Else
            ' Walks the design entries in document order and stops at the first without a
            ' change_pointer attribute. If every entry has one, node stays on the last. For
            ' entries A with a pointer, B without one and C, B is read.
            For Each child As Xml.XmlNode In list
                node = child
                Dim element As Xml.XmlElement = CType(child, XmlElement)
                If Not element.HasAttribute("change_pointer") Then
                    Exit For
                End If
            Next
        End If

        ' MarkOld runs before the children are built, so the form is no longer new and its next
        ' save takes the Update path. CheckRules then refreshes the form's own broken rules from
        ' the loaded values.
        FetchObject(node)
        MarkOld()
        ValidationRules.CheckRules()
        FetchChildren(node, document)
    End Sub

    ''' <summary>
    ''' Copies each attribute of the chosen node into its field through XMLFunctions, then sets
    ''' mDesignEnabled from reproduced_from.
    ''' </summary>
    Private Sub FetchObject(ByVal node As System.Xml.XmlNode)
        mname = XMLFunctions.GetString(node, "name")
        mid = XMLFunctions.GetShort(node, "id")
        mrepeat = XMLFunctions.GetString(node, "repeat")
        mnextOption = XMLFunctions.GetString(node, "next_option")
        mnextForm = XMLFunctions.GetString(node, "next_form")
        mfieldTypeDef = XMLFunctions.GetString(node, "field_type_default")
        mdataTypeDef = XMLFunctions.GetString(node, "data_type_default")
        mreproducedFrom = XMLFunctions.GetString(node, "reproduced_from")
        mheight = XMLFunctions.GetShort(node, "height")
        mwidth = XMLFunctions.GetShort(node, "width")
        mmaxFieldId = XMLFunctions.GetInteger(node, "max_field_id")
        mcomments = XMLFunctions.GetString(node, "comments")
        mlogicallyDeleted = XMLFunctions.GetBoolean(node, "logically_deleted")
        mchangePointer = XMLFunctions.GetString(node, "change_pointer")
        mchangeAlias = XMLFunctions.GetString(node, "change_alias")
        mfieldsInForm = XMLFunctions.GetShort(node, "fields_in_form")
        mformBufferLength = XMLFunctions.GetShort(node, "form_buffer_length")
        If mreproducedFrom.Length > 0 Then
            mDesignEnabled = False
        Else
            mDesignEnabled = True
        End If
        mOldPointer = mchangePointer
        mOldAlias = mchangeAlias
    End Sub

    ''' <summary>
    ''' The ARB list is built last and is given the field list just loaded.
    ''' </summary>
    Private Sub FetchChildren(ByVal node As System.Xml.XmlNode, ByVal document As System.Xml.XmlDocument)
        mfunctionkeylist = FunctionKeyList.GetFunctionKeyList(node, document)
        mfieldlist = FormFieldList.GetFormFieldList(node)
        mFormARBList = FormARBList.GetFormARBList(node, mfieldlist)

    End Sub

    ''' <summary>
    ''' Writes a run-time entry under beltevan/forms only when none exists for the id, and always
    ''' writes a new design entry under beltevan/design/forms.
    ''' </summary>
    Protected Overrides Sub DataPortal_Insert()
        Dim doc As Xml.XmlDocument = New Xml.XmlDocument
        Dim result As Boolean
        result = ConnectionManager.GetConnection(doc, "FormsFile")
        Try
            Dim gd As GlobalData = GlobalData.GetGlobalData
            ' Only a form without an id takes a number: the global count grows by one and becomes
            ' the id, so with NumForms at 4 the new form gets id 5.
            If mid = 0 Then
                'Reserve number
                gd.NumForms += 1
                mid = gd.NumForms
            End If
            ' gd.Compiled is cleared in memory on every insert. The compiled attribute of the
            ' global node is written only when a run-time entry is created below.
            gd.Compiled = "0"
            Dim XPath As String = "beltevan/forms/form[@id=" & mid.ToString & "]"
            Dim FormNode As Xml.XmlNode = doc.SelectSingleNode(XPath)
            If FormNode Is Nothing Then
                Dim parent As Xml.XmlNode = doc.SelectSingleNode("beltevan/forms")
                ' Relies on the document already having an beltevan root. Only the forms and design
                ' elements are created when absent.
                If parent Is Nothing Then
                    Dim elem As Xml.XmlNode = doc.CreateElement("forms")
                    parent = doc.SelectSingleNode("beltevan")
                    parent.AppendChild(elem)
                    parent = doc.SelectSingleNode("beltevan/forms")
                End If
                FormNode = doc.CreateElement("form")

                ' ExecuteInsert writes the current alias into change_pointer and change_alias, and
                ' both are overwritten just below.
                ExecuteInsert(FormNode, doc)
                Dim nodechild As Xml.XmlNode = doc.CreateElement("functionkeys")
                FormNode.AppendChild(nodechild)
                nodechild = doc.CreateElement("arb")
                FormNode.AppendChild(nodechild)
                ' The run-time entry's change_pointer gets the alias, created here if empty.
                ' ExecuteInsert on the design entry below writes the same alias as its
                ' change_alias, which links the two entries.
                If mchangeAlias.Length = 0 Then
                    SetChangeAlias()
                End If
                XMLFunctions.SetAttribute(FormNode, doc, "change_pointer", mchangeAlias)
                XMLFunctions.SetAttribute(FormNode, doc, "change_alias", String.Empty)
                parent.AppendChild(FormNode)
                XPath = "beltevan/global"
                Dim GlobalNode As Xml.XmlNode = doc.SelectSingleNode(XPath)
                ' num_forms is written as this form's id, and compiled as "0".
                XMLFunctions.SetAttribute(GlobalNode, doc, "num_forms", mid.ToString)
                XMLFunctions.SetAttribute(GlobalNode, doc, "compiled", "0")
                ' The first form ever inserted becomes the global first form, both in memory and
                ' in the document.
                If gd.FirstForm.Length = 0 Then
                    gd.FirstForm = mname
                    XMLFunctions.SetAttribute(GlobalNode, doc, "first_form", mname)
                End If
            End If
            ' The design entry is created on every insert, and beltevan/design and
            ' beltevan/design/forms are added when missing.
            Dim node As Xml.XmlNode = doc.CreateElement("form")
            Dim parentF As Xml.XmlNode = doc.SelectSingleNode("beltevan/design/forms")
            If parentF Is Nothing Then
                parentF = doc.SelectSingleNode("beltevan/design")
                If parentF Is Nothing Then
                    parentF = doc.SelectSingleNode("beltevan")
                    Dim elem As Xml.XmlNode = doc.CreateElement("design")
                    Dim nEle As Xml.XmlNode = doc.CreateElement("forms")
                    elem.AppendChild(nEle)
                    parentF.AppendChild(elem)
                Else
                    Dim elem As Xml.XmlNode = doc.CreateElement("forms")
                    parentF.AppendChild(elem)
                End If
                parentF = doc.SelectSingleNode("beltevan/design/forms")
            End If
            ' UpdateChildren must run while IsNew is still True so the children are added, not
            ' modified. MarkOld comes only after the document is saved.
            ExecuteInsert(node, doc)
            UpdateChildren(node, doc)
            parentF.AppendChild(node)
            ConnectionManager.SaveDocument("FormsFile")
            MarkOld()
        Catch ex As System.Exception
            Throw
        Finally
            doc = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Adds one attribute per field, writing numbers as decimal text and the deleted flag through
    ''' AddBooleanAttribute.
    ''' </summary>
    Private Overloads Sub ExecuteInsert(ByVal node As System.Xml.XmlNode, ByVal document As System.Xml.XmlDocument)
        XMLFunctions.AddAttribute(node, document, "name", mname)
        XMLFunctions.AddAttribute(node, document, "id", mid.ToString)
        XMLFunctions.AddAttribute(node, document, "repeat", mrepeat)
        XMLFunctions.AddAttribute(node, document, "next_option", mnextOption)
        XMLFunctions.AddAttribute(node, document, "next_form", mnextForm)
        XMLFunctions.AddAttribute(node, document, "field_type_default", mfieldTypeDef)
        XMLFunctions.AddAttribute(node, document, "data_type_default", mdataTypeDef)
        XMLFunctions.AddAttribute(node, document, "reproduced_from", mreproducedFrom)
        XMLFunctions.AddAttribute(node, document, "height", mheight.ToString)
        XMLFunctions.AddAttribute(node, document, "width", mwidth.ToString)
        XMLFunctions.AddAttribute(node, document, "max_field_id", mmaxFieldId.ToString)
        XMLFunctions.AddAttribute(node, document, "comments", mcomments)
        XMLFunctions.AddBooleanAttribute(node, document, "logically_deleted", mlogicallyDeleted)
        XMLFunctions.AddAttribute(node, document, "change_pointer", mchangePointer)
        XMLFunctions.AddAttribute(node, document, "change_alias", mchangeAlias)
        XMLFunctions.AddAttribute(node, document, "fields_in_form", mfieldsInForm.ToString)
        XMLFunctions.AddAttribute(node, document, "form_buffer_length", mformBufferLength.ToString)
    End Sub

    ''' <summary>
    ''' Loads the form as a FormData, clones it with a fresh alias and saves the clone. When the
    ''' stored form already had an alias, its pointer is set to the new alias and it is saved too.
    ''' This object then takes the new alias and writes into the design node that carries it.
    ''' </summary>
    Protected Overrides Sub DataPortal_Update()
        Dim doc As Xml.XmlDocument = New Xml.XmlDocument
        Try

            Dim result As Boolean = ConnectionManager.GetConnection(doc, "FormsFile")
            Dim GlobalNode As Xml.XmlNode

            Dim frmData As FormData = FormData.GetFormData(mid, False, False)
            Dim frmDataUp As FormData = frmData.Clone
            frmDataUp.SetClonedForm()
            frmDataUp.SetChangeAlias()
            If frmData.ChangeAlias.Length > 0 Then
                frmData.ChangePointer = frmDataUp.ChangeAlias
                frmData = frmData.Save
            End If
            mchangeAlias = frmDataUp.ChangeAlias
            frmDataUp = frmDataUp.Save
            ' Selecting by both id and the new change_alias picks the entry saved from the clone
            ' rather than an older design version with the same id.
            Dim XPath As String = "beltevan/design/forms/form[@id=" & mid.ToString & "][@change_alias='" & mchangeAlias & "']"

            Dim node As Xml.XmlNode = doc.SelectSingleNode(XPath)
            ' The form's attributes are rewritten only when something is dirty, but the children
            ' are rewritten on every update.
            If Me.IsDirty Then
                ExecuteUpdate(node, doc)
            End If
            UpdateChildren(node, doc)
            XPath = "beltevan/global"
            GlobalNode = doc.SelectSingleNode(XPath)
            ' Every update clears the compiled flag in the global node.
            XMLFunctions.SetAttribute(GlobalNode, doc, "compiled", "0")
            ConnectionManager.SaveDocument("FormsFile")
            MarkOld()
        Catch ex As Exception
            Throw
        Finally
            doc = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Sets the same attributes as ExecuteInsert except change_pointer and change_alias, which this
    ''' method leaves untouched.
    ''' </summary>
    Private Overloads Sub ExecuteUpdate(ByVal node As System.Xml.XmlNode, ByVal document As System.Xml.XmlDocument)
        XMLFunctions.SetAttribute(node, document, "id", mid.ToString)
        XMLFunctions.SetAttribute(node, document, "name", mname)
        XMLFunctions.SetAttribute(node, document, "repeat", mrepeat)
        XMLFunctions.SetAttribute(node, document, "next_option", mnextOption)
        XMLFunctions.SetAttribute(node, document, "next_form", mnextForm)
        XMLFunctions.SetAttribute(node, document, "field_type_default", mfieldTypeDef)
        XMLFunctions.SetAttribute(node, document, "data_type_default", mdataTypeDef)
        XMLFunctions.SetAttribute(node, document, "reproduced_from", mreproducedFrom)
        XMLFunctions.SetAttribute(node, document, "height", mheight.ToString)
        XMLFunctions.SetAttribute(node, document, "width", mwidth.ToString)
        XMLFunctions.SetAttribute(node, document, "max_field_id", mmaxFieldId.ToString)
        XMLFunctions.SetAttribute(node, document, "comments", mcomments)
        XMLFunctions.SetAttribute(node, document, "fields_in_form", mfieldsInForm.ToString)
        XMLFunctions.SetAttribute(node, document, "form_buffer_length", mformBufferLength.ToString)
        XMLFunctions.SetBooleanAttribute(node, document, "logically_deleted", mlogicallyDeleted)

    End Sub

    ''' <summary>
    ''' Chooses by IsNew, so it must run before MarkOld. A new form gets fresh child elements, and
    ''' an existing one has its children updated in place.
    ''' </summary>
    Private Sub UpdateChildren(ByVal node As System.Xml.XmlNode, ByVal document As System.Xml.XmlDocument)
        If Me.IsNew Then
            AddChildren(node, document)
        Else
            ModifyChildren(node, document)
        End If
    End Sub

    ''' <summary>
    ''' The function keys are written into a new functionkeys element, and the fields go straight
    ''' into node.
    ''' </summary>
    Private Sub AddChildren(ByVal node As System.Xml.XmlNode, ByVal document As System.Xml.XmlDocument)
        'Function keys
        Dim NewNode As System.Xml.XmlNode = document.CreateElement("functionkeys")
        mfunctionkeylist.Update(NewNode, document, Me, False)
        node.AppendChild(NewNode)

        mfieldlist.Update(node, document, Me)
        ' A new form with no fields gets a placeholder text element at 0,0 that prompts the
        ' designer, unless a form/text node is already found under node.
        If mfieldlist.Count <= 0 And Me.IsNew Then
            Dim XPath As String = "form/text"
            Dim list As Xml.XmlNodeList = node.SelectNodes(XPath)
            If list.Count <= 0 Then
                Dim element As Xml.XmlNode
                element = document.CreateElement("text")
                XMLFunctions.AddAttribute(element, document, "x", "0")
                XMLFunctions.AddAttribute(element, document, "y", "0")
                XMLFunctions.AddAttribute(element, document, "text", "Design new screen and press enter")
                node.AppendChild(element)
            End If
        End If

        ' The arb element is always appended after the fields.
        NewNode = document.CreateElement("arb")
        mFormARBList.Update(NewNode, document)
        node.AppendChild(NewNode)

    End Sub

    ''' <summary>
    ''' The function keys are written into the existing functionkeys child and the fields straight
    ''' into node. The arb child is removed and rebuilt from the ARB list on every save, so entries
    ''' dropped from the list disappear from the file and arb becomes the last child.
    ''' </summary>
    Private Sub ModifyChildren(ByVal node As System.Xml.XmlNode, ByVal document As System.Xml.XmlDocument)
        'Function keys
        Dim FunctionKeysNode As System.Xml.XmlNode = node.SelectSingleNode("functionkeys")
        mfunctionkeylist.Update(FunctionKeysNode, document, Me, False)

        mfieldlist.Update(node, document, Me)
        Dim ARBNode As System.Xml.XmlNode = node.SelectSingleNode("arb")
        If Not ARBNode Is Nothing Then
            node.RemoveChild(ARBNode)
        End If
        ARBNode = document.CreateElement("arb")
        mFormARBList.Update(ARBNode, document)
        node.AppendChild(ARBNode)
    End Sub

#End Region

#Region " Criteria "
    ''' <summary>
    ''' Carries only the form id through the data portal. The parameterless constructor gives id 0,
    ''' which DataPortal_Create treats as a brand-new form.
    ''' </summary>
    <Serializable()> Private Class Criteria

        Public Id As Short

        Public Sub New()
            Id = 0
        End Sub

        Public Sub New(ByVal id As Short)
            Me.Id = id
        End Sub

    End Class
#End Region

End Class
