' Represents one cell of a form grid at column X and row Y, holding either a field (ItemType "F")
' or a text entry (any other type; this code sets "T"). The dirty, valid, save and delete checks
' all dispatch on ItemType to the wrapped FormField or FormText, and the code here sets only the
' one matching the type. New items come from NewTextItem or NewFieldItem. Stored items are loaded
' from an XML "field" or "text" element through GetFormItem and are then marked old, so saving
' calls Update instead of Insert.
Imports System.Xml
Imports System.Text
Imports Csla

<Serializable()> Public Class FormItem
    Inherits BusinessBase(Of FormItem)
    Private mx As Short = 0
    Private my As Short = 0
    Private mItemType As String = String.Empty
    Private mFormField As FormField
    Private mFormText As FormText
    Private mDesignMode As Boolean

    Public ReadOnly Property X() As Short
        Get
            CanReadProperty("X", True)
            Return mx
        End Get
    End Property
    Public ReadOnly Property Y() As Short
        Get
            CanReadProperty("Y", True)
            Return my
        End Get
    End Property
    Public ReadOnly Property ItemType() As String
        Get
            CanReadProperty("ItemType", True)
            Return mItemType
        End Get
    End Property
    ReadOnly Property FormField() As FormField
        Get
            Return mFormField
        End Get
    End Property
    ReadOnly Property FormText() As FormText
        Get
            Return mFormText
        End Get
    End Property
    ''' <summary>
    ''' The id is the column and the row, separated by a comma.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        ' For example, X = 3 and Y = 5 give the id "3,5".
        Return CStr(mx) & "," & CStr(my)
    End Function
    ''' <summary>
    ''' The item is clean only when both its own flag and the wrapped object's flag are clean, so an
    ''' unchanged loaded item is skipped by Insert, Update and DeleteSelf.
    ''' </summary>
    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            'Add additional conditions below to ensure objects are not saved when a logically deleted field is in design mode and no changes were made to the form.
            'Only update FormText objects that have been changed
            If mItemType = "F" Then
                If Not MyBase.IsDirty AndAlso Not mFormField.IsDirty Then Return False
            Else
                If Not MyBase.IsDirty AndAlso Not mFormText.IsDirty Then Return False
            End If

            Return True
        End Get
    End Property
    Public Overrides ReadOnly Property IsValid() As Boolean
        Get
            If mItemType = "F" Then
                ' OrElse short-circuits, so the wrapped object is asked only when the item's own
                ' rules pass.
                If Not MyBase.IsValid OrElse Not mFormField.IsValid Then Return False
            Else
                If Not MyBase.IsValid OrElse Not mFormText.IsValid Then Return False
            End If

            Return True
        End Get
    End Property
    ''' <summary>
    ''' Starts with the field name and the item's first broken rule when its own rules fail. For
    ''' field items it then adds a line break, if needed, followed by the field's own broken-rule
    ''' text.
    ''' </summary>
    ReadOnly Property GetBrokenRules() As String
        Get

            Dim result As New StringBuilder()
            If Not MyBase.IsValid Then
                result.Append(mFormField.Name & ", " & Me.BrokenRulesCollection(0).Description)
            End If

            If mItemType = "F" Then
                If result.Length > 0 Then
                    result.Append(vbCrLf)
                End If
                result.Append(mFormField.GetBrokenRules)
            End If
            Return result.ToString
        End Get
    End Property
    Overrides Function ToString() As String
        If mItemType = "F" Then
            Return "Field: " & mFormField.Name
        Else
            Return "Text: " & mFormText.Text
        End If
    End Function
    Protected Overrides Sub AddBusinessRules()
        ' Together these rules make ItemType a required string of at most one character, matching
        ' the "F" and "T" codes.
        ValidationRules.AddRule( _
            AddressOf Validation.CommonRules.StringRequired, _
            "ItemType")
        ValidationRules.AddRule( _
            AddressOf Validation.CommonRules.StringMaxLength, _
            New Validation.CommonRules.MaxLengthRuleArgs("ItemType", 1))
        MyBase.AddBusinessRules()
    End Sub
    Protected Overrides Sub AddAuthorizationRules()
    End Sub
#Region " Factory Methods "
    Friend Shared Function NewTextItem(ByVal X As Short, ByVal Y As Short) As FormItem
        Return New FormItem(X, Y, "T", String.Empty, False)
    End Function
    Friend Shared Function NewFieldItem(ByVal X As Short, ByVal Y As Short, ByVal [Alias] As String, ByVal DesignMode As Boolean) As FormItem
        Return New FormItem(X, Y, "F", [Alias], DesignMode)
    End Function
    Friend Shared Function GetFormItem(ByVal node As System.Xml.XmlNode, ByVal IncludeDeletedFields As Boolean) As FormItem
        Return New FormItem(node, IncludeDeletedFields)
    End Function
#End Region
#Region "Constructors"
    ''' <summary>
    ''' Rules are checked at once so a new item's validity is known immediately. The item stays
    ''' marked new until Insert runs.
    ''' </summary>
    Private Sub New(ByVal X As Short, ByVal Y As Short, ByVal ItemType As String, ByVal anAlias As String, ByVal DesignMode As Boolean)
        mx = X
        my = Y
        mItemType = ItemType
        If mItemType = "F" Then
            mFormField = FormField.NewFormField(mx, my, anAlias, DesignMode)
        Else
            mFormText = FormText.NewFormText(mx, my)
        End If
        Me.ValidationRules.CheckRules()
        MarkAsChild()
    End Sub
    Private Sub New(ByVal node As System.Xml.XmlNode, ByVal IncludeDeletedFields As Boolean)
        MarkAsChild()
        Fetch(node, IncludeDeletedFields)
    End Sub

#End Region
#Region "Data Access"
    Private Overloads Sub Fetch(ByVal Node As System.Xml.XmlNode, ByVal IncludeDeletedFields As Boolean)
        FetchObject(Node, IncludeDeletedFields)
        ' MarkOld clears the new state so a loaded item goes through Update rather than Insert.
        ' Rules are checked only after the data is in place.
        MarkOld()
        Me.ValidationRules.CheckRules()
    End Sub

    Private Sub FetchObject(ByVal node As System.Xml.XmlNode, ByVal IncludeDeletedFields As Boolean)
        ' When an excluded element is met, the method returns before reading anything. X, Y and
        ' ItemType then keep their defaults (0, 0 and an empty string), and no wrapped object is
        ' created.
        If Not IncludeDeletedFields Then
            Dim ele As System.Xml.XmlElement
            ele = CType(node, System.Xml.XmlElement)
            If ele.HasAttribute("logically_deleted") Then
                If ele.Attributes("logically_deleted").Value = "1" Then
                    Exit Sub
                End If
            End If
        End If


        ' The attribute text is converted to Short, so x="3" gives 3. An element named "field"
        ' becomes a field item; any other name becomes a text item.
        mx = CType(node.Attributes("x").Value, Short)
        my = CType(node.Attributes("y").Value, Short)
        If node.Name = "field" Then
            mItemType = "F"
            mFormField = FormField.GetFormField(node)
        Else
            mItemType = "T"
            mFormText = FormText.GetFormText(node)
        End If

    End Sub
    Friend Sub Insert(ByVal node As System.Xml.XmlNode, ByVal document As System.Xml.XmlDocument, ByVal CreateDesignSection As Boolean)
        ' CreateDesignSection forces the insert even for a clean item. MarkOld runs before
        ' delegating, so a later save treats the item as existing.
        If Not IsDirty And Not CreateDesignSection Then Exit Sub
        MarkOld()

        If mItemType = "F" Then
            mFormField.Insert(node, document, CreateDesignSection)
        Else

            mFormText.Insert(node, document, CreateDesignSection)
        End If

    End Sub
    Friend Sub Update(ByVal node As System.Xml.XmlNode, ByVal document As System.Xml.XmlDocument)
        If Not IsDirty Then Exit Sub
        If mItemType = "F" Then
            mFormField.Update(node, document)
        Else

            mFormText.Update(node, document)
        End If


    End Sub
    Friend Sub DeleteSelf(ByVal node As System.Xml.XmlNode, ByVal document As System.Xml.XmlDocument)
        'Only delete an item if it is dirty and it is not new...otherwise nothing happens
        If Not IsDirty Then Exit Sub
        ' A new item was never written, so there is nothing to remove from the XML.
        If IsNew Then Exit Sub

        If mItemType = "F" Then
            mFormField.DeleteSelf(node, document)
        Else
            ' Text items hand only the node to FormText.DeleteSelf, while fields also receive the
            ' document.
            mFormText.DeleteSelf(node)
        End If

    End Sub
#End Region

End Class
