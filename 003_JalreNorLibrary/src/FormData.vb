Imports System.Text
Imports System.Xml
Imports Csla
Imports Csla.Validation

<Serializable()> _
Public Class FormData
    Inherits BusinessBase(Of FormData)
#Region " Business Methods "

#Region " Constructor "
    Private Sub New()
        ' require use of factory methods
    End Sub
#End Region

#Region " Properites "
    Private mname As String = String.Empty
    Private mid As Short = 0
    Private mrepeat As String = String.Empty
    Private mnextOption As String = String.Empty
    Private mnextForm As String = String.Empty
    Private mreproducedFrom As String = String.Empty
    Private mfieldTypeDef As String = String.Empty
    Private mdataTypeDef As String = String.Empty
    Private mheight As Short = 1
    Private mwidth As Short = 0
    Private mmaxFieldId As Integer = 0
    Private mcomments As String = String.Empty
    Private mlogicallyDeleted As Boolean = False
    Private mchangePointer As String = String.Empty
    Private mchangeAlias As String = String.Empty
    Private mfieldsInForm As Short = 0
    Private mformBufferLength As Short = 0
    Private mOldPointer As String = String.Empty
    Private mOldAlias As String = String.Empty
    Private mChangedSinceCompile As Boolean = False
    Private mIncludeDeletedFields As Boolean = False
    Private mLayoutChanging As Boolean = False
    Private mClonedFormData As Boolean = False

    Public Property Name() As String
        Get
            CanReadProperty("Name", True)
            Return mname
        End Get
        Set(ByVal value As String)
            CanWriteProperty("Name", True)
            If value Is Nothing Then value = String.Empty
            If Not mname.Equals(value) Then
                mname = value
                PropertyHasChanged("Name")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Id is the data key but not an identity value. It is set only by create, fetch or SetID.
    ''' </summary>
    <System.ComponentModel.DataObjectField(True, False)> _
    Public ReadOnly Property Id() As Short
        Get
            CanReadProperty("Id", True)
            Return mid
        End Get
    End Property

    Public Property Repeat() As String
        Get
            CanReadProperty("Repeat", True)
            Return mrepeat
        End Get
        Set(ByVal value As String)
            CanWriteProperty("Repeat", True)
            If value Is Nothing Then value = String.Empty
            If Not mrepeat.Equals(value) Then
                mrepeat = value
                PropertyHasChanged("Repeat")
            End If
        End Set
    End Property

    Public Property NextOption() As String
        Get
            CanReadProperty("NextOption", True)
            Return mnextOption
        End Get
        Set(ByVal value As String)
            CanWriteProperty("NextOption", True)
            If value Is Nothing Then value = String.Empty
            If Not mnextOption.Equals(value) Then
                mnextOption = value
                PropertyHasChanged("NextOption")
            End If
        End Set
    End Property

    Public Property NextForm() As String
        Get
            CanReadProperty("NextForm", True)
            Return mnextForm
        End Get
        Set(ByVal value As String)
            CanWriteProperty("NextForm", True)
            If value Is Nothing Then value = String.Empty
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
            If value Is Nothing Then value = String.Empty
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
            If value Is Nothing Then value = String.Empty
            If Not mdataTypeDef.Equals(value) Then
                mdataTypeDef = value
                PropertyHasChanged("DataTypeDefault")
            End If
        End Set
    End Property

    Public Property ReproducedFrom() As String
        Get
            CanReadProperty("ReproducedFrom", True)
            Return mreproducedFrom
        End Get
        Set(ByVal value As String)
            CanWriteProperty("ReproducedFrom", True)
            If value Is Nothing Then value = String.Empty
            If Not mreproducedFrom.Equals(value) Then
                mreproducedFrom = value
                PropertyHasChanged("ReproducedFrom")
            End If
        End Set
    End Property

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
            If value Is Nothing Then value = String.Empty
            If Not mcomments.Equals(value) Then
                mcomments = value
                PropertyHasChanged("Comments")
            End If
        End Set
    End Property
    
    Public Property Deleted() As Boolean
        Get
            Return mlogicallyDeleted
        End Get
        Set(ByVal value As Boolean)
            ' The write check uses the name "LogicallyDeleted", which is the name change
            ' notifications are raised under as well.
            CanWriteProperty("LogicallyDeleted", True)
            If Not mlogicallyDeleted.Equals(value) Then
                mlogicallyDeleted = value
                PropertyHasChanged("LogicallyDeleted")
            End If
        End Set
    End Property
    
    Public Property ChangePointer() As String
        Get
            Return mchangePointer
        End Get
        Set(ByVal value As String)
            CanWriteProperty("ChangePointer", True)
            ' Unlike the other string setters, Nothing is not turned into an empty string here.
            ' The stored value is later read with .Length.
            If Not mchangePointer.Equals(value) Then
                mchangePointer = value
                PropertyHasChanged("ChangePointer")
            End If
        End Set
    End Property

    Public Property ChangeAlias() As String
        Get
            Return mchangeAlias
        End Get
        Set(ByVal value As String)
            CanWriteProperty("ChangeAlias", True)
            ' Nothing is stored as given here, just as it is for ChangePointer.
            If Not mchangeAlias.Equals(value) Then
                mchangeAlias = value
                PropertyHasChanged("ChangeAlias")
            End If
        End Set
    End Property
    
    Public Property FieldsInForm() As Short
        Get
            Return mfieldsInForm
        End Get
        Set(ByVal value As Short)
            CanWriteProperty("FieldsInForm", True)
            If Not mfieldsInForm.Equals(value) Then
                mfieldsInForm = value
                PropertyHasChanged("FieldsInForm")
            End If
        End Set
    End Property
    
    Public Property FormBufferLength() As Short
        Get
            Return mformBufferLength
        End Get
        Set(ByVal value As Short)
            CanWriteProperty("FieldsInForm", True)
            If Not mformBufferLength.Equals(value) Then
                mformBufferLength = value
                PropertyHasChanged("FormBufferLength")
            End If
        End Set
    End Property

    Public Sub SetChangeAlias()
        ' The result is the form name, an underscore, the UTC date as yyyyMMdd and the UTC time as
        ' HHmmss on the 24-hour clock. Two calls within the same second give the same value, so no
        ' change is raised for the second call.
        Dim ChangeAlias As New StringBuilder(32)
        With ChangeAlias
            .Append(mname)
            .Append("_")
            .Append(Format(Now.ToUniversalTime().Date, "yyyyMMdd"))
            .Append(Format(Now.ToUniversalTime(), "HHmmss"))
            Me.ChangeAlias = .ToString
        End With
    End Sub

    Public Sub SetChangePointer()
        ' This is built in the same format as SetChangeAlias.
        Dim ChangePointer As New StringBuilder(32)
        With ChangePointer
            .Append(mname)
            .Append("_")
            .Append(Format(Now.ToUniversalTime().Date, "yyyyMMdd"))
            .Append(Format(Now.ToUniversalTime(), "HHmmss"))
            Me.ChangePointer = .ToString
        End With
    End Sub

#End Region

#Region " Child Collections "
    Private mfunctionkeylist As FunctionKeyList = FunctionKeyList.NewFunctionKeyList()
    ''' <summary>
    ''' Holds FunctionKeyList collection
    ''' </summary>
    Public ReadOnly Property FunctionKeys() As FunctionKeyList
        Get
            CanReadProperty("Mfunctionkeylist", True)
            Return mfunctionkeylist
        End Get
    End Property

    Private mfielditemlist As FormItemList = FormItemList.NewFormItemList()
    ''' <summary>
    ''' Holds FormItemList Collection
    ''' </summary>
    Public ReadOnly Property ScreenItems() As FormItemList
        Get
            CanReadProperty("Mfielditemlist", True)
            Return mfielditemlist
        End Get
    End Property

    Private mFormARBList As FormARBList = FormARBList.NewFormARBList()
    ''' <summary>
    ''' Holds FormARB Collection
    ''' </summary>
    Public ReadOnly Property ARBItems() As FormARBList
        Get
            CanReadProperty("MFormARBList", True)
            Return mFormARBList
        End Get
    End Property
