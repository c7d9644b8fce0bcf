' Represents one entry of a form's ARB list as a CSLA child object. An entry is either a named
' field, tied to the id of a form field, or a FILLER that only reserves a length. Entries are
' created by the NewFormARB factories or read from an XML field or filler element by GetFormARB,
' which looks up the field name through a FormFieldList or a FormItemList. Insert, Update and
' DeleteSelf write entries back as child elements of a node the caller passes in. Validation
' requires Convert, limits it to 10 characters and checks Length through
' CustomRules.CheckARBLength.
Option Explicit On 

#Region " ProgressEventArgs class "

#End Region

''' -----------------------------------------------------------------------------
' Project	 : BELTEVANCore_Business
' Class	 : FormARB
'
''' -----------------------------------------------------------------------------
''' <summary>
''' FormARB object.
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
<Serializable()> _
Public Class FormARB
    Inherits Csla.BusinessBase(Of FormARB)

    Private msequenceno As Short = 0
    ''' <summary>
    ''' ExecuteDelete finds the element to remove by matching its sequence_no attribute against this
    ''' value, not against SequenceNo.
    ''' </summary>
    Private mOldsequenceno As Short = 0
    Private mid As Short = 0
    Private mname As String = String.Empty
    Private mconvert As String = String.Empty
    Private mlength As Integer = 0
    Private moldname As String = String.Empty
    ''' <summary>
    ''' A new Guid per instance serves as the CSLA identity. It is never written to XML, so each
    ''' load gets a different key.
    ''' </summary>
    Private mkey As Guid = Guid.NewGuid

#Region " Attributes "

    ''' <summary>
    ''' Both SequenceNo and Id are marked as key fields for data binding, but GetIdValue returns
    ''' a key of each entry's own, because every filler has Id 0.
    ''' </summary>
    <System.ComponentModel.DataObjectFieldAttribute(True, False)> _
    Public Property SequenceNo() As Short
        Get
            CanReadProperty("SequenceNo", True)
            Return msequenceno
        End Get
        Set(ByVal Value As Short)
            CanWriteProperty("SequenceNo", True)
            If Not (msequenceno.Equals(Value)) Then
                msequenceno = Value
                PropertyHasChanged("SequenceNo")
            End If
        End Set
    End Property

    <System.ComponentModel.DataObjectFieldAttribute(True, False)> _
    Public Property Id() As Short
        Get
            CanReadProperty("Id", True)
            Return mid
        End Get
        Set(ByVal Value As Short)
            CanWriteProperty("Id", True)
            If Not mid.Equals(Value) Then
                mid = Value
                PropertyHasChanged("Id")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Name and OldName skip the read and write authorization checks the other properties make.
    ''' Nothing is stored as an empty string.
    ''' </summary>
    Public Property Name() As String
        Get
            Return mname
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = String.Empty
            If Not mname.Equals(Value) Then
                mname = Value
                PropertyHasChanged("Name")
            End If
        End Set
    End Property

    Public Property OldName() As String
        Get
            Return moldname
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = String.Empty
            If Not moldname.Equals(Value) Then
                moldname = Value
                PropertyHasChanged("OldName")
            End If
        End Set
    End Property

    Public Property Convert() As String
        Get
            CanReadProperty("Convert", True)
            Return mconvert
        End Get
        Set(ByVal Value As String)
            CanWriteProperty("Convert", True)
            If Value Is Nothing Then Value = String.Empty
            If Not mconvert.Equals(Value) Then
                mconvert = Value
                PropertyHasChanged("Convert")
            End If
        End Set
    End Property

    Public Property Length() As Integer
        Get
            CanReadProperty("Length", True)
            Return mlength
        End Get
        Set(ByVal Value As Integer)
            CanWriteProperty("Length", True)
            If Not mlength.Equals(Value) Then
                mlength = Value
                PropertyHasChanged("Length")
            End If
        End Set
    End Property

#End Region

#Region " Methods "

    Protected Overrides Function GetIdValue() As Object

        Return mkey

    End Function

#End Region

#Region " Validation "

    Protected Overrides Sub AddBusinessRules()

        ' Rules run in full when the object is built by the id/name or name constructors and after
        ' each fetch. A single property's rules also run whenever its setter reports a change
        ' through PropertyHasChanged.
        ValidationRules.AddRule(AddressOf CustomRules.CheckARBLength, "Length")
        ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringRequired, "Convert")
        ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringMaxLength, New Csla.Validation.CommonRules.MaxLengthRuleArgs("Convert", 10))

        MyBase.AddBusinessRules()

    End Sub
