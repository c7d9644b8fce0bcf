Imports System.Xml
Imports Csla
Imports Csla.Validation

''' <summary>
''' FunctionKey object.
''' </summary>
''' <remarks>
''' This class is an item of <see cref="FunctionKeyList"/> collection.
''' </remarks>
<Serializable()> _
Public Class FunctionKey
  Inherits BusinessBase(Of FunctionKey)

#Region " Business Properties and Methods "

  ' define the properties
  Private mfKeyNum As Byte = 0
  Private mlabel1 As String = String.Empty
  Private mlabel2 As String = String.Empty
  ''' <summary>
  ''' This is the width of a label in characters. CenterFKeyLabel pads every shorter label to this length.
  ''' </summary>
  Private mFkeyLabelLen As Byte = 8


  ''' <summary>
  ''' Marks FKeyNum as the primary key and not an identity column for data-binding tools.
  ''' </summary>
  <System.ComponentModel.DataObjectField(True, False)> _
  Public ReadOnly Property FKeyNum() As Byte
    Get
      CanReadProperty("FKeyNum", True)
      Return mfKeyNum
    End Get
  End Property


  Public Property Label1() As String
    Get
      CanReadProperty("Label1", True)
      Return mlabel1
    End Get
    Set(ByVal Value As String)
      CanWriteProperty("Label1", True)
      ' Nothing is stored as an empty string, so Equals here and the Length tests in CenterFKey,
      ' Insert and Update never meet a null label.
      If Value Is Nothing Then Value = String.Empty
      If Not mlabel1.Equals(Value) Then
        mlabel1 = Value
        PropertyHasChanged("Label1")
      End If
    End Set
  End Property


  Public Property Label2() As String
    Get
      CanReadProperty("Label2", True)
      Return mlabel2
    End Get
    Set(ByVal Value As String)
      CanWriteProperty("Label2", True)
      If Value Is Nothing Then Value = String.Empty
      If Not mlabel2.Equals(Value) Then
        mlabel2 = Value
        PropertyHasChanged("Label2")
      End If
    End Set
  End Property


  ''' <summary>
  ''' Returns a string that represents the current object.
  ''' </summary>
  ''' <remarks></remarks>
  Protected Overrides Function GetIdValue() As Object

    ' The key number is the identity, and Assign in the list keeps it unique.
    Return mfKeyNum

  End Function

#Region "BusinessMethods"
  Public Sub CenterFKey()
    ' Call this method to center the function key label
    If mlabel1.Length > 0 Then
      ' Goes through the property so the change is tracked and the rules run again. Empty labels
      ' are left alone.
      Label1 = CenterFKeyLabel(mlabel1)
    End If
    If mlabel2.Length > 0 Then
      Label2 = CenterFKeyLabel(mlabel2)
    End If
  End Sub
  Private Function CenterFKeyLabel(ByVal value As String) As String

    Dim leading As Double = 0.0
    Dim trailing As Double = 0.0

    ' get the length of the fkey
    value = value.Trim
    ' Surrounding spaces are trimmed first. Trailing padding is half the free space rounded away
    ' from zero, and leading padding is the rest. For "ABC": (8 - 3) / 2 = 2.5 rounds to 3
    ' trailing, and 8 - (3 + 3) = 2 leading, giving "  ABC   ".
    trailing = Math.Round((mFkeyLabelLen - value.Length) / 2, 0, MidpointRounding.AwayFromZero)
    leading = mFkeyLabelLen - (trailing + value.Length)
    ' A label longer than 8 characters after trimming gives a negative count, which pads nothing,
    ' so such a label is returned trimmed.
    Return Space(Math.Max(CInt(leading), 0)) & value & Space(Math.Max(CInt(trailing), 0))
  End Function

#End Region