#End Region

#Region " Property Overrides "
    Public Overrides ReadOnly Property IsValid() As Boolean
        Get
            ' Clones and forms that already carry a change pointer always report valid. Their own
            ' rules and all child rules are skipped, so a form taken into change control can be
            ' saved even while rules are broken.
            If mClonedFormData OrElse (mchangePointer.Length > 0) Then Return True
            If MyBase.IsValid AndAlso _
               mfunctionkeylist.IsValid AndAlso _
               mfielditemlist.IsValid AndAlso _
               mFormARBList.IsValid Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            ' The form counts as changed when it or any child collection has changed.
            If MyBase.IsDirty Then Return True
            ' check for dirty children
            If mfunctionkeylist.IsDirty Then Return True
            If mfielditemlist.IsDirty Then Return True
            If mFormARBList.IsDirty Then Return True
            Return False
        End Get
    End Property

    Public ReadOnly Property GetBrokenRules() As String
        Get
            Dim result As New StringBuilder
            With result
                ' Only the first broken rule of this object is reported. Each child section is
                ' prefixed and placed on its own line.
                If Not MyBase.IsValid Then
                    .Append(BrokenRulesCollection.Item(0).Description)
                End If
                'get children broken rules
                If Not mfielditemlist.IsValid Then
                    If .Length > 0 Then .Append(ControlChars.CrLf)
                    .Append("Field Errors: ")
                    .Append(mfielditemlist.GetBrokenRules)
                End If
                If Not mfunctionkeylist.IsValid Then
                    If .Length > 0 Then .Append(ControlChars.CrLf)
                    .Append("Function Key Errors: ")
                    .Append(mfunctionkeylist.GetBrokenRules)
                End If
                If Not mFormARBList.IsValid Then
                    If .Length > 0 Then .Append(ControlChars.CrLf)
                    .Append("ARB Errors: ")
                    .Append(mFormARBList.GetBrokenRules)
                End If
            End With
            Return result.ToString
        End Get
    End Property

    ''' <summary>
    ''' CSLA equality and identity use the form id.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return mid
    End Function
#End Region

