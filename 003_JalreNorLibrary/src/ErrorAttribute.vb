Imports Csla
Imports System.Xml
#If CODE_ACCESS_SECURITY Then
Imports System.Security.Permissions
#End If

''' <summary>
''' A VO that stores all ERROR_ATTRIBUTE attributes.
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class ErrorAttribute
    Inherits BusinessBase(Of ErrorAttribute)

#Region " Business Properties "

    ''' <summary>
    ''' Is the error attribute halfbright.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Halfbright() As Boolean
        Get
            ' CanReadProperty with True throws when read access is denied instead of returning
            ' False.
            CanReadProperty("Halfbright", True)
            Return mhalfbright
        End Get
        Set(ByVal Value As Boolean)
            CanWriteProperty("Halfbright", True)
            ' Setting an equal value leaves IsDirty unchanged. Update then skips the XML write
            ' unless CreateDesignSection is set.
            If Not mhalfbright.Equals(Value) Then
                mhalfbright = Value
                PropertyHasChanged("Halfbright")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Does the error attribute is inverse.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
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
    ''' <summary>
    ''' Does the error attribute underline.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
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
    ''' <summary>
    ''' Does the error attribute blink.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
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

#End Region

#Region " Business Methods "

    '''<Summary>
    ''' Override the get id value method to return the id of the object.
    ''' This method is used by the Equals to verify if two objects are
    ''' identical
    ''' </Summary>
    Protected Overrides Function GetIdValue() As Object

        ' All instances share id 1, so Equals treats any two ErrorAttribute objects as equal.
        Return 1

    End Function

#End Region

#Region " Validation Rules "
    ''' <summary>
    ''' Method to add custom rules to the object
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddCustomRules()

    End Sub
    ''' <summary>
    ''' Method to add shared common rules that are the same for all 
    ''' instances of this object type
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddSharedCustomRules()

    End Sub
    ''' <summary>
    ''' Called by the framework to add rules to this object instance. 
    ''' Do not call this method, it is called automatically when necessary
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub AddInstanceBusinessRules()

        ' add rules for all instances of this object
        AddCustomRules()

        ' add rules specific to just this object instance
        MyBase.AddInstanceBusinessRules()

    End Sub

    ''' <summary>
    ''' Method to add shared common rules that are the same for all 
    ''' instances of this object type
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddSharedCommonRules()

    End Sub

    ''' <summary>
    ''' Called by the framework to add rules to this object type.
    ''' Do not call this method, it is called automatically when necessary
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub AddBusinessRules()

        ' Common rules are added before custom rules, and both before the base rules.
        AddSharedCommonRules()
        AddSharedCustomRules()
        MyBase.AddBusinessRules()

    End Sub
#End Region

#Region " Authorization Rules "

    ''' <summary>
    ''' Called by the framework to add authorization rules to this object type.
    ''' Do not call this method, it is called automatically when necessary
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub AddAuthorizationRules()

    End Sub

#End Region