#End Region

#Region " Authorization Rules "

    Protected Overrides Sub AddAuthorizationRules()

    End Sub

#End Region

    Friend Shared Function NewFormARB(ByVal id As Short, ByVal name As String) As FormARB

        Return New FormARB(id, name)

    End Function

    Friend Shared Function NewFormARB(ByVal SequenceNo As Integer, ByVal ARBType As String, ByVal FieldName As String, ByVal ID As Short) As FormARB

        Return New FormARB(SequenceNo, ARBType, FieldName, ID)

    End Function
    Friend Shared Function NewFormARB(ByVal Name As String) As FormARB

        Return New FormARB(Name)

    End Function
    Friend Shared Function GetFormARB(ByVal node As Xml.XmlNode, ByVal formfields As FormFieldList) As FormARB

        Return New FormARB(node, formfields)

    End Function
    Friend Shared Function GetFormARB(ByVal node As Xml.XmlNode, ByVal formitems As FormItemList) As FormARB

        Return New FormARB(node, formitems)

    End Function

    Private Sub New(ByVal id As Short, ByVal name As String)

        mid = id
        mname = name

        ValidationRules.CheckRules()
        MarkAsChild()

    End Sub

    Private Sub New(ByVal name As String)

        mname = name

        ValidationRules.CheckRules()
        MarkAsChild()

    End Sub

    Private Sub New(ByVal SequenceNo As Integer, ByVal Convert As String, ByVal FieldName As String, ByVal ID As Short)

        ' The Integer sequence number is narrowed to Short, which can raise an OverflowException
        ' for values above 32767.
        msequenceno = CType(SequenceNo, Short)
        mconvert = Convert
        ' Name and Id go through their setters, so PropertyHasChanged checks those properties'
        ' rules and marks the object dirty. The full rule set is not run by this constructor.
        Me.Name = FieldName
        Me.Id = ID

        MarkAsChild()

    End Sub

    Private Sub New(ByVal node As Xml.XmlNode, ByVal FormItems As FormItemList)

        ' MarkAsChild comes before Fetch, so the object is already a child when its data and rules
        ' are loaded.
        MarkAsChild()
        Fetch(node, FormItems)

    End Sub

    Private Sub New(ByVal node As Xml.XmlNode, ByVal FormFields As FormFieldList)

        MarkAsChild()
        Fetch(node, FormFields)

    End Sub

#Region " Data Access "

#Region " Fetch "

    ''' <summary>
    ''' MarkOld follows the load so the entry counts as saved and clean. Checking rules afterwards
    ''' flags an invalid stored entry at once without making it dirty.
    ''' </summary>
    Private Sub Fetch(ByVal node As Xml.XmlNode, ByVal formfields As FormFieldList)

        ' Load the object with XML data.
        FetchObject(node, formfields)

        ' Make the object an old object.
        MarkOld()

        ' Make sure the object is valid.
        ValidationRules.CheckRules()

        ' Load child objects.
        FetchChildren(node)

    End Sub

    Private Sub Fetch(ByVal node As Xml.XmlNode, ByVal formitems As FormItemList)

        ' Load the object with XML data.
        FetchObject(node, formitems)

        ' Make the object an old object.
        MarkOld()

        ' Make sure the object is valid.
        ValidationRules.CheckRules()

        ' Load child objects.
        FetchChildren(node)

    End Sub

    ''' <summary>
    ''' A field element takes id and convert from its attributes and its name from the form field
    ''' with that id. Any other element becomes a filler with id 0, name FILLER and convert CHAR,
    ''' keeping only old_name. Both kinds read length.
    ''' </summary>
    Private Sub FetchObject(ByVal node As Xml.XmlNode, ByVal formfields As FormFieldList)
        ' Load the object with data from the XML.

        If node.Name = "field" Then
            mid = XMLFunctions.GetShort(node, "id")
            mname = formfields.GetItem(mid).Name
            mconvert = XMLFunctions.GetString(node, "convert")
        Else
            mid = 0
            mname = "FILLER"
            mconvert = "CHAR"
            moldname = XMLFunctions.GetString(node, "old_name")
        End If
        mlength = XMLFunctions.GetInteger(node, "length")

    End Sub

    ''' <summary>
    ''' Same as the FormFieldList overload, except that the name comes from the item's FormField.
    ''' </summary>
    Private Sub FetchObject(ByVal node As Xml.XmlNode, ByVal formitems As FormItemList)
        ' Load the object with data from the XML.

        If node.Name = "field" Then
            mid = XMLFunctions.GetShort(node, "id")
            mname = formitems.GetItem(mid).FormField.Name
            mconvert = XMLFunctions.GetString(node, "convert")
        Else
            mid = 0
            mname = "FILLER"
            mconvert = "CHAR"
            moldname = XMLFunctions.GetString(node, "old_name")
        End If
        mlength = XMLFunctions.GetInteger(node, "length")

    End Sub

    Private Sub FetchChildren(ByVal node As Xml.XmlNode)

    End Sub