#Region " Validation Rules "

  ''' <summary>
  ''' Adds the business and validation rules.
  ''' </summary>
  ''' <remarks></remarks>
  Protected Overrides Sub AddBusinessRules()
    ' Both labels use the same length check. The second argument is the name shown for the
    ' property in broken-rule text.
    ValidationRules.AddRule(AddressOf CustomRules.CheckFKeyLabelLength, New RuleArgs("Label1", "Function Key Label 1"))
    ValidationRules.AddRule(AddressOf CustomRules.CheckFKeyLabelLength, New RuleArgs("Label2", "Function Key Label 2"))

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
  Friend Shared Function NewFunctionKey(ByVal keyNum As Byte) As FunctionKey
    Return New FunctionKey(keyNum)
  End Function
  ''' <summary>
  ''' Loads an existing object from an xml node.
  ''' </summary>
  Friend Shared Function GetFunctionKey(ByVal node As XmlNode) As FunctionKey
    Return New FunctionKey(node)
  End Function

#End Region

#Region " Constructors "
  ''' <summary>
  ''' Creates a new child object for the given function key number.
  ''' </summary>
  Private Sub New(ByVal keyNum As Byte)
    ' The field is set directly, and both labels start empty.
    mfKeyNum = keyNum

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

    ValidationRules.CheckRules()

    ' initialize child data
    FetchChildren(node)

  End Sub

  ''' <summary>
  ''' Populates object properties.
  ''' </summary>
  Private Sub FetchObject(ByVal node As XmlNode)

    ' load data
    mfKeyNum = XMLFunctions.GetByte(node, "num")
    ' The fields are filled directly, so loading raises no PropertyHasChanged.
    mlabel1 = XMLFunctions.GetString(node, "label1")
    mlabel2 = XMLFunctions.GetString(node, "label2")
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
  ''' <param name="Parent">Parent reference</param>
  ''' <remarks></remarks>
  Friend Sub Insert(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal CreateDesignSection As Boolean, ByVal Parent As Object)

    ' This reads (Not IsDirty) And (CreateDesignSection <> True). Only a clean key is skipped,
    ' and only when the section is not being rebuilt.
    If Not IsDirty And Not CreateDesignSection = True Then Exit Sub

    ' The unconditional update will happen if the parent is 
    ' at the global level
    If Not (TypeOf Parent Is GlobalData) Then
      ' Test on the sub level if we have any data.  If not mark this 
      ' object as clean to disable the save
      If Me.mlabel1.Length = 0 AndAlso Me.mlabel2.Length = 0 Then
        ' Outside GlobalData, a key with both labels empty writes no element. MarkClean clears
        ' the dirty flag but leaves IsNew set, because MarkOld is never reached.
        MarkClean()
        Return
      End If
    End If
    Dim newnode As XmlNode = document.CreateElement("functionkey")

    ' insert the data
    ExecuteInsert(newnode, document)


    MarkOld()
    UpdateChildren(newnode, document)
    ' The element is appended at the end of node, with no ordering against other children.
    node.AppendChild(newnode)

  End Sub
  ''' <summary>
  ''' Performs the insertion of the structured information into the xml file.
  ''' </summary>
  ''' <param name="node">The child node containing this information.</param>
  ''' <param name="document">THe xml document containing this information.</param>
  ''' <remarks></remarks>
  Private Sub ExecuteInsert(ByVal node As XmlNode, ByVal document As XmlDocument)
    XMLFunctions.AddAttribute(node, document, "num", mfKeyNum.ToString)
    XMLFunctions.AddAttribute(node, document, "label1", mlabel1)
    XMLFunctions.AddAttribute(node, document, "label2", mlabel2)
  End Sub
#End Region

#Region " Update "
  ''' <summary>
  ''' Method called to update this data in the datafile.
  ''' </summary>
  ''' <param name="node">The node that contains this data.</param>
  ''' <param name="document">The document containing the data.</param>
  ''' <param name="CreateDesignSection">Boolean.  A flag indicating that the 
  ''' namespace is being created.</param>
  ''' <param name="Parent">Parent reference</param>
  ''' <remarks></remarks>
  Friend Sub Update(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal CreateDesignSection As Boolean, ByVal Parent As Object)

    If Not IsDirty And Not CreateDesignSection = True Then Exit Sub

    ' The unconditional update will happen if the parent is 
    ' at the global level
    If Not (TypeOf Parent Is GlobalData) Then
      ' Test on the sub level if we have any data.  If not mark this 
      ' object as clean to disable the save
      If Me.mlabel1.Length = 0 AndAlso Me.mlabel2.Length = 0 Then
        MarkClean()
        Return
      End If
    End If
    ' A rebuild of the design section writes the key even when it is unchanged.
    If MyBase.IsDirty OrElse CreateDesignSection = True Then
      ExecuteUpdate(node, document)
      MarkOld()
    End If
    UpdateChildren(node, document)

  End Sub
  ''' <summary>
  ''' Flushes the Update object to the data file.
  ''' </summary>
  Private Sub ExecuteUpdate(ByVal node As XmlNode, ByVal document As XmlDocument)
    Dim keyNode As XmlNode
    ' This is a numeric match, e.g. descendant::functionkey[@num=3]. When no element matches, a
    ' new one is appended, so Update can also create the element.
    Dim Str As String = "descendant::functionkey[@num=" & mfKeyNum & "]"
    keyNode = node.SelectSingleNode(Str)
    If Not keyNode Is Nothing Then
      XMLFunctions.SetAttribute(keyNode, document, "num", mfKeyNum.ToString)
      XMLFunctions.SetAttribute(keyNode, document, "label1", mlabel1)
      XMLFunctions.SetAttribute(keyNode, document, "label2", mlabel2)
    Else
      keyNode = document.CreateElement("functionkey")
      XMLFunctions.AddAttribute(keyNode, document, "num", mfKeyNum.ToString)
      XMLFunctions.AddAttribute(keyNode, document, "label1", mlabel1)
      XMLFunctions.AddAttribute(keyNode, document, "label2", mlabel2)
      node.AppendChild(keyNode)
    End If
  End Sub
  ''' <summary>
  ''' Updates any child information.
  ''' </summary>
  ''' <param name="node">Child node containing the relevent data</param>
  ''' <param name="document">The xml document containing this child data</param>
  ''' <remarks></remarks>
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

    ' if we're not dirty then don't update the database
    If Not Me.IsDirty Then Exit Sub

    ' if we're new then don't update the database
    If Me.IsNew Then Exit Sub
    ' delete your data.
    ExecuteDelete(node)

    ' tell the business object that it's been deleted
    MarkNew()

  End Sub
  ''' <summary>
  ''' Deletes object from the data file.
  ''' </summary>
  ''' <param name="node">The node containing the childdata.</param>
  ''' <remarks></remarks>
  Private Sub ExecuteDelete(ByVal node As XmlNode)
    Dim xChildNode As XmlNode
    With node
      ' Only direct children are searched, which matches RemoveChild, since it removes only a
      ' direct child of node. Here num is compared as a string, e.g. '3'.
      Dim str As String = "functionkey[@num='" & mfKeyNum.ToString & "']"
      xChildNode = node.SelectSingleNode(str)
      If Not xChildNode Is Nothing Then
        .RemoveChild(xChildNode)
      End If
    End With

  End Sub

#End Region

End Class
