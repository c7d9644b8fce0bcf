' Represents one field element of a form's XML as a CSLA child business object. The field holds
' its position, type, length, name and alias, display attributes and flags, plus a child
' ProcessingSpecificationList. A field is built either new from a position and alias through
' NewFormField, or loaded from an XmlNode through GetFormField and Fetch. The parent saves it by
' calling Insert for new fields, Update for existing ones, or DeleteSelf; each writes or removes
' the field element and then hands that element to the specification list. moldID and moldName
' remember the identity last read or written, so Update and ExecuteDelete can still find the
' element after Id or Name change.
Imports System.Xml
Imports System.Text
Imports Csla.Validation
Imports Csla

<Serializable()> _
Public Class FormField
    Inherits BusinessBase(Of FormField)

    

#Region " Business Properties and Methods "

    Private mx As Int16 = 0
    ''' <summary>
    ''' Most settable properties follow this pattern. CanReadProperty and CanWriteProperty are
    ''' passed True so a denied access throws. The equality test stops an assignment of the same
    ''' value from marking the object dirty. PropertyHasChanged marks the object dirty and rechecks
    ''' the rules for that name. X only has an upper limit of 79 from AddBusinessRules.
    ''' </summary>
    Public Property X() As Int16
        Get
            CanReadProperty("X", True)
            Return mx
        End Get
        Set(ByVal Value As Int16)
            CanWriteProperty("X", True)
            If mx.Equals(Value) = False Then
                mx = Value
                PropertyHasChanged("X")
            End If
        End Set
    End Property

    Private my As Int16 = 0
    Public Property Y() As Int16
        Get
            CanReadProperty("Y", True)
            Return my
        End Get
        Set(ByVal Value As Int16)
            CanWriteProperty("Y", True)
            If my.Equals(Value) = False Then
                my = Value
                PropertyHasChanged("Y")
            End If
        End Set
    End Property

    Private mtype As String = String.Empty
    Public Property Type() As String
        Get
            CanReadProperty("Type", True)
            Return mtype
        End Get
        Set(ByVal Value As String)
            CanWriteProperty("Type", True)
            ' Nothing is turned into String.Empty so mtype is never Nothing. An empty Type still
            ' fails the StringRequired rule.
            If Value Is Nothing Then Value = String.Empty
            If mtype.Equals(Value) = False Then
                mtype = Value
                PropertyHasChanged("Type")
            End If
        End Set
    End Property

    Private mlength As Int16 = 0
    Public Property Length() As Int16
        Get
            CanReadProperty("Length", True)
            Return mlength
        End Get
        Set(ByVal Value As Int16)
            CanWriteProperty("Length", True)
            If mlength.Equals(Value) = False Then
                mlength = Value
                PropertyHasChanged("Length")
            End If
        End Set
    End Property

    Private mname As String = String.Empty
    ''' <summary>
    ''' Name is flagged as the key for data binding, and GetIdValue also returns it, so the name is
    ''' the field's identity.
    ''' </summary>
    <System.ComponentModel.DataObjectField(True, False)> _
    Public Property Name() As String
        Get
            CanReadProperty("Name", True)
            Return mname
        End Get
        Set(ByVal Value As String)
            CanWriteProperty("Name", True)
            If Value Is Nothing Then Value = String.Empty
            If mname.Equals(Value) = False Then
                mname = Value
                PropertyHasChanged("Name")
            End If
        End Set
    End Property

    Private malias As String = String.Empty
    ''' <summary>
    ''' Alias has no setter; it is set only by the constructors and FetchObject. A field loaded with
    ''' an empty alias gets its name as alias.
    ''' </summary>
    Public ReadOnly Property [Alias]() As String
        Get
            CanReadProperty("Alias", True)
            Return malias
        End Get
    End Property

    Public ReadOnly Property DisplayAlias() As String
        Get
            CanReadProperty("Alias", True)
            ' Only an alias that is exactly the single character ChrW(38) is returned doubled as
            ' "&&". Longer aliases containing that character come back unchanged. Authorization
            ' reuses the "Alias" rule name.
            If malias = ChrW(38) Then
                Return "&&"
            Else
                Return malias
            End If
        End Get
    End Property

    Private mid As Int16 = 0
    Public Property Id() As Int16
        Get
            CanReadProperty("Id", True)
            Return mid
        End Get
        Set(ByVal Value As Int16)
            CanWriteProperty("Id", True)
            If mid.Equals(Value) = False Then
                mid = Value
                PropertyHasChanged("Id")
            End If
        End Set
    End Property

    Private minit As String = String.Empty
    Public Property Init() As String
        Get
            CanReadProperty("Init", True)
            Return minit
        End Get
        Set(ByVal Value As String)
            CanWriteProperty("Init", True)
            If Value Is Nothing Then Value = String.Empty
            If minit.Equals(Value) = False Then
                minit = Value
                PropertyHasChanged("Init")
            End If
        End Set
    End Property

    Private mbox As Boolean = False
    Public Property Box() As Boolean
        Get
            CanReadProperty("Box", True)
            Return mbox
        End Get
        Set(ByVal Value As Boolean)
            CanWriteProperty("Box", True)
            If mbox.Equals(Value) = False Then
                mbox = Value
                PropertyHasChanged("Box")
            End If
        End Set
    End Property

    Private msecurity As Boolean = False
    Public Property Security() As Boolean
        Get
            CanReadProperty("Security", True)
            Return msecurity
        End Get
        Set(ByVal Value As Boolean)
            CanWriteProperty("Security", True)
            If msecurity.Equals(Value) = False Then
                msecurity = Value
                PropertyHasChanged("Security")
            End If
        End Set
    End Property

    Private munderline As Boolean = False
    Public Property Underline() As Boolean
        Get
            CanReadProperty("Underline", True)
            Return munderline
        End Get
        Set(ByVal Value As Boolean)
            CanWriteProperty("Underline", True)
            If munderline.Equals(Value) = False Then
                munderline = Value
                PropertyHasChanged("Underline")
            End If
        End Set
    End Property

    Private minverse As Boolean = False
    Public Property Inverse() As Boolean
        Get
            CanReadProperty("Inverse", True)
            Return minverse
        End Get
        Set(ByVal Value As Boolean)
            CanWriteProperty("Inverse", True)
            If minverse.Equals(Value) = False Then
                minverse = Value
                PropertyHasChanged("Inverse")
            End If
        End Set
    End Property

    Private mhalfbright As Boolean = False
    Public Property Halfbright() As Boolean
        Get
            CanReadProperty("Halfbright", True)
            Return mhalfbright
        End Get
        Set(ByVal Value As Boolean)
            CanWriteProperty("Halfbright", True)
            If mhalfbright.Equals(Value) = False Then
                mhalfbright = Value
                PropertyHasChanged("Halfbright")
            End If
        End Set
    End Property

    Private mBlink As Boolean = False
    Public Property Blink() As Boolean
        Get
            CanReadProperty("Blink", True)
            Return mBlink
        End Get
        Set(ByVal Value As Boolean)
            CanWriteProperty("Blink", True)
            If mBlink.Equals(Value) = False Then
                mBlink = Value
                PropertyHasChanged("Blink")
            End If
        End Set
    End Property

    Private mdisplay As Boolean = False
    ''' <summary>
    ''' Setting Display to True records "D" as FieldType. Setting it to False leaves FieldType as it
    ''' was. The flags do not clear each other: with Required True, then Display set True, both
    ''' flags stay True and FieldType is "D".
    ''' </summary>
    Public Property Display() As Boolean
        Get
            CanReadProperty("Display", True)
            Return mdisplay
        End Get
        Set(ByVal value As Boolean)
            CanWriteProperty("Display", True)
            If mdisplay.Equals(value) = False Then
                mdisplay = value
                PropertyHasChanged("Display")
                If value = True Then
                    SetFieldType("D")
                End If
            End If
        End Set
    End Property

    Private moptional As Boolean = False
    Public Property FieldOptional() As Boolean
        Get
            ' Authorization and change notification use the name "Optional", not the property
            ' name; setting True records "O" as FieldType.
            CanReadProperty("Optional", True)
            Return moptional
        End Get
        Set(ByVal value As Boolean)
            CanWriteProperty("Optional", True)
            If moptional.Equals(value) = False Then
                moptional = value
                PropertyHasChanged("Optional")
                If value = True Then
                    SetFieldType("O")
                End If
            End If
        End Set
    End Property

    Private mrequired As Boolean = False
    Public Property Required() As Boolean
        Get
            CanReadProperty("Required", True)
            Return mrequired
        End Get
        Set(ByVal value As Boolean)
            CanWriteProperty("Required", True)
            If mrequired.Equals(value) = False Then
                mrequired = value
                PropertyHasChanged("Required")
                If value = True Then
                    ' Whichever of Display, FieldOptional, Required or Process was last set to
                    ' True decides FieldType until the object is reloaded, when FetchObject
                    ' applies a fixed priority instead.
                    SetFieldType("R")
                End If
            End If
        End Set
    End Property

    Private mprocess As Boolean = False
    Public Property Process() As Boolean
        Get
            CanReadProperty("Process", True)
            Return mprocess
        End Get
        Set(ByVal value As Boolean)
            CanWriteProperty("Process", True)
            If mprocess.Equals(value) = False Then
                mprocess = value
                PropertyHasChanged("Process")
                If value = True Then
                    SetFieldType("P")
                End If
            End If
        End Set
    End Property

    Private mInNewForm As Boolean
    ''' <summary>
    ''' No PropertyHasChanged call here, so changing InNewForm never marks the object dirty. The
    ''' value is neither read from nor written to the XML.
    ''' </summary>
    Public Property InNewForm() As Boolean
        Get
            CanReadProperty("InNewForm", True)
            Return mInNewForm
        End Get
        Set(ByVal value As Boolean)
            CanWriteProperty("InNewForm", True)
            If mInNewForm.Equals(value) = False Then
                mInNewForm = value
            End If
        End Set
    End Property

    Private mprocessSpecInit As String = String.Empty
    Public Property ProcessSpecInit() As String
        Get
            CanReadProperty("Process_Spec_Init", True)
            Return mprocessSpecInit
        End Get
        Set(ByVal Value As String)
            CanWriteProperty("Process_Spec_Init", True)
            If Value Is Nothing Then Value = String.Empty
            If mprocessSpecInit.Equals(Value) = False Then
                mprocessSpecInit = Value
                PropertyHasChanged("Process_Spec_Init")
            End If
        End Set
    End Property

    Private mLogicallyDeleted As Boolean = False
    Public Overloads Property LogicallyDeleted() As Boolean
        Get
            CanReadProperty("LogicallyDeleted", True)
            Return mLogicallyDeleted
        End Get
        Set(ByVal value As Boolean)
            CanWriteProperty("Logically_Deleted", True)
            If mLogicallyDeleted <> value Then
                mLogicallyDeleted = value
                PropertyHasChanged("LogicallyDeleted")
            End If
        End Set
    End Property

    Private mTransmitOnly As Boolean = False
    Public Property TransmitOnly() As Boolean
        Get
            CanReadProperty("TransmitOnly", True)
            Return mTransmitOnly
        End Get
        Set(ByVal value As Boolean)
            CanWriteProperty("TransmitOnly", True)
            If mTransmitOnly.Equals(value) = False Then
                mTransmitOnly = value
                PropertyHasChanged("TransmitOnly")
            End If
        End Set
    End Property

    Private mDesignMode As Boolean = False

    ''' <summary>
    ''' Like InNewForm, DesignMode does not mark the object dirty and is not persisted. It is set by
    ''' the four-argument constructor.
    ''' </summary>
    Public Property DesignMode() As Boolean
        Get
            CanReadProperty("DesignMode", True)
            Return mDesignMode
        End Get
        Set(value As Boolean)
            CanWriteProperty("DesignMode", True)
            If mDesignMode.Equals(value) = False Then
                mDesignMode = value
            End If
        End Set
    End Property

    Private mProcessSpecField As String = String.Empty
    Public Property ProcessSpecField() As String
        Get
            CanReadProperty("Process_Spec_Field", True)
            Return mProcessSpecField
        End Get
        Set(ByVal Value As String)
            CanWriteProperty("Process_Spec_Field", True)
            If Value Is Nothing Then Value = String.Empty
            If mProcessSpecField.Equals(Value) = False Then
                mProcessSpecField = Value
                PropertyHasChanged("Process_Spec_Field")
            End If
        End Set
    End Property

    Private mProcessSpecFinish As String = String.Empty
    Public Property ProcessSpecFinish() As String
        Get
            CanReadProperty("Process_Spec_Finish", True)
            Return mProcessSpecFinish
        End Get
        Set(ByVal Value As String)
            CanWriteProperty("Process_Spec_Finish", True)
            If Value Is Nothing Then Value = String.Empty
            If mProcessSpecFinish.Equals(Value) = False Then
                mProcessSpecFinish = Value
                PropertyHasChanged("Process_Spec_Finish")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Starts as a new empty list and is replaced by the list read from the node during Fetch. The
    ''' property is read-only, so callers can change the list's items but not swap the list.
    ''' </summary>
    Private mprocspeclist As ProcessingSpecificationList = ProcessingSpecificationList.NewProcessingSpecificationList
    Public ReadOnly Property Procspeclist() As ProcessingSpecificationList
        Get
            CanReadProperty("Procspeclist", True)
            Return mprocspeclist
        End Get
    End Property


    ''' <summary>
    ''' Identity of the XML element as last read or written. It starts as 0 and an empty name for a
    ''' new field, and is refreshed by FetchObject, ExecuteInsert and SetAttributes.
    ''' </summary>
    Private moldID As Int16 = 0
    Private moldName As String = String.Empty
#End Region

#Region " Business Rules "

    ''' <summary>
    ''' Valid only when both this object's own rules and the child specification list pass.
    ''' </summary>
    Public Overrides ReadOnly Property IsValid() As Boolean
        Get
            If Not MyBase.IsValid Then Return False
            If Not mprocspeclist.IsValid Then Return False
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Dirty when either this object or the specification list is dirty. A change only in a
    ''' specification therefore still makes Update rewrite all of this field's attributes.
    ''' </summary>
    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            If Not MyBase.IsDirty AndAlso Not mprocspeclist.IsDirty Then Return False
            Return True
        End Get
    End Property

    Public ReadOnly Property GetBrokenRules() As String
        Get
            ' Takes only the first broken rule of the field itself, with no line break after it.
            ' It then takes the first broken rule of each invalid specification, each followed by
            ' CrLf. When everything is valid the result is an empty string.
            Dim strBuilder As New StringBuilder
            With strBuilder
                If Not MyBase.IsValid Then
                    .Append(BrokenRulesCollection(0).Description)
                End If
                For Each ProcessSpecReference As ProcessingSpecification In mprocspeclist
                    If Not ProcessSpecReference.IsValid Then
                        .Append(ProcessSpecReference.BrokenRulesCollection(0).Description & ControlChars.CrLf)
                    End If
                Next
                Return .ToString()
            End With
        End Get
    End Property

    ''' <summary>
    ''' The CSLA base class uses this value for equality, so two fields with the same name,
    ''' including two with empty names, count as the same object.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object

        Return mname

    End Function

    Private mFieldType As String = String.Empty
    ''' <summary>
    ''' One-letter code: "D", "R", "P" or "O" once set, and empty on a new field until a flag is set
    ''' True. It is not written to the XML; it is derived again from the flags on load.
    ''' </summary>
    Public ReadOnly Property FieldType() As String
        Get
            Return mFieldType
        End Get
    End Property
    Private Sub SetFieldType(ByVal NewValue As String)
        mFieldType = NewValue
    End Sub

    Public Overrides Function ToString() As String
        Return mname
    End Function

    Protected Overrides Sub AddBusinessRules()
        ' Only upper limits apply to X (79) and Y (999); Length and Id have no rules. The Alias
        ' rule can only be evaluated by a full CheckRules, because Alias has no setter to call
        ' PropertyHasChanged.
        ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.IntegerMaxValue, New CommonRules.IntegerMaxValueRuleArgs("X", 79))
        ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.IntegerMaxValue, New CommonRules.IntegerMaxValueRuleArgs("Y", 999))
        ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringRequired, "Type")
        ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Type", 4))
        ValidationRules.AddRule(AddressOf CustomRules.FieldType, New RuleArgs("Type", "Field Type"))
        ValidationRules.AddRule(AddressOf CustomRules.CheckValidName, "Name")
        ValidationRules.AddRule(AddressOf CustomRules.ReservedWords, "Name")
        ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Alias", 50))
        ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Init", 80))
        MyBase.AddBusinessRules()
    End Sub

    ''' <summary>
    ''' No authorization rules are added, so the CanReadProperty and CanWriteProperty calls have no
    ''' roles to check.
    ''' </summary>
    Protected Overrides Sub AddAuthorizationRules()
    End Sub

#End Region

#Region " Factory Methods "


    ''' <summary>
    ''' The two overloads differ in how the name is derived from the alias; see the two
    ''' constructors.
    ''' </summary>
    Friend Shared Function NewFormField(ByVal X As Int16, ByVal Y As Int16, ByVal [Alias] As String) As FormField
        Return New FormField(X, Y, [Alias])
    End Function

    Friend Shared Function NewFormField(ByVal X As Int16, ByVal Y As Int16, ByVal [Alias] As String, ByVal DesignMode As Boolean) As FormField
        Return New FormField(X, Y, [Alias], DesignMode)
    End Function

    Friend Shared Function GetFormField(ByVal node As XmlNode) As FormField
        Return New FormField(node)
    End Function


    ''' <summary>
    ''' The name is derived from the alias only when the alias is one character that does not match
    ''' CustomRules.RegExConsts.PunctuationChars. For example, "a" gives the name "A", while "qty"
    ''' leaves the name empty. Alias must not be Nothing.
    ''' </summary>
    Private Sub New(ByVal X As Int16, ByVal Y As Int16, ByVal [Alias] As String)
        mx = X
        my = Y
        If [Alias].Length() = 1 AndAlso System.Text.RegularExpressions.Regex.IsMatch([Alias], CustomRules.RegExConsts.PunctuationChars) = False Then
            mname = [Alias].ToUpper
        End If
        malias = [Alias]

        ' The attribute defaults go through the property setters, so write authorization is
        ' checked. Any default that differs from False marks the object changed. CheckRules then
        ' validates the whole object before MarkAsChild.
        Inverse = BELTEVANDefinitions.FieldAttributeInverse
        Halfbright = BELTEVANDefinitions.FieldAttributeHalfbright
        Underline = BELTEVANDefinitions.FieldAttributeUnderline
        Blink = BELTEVANDefinitions.FieldAttributeBlink
        Security = BELTEVANDefinitions.FieldAttributeSecurity

        ValidationRules.CheckRules()
        MarkAsChild()
    End Sub

    ''' <summary>
    ''' The name condition here is wider than in the other constructor. Any alias longer than one
    ''' character gives an uppercase name, e.g. "qty" gives "QTY". Only a single character matching
    ''' the punctuation pattern leaves the name empty.
    ''' </summary>
    Private Sub New(ByVal X As Int16, ByVal Y As Int16, ByVal [Alias] As String, ByVal DesignMode As Boolean)
        mx = X
        my = Y
        If [Alias].Length() > 1 OrElse System.Text.RegularExpressions.Regex.IsMatch([Alias], CustomRules.RegExConsts.PunctuationChars) = False Then
            mname = [Alias].ToUpper
        End If
        malias = [Alias]

        Me.Inverse = BELTEVANDefinitions.FieldAttributeInverse
        Me.Halfbright = BELTEVANDefinitions.FieldAttributeHalfbright
        Me.Underline = BELTEVANDefinitions.FieldAttributeUnderline
        Me.Blink = BELTEVANDefinitions.FieldAttributeBlink
        Me.Security = BELTEVANDefinitions.FieldAttributeSecurity
        Me.DesignMode = DesignMode

        ValidationRules.CheckRules()
        MarkAsChild()
    End Sub

    ''' <summary>
    ''' Loading constructor: Fetch fills and validates the object, then MarkAsChild marks it as
    ''' owned by its parent list.
    ''' </summary>
    Private Sub New(ByVal node As XmlNode)
        Fetch(node)
        MarkAsChild()
    End Sub
#End Region

#Region " Data Access - Retrieval "

    ''' <summary>
    ''' FetchObject writes the fields directly, bypassing the setters, so loading raises no change
    ''' notifications. MarkOld then clears the new and dirty state, rules are checked against the
    ''' loaded values, and the specification list is loaded last.
    ''' </summary>
    Private Sub Fetch(ByVal node As XmlNode)
        FetchObject(node)
        MarkOld()
        ValidationRules.CheckRules()
        FetchChildren(node)
    End Sub

    Private mFieldNameLen As Byte = 15

    Private Sub FetchObject(ByVal node As XmlNode)
        mx = XMLFunctions.GetShort(node, "x")
        my = XMLFunctions.GetShort(node, "y")
        mtype = XMLFunctions.GetString(node, "type")
        mlength = XMLFunctions.GetShort(node, "length")
        mname = XMLFunctions.GetString(node, "name")
        mid = XMLFunctions.GetShort(node, "id")
        malias = XMLFunctions.GetString(node, "alias")
        minit = XMLFunctions.GetString(node, "init")
        mbox = XMLFunctions.GetBoolean(node, "box")
        msecurity = XMLFunctions.GetBoolean(node, "security")
        munderline = XMLFunctions.GetBoolean(node, "underline")
        minverse = XMLFunctions.GetBoolean(node, "inverse")
        mhalfbright = XMLFunctions.GetBoolean(node, "halfbright")
        ' Attribute names must match those written by ExecuteInsert and SetAttributes; "Blink" is
        ' capitalised on both sides.
        mBlink = XMLFunctions.GetBoolean(node, "Blink")
        mdisplay = XMLFunctions.GetBoolean(node, "display_only")
        mLogicallyDeleted = XMLFunctions.GetBoolean(node, "logically_deleted")
        moptional = XMLFunctions.GetBoolean(node, "optional")
        mrequired = XMLFunctions.GetBoolean(node, "required")
        mprocess = XMLFunctions.GetBoolean(node, "process")
        mTransmitOnly = XMLFunctions.GetBoolean(node, "xmit_only")

        ' FieldType priority on load is D, then R, then P, with O as fallback; the optional
        ' attribute is not consulted. Example: display_only False, required True and process True
        ' gives "R".
        If mdisplay = True Then
            mFieldType = "D"
        ElseIf mrequired = True Then
            mFieldType = "R"
        ElseIf mprocess = True Then
            mFieldType = "P"
        Else
            mFieldType = "O"
        End If

        moldID = mid
        moldName = mname

        ' Mirrors the write side, which omits or clears alias when it equals the name. Alias "QTY"
        ' with name "QTY" is saved without an alias attribute and reads back as "QTY".
        If malias.Length() = 0 Then
            malias = mname
        End If
    End Sub

    Private Sub FetchChildren(ByVal node As XmlNode)
        mprocspeclist = ProcessingSpecificationList.GetProcessingSpecificationList(node)
    End Sub

