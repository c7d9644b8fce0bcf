''' <summary>
''' Holds five display flags for a form field as a CSLA child business object that is stored as a
''' field_attribute XML element. A parent creates it with NewFieldAttribute for a blank object or
''' with GetFieldAttribute to read the flags from XML. When saving, the parent calls Insert, Update
''' or DeleteSelf with its own node and document. Those methods write or remove the element through
''' XMLFunctions and then reset the new and dirty markers, so the next save knows whether the
''' element already exists.
''' </summary>
<Serializable()> _
Public Class FieldAttribute
    Inherits Csla.BusinessBase(Of FieldAttribute)

#Region " Business Methods "

    'This private member reference is used to gain access to those properties that 
    'define this Managed Object's internal state during its life as a stateful object
    'and/or are needed to be transferred between client and server 
    Private mhalfbright As Boolean = False
    Private minverse As Boolean = False
    Private munderline As Boolean = False
    Private mblink As Boolean = False
    Private msecurity As Boolean = False

    'This region contains all the Managed Property declarations, with integrated Get/Set methods
    Public Property Halfbright() As Boolean
        Get
            CanReadProperty("Halfbright", True)
            Return mhalfbright
        End Get
        Set(ByVal Value As Boolean)
            ' The permission check runs before the comparison, so a caller without write
            ' permission fails even when assigning the current value.
            CanWriteProperty("Halfbright", True)
            ' An equal value returns early, so IsDirty stays unchanged and a later Update skips
            ' the write unless the parent forces it.
            If Not mhalfbright.Equals(value) Then
                mhalfbright = Value
                PropertyHasChanged("Halfbright")
            End If
        End Set
    End Property

    Public Property Inverse() As Boolean
        Get
            CanReadProperty("Inverse", True)
            Return minverse
        End Get
        Set(ByVal Value As Boolean)
            CanWriteProperty("Inverse", True)
            If Not minverse.Equals(value) Then
                minverse = Value
                PropertyHasChanged("Inverse")
            End If
        End Set
    End Property

    Public Property Underline() As Boolean
        Get
            CanReadProperty("Underline", True)
            Return munderline
        End Get
        Set(ByVal Value As Boolean)
            CanWriteProperty("Underline", True)
            If Not munderline.Equals(value) Then
                munderline = Value
                PropertyHasChanged("Underline")
            End If
        End Set
    End Property

    Public Property Blink() As Boolean
        Get
            CanReadProperty("Blink", True)
            Return mblink
        End Get
        Set(ByVal Value As Boolean)
            CanWriteProperty("Blink", True)
            If Not mblink.Equals(value) Then
                mblink = Value
                PropertyHasChanged("Blink")
            End If
        End Set
    End Property

    Public Property Security() As Boolean
        Get
            CanReadProperty("Security", True)
            Return msecurity
        End Get
        Set(ByVal Value As Boolean)
            CanWriteProperty("Security", True)
            If Not msecurity.Equals(value) Then
                msecurity = Value
                PropertyHasChanged("Security")
            End If
        End Set
    End Property

#End Region

#Region " Validation Rules "

    ''' <summary>
    ''' A constant: every instance returns 1, so the id never tells one instance from another.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return 1
    End Function

    Private Sub AddCustomRules()

    End Sub

    Private Sub AddSharedCustomRules()
    End Sub

    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
        MyBase.AddInstanceBusinessRules()
    End Sub

    Private Sub AddSharedCommonRules()

    End Sub

    ''' <summary>
    ''' All three helper hooks called here and in AddInstanceBusinessRules are empty, so this class
    ''' registers no validation rules of its own.
    ''' </summary>
    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
        MyBase.AddBusinessRules()
    End Sub

    Protected Overrides Sub AddAuthorizationRules()
    End Sub

#End Region

#Region " Factory Methods "

    Friend Shared Function NewFieldAttribute() As FieldAttribute
        Return New FieldAttribute
    End Function

    Friend Shared Function GetFieldAttribute(ByVal node As System.Xml.XmlNode) As FieldAttribute
        Return New FieldAttribute(node)
    End Function

    ''' <summary>
    ''' A new object starts with every flag False. MarkAsChild makes it one that the parent saves
    ''' through Insert or Update, not through the data portal.
    ''' </summary>
    Private Sub New()
        'Prevent direct creation
        ValidationRules.CheckRules()
        MarkAsChild()
    End Sub

    ''' <summary>
    ''' On this loading path the flags come from XML and the object ends marked old. An unchanged
    ''' instance is therefore not rewritten unless the parent asks for the design section.
    ''' </summary>
    Private Sub New(ByVal node As System.Xml.XmlNode)
        MarkAsChild()
        Fetch(node)
    End Sub

#End Region