#Region " Get/Set members for new forms "
    ''' <summary>
    ''' Is this form in Designer
    ''' </summary>
    ''' <value></value>
    ''' <returns>BOolean</returns>
    ''' <remarks>If there is a change alias string then the form is in
    ''' Change Control</remarks>
    Public ReadOnly Property InDesignMode() As Boolean
        Get
            ' This is True once a change alias has been loaded, inserted or updated.
            Return mChangedSinceCompile
        End Get
    End Property

    ''' <summary>
    ''' This is not a tracked property. Setting it does not mark the object dirty, and
    ''' DataPortal_Update clears it.
    ''' </summary>
    Public Property LayoutChanging() As Boolean
        Get
            Return mLayoutChanging
        End Get
        Set(ByVal Value As Boolean)
            If Not Value.Equals(mLayoutChanging) Then
                mLayoutChanging = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' MaxFields and MaxData are starting counts, and only field items ("F") add to them. For
    ''' example, 2 and 10 plus fields of length 5 and 8 give FieldsInForm 4 and FormBufferLength 23.
    ''' Values above 32767 make CShort throw OverflowException.
    ''' </summary>
    Public Sub CopyForm(ByVal MaxFields As Integer, ByVal MaxData As Integer, ByVal NewForm As FormData, Optional ByVal CopyScreenItems As Boolean = False)
        ' A target with id 0 takes this form's id (SetID applies it only if the target is new) and
        ' a fresh change alias.
        If NewForm.Id = 0 Then
            NewForm.SetID(mid)
            NewForm.SetChangeAlias()
        End If

        With NewForm
            .Name = mname
            .Repeat = mrepeat
            .NextOption = mnextOption
            .NextForm = mnextForm
            .FieldTypeDefault = mfieldTypeDef
            .DataTypeDefault = mdataTypeDef
            .ReproducedFrom = mreproducedFrom
            .Height = mheight
            .Width = mwidth
            .MaxFieldId = mmaxFieldId
            .Comments = mcomments

            If mfunctionkeylist.Count > 0 Then
                ' Create function key objects for new form 
                ' as function key object 
                For i As Integer = 0 To mfunctionkeylist.Count - 1
                    ' The target lists are expected to start empty, so index i refers to the entry
                    ' just assigned.
                    .FunctionKeys.Assign(mfunctionkeylist(i).FKeyNum)
                    .FunctionKeys(i).Label1 = mfunctionkeylist(i).Label1
                    .FunctionKeys(i).Label2 = mfunctionkeylist(i).Label2
                Next
            End If

            If mFormARBList.Count > 0 Then
                ' Create filler/field objects for new forms 
                ' as arb object in parent form
                For i As Integer = 0 To mFormARBList.Count - 1
                    If mFormARBList(i).Id > 0 Then
                        .ARBItems.AssignField(mFormARBList(i).Id, mFormARBList(i).Name, False, False)
                    Else
                        .ARBItems.AssignFiller(CShort(mFormARBList(i).Length))
                    End If
                    .ARBItems(i).Id = mFormARBList(i).Id
                    .ARBItems(i).Name = mFormARBList(i).Name
                    .ARBItems(i).Convert = mFormARBList(i).Convert
                    ' Sequence numbers are reassigned 0..n-1 in source order, not copied.
                    .ARBItems(i).SequenceNo = CShort(i)
                    .ARBItems(i).Length = mFormARBList(i).Length
                Next
            End If

            If CopyScreenItems AndAlso _
               mfielditemlist.Count > 0 Then
                ' Create item (field or text) objects for new forms 
                ' as each screen item object in parent form
                For i As Integer = 0 To mfielditemlist.Count - 1
                    If mfielditemlist(i).ItemType = "F" Then
                        MaxData = MaxData + mfielditemlist(i).FormField.Length
                        MaxFields = MaxFields + 1
                        .ScreenItems.AssignField(mfielditemlist(i).X, mfielditemlist(i).Y, mfielditemlist(i).FormField.Alias, False, False, False)
                        .ScreenItems(i).FormField.Name = mfielditemlist(i).FormField.Name
                        .ScreenItems(i).FormField.Blink = mfielditemlist(i).FormField.Blink
                        .ScreenItems(i).FormField.Box = mfielditemlist(i).FormField.Box
                        .ScreenItems(i).FormField.Display = mfielditemlist(i).FormField.Display
                        .ScreenItems(i).FormField.FieldOptional = mfielditemlist(i).FormField.FieldOptional
                        .ScreenItems(i).FormField.Halfbright = mfielditemlist(i).FormField.Halfbright
                        .ScreenItems(i).FormField.Id = mfielditemlist(i).FormField.Id
                        .ScreenItems(i).FormField.Init = mfielditemlist(i).FormField.Init
                        .ScreenItems(i).FormField.Inverse = mfielditemlist(i).FormField.Inverse
                        .ScreenItems(i).FormField.Length = mfielditemlist(i).FormField.Length
                        .ScreenItems(i).FormField.Process = mfielditemlist(i).FormField.Process
                        .ScreenItems(i).FormField.ProcessSpecField = mfielditemlist(i).FormField.ProcessSpecField
                        .ScreenItems(i).FormField.ProcessSpecFinish = mfielditemlist(i).FormField.ProcessSpecFinish
                        .ScreenItems(i).FormField.ProcessSpecInit = mfielditemlist(i).FormField.ProcessSpecInit
                        For j As Integer = 0 To mfielditemlist(i).FormField.Procspeclist.Count - 1
                            .ScreenItems(i).FormField.Procspeclist.Assign(mfielditemlist(i).FormField.Procspeclist(j).LineNumber)
                            .ScreenItems(i).FormField.Procspeclist(j).Ascii = mfielditemlist(i).FormField.Procspeclist(j).Ascii
                        Next
                        .ScreenItems(i).FormField.Required = mfielditemlist(i).FormField.Required
                        .ScreenItems(i).FormField.Security = mfielditemlist(i).FormField.Security
                        .ScreenItems(i).FormField.Type = mfielditemlist(i).FormField.Type
                        .ScreenItems(i).FormField.Underline = mfielditemlist(i).FormField.Underline
                    Else
                        .ScreenItems.AssignText(mfielditemlist(i).X, mfielditemlist(i).Y)
                        .ScreenItems(i).FormText.Blink = mfielditemlist(i).FormText.Blink
                        .ScreenItems(i).FormText.Graphic = mfielditemlist(i).FormText.Graphic
                        .ScreenItems(i).FormText.Halfbright = mfielditemlist(i).FormText.Halfbright
                        .ScreenItems(i).FormText.Inverse = mfielditemlist(i).FormText.Inverse
                        .ScreenItems(i).FormText.Text = mfielditemlist(i).FormText.Text
                        .ScreenItems(i).FormText.Underline = mfielditemlist(i).FormText.Underline
                    End If
                Next
            End If
            NewForm.FieldsInForm = CShort(MaxFields)
            NewForm.FormBufferLength = CShort(MaxData)
        End With
        ' This form's change pointer is set to the copy's change alias, which links the original
        ' to its copy.
        ChangePointer = NewForm.ChangeAlias
    End Sub

    Public Sub RenumberFields()

        Dim x As Integer = 0
        ' This walks backwards so that removing a logically deleted field does not shift items
        ' that have not been visited yet.
        For x = mfielditemlist.Count - 1 To 0 Step -1
            If mfielditemlist(x).ItemType = "F" Then
                If mfielditemlist(x).FormField.LogicallyDeleted Then
                    mfielditemlist.Remove(mfielditemlist(x))
                End If
            End If
        Next

        'Move field ids above the current maximum first
        x = mmaxFieldId
        ' This pass runs only when ARB items exist. With no ARB items the fields are numbered
        ' straight from 1 below.
        If mFormARBList.Count > 0 Then
            For Each ScreenItem As FormItem In mfielditemlist
                If ScreenItem.ItemType = "F" Then
                    x = x + 1
                    Dim tempARB As FormARB = mFormARBList.GetItem(ScreenItem.FormField.Id)
                    'If it does not exist yet the below line will throw an error...
                    If Not (tempARB Is Nothing) Then
                        tempARB.Id = CShort(x)
                    End If
                    ScreenItem.FormField.Id = CShort(x)
                End If
            Next
        End If

        'Field number amending
        x = 0
        For Each item As FormItem In mfielditemlist
            If item.ItemType = "F" Then
                x = x + 1
                If mFormARBList.Count > 0 Then
                    Dim temp As FormARB = mFormARBList.GetItem(item.FormField.Id)
                    If Not (temp Is Nothing) Then
                        temp.Id = CShort(x)
                    End If
                End If
                item.FormField.Id = CShort(x)
            End If
        Next
        ' After renumbering, MaxFieldId equals the number of remaining fields, or 0 when there are
        ' none.
        MaxFieldId = x
    End Sub

    ''' <summary>
    ''' Copy Form Fields to Changed form for Change Controller use
    ''' and update FormData object to reflect changed form
    ''' </summary>
    ''' <param name="ParentID">Short</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Function RelateChildToParent(ByVal ParentID As Short) As Boolean
        Dim ParentForm As FormData = GetFormData(ParentID, False, False)
        Dim Counter As Integer = 0
        Dim ParentItem As FormItem
        ' Every item must have a parent item at the same X,Y. Text must match exactly. Fields must
        ' match alias, name, length and box. Any mismatch returns False and leaves ReproducedFrom
        ' unchanged. An empty item list returns True.
        For Each ChangedItem As FormItem In mfielditemlist
            ParentItem = ParentForm.ScreenItems.GetItem(ChangedItem.X, ChangedItem.Y)
            If ParentItem Is Nothing Then
                Return False
            End If
            If (ChangedItem.ItemType = "T") Then
                'Text items - are they the same
                If (ChangedItem.FormText.Text.Equals(ParentItem.FormText.Text)) Then
                    Continue For
                Else
                    Return False
                End If
            End If
            'Must have same alias and then Highlight, Inverse, Underline, Blink..
            If ChangedItem.FormField.Alias.Equals(ParentItem.FormField.Alias) Then
                If Not (ChangedItem.FormField.Name.Equals(ParentItem.FormField.Name)) Then
                    Return False
                End If
                If Not (ChangedItem.FormField.Length.Equals(ParentItem.FormField.Length)) Then
                    Return False
                End If
                If (ChangedItem.FormField.Box.Equals(ParentItem.FormField.Box)) Then
                    Continue For
                End If
            End If
            Return False
        Next
        ' ReproducedFrom is changed only when every item matched.
        ReproducedFrom = ParentForm.Name
        Return True
    End Function

    Public Sub SetID(ByVal NewID As Short)
        ' This is ignored unless the object is new and has no id yet, so a loaded form keeps its
        ' id.
        If mid = 0 And MyBase.IsNew Then
            mid = NewID
        End If
    End Sub

    ''' <summary>
    ''' Set Cloned Item
    ''' </summary>
    ''' <remarks>Stops the need to execute IsValid and instead
    ''' provide a boolean value we can set with to indeiate its
    ''' a clone of a FORM object
    ''' </remarks>
    Public Sub SetClonedForm()
        ' A clone stays valid for the life of the object, and nothing resets this flag.
        mClonedFormData = True
    End Sub
