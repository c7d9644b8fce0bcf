' Holds the grid's FormItem children, both fields and text. It is the entry point for placing
' items into cells, finding them by cell, field Id or alias, and persisting them to XML.
' AssignText and AssignField add new items and return their index, with Contains overloads
' guarding against duplicates. Fetch builds the list from the "field" and "text" children of an
' XML node, and Update, driven by a parent, processes DeletedList first and then inserts or
' updates each remaining item. The list-level IsDirty, IsValid and GetBrokenRules look only at
' field items.
Imports System.Xml
Imports Csla

<Serializable()> Public Class FormItemList
    Inherits BusinessListBase(Of FormItemList, FormItem)


#Region " Business Methods "
    ''' <summary>
    ''' Allows one text item per cell, so a second call for the same cell throws. The return value
    ''' is the new item's index: with 4 items already present it returns 4.
    ''' </summary>
    Public Function AssignText(ByVal X As Short, ByVal Y As Short) As Integer

        If Not Contains(X, Y, "T") Then
            Dim newItem As FormItem = FormItem.NewTextItem(X, Y)
            Add(newItem)
        Else
            Throw New InvalidOperationException("Form Item already assigned: " & "Row " & Y.ToString & " Column " & X.ToString)
        End If
        Return Me.Count - 1
    End Function

    ''' <summary>
    ''' In compile mode the duplicate check is skipped, so several fields can share one cell.
    ''' </summary>
    Public Function AssignField(ByVal X As Short, ByVal Y As Short, Optional ByVal [Alias] As String = "", Optional ByVal CompileMode As Boolean = False, _
                             Optional ByVal LogicallyDeleted As Boolean = False, Optional ByVal DesignMode As Boolean = False) As Integer
        'Only add the field if it doesn't exist.  If the field exists and it was logically deleted then update it as not deleted.
        If Not CompileMode Then
            ' The five-argument Contains decides what counts as a duplicate, so a field in the
            ' same cell with a different alias is not one. With a non-deleted field "B" at (2,3),
            ' AssignField(2,3,"A") adds a second item there, while AssignField(2,3,"B") throws.
            If Not Contains(X, Y, "F", LogicallyDeleted, [Alias]) Then
                Dim newItem As FormItem = FormItem.NewFieldItem(X, Y, [Alias], DesignMode)
                Me.Add(newItem)
            Else
                Throw New InvalidOperationException("Form Item already assigned: " & "Row " & Y.ToString & " Column " & X.ToString)
            End If
        Else
            Dim newItem As FormItem = FormItem.NewFieldItem(X, Y, [Alias], DesignMode)
            Me.Add(newItem)
        End If

        ' Add appends at the end, so Count - 1 is the index of the item just added.
        Return Me.Count - 1

    End Function

    Public Overloads Function GetItem(ByVal X As Short, ByVal Y As Short) As FormItem

        For Each item As FormItem In Me
            If item.X.Equals(X) Then
                If item.Y.Equals(Y) Then
                    Return item
                End If
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Matches only field items, comparing the Integer argument with FormField.Id; text items are
    ''' skipped.
    ''' </summary>
    Public Overloads Function GetItem(ByVal ID As Integer) As FormItem


        For Each item As FormItem In Me
            If item.ItemType = "F" Then
                If item.FormField.Id = ID Then
                    Return item
                End If
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Compares against FormField.Alias, and the first matching field wins.
    ''' </summary>
    Public Overloads Function GetItem(ByVal [Alias] As String) As FormItem


        For Each item As FormItem In Me
            If item.ItemType = "F" Then
                If item.FormField.Alias = [Alias] Then
                    Return item
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Removes only the first item in the cell. Exit For leaves the loop right away, so enumeration
    ''' does not continue over the list it just changed.
    ''' </summary>
    Public Overloads Sub Remove(ByVal X As Short, ByVal Y As Short)

        For Each item As FormItem In Me
            If item.X.Equals(X) Then
                If item.Y.Equals(Y) Then
                    Me.Remove(item)
                    Exit For
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' A match needs the cell, the type and the FormField.LogicallyDeleted flag to agree.
    ''' </summary>
    Public Overloads Function Contains(ByVal X As Short, ByVal Y As Short, ByVal ItemType As String, ByVal LogicallyDeleted As Boolean) As Boolean


        For Each item As FormItem In Me
            If item.X.Equals(X) Then
                If item.Y.Equals(Y) Then
                    If item.ItemType = ItemType Then
                        If item.FormField.LogicallyDeleted.Equals(LogicallyDeleted) Then
                            Return True
                        End If
                    End If
                End If
            End If
        Next
        Return False
    End Function
    Public Overloads Function Contains(ByVal X As Short, ByVal Y As Short, ByVal ItemType As String, ByVal LogicallyDeleted As Boolean, ByVal [Alias] As String) As Boolean


        For Each item As FormItem In Me
            'is logically deleted if the name matches.  Use this in case design changes when the field exists in a logically deleted state
            If LogicallyDeleted AndAlso item.ItemType = ItemType Then
                If item.FormField.Name = [Alias] Then
                    Return True
                End If
            End If

            ' Otherwise the cell, type, deleted flag and Alias must all agree.
            If item.X.Equals(X) Then
                If item.Y.Equals(Y) Then
                    If item.ItemType = ItemType Then
                        If item.FormField.LogicallyDeleted.Equals(LogicallyDeleted) Then
                            If item.FormField.Alias.Equals([Alias]) Then
                                Return True
                            End If

                        End If
                    End If
                End If
            End If
        Next
        Return False
    End Function

    Public Overloads Function Contains(ByVal X As Short, ByVal Y As Short, ByVal ItemType As String) As Boolean


        For Each item As FormItem In Me
            If item.X.Equals(X) Then
                If item.Y.Equals(Y) Then
                    If item.ItemType = ItemType Then
                        Return True
                    End If
                End If
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' True if any field item carries this alias, in any cell.
    ''' </summary>
    Public Overloads Function Contains(ByVal [Alias] As String) As Boolean


        For Each item As FormItem In Me
            If item.ItemType = "F" Then
                If item.FormField.Alias = [Alias] Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function
    Public Overloads Function ContainsDeleted(ByVal X As Short, ByVal Y As Short) As Boolean


        For Each item As FormItem In DeletedList
            If item.X.Equals(X) Then
                If item.Y.Equals(Y) Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Shadows the base property, so it applies only through a FormItemList-typed reference. Text
    ''' items never make the list dirty here, and DeletedList is not considered.
    ''' </summary>
    Public Shadows ReadOnly Property IsDirty() As Boolean
        Get
            For Each item As FormItem In Me

                If item.ItemType = "F" Then
                    If item.IsDirty Then Return True
                End If
            Next
            Return False
        End Get
    End Property
    Public Shadows ReadOnly Property IsValid() As Boolean
        Get
            For Each item As FormItem In Me
                If item.ItemType = "F" Then
                    If Not item.IsValid Then Return False
                End If
            Next
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Returns the first invalid field's name followed by that item's broken-rule text, or Nothing
    ''' when every field item is valid.
    ''' </summary>
    Public Function GetBrokenRules() As String
        For Each item As FormItem In Me
            If item.ItemType = "F" Then
                If Not item.IsValid Then
                    Return item.FormField.Name & ": " _
                        & item.GetBrokenRules
                End If
            End If
        Next
        Return Nothing
    End Function

