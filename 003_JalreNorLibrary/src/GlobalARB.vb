Option Strict On
Option Explicit On

Imports Csla
Imports Csla.Validation
Imports System.Xml

''' <summary>
''' Business object for one flag conversion of the global section
''' </summary>
''' <remarks>
''' Held as a child within <see cref="GlobalARBList" />.
''' </remarks>
<Serializable()> _
Public Class GlobalARB
  Inherits BusinessBase(Of GlobalARB)

#Region " Public Enums "
  ''' <summary>
  ''' Flag object type
  ''' </summary>
  <Serializable()> _
  Public Enum ConvType
    ''' <summary>
    ''' On load we want to convert most or all the flags from the application records
    ''' </summary>
    ScreenToApp
    ''' <summary>
    ''' On save, we will want to convert many of the flags, so that we save the zero positions.
    ''' One reason is so that new filters (ie filing cabinet) can work correctly.
    ''' </summary>
    AppToScreen
  End Enum
#End Region

#Region " Business Properties and Methods "
  ''' <summary>
  ''' Stored as the enum; the public members expose it as text, Integer or Short rather than as
  ''' ConvType.
  ''' </summary>
  Private mConversionType As ConvType
  <System.ComponentModel.DataObjectField(True, False)> _
  Public ReadOnly Property ConversionType() As String
    Get
      CanReadProperty("ConversionType", True)
      ' Only AppToScreen gives "App to Screen"; every other value reads as "Screen to App".
      If mConversionType = ConvType.AppToScreen Then
        Return "App to Screen"
      Else
        Return "Screen to App"
      End If
    End Get
  End Property

  Public ReadOnly Property Conversion() As Integer
    Get
      ' Default enum numbering, so ScreenToApp gives 0 and AppToScreen gives 1.
      Return CInt(mConversionType)
    End Get
  End Property
  Public ReadOnly Property ConversionWay() As Short
    Get
      Return CShort(mConversionType)
    End Get
  End Property

  ''' <summary>
  ''' Set only by the constructor or by Fetch, so a mapping's source never changes once it exists.
  ''' </summary>
  Private mConvFrom As String = String.Empty
  <System.ComponentModel.DataObjectField(True, False)> _
  Public ReadOnly Property ConversionFrom() As String
    Get
      CanReadProperty("ConversionFrom", True)
      Return Me.mConvFrom
    End Get
  End Property

  Private mConvTo As String = String.Empty
  <System.ComponentModel.DataObjectField(True, False)> _
  Public Property ConversionTo() As String
    Get
      CanReadProperty("ConversionTo", True)
      Return Me.mConvTo
    End Get
    Set(ByVal Value As String)
      CanWriteProperty("ConversionTo", True)
      ' mConvTo starts as String.Empty, so this comparison has an instance to call Equals on.
      ' Assigning the same text leaves the object clean.
      If Not Me.mConvTo.Equals(Value) Then
        Me.mConvTo = Value
        PropertyHasChanged("ConversionTo")
      End If
    End Set
  End Property

  Protected Overrides Function GetIdValue() As Object
    Return mConversionType.ToString & mConvFrom
  End Function

  Protected Overrides Sub AddBusinessRules()
    ' The target is checked by the custom rule, must not be empty, and may hold at most 10
    ' characters. For example, "ABCDEFGHIJK" has 11 and fails.
    ValidationRules.AddRule(AddressOf CustomRules.GlobalARBToType, "ConversionTo")

    ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "ConversionTo")
    ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, _
                            New CommonRules.MaxLengthRuleArgs("ConversionTo", 10))

    MyBase.AddBusinessRules()
  End Sub

  Protected Overrides Sub AddAuthorizationRules()
  End Sub
#End Region

#Region " Authorization Rules "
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
#End Region

#Region " Constructor "

  ''' <summary>
  ''' The parameterized constructor, to create the children
  ''' </summary>
  Private Sub New(ByVal ConversionType As ConvType, _
                  ByVal ConversionFrom As String, _
                  ByVal ConversionTo As String)

    ' Type and source are written to the fields directly. The target goes through the property so
    ' that PropertyHasChanged marks the object dirty and runs its rules.
    Me.mConversionType = ConversionType
    Me.mConvFrom = ConversionFrom

    Me.ConversionTo = ConversionTo

  End Sub

  ''' <summary>
  ''' The base constructor, to create no children
  ''' </summary>
  Private Sub New()
    ' require use of factory methods
  End Sub

#End Region

#Region " Factory Methods "

  Friend Shared Function NewGlobalARB(ByVal ConversionType As ConvType, _
                                      ByVal ConversionFrom As String, _
                                      ByVal ConversionTo As String) As GlobalARB

    Dim obj As GlobalARB = New GlobalARB(ConversionType, ConversionFrom, ConversionTo)
    ' Marked as a child so that it is saved through GlobalARBList.Update and not on its own.
    obj.MarkAsChild()
    Return obj

  End Function

  Friend Shared Function GetGlobalARB(ByVal node As XmlNode) As GlobalARB

    Dim obj As New GlobalARB()
    obj.MarkAsChild()
    obj.Fetch(node)
    Return obj

  End Function

  <Serializable()> _
  Private Class Criteria
  End Class

  ''' <summary>
  ''' We force no data portal, and simply run the rules
  ''' </summary>
  <RunLocal()> _
  Private Sub DataPortal_Create(ByVal criteria As Criteria)
    ' RunLocal keeps creation on the caller's side, so there is no trip through the data portal.
    ValidationRules.CheckRules()
  End Sub
