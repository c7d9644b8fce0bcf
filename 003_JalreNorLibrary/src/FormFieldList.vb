' Holds the FormField children read from the "field" elements of an XML node and writes their
' changes back to an XML document. Lookups scan the list in order and return the first match, or
' Nothing. Instances come only from the two Friend factory methods, and both mark the list as a
' child. A parent therefore drives saving through Update, which applies queued deletions first and
' then inserts new fields or updates existing ones.
Imports System.Xml
Imports Csla
Imports Csla.Validation

<Serializable()> _
Public Class FormFieldList
    Inherits BusinessListBase(Of FormFieldList, FormField)

    ''' <summary>
    ''' Returns the first field whose X and Y both match, or Nothing when no field occupies that
    ''' cell.
    ''' </summary>
    Public Overloads Function GetItem(ByVal X As Int16, ByVal Y As Short) As FormField


        For Each item As FormField In Me
            If item.X.Equals(X) Then
                If item.Y.Equals(Y) Then
                    Return item
                End If
            End If
        Next
        Return Nothing
    End Function
    Public Overloads Function GetItem(ByVal ID As Short) As FormField


        For Each item As FormField In Me
            If item.Id.Equals(ID) Then
                Return item
            End If
        Next
        Return Nothing
    End Function
    Public Overloads Function Contains(ByVal X As Int16, ByVal Y As Short) As Boolean


        For Each item As FormField In Me
            If item.X.Equals(X) Then
                If item.Y.Equals(Y) Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Searches only DeletedList, which holds the removed fields that Update will still pass to
    ''' DeleteSelf, so a pending deletion can be detected for a cell.
    ''' </summary>
    Public Overloads Function ContainsDeleted(ByVal X As Int16, ByVal Y As Short) As Boolean


        For Each item As FormField In DeletedList
            If item.X.Equals(X) Then
                If item.Y.Equals(Y) Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Shadows rather than overrides, so this check runs only through a FormFieldList-typed
    ''' reference; code holding the base type still gets the base IsDirty. Only current fields count
    ''' here, not DeletedList.
    ''' </summary>
    Public Shadows ReadOnly Property IsDirty() As Boolean
        Get
            For Each item As FormField In Me
                If item.IsDirty Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property
    Public Shadows ReadOnly Property IsValid() As Boolean
        Get
            For Each item As FormField In Me
                If Not item.IsValid Then Return False
            Next
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Reports just the first broken-rule description of the first invalid field, or Nothing when
    ''' every field is valid.
    ''' </summary>
    Public Function GetBrokenRules() As String
        For Each item As FormField In Me
            If Not item.IsValid Then
                If item.BrokenRulesCollection.Count > 0 Then
                    Return item.BrokenRulesCollection(0).Description
                End If
            End If
        Next
        Return Nothing
    End Function
#Region " Factory Methods "

    Friend Shared Function NewFormFieldList() As FormFieldList
        Return New FormFieldList
    End Function

    Friend Shared Function GetFormFieldList(ByVal node As System.Xml.XmlNode) As FormFieldList
        Return New FormFieldList(node)
    End Function

#End Region

#Region "Constructors"
    Private Sub New()
        ' require use of factory methods
        MarkAsChild()
    End Sub

    Private Sub New(ByVal node As System.Xml.XmlNode)
        ' require use of factory methods
        MarkAsChild()
        Fetch(node)
    End Sub
#End Region

#Region "Data Access"

    Private Overloads Sub Fetch(ByVal node As System.Xml.XmlNode)
        ' List change events are suppressed during the bulk load so bound consumers are not
        ' notified once per added field.
        RaiseListChangedEvents = False
        For Each subNode As System.Xml.XmlNode In node.ChildNodes
            If subNode.Name = "field" Then
                Dim e As System.Xml.XmlElement = CType(subNode, System.Xml.XmlElement)
                'Don't add logically deleted fields to the list.  These will be added to the list of DeletedFields
                If Not e.HasAttribute("logically_deleted") Then
                    Me.Add(FormField.GetFormField(subNode))
                End If
            End If
        Next
        RaiseListChangedEvents = True
    End Sub

    Friend Overloads Sub Update(ByVal node As System.Xml.XmlNode, ByVal document As System.Xml.XmlDocument, ByVal parent As FormDataMaintenance)
        RaiseListChangedEvents = False
        ' Deletions are written first, and clearing DeletedList afterwards keeps a later Update
        ' from deleting the same fields again.
        For Each item As FormField In Me.DeletedList
            item.DeleteSelf(node, document)
        Next
        Me.DeletedList.Clear()

        For Each item As FormField In Me

            If item.IsNew Then
                item.Insert(node, document, False)
            Else
                item.Update(node, document)
            End If
        Next
        RaiseListChangedEvents = True
    End Sub

#End Region

End Class