#End Region

#Region " Data Access - Insert "

    Friend Sub Insert(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal CreateDesignSection As Boolean)
        ' CreateDesignSection forces a clean field to be written as well, with its specification
        ' list told to create that section.
        If (Not IsDirty And Not CreateDesignSection) Then Return

        Dim fieldnode As XmlNode = document.CreateElement("field")
        ' Only a direct child named "arb" counts; it is looked up before the new element is
        ' attached.
        Dim arbnode As XmlNode = node.SelectSingleNode("arb")

        ExecuteInsert(fieldnode, document)

        ' MarkOld comes before the children are written, but IsDirty still reports the list's own
        ' state until the list update finishes.
        MarkOld()

        UpdateChildren(fieldnode, document, CreateDesignSection)

        ' The new field is placed ahead of an "arb" element when one exists, otherwise it goes
        ' last among the children of node.
        If Not (arbnode Is Nothing) Then
            node.InsertBefore(fieldnode, arbnode)
        Else
            node.AppendChild(fieldnode)
        End If
    End Sub

    Private Sub ExecuteInsert(ByVal node As XmlNode, ByVal document As XmlDocument)
        XMLFunctions.AddAttribute(node, document, "x", mx.ToString)
        XMLFunctions.AddAttribute(node, document, "y", my.ToString)
        XMLFunctions.AddAttribute(node, document, "type", mtype)
        XMLFunctions.AddAttribute(node, document, "length", mlength.ToString)
        XMLFunctions.AddAttribute(node, document, "name", mname)
        ' The alias attribute is left out when it equals the name; FetchObject restores it from
        ' the name.
        If malias <> mname Then
            XMLFunctions.AddAttribute(node, document, "alias", malias)
        End If
        XMLFunctions.AddAttribute(node, document, "id", mid.ToString)
        XMLFunctions.AddAttribute(node, document, "init", minit)
        XMLFunctions.AddBooleanAttribute(node, document, "box", mbox)
        XMLFunctions.AddBooleanAttribute(node, document, "security", msecurity)
        XMLFunctions.AddBooleanAttribute(node, document, "underline", munderline)
        XMLFunctions.AddBooleanAttribute(node, document, "inverse", minverse)
        XMLFunctions.AddBooleanAttribute(node, document, "halfbright", mhalfbright)
        XMLFunctions.AddBooleanAttribute(node, document, "Blink", mBlink)
        XMLFunctions.AddBooleanAttribute(node, document, "display_only", mdisplay)
        XMLFunctions.AddBooleanAttribute(node, document, "optional", moptional)
        XMLFunctions.AddBooleanAttribute(node, document, "required", mrequired)
        XMLFunctions.AddBooleanAttribute(node, document, "process", mprocess)
        XMLFunctions.AddBooleanAttribute(node, document, "logically_deleted", mLogicallyDeleted)
        XMLFunctions.AddBooleanAttribute(node, document, "xmit_only", mTransmitOnly)

        ' Recording the written identity lets a later Update locate this element even if Id or
        ' Name change afterwards.
        moldID = mid
        moldName = mname

    End Sub