#End Region

#Region " Insert "

    ''' <summary>
    ''' Clean objects are skipped. The element type is chosen by name, so any entry named exactly
    ''' FILLER is written as a filler element with only length and old_name, whatever its Id or
    ''' Convert.
    ''' </summary>
    Friend Sub Insert(ByVal node As Xml.XmlNode, ByVal document As Xml.XmlDocument)

        If Not IsDirty Then Exit Sub

        Dim newnode As Xml.XmlNode

        If mname = "FILLER" Then
            newnode = document.CreateElement("filler")
            XMLFunctions.AddAttribute(newnode, document, "length", mlength.ToString)
            XMLFunctions.AddAttribute(newnode, document, "old_name", moldname)
        Else
            newnode = document.CreateElement("field")
            ExecuteInsert(newnode, document)
        End If
        MarkOld()

        UpdateChildren(newnode, document)

        node.AppendChild(newnode)

    End Sub

    Private Sub ExecuteInsert(ByVal node As Xml.XmlNode, ByVal document As Xml.XmlDocument)

        ' Perform the actual data insertion.
        XMLFunctions.AddAttribute(node, document, "id", mid.ToString)
        XMLFunctions.AddAttribute(node, document, "convert", mconvert)
        XMLFunctions.AddAttribute(node, document, "length", mlength.ToString)
        XMLFunctions.AddAttribute(node, document, "old_name", moldname)

    End Sub

#End Region

#Region " Update "

    ''' <summary>
    ''' Unlike Insert, this writes whether or not the object is dirty. It appends a new element
    ''' under node instead of changing one, so an earlier element for this entry is left as it is.
    ''' </summary>
    Friend Sub Update(ByVal node As Xml.XmlNode, ByVal document As Xml.XmlDocument)

        ExecuteUpdate(node, document)
        MarkOld()

    End Sub

    Private Sub ExecuteUpdate(ByVal node As Xml.XmlNode, ByVal document As Xml.XmlDocument)
        Dim newnode As Xml.XmlNode

        If mname = "FILLER" Then
            newnode = document.CreateElement("filler")
            XMLFunctions.AddAttribute(newnode, document, "length", mlength.ToString)
            XMLFunctions.AddAttribute(newnode, document, "old_name", moldname)
        Else
            newnode = document.CreateElement("field")
            ExecuteInsert(newnode, document)
        End If
        MarkOld()

        UpdateChildren(newnode, document)

        node.AppendChild(newnode)

    End Sub

    Private Sub UpdateChildren(ByVal node As Xml.XmlNode, ByVal document As Xml.XmlDocument)

    End Sub

#End Region

#Region " DeleteSelf "

    ''' <summary>
    ''' Only saved, dirty entries remove anything, since a new entry has no element yet. MarkNew
    ''' afterwards lets a later Insert write the entry again.
    ''' </summary>
    Friend Sub DeleteSelf(ByVal node As Xml.XmlNode)

        ' Immediately return if the object is not dirty.
        If Not IsDirty Then Exit Sub

        ' Immediately return if the object is new.
        If IsNew Then Exit Sub

        ' Cause the object to delete itself.
        ExecuteDelete(node)
        MarkNew()

    End Sub

    ''' <summary>
    ''' Searches every descendant of node for a filler or field, chosen by the same FILLER name test
    ''' as Insert, whose sequence_no equals the old sequence number. If nothing matches, nothing is
    ''' removed.
    ''' </summary>
    Private Sub ExecuteDelete(ByVal node As Xml.XmlNode)

        Dim NodeToDelete As Xml.XmlNode
        Dim nodestring As String = String.Empty

        If mname = "FILLER" Then
            nodestring = "descendant::filler[@sequence_no='" & mOldsequenceno.ToString & "']"
        Else
            nodestring = "descendant::field[@sequence_no='" & mOldsequenceno.ToString & "']"
        End If
        NodeToDelete = node.SelectSingleNode(nodestring)
        If Not NodeToDelete Is Nothing Then
            node.RemoveChild(NodeToDelete)
        End If

    End Sub

#End Region

#End Region

End Class