#End Region

#Region " Data Access "
  ''' <summary>
  ''' Update this object within the Global Tag of Forms File
  ''' </summary>
  ''' <param name="node">The BELTEVAN, Design tag for the form, or the global tag</param>
  Friend Sub Update(ByVal node As XmlNode, _
                    ByVal document As XmlDocument, _
                    ByVal parent As GlobalData)

    ' A clean mapping is skipped unless a new design section is being written.
    If Not Me.IsDirty AndAlso Not parent.CreateDesignSection Then Exit Sub

    If MyBase.IsDirty Or parent.CreateDesignSection Then
      ExecuteUpdate(node, document, parent)
      ' MarkOld also runs when CreateDesignSection is set, even though ExecuteUpdate writes
      ' nothing in that case.
      Me.MarkOld()
    End If

    UpdateChildren(node, document)

  End Sub

  Private Sub ExecuteUpdate(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal parent As GlobalData)
    If Not parent.CreateDesignSection Then
      ' A mapping with no source has no convert element to match, so nothing is written.
      If mConvFrom.Length = 0 Then Exit Sub

      Dim oNode As XmlNode
      Dim xPath As String = String.Empty

      If mConversionType = ConvType.AppToScreen Then
        xPath = "app_to_screen/convert[@from='" & Me.mConvFrom & "']"
      Else
        xPath = "screen_to_app/convert[@from='" & Me.mConvFrom & "']"
      End If

      oNode = node.SelectSingleNode(xPath)
      XMLFunctions.SetAttribute(oNode, document, "to", Me.mConvTo)
    End If
  End Sub

  Private Sub UpdateChildren(ByVal node As XmlNode, ByVal document As XmlDocument)
    ' If we had children here, we would save those children
  End Sub

  ''' <summary>
  ''' Load this object from the XML node
  ''' </summary>
  ''' <param name="node">The convert tag from the Forms File</param>
  Private Sub Fetch(ByVal node As XmlNode)
    FetchObject(node)
    ' Marked old before the rules are checked, so a loaded mapping counts as saved even when it
    ' breaks a rule.
    Me.MarkOld()
    ValidationRules.CheckRules()
    FetchChildren(node)
  End Sub

  Private Sub FetchObject(ByVal node As XmlNode)
    ' The direction comes from the parent element name. Any parent other than screen_to_app loads
    ' as AppToScreen.
    If node.ParentNode.Name = "screen_to_app" Then
      Me.mConversionType = ConvType.ScreenToApp
    Else
      Me.mConversionType = ConvType.AppToScreen
    End If
    Me.mConvFrom = XMLFunctions.GetString(node, "from")
    Me.mConvTo = XMLFunctions.GetString(node, "to")
  End Sub

  Private Sub FetchChildren(ByVal node As XmlNode)
    ' If this object had children, they would be found here, and sent to the child objects.
  End Sub

  ''' <summary>
  ''' Save the object to the Form Design within the Global section
  ''' </summary>
  ''' <param name="node">BELTEVAN, Design tag for the current form, or the Global tag</param>
  Friend Sub Insert(ByVal node As XmlNode, _
                    ByVal document As XmlDocument, _
                    ByVal parent As GlobalData)

    ' When a design section is being created, clean mappings are written too, so the new section
    ' gets the full set.
    If Not Me.IsDirty AndAlso Not parent.CreateDesignSection Then Exit Sub

    ExecuteInsert(node, document)
    Me.MarkOld()

    UpdateChildren(node, document)

  End Sub

  Private Sub ExecuteInsert(ByVal node As XmlNode, ByVal document As XmlDocument)
    Dim parentNew As Boolean = False
    Dim xPath As String = String.Empty
    Dim oNode As XmlNode
    Dim oParent As XmlNode

    If mConversionType = ConvType.AppToScreen Then
      xPath = "app_to_screen"
    Else
      xPath = "screen_to_app"
    End If
    oParent = node.SelectSingleNode(xPath)

    ' The section element is created on first use.
    If oParent Is Nothing Then
      parentNew = True
      oParent = document.CreateElement(xPath)
    End If

    oNode = document.CreateElement("convert")
    XMLFunctions.AddAttribute(oNode, document, "from", mConvFrom)
    XMLFunctions.AddAttribute(oNode, document, "to", mConvTo)
    oParent.AppendChild(oNode)
    ' The new section is attached only after its first convert has been added. An existing section
    ' already sits in the tree.
    If parentNew Then node.AppendChild(oParent)
  End Sub

  Protected Overrides Sub DataPortal_DeleteSelf()
    DataPortal_Delete(New Criteria())
  End Sub

  ''' <summary>
  ''' Allow deletion of the Global Application record from the Forms File
  ''' </summary>
  ''' <param name="criteria">Parameter to separate versions of this overloaded function</param>
  Private Sub DataPortal_Delete(ByVal criteria As Criteria)
    Dim document As XmlDocument = New XmlDocument
    Try
      ConnectionManager.GetConnection(document, "FormsFile")
      Dim xPath As String
      Dim node As XmlNode

      ' The design copy of the global section is tried first, then the plain global section. If
      ' neither exists, nothing is deleted.
      xPath = "beltevan/design/global/arb"
      node = document.SelectSingleNode(xPath)
      If node Is Nothing Then
        xPath = "beltevan/global/arb"
        node = document.SelectSingleNode(xPath)
      End If

      If node Is Nothing Then Exit Sub

      ExecuteDelete(node)
      ConnectionManager.SaveDocument("FormsFile")

    Catch
      Throw

    Finally
      document = Nothing

    End Try
  End Sub

  ''' <summary>
  ''' Delete this object from the Form Design Global Section
  ''' </summary>
  ''' <param name="node">The Global tag of the Forms File</param>
  Friend Sub DeleteSelf(ByVal node As XmlNode)
    ' A new mapping was never written to the file, so there is nothing to remove.
    If Not Me.IsDirty Then Exit Sub
    If Me.IsNew Then Exit Sub
    ExecuteDelete(node)

    ' Marked new again so that a later save inserts it instead of updating a missing element.
    Me.MarkNew()
  End Sub

  Private Sub ExecuteDelete(ByVal node As XmlNode)
    Dim parent As XmlNode
    Dim child As XmlNode
    Dim xPath As String = String.Empty

    If Me.mConversionType = ConvType.ScreenToApp Then
      xPath = "screen_to_app"
    Else
      xPath = "app_to_screen"
    End If
    parent = node.SelectSingleNode(xPath)
    xPath = "convert[@from='" & Me.mConvFrom & "']"
    child = parent.SelectSingleNode(xPath)
    If child IsNot Nothing Then parent.RemoveChild(child)
    ' An emptied section element is removed along with its last convert.
    If Not parent.HasChildNodes Then node.RemoveChild(parent)
  End Sub
#End Region

End Class
