' Holds a CSLA child object with four display flags (halfbright, inverse, underline, blink) that
' map to attributes of a window_attribute element. A factory method either builds a fresh child or
' loads one from a node; Fetch takes the first descendant window_attribute, copies its flags and
' marks the object old. The parent GlobalData persists it by calling Insert, Update or DeleteSelf.
' Each of these does nothing unless the object is dirty, except that Update also runs when
' parent.CreateDesignSection is true. A flag is stored as the attribute value "1" when true and is
' left out when false.
Imports System.Xml
<Serializable()> _
Public Class WindowAttribute
    Inherits Csla.BusinessBase(Of WindowAttribute)

#Region "Business Methods"

    ''' <summary>
    ''' Each property checks access with throwing enabled. The setter calls PropertyHasChanged only
    ''' when the value really differs, so assigning the current value leaves the object clean.
    ''' </summary>
    Public Property Halfbright() As Boolean
        Get
            CanReadProperty("Halfbright", True)
            Return mhalfbright
        End Get
        Set(ByVal Value As Boolean)
            CanWriteProperty("Halfbright", True)
            If Not mhalfbright.Equals(Value) Then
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
            If Not minverse.Equals(Value) Then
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
            If Not munderline.Equals(Value) Then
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
            If Not mblink.Equals(Value) Then
                mblink = Value
                PropertyHasChanged("Blink")
            End If
        End Set
    End Property


    ''' <summary>
    ''' Every instance reports the same id value, 1.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object

        Return 1

    End Function

#End Region

