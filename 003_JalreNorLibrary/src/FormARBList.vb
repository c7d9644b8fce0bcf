' Holds the editable child list of FormARB entries for a form, created empty or read from the
' first "arb" element under an XML node, and written back into that node through Update. Callers
' add entries with AssignField, which refuses a repeated ID and name pair unless compile mode is
' on, or with AssignFiller for padding. Lookups go by name, ID or sequence number, and
' ContainsDeleted checks the removed entries. Update must run only after edits are done, because
' it walks DeletedList first and then inserts or updates the remaining items.
Option Strict Off

Imports System.Xml

<Serializable()> _
Public Class FormARBList
    Inherits Csla.BusinessListBase(Of FormARBList, FormARB)


    ''' <summary>
    ''' Returns the new entry's index, which is Count - 1 after the add. In compile mode the
    ''' duplicate check is skipped, so the same ID and name can be added twice.
    ''' </summary>
    Public Function AssignField(ByVal ID As Int16, ByVal FieldName As String, Optional ByVal CompileMode As Boolean = False, Optional ByVal LogicallyDeleted As Boolean = False) As Integer
        Dim FARB As FormARB
        If CompileMode = False Then
            If Me.Contains(ID, FieldName) = False Then
                FARB = FormARB.NewFormARB(ID, FieldName)
                Me.Add(FARB)
            Else
                Throw New InvalidOperationException("Field ARB " & FieldName & " already assigned.")
            End If
        Else
            FARB = FormARB.NewFormARB(ID, FieldName)
            Me.Add(FARB)
        End If

        ' The result is the index of the entry just added. With four entries already present it
        ' returns 4.
        Return Me.Count - 1
    End Function

    Public Function AssignFiller(ByVal length As Int16) As Integer
        Dim FARB As FormARB
        ' Seq is read before the add, so with three items it is 3, the new filler's index.
        Dim Seq As Integer = Me.Count
        ' Fillers have ID Seq, type CHAR and the name FILLER, so Contains(ID, Name) never matches
        ' them.
        FARB = FormARB.NewFormARB(Seq, "CHAR", "FILLER", 0)
        FARB.Length = length
        Me.Add(FARB)

        Return Seq
    End Function

    Public Overloads Function GetItem(ByVal Name As String) As FormARB
        For Each item As FormARB In Me
            ' Equals is case-sensitive and the first match wins. When no name matches, the result
            ' is Nothing.
            If item.Name.Equals(Name) Then
                Return item
            End If
        Next
        Return Nothing
    End Function

    Public Overloads Function GetItem(ByVal ID As Int16) As FormARB
        For Each item As FormARB In Me
            If item.ID.Equals(ID) Then
                Return item
            End If
        Next
        Return Nothing
    End Function


    Public Overloads Function Contains(ByVal SequenceNo As Int16) As Boolean
        For Each item As FormARB In Me
            ' Sequence number is a separate property from ID, so this can find a match where
            ' GetItem(ID) does not.
            If item.SequenceNo.Equals(SequenceNo) Then
                Return True
            End If

        Next
        Return False
    End Function


    ''' <summary>
    ''' Returns False when no entry matches, because the function ends without an explicit Return.
    ''' </summary>
    Public Overloads Function Contains(ByVal ID As Int16, ByVal Name As String) As Boolean
        For Each item As FormARB In Me
            If item.Name <> "FILLER" Then
                If item.ID.Equals(ID) AndAlso item.Name.Equals(Name) Then
                    Return True
                End If
            End If
        Next
    End Function

    Public Overloads Function ContainsDeleted(ByVal SequenceNo As Int16) As Boolean
        For Each item As FormARB In DeletedList
            If item.SequenceNo.Equals(SequenceNo) Then
                Return True
            End If
        Next
        Return False
    End Function

    Public ReadOnly Property IsDirty() As Boolean
        Get
            ' The list counts as changed if the base list reports a change, such as an add or
            ' remove, or if any single item has been edited.
            If MyBase.IsDirty Then Return True

            For Each item As FormARB In Me
                If item.IsDirty Then
                    Return True
                End If
            Next

            Return False
        End Get
    End Property

    Public Function GetBrokenRules() As String
        Dim result As String
        For Each item As FormARB In Me
            If Not item.IsValid Then
                ' Only the first broken rule of the first invalid item is returned. If every item
                ' is valid, the result is Nothing.
                result = item.BrokenRulesCollection.Item(0).Description
                Exit For
            End If
        Next

        Return result
    End Function


    Friend Shared Function NewFormARBList() As FormARBList
        Return New FormARBList
    End Function

    Friend Shared Function GetFormARBList(ByVal node As XmlNode, ByVal FormItems As FormItemList) As FormARBList
        Return New FormARBList(node, FormItems)
    End Function

    Friend Shared Function GetFormARBList(ByVal node As XmlNode, ByVal Formfields As FormFieldList) As FormARBList
        Return New FormARBList(node, Formfields)
    End Function


    ''' <summary>
    ''' MarkAsChild makes the list save as part of its parent object rather than on its own.
    ''' </summary>
    Private Sub New()
        ' force use of factory methods
        MarkAsChild()
    End Sub


    Private Sub New(ByVal node As XmlNode, ByVal FormItems As FormItemList)
        ' force use of factory methods
        MarkAsChild()
        Fetch(node, FormItems)
    End Sub

    Private Sub New(ByVal node As XmlNode, ByVal formfields As FormFieldList)
        ' force use of factory methods
        MarkAsChild()
        Fetch(node, formfields)
    End Sub


#Region " Data Access "

    Private Sub Fetch(ByVal node As XmlNode, ByVal FormItems As FormItemList)
        ' avoid raising events during deserialization
        Me.RaiseListChangedEvents = False

        Dim xpath As String = "descendant::arb"

        ' Only the first "arb" descendant is read, and each of its child nodes becomes one
        ' FormARB.
        Dim ARBParent As XmlNode = node.SelectSingleNode(xpath)

        Dim child As XmlNode
        For Each child In ARBParent
            Me.Add(FormARB.GetFormARB(child, FormItems))
        Next

        ' turn events back on
        Me.RaiseListChangedEvents = True
    End Sub

    Private Sub Fetch(ByVal node As XmlNode, ByVal formfields As FormFieldList)
        ' avoid raising events during deserialization
        Me.RaiseListChangedEvents = False

        Dim xpath As String = "descendant::arb"

        Dim ARBParent As XmlNode = node.SelectSingleNode(xpath)

        Dim child As XmlNode
        For Each child In ARBParent
            ' Same loading as the FormItemList overload, except that FormARB.GetFormARB receives
            ' the field list.
            Me.Add(FormARB.GetFormARB(child, formfields))
        Next

        ' turn events back on
        Me.RaiseListChangedEvents = True
    End Sub

    Friend Sub Update(ByVal node As XmlNode, ByVal document As XmlDocument)
        ' avoid raising events during serialization
        Me.RaiseListChangedEvents = False

        ' process any deletes
        Dim item As FormARB

        ' Deletes are applied to the XML before any insert or update. Clearing DeletedList
        ' afterwards stops a second Update from deleting the same items again.
        For Each item In DeletedList
            item.DeleteSelf(node)
        Next
        ' now that they are deleted, remove them from memory too
        DeletedList.Clear()

        ' loop through each remaining child object and insert or update it
        For Each item In Me
            ' New items are inserted into the node and existing ones are updated in place.
            If item.IsNew Then
                item.Insert(node, document)
            Else
                item.Update(node, document)
            End If
        Next

        ' turn events back on
        Me.RaiseListChangedEvents = True
    End Sub

#End Region
End Class