#End Region

#Region " Validation Rules "
    Protected Overrides Sub AddBusinessRules()
        'Name
        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "Name")
        ValidationRules.AddRule(AddressOf CustomRules.CheckFormNameLength, "Name")
        ValidationRules.AddRule(AddressOf CustomRules.CheckValidName, "Name")

        'Repeat
        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "Repeat")
        ' StringMaxLength 1 together with the unanchored pattern limits Repeat to exactly one of
        ' N, A or R.
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, _
                                New CommonRules.MaxLengthRuleArgs("Repeat", 1))
        ValidationRules.AddRule(AddressOf CommonRules.RegExMatch, _
                                New CommonRules.RegExRuleArgs("Repeat", CustomRules.RegExConsts.RepeatOption))

        'Next_option
        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "NextOption")
        ' StringMaxLength 1 together with the unanchored pattern limits NextOption to exactly one
        ' of C, A or F.
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, _
                                New CommonRules.MaxLengthRuleArgs("NextOption", 1))
        ValidationRules.AddRule(AddressOf CommonRules.RegExMatch, _
                                New CommonRules.RegExRuleArgs("NextOption", CustomRules.RegExConsts.NextOption))

        'Next Form
        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "NextForm")
        ValidationRules.AddRule(AddressOf CustomRules.CheckFormNameLength, "NextForm")
        ValidationRules.AddRule(AddressOf CustomRules.CheckValidName, "NextForm")


        MyBase.AddBusinessRules()
    End Sub
#End Region

