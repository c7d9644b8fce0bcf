Imports System.Xml
Imports Csla

''' <summary>
''' FormText object.
''' </summary>
''' <remarks>
''' This class is an item of <see cref="FormTextList"/> collection.
''' </remarks>
<Serializable()> _
Public Class FormText
  Inherits BusinessBase(Of FormText)

#Region " Business Properties and Methods "

  ' define the properties
  Private mx As Short = 0
  Private my As Short = 0
  Private mtext As String = String.Empty
  Private mgraphic As Boolean = False
  Private mBlink As Boolean = False
  Private mhalfbright As Boolean = False
  Private minverse As Boolean = False
  Private munderline As Boolean = False

  Public Property X() As Short
    Get
      CanReadProperty("X", True)
      Return mx
    End Get
    Set(ByVal Value As Short)
      CanWriteProperty("X", True)
      If Not mx.Equals(Value) Then
        mx = Value
        PropertyHasChanged("X")
      End If
    End Set
  End Property

  Public Property Y() As Short
    Get
      CanReadProperty("Y", True)
      Return my
    End Get
    Set(ByVal Value As Short)
      CanWriteProperty("Y", True)
      If Not my.Equals(Value) Then
        my = Value
        PropertyHasChanged("Y")
      End If
    End Set
  End Property

  Public Property [Text]() As String
    Get
      CanReadProperty("Text", True)
      Return mtext
    End Get
    Set(ByVal Value As String)
      CanWriteProperty("Text", True)
      If Not mtext.Equals(Value) Then
        mtext = Value
        PropertyHasChanged("Text")
      End If
    End Set
  End Property

  Public Property Graphic() As Boolean
    Get
      CanReadProperty("Graphic", True)
      Return mgraphic
    End Get
    Set(ByVal Value As Boolean)
      CanWriteProperty("Graphic", True)
      If Not mgraphic.Equals(Value) Then
        mgraphic = Value
        PropertyHasChanged("Graphic")
      End If
    End Set
  End Property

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
      Return mBlink
    End Get
    Set(ByVal Value As Boolean)
      CanWriteProperty("Blink", True)
      If Not mBlink.Equals(Value) Then
        mBlink = Value
        PropertyHasChanged("Blink")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Returns a string that represents the current object.
  ''' </summary>
  ''' <remarks></remarks>
  Protected Overrides Function GetIdValue() As Object

    ' The identity is the two coordinates joined as text. X = 5 and Y = 12 give "5,12".
    Return mx & "," & my
  End Function

#Region " Validation Rules "

  Private Sub AddCustomRules()

  End Sub

  ' Custom shared rules

  Private Sub AddSharedCustomRules()

  End Sub

  Protected Overrides Sub AddInstanceBusinessRules()

    AddCustomRules()
    MyBase.AddInstanceBusinessRules()

  End Sub

  ''' <summary>
  ''' Adds the shared business and validation rules.
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub AddSharedCommonRules()
    ' Only upper limits are set here: X up to 79, Y up to 999 and Text at most 80 characters.
    ' Values below zero are not caught by these rules.
    ValidationRules.AddRule(AddressOf Validation.CommonRules.IntegerMaxValue, New Validation.CommonRules.IntegerMaxValueRuleArgs("X", 79))
    ValidationRules.AddRule(AddressOf Validation.CommonRules.IntegerMaxValue, New Validation.CommonRules.IntegerMaxValueRuleArgs("Y", 999))
    ValidationRules.AddRule(AddressOf Validation.CommonRules.StringRequired, "Text")
    ValidationRules.AddRule(AddressOf Validation.CommonRules.StringMaxLength, New Validation.CommonRules.MaxLengthRuleArgs("Text", 80))
  End Sub

  ''' <summary>
  ''' Adds the business and validation rules.
  ''' </summary>
  ''' <remarks></remarks>
  Protected Overrides Sub AddBusinessRules()
    AddSharedCommonRules()

    ' add shared validation rules
    AddSharedCustomRules()

    MyBase.AddBusinessRules()
  End Sub
  ''' <summary>
  ''' Add object authorization rules
  ''' </summary>
  ''' <remarks></remarks>
  Protected Overrides Sub AddAuthorizationRules()
  End Sub