#Region " Data Access "

    Private Sub Fetch(ByVal node As System.Xml.XmlNode)
        Dim xpath As String
        Dim nodeDetail As System.Xml.XmlNode

        xpath = "descendant::field_attribute"
        ' The descendant axis finds the first field_attribute anywhere below node, not only a
        ' direct child. If none is found, FetchObject returns at once and every flag keeps its
        ' False default.
        nodeDetail = node.SelectSingleNode(xpath)

        FetchObject(nodeDetail)

        ' MarkOld clears the new and dirty markers, so a freshly read object counts as stored and
        ' unchanged.
        MarkOld()
        ValidationRules.CheckRules()
        FetchChildren(node)

    End Sub

    Private Sub FetchObject(ByVal node As System.Xml.XmlNode)
        If node Is Nothing Then
            Exit Sub
        End If
        mhalfbright = XMLFunctions.GetBoolean(node, "halfbright")
        minverse = XMLFunctions.GetBoolean(node, "inverse")
        munderline = XMLFunctions.GetBoolean(node, "underline")
        mblink = XMLFunctions.GetBoolean(node, "blink")
        msecurity = XMLFunctions.GetBoolean(node, "security")
    End Sub

    Private Sub FetchChildren(ByVal node As System.Xml.XmlNode)
        'Fetch will be called from the parent
    End Sub

#End Region

#Region " Insert / Update / Delete"

    ''' <summary>
    ''' The element is filled and the object marked old before the element is appended under node.
    ''' Children are written into the still-detached element.
    ''' </summary>
    Friend Sub Insert(ByVal node As System.Xml.XmlNode, ByVal document As System.Xml.XmlDocument, ByVal parent As GlobalData)
        Dim detailNode As System.Xml.XmlNode = document.CreateElement("field_attribute")

        ExecuteInsert(detailNode, document, parent)
        MarkOld()
        UpdateChildren(detailNode, document)
        node.AppendChild(detailNode)
    End Sub

    Private Sub ExecuteInsert(ByVal node As System.Xml.XmlNode, ByVal document As System.Xml.XmlDocument, ByVal parent As GlobalData)
        XMLFunctions.AddBooleanAttribute(node, document, "halfbright", mhalfbright)
        XMLFunctions.AddBooleanAttribute(node, document, "inverse", minverse)
        XMLFunctions.AddBooleanAttribute(node, document, "underline", munderline)
        XMLFunctions.AddBooleanAttribute(node, document, "blink", mblink)
        XMLFunctions.AddBooleanAttribute(node, document, "security", msecurity)
    End Sub

    Friend Sub Update(ByVal node As System.Xml.XmlNode, ByVal document As System.Xml.XmlDocument, ByVal parent As GlobalData)

        ' A clean object is skipped unless the parent's CreateDesignSection asks for every section
        ' to be written. For example, with IsDirty False and CreateDesignSection True, the flags
        ' are still written and the object is marked old.
        If Not IsDirty AndAlso Not parent.CreateDesignSection Then
            Exit Sub
        End If

        If IsDirty OrElse parent.CreateDesignSection Then
            ExecuteUpdate(node, document, parent)
            MarkOld()
        End If
        UpdateChildren(node, document)

    End Sub

    Private Sub ExecuteUpdate(ByVal node As System.Xml.XmlNode, ByVal document As System.Xml.XmlDocument, ByVal parent As GlobalData)

        Dim xpath As String
        Dim detailNode As System.Xml.XmlNode

        xpath = "descendant::field_attribute"
        detailNode = node.SelectSingleNode(xpath)

        ' An existing element has its five attributes set in place. A missing one is created,
        ' filled and appended as a direct child of node.
        If Not detailNode Is Nothing Then
            XMLFunctions.SetBooleanAttribute(detailNode, document, "halfbright", mhalfbright)
            XMLFunctions.SetBooleanAttribute(detailNode, document, "inverse", minverse)
            XMLFunctions.SetBooleanAttribute(detailNode, document, "underline", munderline)
            XMLFunctions.SetBooleanAttribute(detailNode, document, "blink", mblink)
            XMLFunctions.SetBooleanAttribute(detailNode, document, "security", msecurity)
        Else
            detailNode = document.CreateElement("field_attribute")
            XMLFunctions.AddBooleanAttribute(detailNode, document, "halfbright", mhalfbright)
            XMLFunctions.AddBooleanAttribute(detailNode, document, "inverse", minverse)
            XMLFunctions.AddBooleanAttribute(detailNode, document, "underline", munderline)
            XMLFunctions.AddBooleanAttribute(detailNode, document, "blink", mblink)
            XMLFunctions.AddBooleanAttribute(detailNode, document, "security", msecurity)
            node.AppendChild(detailNode)
        End If

    End Sub

    Private Sub UpdateChildren(ByVal node As System.Xml.XmlNode, ByVal document As System.Xml.XmlDocument)

    End Sub

    Friend Sub DeleteSelf(ByVal node As System.Xml.XmlNode, ByVal document As System.Xml.XmlDocument)

        ' Only an object that is both dirty and already stored is deleted. A clean or never-saved
        ' object leaves the XML untouched.
        If Not IsDirty Then Exit Sub
        If IsNew Then Exit Sub

        ExecuteDelete(node, document)
        ' MarkNew afterwards makes a later save go through Insert, which adds the element again.
        MarkNew()

    End Sub

    Private Sub ExecuteDelete(ByVal node As System.Xml.XmlNode, ByVal document As System.Xml.XmlDocument)

        Dim xpath As String
        Dim detailNode As System.Xml.XmlNode

        xpath = "descendant::field_attribute"
        detailNode = node.SelectSingleNode(xpath)

        ' RemoveChild only accepts a direct child, so node must be the element's parent here. A
        ' missing element is simply skipped.
        If Not detailNode Is Nothing Then
            node.RemoveChild(detailNode)
        End If

    End Sub

#End Region

End Class