#End Region

#Region " Factory Methods "

    Friend Shared Function NewFormItemList() As FormItemList
        Return New FormItemList
    End Function

    Friend Shared Function GetFormItemList(ByVal node As System.Xml.XmlNode, ByVal IncludeDeletedFields As Boolean) As FormItemList
        Return New FormItemList(node, IncludeDeletedFields)
    End Function

#End Region

#Region "Constructors"
    Private Sub New()
        ' require use of factory methods
        MarkAsChild()
    End Sub

    Private Sub New(ByVal node As System.Xml.XmlNode, ByVal IncludeDeletedFields As Boolean)
        ' require use of factory methods
        MarkAsChild()
        Fetch(node, IncludeDeletedFields)
    End Sub
#End Region

#Region "Data Access"

    Private Overloads Sub Fetch(ByVal node As System.Xml.XmlNode, ByVal IncludeDeletedFields As Boolean)
        RaiseListChangedEvents = False
        For Each subNode As System.Xml.XmlNode In node.ChildNodes
            'Only prevent deleted fields from showing...We want the text fields that are orphaned in collections.
            If Not IncludeDeletedFields Then
                If subNode.Name = "field" Then
                    Dim e As System.Xml.XmlElement = CType(subNode, System.Xml.XmlElement)

                    If e.HasAttribute("logically_deleted") Then
                        If e.Attributes("logically_deleted").Value = "1" Then
                            Continue For
                        End If
                    End If
                End If
            End If
            ' Child nodes with any other name, such as comment or whitespace nodes, are ignored.
            If subNode.Name = "field" OrElse subNode.Name = "text" Then
                Me.Add(FormItem.GetFormItem(subNode, IncludeDeletedFields))
            End If
        Next
        RaiseListChangedEvents = True
    End Sub

    Friend Overloads Sub Update(ByVal node As System.Xml.XmlNode, ByVal document As System.Xml.XmlDocument, ByVal CreateDesignSection As Boolean)
        RaiseListChangedEvents = False
        ' Deletions go first, and DeletedList is then cleared so they are not repeated on the next
        ' Update.
        For Each item As FormItem In Me.DeletedList
            item.DeleteSelf(node, document)
        Next
        Me.DeletedList.Clear()

        For Each item As FormItem In Me

            ' When CreateDesignSection is true, every item goes through Insert, which then writes
            ' it even if it is clean. Otherwise only new items are inserted, and the rest are
            ' written by Update only when dirty.
            If item.IsNew OrElse CreateDesignSection Then
                item.Insert(node, document, CreateDesignSection)
            Else
                item.Update(node, document)
            End If
        Next
        RaiseListChangedEvents = True
    End Sub

#End Region

End Class