#End Region

#End Region

#Region " Factory Methods "

  ''' <summary>
  ''' Creates a new instance of the object.
  ''' </summary>
  Friend Shared Function NewFormText(ByVal X As Short, ByVal Y As Short) As FormText
    Return New FormText(X, Y)
  End Function
  ''' <summary>
  ''' Loads an existing object from an xml node.
  ''' </summary>
  Friend Shared Function GetFormText(ByVal node As XmlNode) As FormText
    Return New FormText(node)
  End Function

#End Region

#Region " Constructors "
  ''' <summary>
  ''' Creates a new child object at the given position.
  ''' </summary>
  Private Sub New(ByVal X As Short, ByVal Y As Short)
    ' The fields are set directly, which skips CanWriteProperty and PropertyHasChanged.
    mx = X
    my = Y

    ' Rules run once here. Text is still empty, so StringRequired reports it as broken right
    ' after creation.
    ValidationRules.CheckRules()
    MarkAsChild()
  End Sub

  ''' <summary>
  ''' Creates a child object from an xml node.
  ''' </summary>
  Private Sub New(ByVal node As XmlNode)
    MarkAsChild()
    ' Fetches values from XML Node, Fetches property values and child collection via factory methods
    Me.Fetch(node)
  End Sub

  ''' <summary>
  ''' Populates object from the xml node.
  ''' </summary>
  Private Sub Fetch(ByVal node As XmlNode)

    ' load data
    FetchObject(node)

    ' mark old before fetching child data
    MarkOld()

    ' Rules run after MarkOld against the loaded values. An out-of-range value read from the
    ' file shows up as a broken rule instead of stopping the load.
    ValidationRules.CheckRules()

    ' initialize child data
    FetchChildren(node)

  End Sub

  ''' <summary>
  ''' Populates object properties.
  ''' </summary>
  Private Sub FetchObject(ByVal node As XmlNode)
    ' load data
    mx = XMLFunctions.GetShort(node, "x")
    ' The fields are filled directly, so loading raises no PropertyHasChanged and skips the
    ' CanWriteProperty checks.
    my = XMLFunctions.GetShort(node, "y")
    mtext = XMLFunctions.GetString(node, "text")
    mhalfbright = XMLFunctions.GetBoolean(node, "halfbright")
    minverse = XMLFunctions.GetBoolean(node, "inverse")
    munderline = XMLFunctions.GetBoolean(node, "underline")
    mBlink = XMLFunctions.GetBoolean(node, "blink")
    mgraphic = XMLFunctions.GetBoolean(node, "graphic")
  End Sub

  ''' <summary>
  ''' Initializes child data.
  ''' </summary>
  Private Sub FetchChildren(ByVal node As XmlNode)

  End Sub
#End Region

#Region "Insert"
  ''' <summary>
  ''' Method called to insert child information to the xml file.  Is called either by the 
  ''' parent collection or the parent object.
  ''' </summary>
  ''' <param name="node">THe node that contains this child data.</param>
  ''' <param name="document">The document in which this data is stored.</param>
  ''' <param name="CreateDesignSection">Boolean.  A flag indicating that the 
  ''' namespace is being created.</param>
  ''' <remarks></remarks>
  Friend Sub Insert(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal CreateDesignSection As Boolean)

    ' In VB the comparison binds tighter than Not, so this reads (Not IsDirty) And
    ' (CreateDesignSection <> True). A clean object is skipped unless the design section is
    ' being created.
    If Not IsDirty And Not CreateDesignSection = True Then Exit Sub

    Dim childnode As XmlNode
    ' The element name must stay "text", because ExecuteUpdate and ExecuteDelete search for that
    ' name.
    Dim newnode As XmlNode = document.CreateElement("text")

    ' insert the data
    ExecuteInsert(newnode, document)

    ' find the right insert point
    childnode = node.SelectSingleNode("arb")

    MarkOld()
    UpdateChildren(newnode, document)
    ' The new element goes before the first "arb" child, so text elements stay ahead of it. With
    ' no "arb" child it is appended at the end.
    If Not childnode Is Nothing Then
      node.InsertBefore(newnode, childnode)
    Else
      node.AppendChild(newnode)
    End If


  End Sub
  ''' <summary>
  ''' Performs the insertion of the structured information into the xml file.
  ''' </summary>
  ''' <param name="node">The child node containing this information.</param>
  ''' <param name="document">THe xml document containing this information.</param>
  ''' <remarks></remarks>
  Private Sub ExecuteInsert(ByVal node As XmlNode, ByVal document As XmlDocument)
    XMLFunctions.AddAttribute(node, document, "x", mx.ToString)
    XMLFunctions.AddAttribute(node, document, "y", my.ToString)
    XMLFunctions.AddBooleanAttribute(node, document, "graphic", mgraphic)
    XMLFunctions.AddBooleanAttribute(node, document, "halfbright", mhalfbright)
    XMLFunctions.AddBooleanAttribute(node, document, "inverse", minverse)
    XMLFunctions.AddBooleanAttribute(node, document, "underline", munderline)
    XMLFunctions.AddBooleanAttribute(node, document, "blink", mBlink)
    XMLFunctions.AddAttribute(node, document, "text", mtext)
  End Sub