#Region " Authorization Rules "
    Protected Overrides Sub AddAuthorizationRules()

    End Sub

    ''' <summary>
    ''' All four checks always return True, so the security exceptions in the factories and in Save
    ''' are never thrown.
    ''' </summary>
    Public Shared Function CanGetObject() As Boolean
        'Handled outside of factory class
        'This will determin who can call the factory
        Return True
    End Function

    Public Shared Function CanAddObject() As Boolean
        'Handled outside of factory class
        'This will determin who can call the factory
        Return True
    End Function

    Public Shared Function CanEditObject() As Boolean
        'Handled outside of factory class
        'This will determin who can call the factory
        Return True
    End Function

    Public Shared Function CanDeleteObject() As Boolean
        'Handled outside of factory class 
        'This will determin who can call the factory
        Return True
    End Function
#End Region

#Region " Factory Methods "
    Public Shared Function NewFormData(ByVal id As Short) As FormData

        If Not CanAddObject() Then _
            Throw New System.Security.SecurityException( _
                "User not authorized to add a FormData")
        Return DataPortal.Create(Of FormData)(New Criteria(id, False))

    End Function

    Public Shared Function GetFormData(ByVal id As Short, ByVal CopyForm As Boolean, ByVal IncludeDeletedFields As Boolean) As FormData
        If Not CanGetObject() Then _
            Throw New System.Security.SecurityException( _
                "User not authorized to view a FormData")
        Return DataPortal.Fetch(Of FormData)(New Criteria(id, CopyForm, IncludeDeletedFields))
    End Function

    Public Overrides Sub Delete()
        ' This only sets the logical-deletion flag. The object is not marked for deletion, so Save
        ' writes it back as an update.
        Deleted = True
    End Sub

    Public Shared Sub DeleteChanges(ByVal ChangeAlias As String)
        DataPortal.Delete(New Criteria(ChangeAlias))
    End Sub


    ''' <summary>
    ''' The deleted check comes first, then new, then edit, so only one exception can be raised.
    ''' </summary>
    Public Overrides Function Save() As FormData
        If IsDeleted AndAlso Not CanDeleteObject() Then
            Throw New System.Security.SecurityException( _
                "User not authorized to remove a FormData")
        ElseIf IsNew AndAlso Not CanAddObject() Then
            Throw New System.Security.SecurityException( _
                "User not authorized to add a FormData")
        ElseIf Not CanEditObject() Then
            Throw New System.Security.SecurityException( _
                "User not authorized to update a FormData")
        End If

        Return MyBase.Save()
    End Function

#End Region

#Region " Data Access "
    <Serializable()> _
     Private Class Criteria
        Public Id As Short
        Public CopyFrom As Boolean
        Public IncludeDeletedFields As Boolean
        Public ChangeAlias As String

        Public Sub New(ByVal id As Short, _
                        Optional ByVal CopyFrom As Boolean = False, _
                        Optional ByVal IncludeDeletedFields As Boolean = False)
            Me.Id = id
            Me.CopyFrom = CopyFrom
            Me.IncludeDeletedFields = IncludeDeletedFields
        End Sub

        ''' <summary>
        ''' This constructor leaves Id at 0 and is used only to delete by change alias.
        ''' </summary>
        Public Sub New(ByVal ChangeAlias As String)
            Me.ChangeAlias = ChangeAlias
        End Sub
    End Class

#Region " Create "
    <RunLocal()> _
    Private Overloads Sub DataPortal_Create(ByVal criteria As criteria)
        'load default values
        'default value need to be in validation
        'The below is both default and depends of application requirements

        'The first thing that DataPortal will do is to call DataPortal_Create!!!
        mid = criteria.Id

        'Set the defaults

        mnextOption = "C"
        mnextForm = "$HEAD"
        mfieldTypeDef = "O"
        mdataTypeDef = "CHAR"
        mrepeat = "N"
        mwidth = 80

        ' Rules are checked at once so the broken Name rule shows before any edit.
        ValidationRules.CheckRules()
    End Sub
#End Region

#Region " Fetch "
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)
        'use factory to get XMLDocument from DB
        'MUST BE THE FULL DOCUMENT WE WILL ONLY WORK WITH A SPECIFIC NODE INSIDE 
        'SO WE CAN DESERIALISE FROM A FILE AT A LATER DATE IF REQUIRED
        Dim Document As New XmlDocument
        Try
            'execute connectionmanger.GetDocument returns true if ok..

            Dim Result As Boolean = False

            ' A copy is read from the "CopyForm" connection, and everything else from "FormsFile".
            ' The result of GetConnection is not checked.
            If (criteria.CopyFrom) Then
                Result = ConnectionManager.GetConnection(Document, "CopyForm")
            Else
                Result = ConnectionManager.GetConnection(Document, "FormsFile")
            End If
            ExecuteFetch(Document, criteria)
        Catch
            Throw
        Finally
            Document = Nothing
        End Try

    End Sub

    Private Overloads Sub ExecuteFetch(ByVal document As XmlDocument, ByVal criteria As Criteria)

        mIncludeDeletedFields = criteria.IncludeDeletedFields
        Dim node As XmlNode
        Dim FormNodes As XmlNodeList
        'Check design section first 
        Dim expression As String = "beltevan/design/forms/form[@id=" & criteria.Id.ToString & "]"
        FormNodes = document.SelectNodes(expression)
        node = Nothing
        If FormNodes.Count = 0 Then
            'No design forms section - go to normal ..
            expression = "beltevan/forms/form[@id=" & criteria.Id.ToString & "]"
            node = document.SelectSingleNode(expression)
        Else
            For Each node In FormNodes
                ' The first design node without a change_pointer attribute is the current working
                ' copy.
                If Not CType(node, XmlElement).HasAttribute("change_pointer") Then
                    ' there can be multiple control attributes with different change pointers
                    ' with the same form id as all are in discrete change pointer sections
                    Exit For
                End If
            Next
        End If
        ' As everything is collection in change pointers set form nodes to nothing
        FormNodes = Nothing
        ' Rules are checked after the form attributes are loaded but before the children exist, so
        ' only this object's own rules are evaluated at this point.
        FetchObject(node)

        'Time to make sure our rules and validations matchthe data values..
        ValidationRules.CheckRules()
        'now fetch children..

        FetchChildren(node, document)

    End Sub


    Private Sub FetchObject(ByVal node As XmlNode)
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
        ' The loaded pointer and alias are kept so later saves can compare against them.
        mOldPointer = mchangePointer
        mOldAlias = mchangeAlias
        ' A non-empty change alias means the form has changed since it was last compiled.
        If mchangeAlias.Length > 0 Then mChangedSinceCompile = True
    End Sub

    Private Sub FetchChildren(ByVal node As XmlNode, ByVal document As XmlDocument)
        mfunctionkeylist = FunctionKeyList.GetFunctionKeyList(node, document)
        mfielditemlist = FormItemList.GetFormItemList(node, mIncludeDeletedFields)
        ' The ARB list is built after the item list because it is given the loaded items.
        mFormARBList = FormARBList.GetFormARBList(node, mfielditemlist)
    End Sub

