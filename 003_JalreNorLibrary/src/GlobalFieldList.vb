' Keeps global field entries as a CSLA child collection, in practice keyed by field name, and
' writes them back to XML for a GlobalData parent. It is loaded from every global_field element
' under a global_fields element. It is edited through the name-based Assign, Remove and GetItem
' helpers. Update saves it by first removing deleted entries and then inserting or updating the
' rest.
Option Explicit On
Option Strict On

Imports System.Xml

''' <summary>
''' GlobalFieldList object generated from business object.<br/>
''' This is a collection object that maintains it's own list of items.
''' </summary>
<Serializable()> _
Public Class GlobalFieldList
    Inherits Csla.BusinessListBase(Of GlobalFieldList, GlobalField)

#Region "Add/Remove/Contains"

    Public Sub Assign(ByVal Name As String, ByVal Type As String, ByVal Length As Short, ByVal Init As String)

        ' Names are compared case-sensitively by String.Equals, so "Amount" and "amount" count as
        ' different fields. A duplicate name throws instead of being added.
        If Me.Contains(Name) = False Then
            Dim att As GlobalField = GlobalField.NewGlobalField(Name)
            att.Type = Type
            att.Length = Length
            att.Init = Init

            Me.Add(att)
        Else
            Throw New InvalidOperationException("Global field already exists")
        End If

    End Sub

    Public Sub Assign()

        ' Only one unnamed field may exist at a time; a second call before the first one is named
        ' throws.
        If Me.Contains(String.Empty) = False Then
            Dim att As GlobalField = GlobalField.NewGlobalField()

            Me.Add(att)
        Else
            Throw New InvalidOperationException("Empty Global field already exists")
        End If

    End Sub

    ''' <summary>
    ''' Searches only the active items. Entries removed but not yet saved sit in DeletedList and are
    ''' found by ContainsDeleted instead.
    ''' </summary>
    Public Overloads Function Contains(ByVal Name As String) As Boolean
        For Each att As GlobalField In Me
            If att.FieldName.Equals(Name) Then
                Return True
            End If
        Next

        Return False
    End Function

    Public Function ContainsDeleted(ByVal Name As String) As Boolean
        For Each att As GlobalField In Me.DeletedList
            If att.FieldName.Equals(Name) Then
                Return True
            End If
        Next

        Return False
    End Function

    Public Overloads Sub Remove(ByVal Name As String)
        For Each att As GlobalField In Me
            ' Returns right after removing so the For Each never continues over a collection it
            ' has just changed. Only the first match is removed, and an unknown name does nothing.
            If att.FieldName.Equals(Name) Then
                Me.Remove(att)
                Return
            End If
        Next
    End Sub

    Public Shadows Sub RemoveAt(ByVal index As Integer)

        ' Removal by index goes through Remove(item) like any other removal. An index out of range
        ' throws from Items.
        Dim att As GlobalField = Me.Items(index)
        Me.Remove(att)

    End Sub

    Public Function GetItem(ByVal Name As String) As GlobalField
        For Each field As GlobalField In Me
            If field.FieldName.Equals(Name) Then
                Return field
            End If
        Next
        Return Nothing
    End Function

#End Region

#Region "Factory Methods"

    Friend Shared Function NewGlobalFieldList() As GlobalFieldList

        Return New GlobalFieldList()

    End Function

    Friend Shared Function GetGlobalFieldList(ByVal node As XmlNode) As GlobalFieldList

        Return New GlobalFieldList(node)

    End Function

    Private Sub New()

        MarkAsChild()

    End Sub


    Private Sub New(ByVal node As XmlNode)

        MarkAsChild()
        Fetch(node)

    End Sub

    Private Sub Fetch(ByVal node As XmlNode)

        ' List-changed events are switched off for the bulk load and switched back on afterwards.
        Me.RaiseListChangedEvents = False

        ' Matches global_field elements that are direct children of a global_fields element at any
        ' depth below node.
        Dim query As String = "descendant::global_fields/global_field"
        Dim nodeList As XmlNodeList = node.SelectNodes(query)

        For Each innernode As XmlNode In nodeList
            Me.Add(GlobalField.GetGlobalFieldChild(innernode))
        Next innernode

        Me.RaiseListChangedEvents = True

    End Sub

    Friend Sub Update(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal Parent As GlobalData)

        Me.RaiseListChangedEvents = False

        ' Deletions run first and DeletedList is then cleared. A field removed and re-added under
        ' the same name therefore has its old element removed before the new one is written.
        For Each field As GlobalField In DeletedList

            field.DeleteSelf(node, document)

        Next

        Me.DeletedList.Clear()

        For Each field As GlobalField In Me
            ' New items get a new element; existing ones update their element in place.
            If field.IsNew Then
                field.Insert(node, document, Parent)
            Else
                field.Update(node, document, Parent)
            End If
        Next

        Me.RaiseListChangedEvents = True
    End Sub

#End Region

End Class