#End Region

#Region " Update "

  Friend Sub Update(ByVal node As XmlNode, ByVal document As XmlDocument)

    If Not IsDirty Then Exit Sub

    If MyBase.IsDirty Then
      ExecuteUpdate(node, document)
      MarkOld()
    End If
    UpdateChildren(node, document)

  End Sub

  ''' <summary>
  ''' Flushes the Update object to the data file.
  ''' </summary>
  Private Sub ExecuteUpdate(ByVal node As XmlNode, ByVal document As XmlDocument)
    Dim textNode As XmlNode
    ' X = 5 and Y = 12 build descendant::text[@x=5 and @y=12], the text element at that cell.
    Dim selectionString As String = "descendant::text[@x=" & mx.ToString & " and @y=" & my.ToString & "]"

    textNode = node.SelectSingleNode(selectionString)

    ' When no element matches, nothing is written, yet Update still calls MarkOld afterwards.
    If Not textNode Is Nothing Then SetAttributes(textNode, document)

  End Sub

  ''' <summary>
  ''' Sets the attributes of the update command.
  ''' </summary>
  Private Sub SetAttributes(ByVal node As XmlNode, ByVal document As XmlDocument)
    XMLFunctions.SetAttribute(node, document, "x", mx.ToString)
    XMLFunctions.SetAttribute(node, document, "y", my.ToString)
    XMLFunctions.SetAttribute(node, document, "text", mtext)
    XMLFunctions.SetBooleanAttribute(node, document, "graphic", mgraphic)
    XMLFunctions.SetBooleanAttribute(node, document, "halfbright", mhalfbright)
    XMLFunctions.SetBooleanAttribute(node, document, "inverse", minverse)
    XMLFunctions.SetBooleanAttribute(node, document, "underline", munderline)
    XMLFunctions.SetBooleanAttribute(node, document, "blink", mBlink)
  End Sub
  ''' <summary>
  ''' Updates any child information.
  ''' </summary>
  Private Sub UpdateChildren(ByVal node As XmlNode, ByVal document As XmlDocument)

  End Sub

#End Region

#Region " Delete "
  ''' <summary>
  ''' Method called to delete this data in a datafile.
  ''' </summary>
  ''' <param name="node">This is the node that contains this information.</param>
  ''' <remarks></remarks>
  Friend Sub DeleteSelf(ByVal node As XmlNode)

    ' delete your data.
    ExecuteDelete(node)

    ' tell the business object that it's been deleted
    MarkNew()

  End Sub
  ''' <summary>
  ''' Deletes object from the data file.
  ''' </summary>
  Private Sub ExecuteDelete(ByVal node As XmlNode)
    Dim xChildNode As XmlNode
    With node
      ' This is the same query as ExecuteUpdate, built from the current X and Y.
      Dim selectionString As String = "descendant::text[@x=" & mx.ToString & " and @y=" & my.ToString & "]"
      xChildNode = .SelectSingleNode(selectionString)
      ' With no match the document is left unchanged.
      If Not xChildNode Is Nothing Then
        .RemoveChild(xChildNode)
      End If
    End With
  End Sub

#End Region

End Class