#End Region

#Region " Insert "

    Protected Overrides Sub DataPortal_Insert()
        Dim Document As New XmlDocument
        Try
            Dim Result As Boolean = ConnectionManager.GetConnection(Document, "FormsFile")
            Dim FormNode As XmlNode = Nothing
            Dim node As XmlNode

            '2011 July 29 Form now inserted only into Form Section so we 
            '             need to look there and add if not present..
            '             Phase 2 now, check change controllers in change alias
            '             and create next nodes as appropriate
            Dim expression As String = "beltevan/forms/form[@id=" & mid.ToString & "]"
            Dim nodeTosearchIn As XmlDocument = Document
            FormNode = nodeTosearchIn.SelectSingleNode(expression)
            Dim Newnode As XmlNode

            ' A form missing from the forms section gets a new node with empty functionkeys and
            ' arb children. Its change_pointer is set to this form's change alias and its
            ' change_alias is cleared. These two values overwrite the ones ExecuteInsert just
            ' wrote.
            If FormNode Is Nothing Then
                'we have not found a FORMS node so lets create a header..
                'Lets create the form elements node for the form lets check other mods exist first though
                FormNode = nodeTosearchIn.SelectSingleNode("beltevan/forms")
                If FormNode Is Nothing Then
                    Newnode = Document.CreateElement("forms")
                    node = nodeTosearchIn.SelectSingleNode("beltevan")
                    node.AppendChild(Newnode)
                    FormNode = nodeTosearchIn.SelectSingleNode("beltevan/forms")
                End If
                node = nodeTosearchIn.CreateElement("form")
                ExecuteInsert(node, Document)
                'explicitly add function key and ARB node
                Newnode = nodeTosearchIn.CreateElement("functionkeys")
                node.AppendChild(Newnode)
                Newnode = Document.CreateElement("arb")
                node.AppendChild(Newnode)
                XMLFunctions.SetAttribute(node, Document, "change_pointer", mchangeAlias)
                XMLFunctions.SetAttribute(node, Document, "change_alias", String.Empty)
                FormNode.AppendChild(node)

                ' increment the num forms in global section
                expression = "beltevan/global"
                Dim [global] As XmlNode = nodeTosearchIn.SelectSingleNode(expression)
                ' num_forms is set to this form's id rather than counted. Setting compiled to 0
                ' marks the form logic as needing recompilation.
                XMLFunctions.SetAttribute([global], Document, "num_forms", mid.ToString)
                XMLFunctions.SetAttribute([global], Document, "compiled", "0")
            Else
                'Update the change pointer and stamp..
                XMLFunctions.SetAttribute(FormNode, Document, "change_pointer", mchangeAlias)
            End If
            'now check for design alias version
            'hence add to design version of node..
            CreateDesignForm(FormNode, Document)

            If mchangeAlias.Length > 0 Then
                mChangedSinceCompile = True
                ' adjust global compiled so form logic re compiled
                expression = "beltevan/global"
                Dim [global] As XmlNode = nodeTosearchIn.SelectSingleNode(expression)
                XMLFunctions.SetAttribute([global], Document, "compiled", "0")
            End If
            'Finally save the document.
            Document.Save(ConnectionManager.GetFilePath("FormsFile"))
            nodeTosearchIn = Nothing
        Catch
            Throw
        Finally
            Document = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Insert the new form into the changes part of the XML
    ''' </summary>
    ''' <param name="nodeToAppendTo">Forms node to add to if exists else first node with forms node</param>
    ''' <param name="document">entire XMLDocument object for built document</param>
    ''' <remarks>Inserts form at proper node and adds it's children
    ''' the node where form goes must exist and be changes node in design part of XML</remarks>
    Private Sub CreateDesignForm(ByVal nodeToAppendTo As XmlNode, ByVal document As XmlDocument)
        Dim FormNode As XmlNode
        Dim node As XmlNode
        Dim workingDocument As XmlDocument = document
        FormNode = workingDocument.CreateElement("form")
        ' there are no entries in the comp so add under design
        nodeToAppendTo = workingDocument.SelectSingleNode("beltevan/design/forms")
        If nodeToAppendTo Is Nothing Then
            nodeToAppendTo = workingDocument.SelectSingleNode("beltevan/design")
            If nodeToAppendTo Is Nothing Then
                nodeToAppendTo = workingDocument.SelectSingleNode("beltevan")
                node = workingDocument.CreateElement("design")
                node.AppendChild(workingDocument.CreateElement("forms"))
                nodeToAppendTo.AppendChild(node)
            Else
                nodeToAppendTo.AppendChild(workingDocument.CreateElement("forms"))
            End If
            nodeToAppendTo = workingDocument.SelectSingleNode("beltevan/design/forms")
        End If
        ' Every call appends a new form element. Existing design nodes with the same id are left
        ' in place, which is why several can share an id.
        ExecuteInsert(FormNode, document)
        ' CreateDesignSection=True forces add mode, so all children are written fresh under the
        ' new node.
        UpdateChildren(FormNode, document, True)
        nodeToAppendTo.AppendChild(FormNode)
        workingDocument = Nothing
    End Sub

    ''' <summary>
    ''' AddAttribute is used for new nodes, and SetAttribute is used in ExecuteUpdate for existing
    ''' ones.
    ''' </summary>
    Private Overloads Sub ExecuteInsert(ByVal node As XmlNode, ByVal document As XmlDocument)
        XMLFunctions.AddAttribute(node, document, "name", mname)
        XMLFunctions.AddAttribute(node, document, "id", mid.ToString)
        XMLFunctions.AddAttribute(node, document, "repeat", mrepeat)
        XMLFunctions.AddAttribute(node, document, "next_option", mnextOption)
        XMLFunctions.AddAttribute(node, document, "next_form", mnextForm)
        XMLFunctions.AddAttribute(node, document, "field_type_default", mfieldTypeDef)
        XMLFunctions.AddAttribute(node, document, "data_type_default", mdataTypeDef)
        XMLFunctions.AddAttribute(node, document, "reproduced_from", mreproducedFrom)
        XMLFunctions.AddAttribute(node, document, "height", CStr(mheight))
        XMLFunctions.AddAttribute(node, document, "width", CStr(mwidth))
        XMLFunctions.AddAttribute(node, document, "max_field_id", CStr(mmaxFieldId))
        XMLFunctions.AddAttribute(node, document, "comments", mcomments)
        XMLFunctions.AddBooleanAttribute(node, document, "logically_deleted", mlogicallyDeleted)
        XMLFunctions.AddAttribute(node, document, "change_pointer", mchangePointer)
        XMLFunctions.AddAttribute(node, document, "change_alias", mchangeAlias)
        XMLFunctions.AddAttribute(node, document, "fields_in_form", CStr(mfieldsInForm))
        XMLFunctions.AddAttribute(node, document, "form_buffer_length", CStr(mformBufferLength))
    End Sub


#End Region

#Region " Update "
    Protected Overrides Sub DataPortal_Update()
        Dim Document As New XmlDocument

        Try
            'Is this an update for CC or original form?
            Dim CreatingDesignData As Boolean = True
            Dim Result As Boolean = ConnectionManager.GetConnection(Document, "FormsFile")

            'Was the form change pointer updated i.e are we updating an existing change node
            Dim node As XmlNode
            Dim FormNodes As XmlNodeList

            ' A form with no design node is stamped in the forms section with a fresh change
            ' pointer, and a design copy is created from this object.
            Dim expression As String = "beltevan/design/forms/form[@id=" & mid & "]"
            FormNodes = Document.SelectNodes(expression)
            node = Nothing
            If FormNodes.Count = 0 Then
                ' now we update the original node between control requests
                expression = "beltevan/forms/form[@id=" & mid & "]"
                node = Document.SelectSingleNode(expression)
                SetChangeAlias()
                XMLFunctions.SetAttribute(node, Document, "change_pointer", mchangeAlias)
                XMLFunctions.SetAttribute(node, Document, "change_alias", "")
                CreatingDesignData = True
            Else
                ' Only the first design node without a change_pointer is used. Nodes that already
                ' have one belong to earlier change requests and are skipped. If every node has
                ' one, CreatingDesignData stays True and a new design copy is added.
                For Each node In FormNodes
                    ' there can be multiple control attributes with different change pointers
                    ' with the same form id as all are in discrete change pointer sections
                    If Not CType(node, XmlElement).HasAttribute("change_pointer") Then
                        ' Normal editing rewrites the current design node in place. Layout editing
                        ' stamps that node with a new change pointer so later fetches skip it,
                        ' then appends a fresh design copy. The LayoutChanging flag is cleared
                        ' here, so it applies to one save only.
                        If Not mLayoutChanging Then
                            ' update the existing design node in place
                            CreatingDesignData = False
                        Else
                            ' if we are in layout mode and this form section already exists in design
                            ' for the change ppointer then it needs to be updated
                            mLayoutChanging = False
                            ' The alias must be generated before it is written into the attribute
                            ' on the next line.
                            SetChangeAlias()
                            XMLFunctions.SetAttribute(node, Document, "change_pointer", mchangeAlias)
                        End If
                        Exit For
                    End If
                Next
            End If


            If CreatingDesignData Then
                CreateDesignForm(node, Document)
            Else
                'Step 1 Update the data at this node...
                If MyBase.IsDirty Then
                    ExecuteUpdate(node, Document)
                End If

                'Step 2 update the children
                UpdateChildren(node, Document)
            End If

            mOldPointer = mchangePointer
            mOldAlias = mchangeAlias

            If mchangeAlias.Length > 0 Then
                mChangedSinceCompile = True
                ' adjust global compiled so form logic re compiled
                expression = "beltevan/global"
                Dim [global] As XmlNode = Document.SelectSingleNode(expression)
                XMLFunctions.SetAttribute([global], Document, "compiled", "0")
            End If

            ' Update saves through ConnectionManager, while Insert and Delete save to the path
            ' from GetFilePath.
            ConnectionManager.SaveDocument("FormsFile")

        Catch
            Throw
        Finally
            Document = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Updates a FORM node (not creates a node on a insert operation)
    ''' </summary>
    ''' <param name="node">FORM node to be updated within changes section of XML</param>
    ''' <param name="document">entire XML document</param>
    ''' <remarks>node here is the node to update the attributes for executeupdate() 
    ''' each object doing an update is responsible for it's own data
    ''' it is NOT the Form node containing the object</remarks>
    Private Overloads Sub ExecuteUpdate(ByVal node As XmlNode, ByVal document As XmlDocument)
        XMLFunctions.SetAttribute(node, document, "id", mid.ToString)
        XMLFunctions.SetAttribute(node, document, "name", mname)
        XMLFunctions.SetAttribute(node, document, "repeat", mrepeat)
        XMLFunctions.SetAttribute(node, document, "next_option", mnextOption)
        XMLFunctions.SetAttribute(node, document, "field_type_default", mfieldTypeDef)
        XMLFunctions.SetAttribute(node, document, "data_type_default", mdataTypeDef)
        XMLFunctions.SetAttribute(node, document, "next_form", mnextForm)
        XMLFunctions.SetAttribute(node, document, "reproduced_from", mreproducedFrom)
        XMLFunctions.SetAttribute(node, document, "height", mheight.ToString)
        XMLFunctions.SetAttribute(node, document, "width", mwidth.ToString)
        XMLFunctions.SetAttribute(node, document, "max_field_id", mmaxFieldId.ToString)
        XMLFunctions.SetAttribute(node, document, "comments", mcomments)
        XMLFunctions.SetBooleanAttribute(node, document, "logically_deleted", mlogicallyDeleted)
        XMLFunctions.SetAttribute(node, document, "change_pointer", mchangePointer)
        XMLFunctions.SetAttribute(node, document, "change_alias", mchangeAlias)
        XMLFunctions.SetAttribute(node, document, "fields_in_form", mfieldsInForm.ToString)
        XMLFunctions.SetAttribute(node, document, "form_buffer_length", mformBufferLength.ToString)
    End Sub

    Private Overloads Sub UpdateChildren(ByVal node As XmlNode, ByVal document As XmlDocument, Optional ByVal CreateDesignSection As Boolean = False)

        ' Add mode is used for new objects and for design copies. Otherwise the existing child
        ' nodes are modified.
        If MyBase.IsNew Or CreateDesignSection Then
            'Add mode
            AddChildren(node, document, CreateDesignSection)
        Else
            'Update Mode
            ModifyChildren(node, document)
        End If
    End Sub

    ''' <summary>
    ''' Will add the children in add mode. We do not have children which can
    ''' be deleted so we do not need to have them created in Update mode as we 
    ''' will have created them in the add process of the form
    ''' </summary>
    ''' <param name="node">Forms node within Change pointer design node</param>
    ''' <param name="document">The ENTIRE XML document in memory used to process the 
    ''' change data and updates</param>
    ''' <remarks>Xmldocument can be found by going up from node through Parentnode 
    ''' discoRy 3 levels</remarks>
    Private Sub AddChildren(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal CreateDesignSection As Boolean)
        Dim ARBNode As XmlNode
        'FK list
        Dim FunctionKeysNode As XmlNode = document.CreateElement("functionkeys")
        mfunctionkeylist.Update(FunctionKeysNode, document, Me, False)
        node.AppendChild(FunctionKeysNode)

        ' if no screen items then add dummy welcome text
        If mfielditemlist.Count = 0 And Me.IsNew Then
            mfielditemlist.AssignText(0, 0)
            With mfielditemlist(0).FormText
                .Text = "Design new screen and press enter"
            End With
        End If

        'field item list  
        mfielditemlist.Update(node, document, CreateDesignSection)

        'ARB
        ARBNode = document.CreateElement("arb")
        mFormARBList.Update(ARBNode, document)
        node.AppendChild(ARBNode)
    End Sub

    Private Sub ModifyChildren(ByVal node As XmlNode, ByVal document As XmlDocument)
        ' need to find children to modify ie delete and edit
        Dim ARBNode As XmlNode
        'FK list
        Dim FunctionKeysNode As XmlNode = node.SelectSingleNode("functionkeys")
        mfunctionkeylist.Update(FunctionKeysNode, document, Me, False)
        'field item list
        mfielditemlist.Update(node, document, False)
        'ARB
        ARBNode = node.SelectSingleNode("arb")
        ' The ARB element is removed and rebuilt on every update, while function keys and items
        ' are updated in place. The form node must already have arb and functionkeys children, and
        ' Insert creates both.
        node.RemoveChild(ARBNode)
        ARBNode = document.CreateElement("arb")
        mFormARBList.Update(ARBNode, document)
        node.AppendChild(ARBNode)
    End Sub

#End Region

#Region " Delete "

    Protected Overrides Sub DataPortal_DeleteSelf()
        ' Deleting by id touches only the forms section, and design copies are left in place.
        DataPortal_Delete(New Criteria(mid))
    End Sub

    Private Sub DataPortal_Delete(ByVal criteria As Criteria)
        Dim Document As New XmlDocument
        Try
            Dim Result As Boolean = ConnectionManager.GetConnection(Document, "FormsFile")

            Dim FormNode As XmlNode
            Dim NodesExpression As String = String.Empty
            ' With a change alias, only the design node carrying that change_alias is removed.
            ' Otherwise the form node with that id is removed from the forms section. Only the
            ' first match is removed. When nothing matches, FormNode is Nothing and the next step
            ' throws NullReferenceException.
            If Not String.IsNullOrEmpty(criteria.ChangeAlias) Then
                ' The alias is placed inside single quotes in the XPath, so an alias containing a
                ' quote produces an invalid expression.
                NodesExpression = "beltevan/design/forms/form[@change_alias='" & criteria.ChangeAlias & "']"
            Else
                NodesExpression = "beltevan/forms/form[@id=" & criteria.Id.ToString & "]"
            End If
            FormNode = Document.SelectSingleNode(NodesExpression)

            'Get the parent and remove the child
            FormNode.ParentNode.RemoveChild(FormNode)

            'Finally save the document.
            Document.Save(ConnectionManager.GetFilePath("FormsFile"))
        Catch
            Throw
        Finally
            Document = Nothing
        End Try
    End Sub
#End Region

#End Region

#End Region

End Class