#Region "Validation"

    ''' <summary>
    ''' The fields start False, which matches the meaning of an absent attribute on load.
    ''' </summary>
    Private mhalfbright As Boolean = False
    Private minverse As Boolean = False
    Private munderline As Boolean = False
    Private mblink As Boolean = False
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

    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
        MyBase.AddBusinessRules()
    End Sub

    Protected Overrides Sub AddAuthorizationRules()
    End Sub

#End Region

#Region "Factory Methods"

    Friend Shared Function NewWindowAttribute() As WindowAttribute


        Return New WindowAttribute()

    End Function

    Friend Shared Function GetWindowAttribute(ByVal node As XmlNode) As WindowAttribute

        Return New WindowAttribute(node)

    End Function

    ''' <summary>
    ''' A new object checks its rules and is marked as a child, so it is saved through its parent
    ''' rather than on its own.
    ''' </summary>
    Private Sub New()

        ValidationRules.CheckRules()
        MarkAsChild()

    End Sub

    Private Sub New(ByVal node As XmlNode)

        MarkAsChild()
        Fetch(node)

    End Sub


#End Region

#Region "Data Access"


    ''' <summary>
    ''' The node is replaced by its first descendant window_attribute. If none exists, FetchObject
    ''' leaves all flags False, but the object is still marked old before the rules run.
    ''' </summary>
    Private Sub Fetch(ByVal node As XmlNode)

        Dim sXPath As String

        sXPath = "descendant::window_attribute"
        node = node.SelectSingleNode(sXPath)
        FetchObject(node)
        MarkOld()
        ValidationRules.CheckRules()
        FetchChildren(node)

    End Sub

    Private Sub FetchObject(ByVal node As XmlNode)

        If node IsNot Nothing Then
            mhalfbright = XMLFunctions.GetBoolean(node, "halfbright")
            minverse = XMLFunctions.GetBoolean(node, "inverse")
            munderline = XMLFunctions.GetBoolean(node, "underline")
            mblink = XMLFunctions.GetBoolean(node, "blink")
        End If
    End Sub

    Private Sub FetchChildren(ByVal node As XmlNode)
    End Sub


    ''' <summary>
    ''' Builds a new window_attribute element, writes only the flags that are true, marks the object
    ''' old and appends the element under node. With all flags False, an element with no attributes
    ''' is still appended.
    ''' </summary>
    Friend Sub Insert(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal parent As GlobalData)
        '<global_data>
        '  <!-- 0 or more -->
        '  <window_attribute>
        '  </window_attribute>
        '</global_data>
        If Not Me.IsDirty Then
            Exit Sub
        End If
        Dim subnode As XmlNode
        subnode = document.CreateElement("window_attribute")

        Call ExecuteInsert(subnode, document, parent)
        MarkOld()    ' mark old before updating child objects
        Call UpdateChildren(subnode, document)
        ' The element is attached only after its attributes are set.
        node.AppendChild(subnode)
    End Sub

    Private Sub ExecuteInsert(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal parent As GlobalData)
        ' don't think ID could be changed from parent
        AddBooleanAttribute(node, document, "halfbright", mhalfbright)
        AddBooleanAttribute(node, document, "inverse", minverse)
        AddBooleanAttribute(node, document, "underline", munderline)
        AddBooleanAttribute(node, document, "blink", mblink)
    End Sub

    ''' <summary>
    ''' Example: a clean object with parent.CreateDesignSection True still runs ExecuteUpdate and
    ''' MarkOld. A clean object with it False returns at once.
    ''' </summary>
    Friend Sub Update(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal parent As GlobalData)
        If Not Me.IsDirty AndAlso parent.CreateDesignSection = False Then
            Exit Sub
        End If
        If MyBase.IsDirty OrElse parent.CreateDesignSection = True Then
            Call ExecuteUpdate(node, document, parent)
            MarkOld()
        End If
        UpdateChildren(node, document)
    End Sub

    ''' <summary>
    ''' The descendant axis searches the whole subtree of node and takes the first window_attribute
    ''' in document order. If none is found, a fresh element is built the same way Insert builds
    ''' one.
    ''' </summary>
    Private Sub ExecuteUpdate(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal parent As GlobalData)
        ' don't think ID could be changed from parent

        Dim sXPath As String
        Dim subnode As XmlNode

        sXPath = "descendant::window_attribute"
        subnode = node.SelectSingleNode(sXPath)
        If subnode IsNot Nothing Then
            ' SetBooleanAttribute removes false flags instead of writing 0, so updated elements
            ' keep the same form as inserted ones.
            XMLFunctions.SetBooleanAttribute(subnode, document, "halfbright", mhalfbright)
            XMLFunctions.SetBooleanAttribute(subnode, document, "inverse", minverse)
            XMLFunctions.SetBooleanAttribute(subnode, document, "underline", munderline)
            XMLFunctions.SetBooleanAttribute(subnode, document, "blink", mblink)
        Else
            subnode = document.CreateElement("window_attribute")
            AddBooleanAttribute(subnode, document, "halfbright", mhalfbright)
            AddBooleanAttribute(subnode, document, "inverse", minverse)
            AddBooleanAttribute(subnode, document, "underline", munderline)
            AddBooleanAttribute(subnode, document, "blink", mblink)
            node.AppendChild(subnode)
        End If

    End Sub
    Private Sub UpdateChildren(ByVal node As XmlNode, ByVal document As XmlDocument)

    End Sub

    ''' <summary>
    ''' Skips objects that are clean or were never saved. Otherwise it removes the element and calls
    ''' MarkNew, so a later save goes through Insert again.
    ''' </summary>
    Friend Sub DeleteSelf(ByVal node As XmlNode, ByVal document As XmlDocument)
        If Not Me.IsDirty Then
            Exit Sub
        End If
        ' if we're not dirty then don't update the database
        ' this could indicate no property value has changed but it is also 
        ' the mechanism used when we implement Child classes 
        If Me.IsNew Then
            Exit Sub
        End If
        Call ExecuteDelete(node, document)

        MarkNew()
    End Sub

    Private Sub ExecuteDelete(ByVal node As XmlNode, ByVal document As XmlDocument)
        Dim sXPath As String
        Dim subnode As XmlNode

        sXPath = "descendant::window_attribute"
        subnode = node.SelectSingleNode(sXPath)
        If subnode IsNot Nothing Then
            ' RemoveChild needs subnode to be a direct child of node; for a deeper match found by
            ' the descendant search it throws.
            node.RemoveChild(subnode)
        End If

    End Sub

#End Region

End Class