#Region " Factory Methods "
    ''' <summary>
    ''' Called by the GlobalData Collection, when building the EdwinGlobalData read only object, to create
    ''' a new ErrorAttribute object.
    ''' </summary>    
    ''' <returns>A newly created ErrorAttribute</returns>
    ''' <remarks></remarks>
    Friend Shared Function NewErrorAttribute() As ErrorAttribute
        ' This constructor never calls MarkOld, so the object stays new and dirty. Update then
        ' writes it to the XML.
        Return New ErrorAttribute()
    End Function
    ''' <summary>
    ''' Called by the parent's (EdwinGlobalData) collection object (FetchChildren()) to return an  object
    ''' </summary>  
    ''' <param name="node">The node to create the object from.</param>      
    ''' <returns>A newly filled ErrorAttribute object.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetErrorAttribute(ByVal node As XmlNode) As ErrorAttribute
        ' The node passed in is the global node. Fetch itself looks for the error_attribute
        ' element below it.
        Return New ErrorAttribute(node)
    End Function
    ''' <summary>
    ''' The constructor is placed as private creating a singleton pattern.
    ''' Object could be a root otherwise so private was not applied.
    ''' </summary>    
    ''' <remarks></remarks>
    Private Sub New()
        'call mark old and reload the rules
        ValidationRules.CheckRules()
        'mark it as child
        MarkAsChild()
    End Sub
    ''' <summary>
    ''' The constructor is placed as private creating a singleton pattern.
    ''' Object could be a root otherwise so private was not applied.
    ''' Object must be updated first before accessing it's public itens.
    ''' </summary>  
    ''' <param name="node">The xml node retrieved from the XmlDocument.</param>          
    ''' <remarks></remarks>
    Private Sub New(ByVal node As XmlNode)

        'Marks the object as child.
        MarkAsChild()

        ' Fetch the child
        Fetch(node)

    End Sub
    ''' <summary>
    ''' Loads the object from XML
    ''' </summary>  
    ''' <param name="node">The xml node retrieved from the XmlDocument.</param>    
    ''' <remarks></remarks>
    Private Sub Fetch(ByVal node As XmlNode)

        ' The descendant axis searches the whole subtree, not only direct children.
        Dim element As XmlNode
        ' When several error_attribute elements exist below the node, the first in document
        ' order is used.
        Dim path As String = "descendant::error_attribute"
        ' Nothing when no error_attribute element exists. FetchObject then leaves all four
        ' values False.
        element = node.SelectSingleNode(path)
        'get the VO.
        FetchObject(element)

        'mark as old
        MarkOld()

        'call mark old and reload the rules
        ValidationRules.CheckRules()

        'get the Child Collection
        FetchChildren(element)

    End Sub
    ''' <summary>
    ''' THe VO.
    ''' </summary>  
    ''' <param name="node">The xml node retrieved from the XmlDocument.</param>    
    ''' <remarks></remarks>
    Private Sub FetchObject(ByVal node As XmlNode)

        ' Even with no element, Fetch still calls MarkOld. The object then counts as existing
        ' and clean with all values False.
        If Not node Is Nothing Then
            'FETCH ALL OTHERS FIELDS
            mhalfbright = XMLFunctions.GetBoolean(node, "halfbright")
            minverse = XMLFunctions.GetBoolean(node, "inverse")
            munderline = XMLFunctions.GetBoolean(node, "underline")
            mblink = XMLFunctions.GetBoolean(node, "blink")
        End If
    End Sub
    ''' <summary>
    '''  Retrieve the children.
    ''' </summary>  
    ''' <param name="node">The xml node retrieved from the XmlDocument.</param>    
    ''' <remarks></remarks>
    Private Sub FetchChildren(ByVal node As XmlNode)
    End Sub
    ''' <summary>
    ''' Insert a new element in the XML structure.
    ''' </summary>    
    ''' <param name="node">The parent Node if exists.</param>    
    ''' <param name="document">The XmlDocument containing the XML.</param>    
    ''' <param name="parent">Parent object reference. It's null for this object.</param>    
    ''' <remarks></remarks>
    Friend Sub Insert(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal parent As GlobalData)

        ' The element is filled before it is appended, so it is attached to the document only
        ' after all attributes are set.
        Dim element As XmlNode = document.CreateElement("error_attribute")

        'this will insert just the object skiping children.
        ExecuteInsert(element, document, parent)

        'mark the object as old after inserting
        MarkOld()

        'insert children
        UpdateChildren(element, document)

        'add it into the XML DOM.
        node.AppendChild(element)

    End Sub
    ''' <summary>
    ''' Inserts and object into the XML structure.
    ''' </summary> 
    ''' <param name="node">The parent Node if exists.</param>    
    ''' <param name="document">The XmlDocument containing the XML.</param>    
    ''' <param name="parent">Parent object reference</param>    
    ''' <remarks></remarks>
    Private Sub ExecuteInsert(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal parent As GlobalData)

        ' insert the object.  You can also set the parameters
        'of this object if needed
        XMLFunctions.AddBooleanAttribute(node, document, "halfbright", mhalfbright)
        ' Attributes are added in a fixed order: halfbright, inverse, underline, blink.
        XMLFunctions.AddBooleanAttribute(node, document, "inverse", minverse)
        XMLFunctions.AddBooleanAttribute(node, document, "underline", munderline)
        XMLFunctions.AddBooleanAttribute(node, document, "blink", mblink)

    End Sub
    ''' <summary>
    ''' Update an exiting element in the XML structure.
    ''' </summary>    
    ''' <param name="node">The parent Node if exists.</param>    
    ''' <param name="document">The XmlDocument containing the XML.</param>    
    ''' <param name="parent">Parent object reference. It's null for this object.</param>    
    ''' <remarks></remarks>
    Friend Sub Update(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal parent As GlobalData)

        'If no operation is needed then skip
        If Not Me.IsDirty And Not parent.CreateDesignSection Then Exit Sub


        'Update
        If MyBase.IsDirty OrElse parent.CreateDesignSection Then

            ' Update the object.
            ExecuteUpdate(node, document, parent)

            ' Clears IsDirty, so the next Update is skipped unless parent.CreateDesignSection
            ' is True. parent must not be Nothing because both conditions read it.
            MarkOld()

        End If

        ' Called even when the object's own write was skipped.
        UpdateChildren(node, document)

    End Sub
    ''' <summary>
    '''  Updates an ErrorAttribute object.
    ''' </summary> 
    ''' <param name="node">The parent Node if exists.</param>    
    ''' <param name="document">The XmlDocument containing the XML.</param>    
    ''' <param name="parent">Parent object reference. It's null for this object.</param>    
    ''' <remarks></remarks>
    Private Sub ExecuteUpdate(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal parent As GlobalData)


        ' Update can rely on ExecuteUpdate to create the element when the file has no
        ' error_attribute yet.
        Dim element As XmlNode
        Dim path As String = "descendant::error_attribute"
        ' Uses the same descendant lookup as Fetch, so it updates the same element that was
        ' read.
        element = node.SelectSingleNode(path)

        ' Update the object.
        If Not (element Is Nothing) Then

            ' SetBooleanAttribute is used here because the element already exists.
            ' AddBooleanAttribute is used only on the newly created one.
            XMLFunctions.SetBooleanAttribute(element, document, "halfbright", mhalfbright)
            XMLFunctions.SetBooleanAttribute(element, document, "inverse", minverse)
            XMLFunctions.SetBooleanAttribute(element, document, "underline", munderline)
            XMLFunctions.SetBooleanAttribute(element, document, "blink", mblink)

        Else
            'Contains on option header
            element = document.CreateElement("error_attribute")


            ' insert the object.  You can also set the parameters
            'of this object if needed

            XMLFunctions.AddBooleanAttribute(element, document, "halfbright", mhalfbright)
            ' Same attribute order as ExecuteInsert, so a created element matches one written
            ' by Insert.
            XMLFunctions.AddBooleanAttribute(element, document, "inverse", minverse)
            XMLFunctions.AddBooleanAttribute(element, document, "underline", munderline)
            XMLFunctions.AddBooleanAttribute(element, document, "blink", mblink)

            'add it into the XML DOM.
            node.AppendChild(element)

        End If

    End Sub
    ''' <summary>
    ''' Update children (if any).
    ''' </summary>       
    ''' <remarks></remarks>
    Private Sub UpdateChildren(ByVal node As XmlNode, ByVal document As XmlDocument)

    End Sub
    ''' <summary>
    ''' Delete an ErrorAttribute object.
    ''' </summary>    
    ''' <param name="node"> </param>    
    ''' <param name="document">The XmlDocument</param>    
    ''' <remarks></remarks>
    Friend Sub DeleteSelf(ByVal node As XmlNode, ByVal document As XmlDocument)

        ' A clean object is never removed. Only objects changed since their last save reach
        ' ExecuteDelete.
        If Not Me.IsDirty Then Exit Sub

        'if it's new then there is nothing to remove from the XML
        If IsNew Then Exit Sub

        ' remove
        ExecuteDelete(node, document)

        'mark it as new
        MarkNew()
    End Sub
    ''' <summary>    
    '''  Delete the object.
    ''' </summary>    
    ''' <param name="node"> </param>    
    ''' <param name="document">The XmlDocument</param>    
    ''' <remarks></remarks>
    Private Sub ExecuteDelete(ByVal node As XmlNode, ByVal document As XmlDocument)
        ' Deleting removes the whole error_attribute element; the values are not reset.
        Dim element As XmlNode
        Dim path As String = "descendant::error_attribute"

        element = node.SelectSingleNode(path)
        ' Deleting an element that is not there does nothing.
        If Not (element Is Nothing) Then
            ' XmlNode.RemoveChild throws ArgumentException unless the element is a direct
            ' child of node. The descendant search can find deeper elements.
            node.RemoveChild(element)
        End If

    End Sub

#End Region

#Region " Properties And Methods "

#Region " Properties "


    ''' <summary>
    ''' These defaults hold whenever the XML has no error_attribute element.
    ''' </summary>
    Dim mhalfbright As Boolean = False
    Dim minverse As Boolean = False
    Dim munderline As Boolean = False
    Dim mblink As Boolean = False

#End Region

#Region " Methods "

#End Region

#End Region

End Class