#End Region

#Region " Data Access - Update "

    Friend Sub Update(ByVal node As XmlNode, ByVal document As XmlDocument)
        If Not IsDirty Then Return
        Dim selectionString As String
        'so field rename of an unsaved field will be saved properly
        If moldName.Length > 0 Then
            ' Example: a field loaded with id 3 and name "QTY", then renamed to "AMT", is still
            ' found by id '3' and the quoted old name "QTY". SetAttributes then writes "AMT" and
            ' updates moldName. descendant:: searches every depth below node and SelectSingleNode
            ' takes the first match in document order.
            selectionString = "descendant::field[@id='" & moldID.ToString & "' and @name=" & FormDataList.XPathLiteral(moldName) & "]"
        Else
            ' When the field was saved with an empty name, the current alias identifies it
            ' instead, together with the old id.
            selectionString = "descendant::field[@id='" & moldID.ToString & "' and @alias=" & FormDataList.XPathLiteral(malias) & "]"
        End If
        Dim fieldnode As XmlNode = node.SelectSingleNode(selectionString)

        If IsDirty Then
            ExecuteUpdate(fieldnode, document)
            MarkOld()
        End If

        ' Children are updated whether or not this field's own attributes changed, with
        ' CreateDesignSection left False.
        UpdateChildren(fieldnode, document)
    End Sub

    Private Sub ExecuteUpdate(ByVal fieldnode As XmlNode, ByVal document As XmlDocument)

        SetAttributes(fieldnode, document)

    End Sub

    Private Sub SetAttributes(ByVal node As XmlNode, ByVal document As XmlDocument)
        XMLFunctions.SetAttribute(node, document, "x", mx.ToString)
        XMLFunctions.SetAttribute(node, document, "y", my.ToString)
        XMLFunctions.SetAttribute(node, document, "type", mtype)
        XMLFunctions.SetAttribute(node, document, "length", mlength.ToString)
        XMLFunctions.SetAttribute(node, document, "name", mname)
        ' Unlike ExecuteInsert, this sets alias to an empty string rather than omitting it, so an
        ' alias that now equals the name replaces any older value. FetchObject reads the empty
        ' alias back as the name.
        If malias <> mname Then
            XMLFunctions.SetAttribute(node, document, "alias", malias)
        Else
            XMLFunctions.SetAttribute(node, document, "alias", String.Empty)
        End If
        XMLFunctions.SetAttribute(node, document, "id", mid.ToString)
        XMLFunctions.SetAttribute(node, document, "init", minit)
        XMLFunctions.SetBooleanAttribute(node, document, "box", mbox)
        XMLFunctions.SetBooleanAttribute(node, document, "security", msecurity)
        XMLFunctions.SetBooleanAttribute(node, document, "underline", munderline)
        XMLFunctions.SetBooleanAttribute(node, document, "inverse", minverse)
        XMLFunctions.SetBooleanAttribute(node, document, "halfbright", mhalfbright)
        XMLFunctions.SetBooleanAttribute(node, document, "Blink", mBlink)
        XMLFunctions.SetBooleanAttribute(node, document, "display_only", mdisplay)
        XMLFunctions.SetBooleanAttribute(node, document, "optional", moptional)
        XMLFunctions.SetBooleanAttribute(node, document, "required", mrequired)
        XMLFunctions.SetBooleanAttribute(node, document, "process", mprocess)
        XMLFunctions.SetBooleanAttribute(node, document, "logically_deleted", mLogicallyDeleted)
        XMLFunctions.SetBooleanAttribute(node, document, "xmit_only", mTransmitOnly)

        moldID = mid
        moldName = mname
    End Sub

    Private Sub UpdateChildren(ByVal fieldnode As XmlNode, ByVal document As XmlDocument, Optional ByVal CreateDesignSection As Boolean = False)

        ' The list receives this field as well as its element.
        mprocspeclist.Update(fieldnode, document, Me, CreateDesignSection)

    End Sub



#End Region

#Region " Data Access - Delete "

    Friend Sub DeleteSelf(ByVal node As XmlNode, ByVal document As XmlDocument)

        ExecuteDelete(node, document)
        ' After removal the object reports IsNew again, so its state matches an element that is no
        ' longer in the document.
        MarkNew()
    End Sub

    Private Sub ExecuteDelete(ByVal node As XmlNode, ByVal document As XmlDocument)
        Dim fieldnode As XmlNode
        Dim selectionString As String
        ' Matches on the id last read or written, as Update does, not on the current Id. Only the
        ' first match is removed. RemoveChild accepts only a direct child of node, so the
        ' field element must sit directly under it. If no element matches, nothing is removed.
        selectionString = "descendant::field[@id=" + moldID.ToString + "]"
        fieldnode = node.SelectSingleNode(selectionString)
        If Not fieldnode Is Nothing Then
            node.RemoveChild(fieldnode)
        End If


    End Sub

#End Region

End Class
