' Keeps numbered ascii lines for a FormField as a CSLA child collection, one entry per line
' number, loaded from and saved to process_spec elements. Assign, GetItem, Remove and the Contains
' helpers all look items up by line number. Update saves by deleting removed lines first and then
' inserting or updating the rest. It can also rewrite every line as a new element.
Imports System.Xml

''' <summary>
''' ProcessingSpecificationList object generated from business object.<br/>
''' This is a collection object that maintains it's own list of items.
''' </summary>
<Serializable()> _
Public Class ProcessingSpecificationList
    Inherits Csla.BusinessListBase(Of ProcessingSpecificationList, ProcessingSpecification)

#Region "Add/Remove/Contains"

    Public Sub Assign(ByVal LineNumber As Byte)

        ' A line number already present among the active items throws. Entries awaiting deletion
        ' are not checked; ContainsDeleted covers those.
        If Me.Contains(LineNumber) = False Then
            Dim att As ProcessingSpecification = ProcessingSpecification.NewProcessingSpecification(LineNumber)

            Me.Add(att)
        Else
            Throw New InvalidOperationException("Line Number already assigned")
        End If

    End Sub

    Public Sub Assign(ByVal LineNumber As Byte, ByVal Ascii As String)

        If Me.Contains(LineNumber) = False Then
            Dim att As ProcessingSpecification = ProcessingSpecification.NewProcessingSpecification(LineNumber)
            ' Ascii is set through the property setter after creation, so a Nothing value is
            ' stored as an empty string.
            att.Ascii = Ascii

            Me.Add(att)
        Else
            Throw New InvalidOperationException("Line Number already assigned")
        End If

    End Sub

    Public Function GetItem(ByVal LineNumber As Byte) As ProcessingSpecification
        For Each spec As ProcessingSpecification In Me
            If spec.LineNumber.Equals(LineNumber) Then
                Return spec
            End If
        Next
        ' Returns Nothing when no active item has the line number.
        Return Nothing
    End Function

    Public Overloads Sub Remove(ByVal LineNumber As Byte)
        For Each att As ProcessingSpecification In Me
            If att.LineNumber.Equals(LineNumber) Then
                Me.Remove(att)
                ' Exit For stops the enumeration right after Remove has changed the list, so only
                ' the first match is removed.
                Exit For
            End If
        Next
    End Sub

    Public Overloads Function Contains(ByVal LineNumber As Byte) As Boolean
        For Each att As ProcessingSpecification In Me
            If att.LineNumber.Equals(LineNumber) Then
                Return True
            End If
        Next

        Return False
    End Function

    Public Overloads Function ContainsDeleted(ByVal LineNumber As Byte) As Boolean
        ' Looks only at items removed since the last save, which stay in DeletedList until Update
        ' clears it.
        For Each att As ProcessingSpecification In Me.DeletedList
            If att.LineNumber.Equals(LineNumber) Then
                Return True
            End If
        Next

        Return False
    End Function

#End Region

#Region "Factory Methods"

    Friend Shared Function NewProcessingSpecificationList() As ProcessingSpecificationList

        Return New ProcessingSpecificationList()

    End Function

    Friend Shared Function GetProcessingSpecificationList(ByVal node As XmlNode) As ProcessingSpecificationList

        Return New ProcessingSpecificationList(node)

    End Function

    Private Sub New()

        MarkAsChild()

    End Sub

    Private Sub New(ByVal node As XmlNode)

        MarkAsChild()
        Fetch(node)

    End Sub

    Private Sub Fetch(ByVal node As XmlNode)

        ' List-changed events are off during the bulk load and restored afterwards.
        Me.RaiseListChangedEvents = False

        ' Selects every process_spec element at any depth below node, so any such element under
        ' node, however deeply nested, becomes an item.
        Dim query As String = "descendant::process_spec"
        Dim nodeList As XmlNodeList = node.SelectNodes(query)

        For Each innernode As XmlNode In nodeList
            Me.Add(ProcessingSpecification.GetProcessingSpecification(innernode))

        Next innernode

        Me.RaiseListChangedEvents = True

    End Sub

    Friend Sub Update(ByVal node As XmlNode, ByVal document As XmlDocument, ByVal parent As FormField, Optional ByVal CreateDesignSection As Boolean = False)

        Me.RaiseListChangedEvents = False

        ' Deletions are applied before inserts and updates. DeletedList is cleared afterwards so
        ' the same items are not removed again on the next save.
        For Each spec As ProcessingSpecification In DeletedList

            spec.DeleteSelf(node, document)

        Next

        Me.DeletedList.Clear()

        For Each spec As ProcessingSpecification In Me
            ' With CreateDesignSection True, every item is inserted as a new element, even an old
            ' unchanged one, because Insert skips an item only when it is clean and no design
            ' section is requested.
            If spec.IsNew OrElse CreateDesignSection Then
                spec.Insert(node, document, parent, CreateDesignSection)
            Else
                spec.Update(node, document, parent)
            End If

        Next

        Me.RaiseListChangedEvents = True
    End Sub

#End Region

End Class
