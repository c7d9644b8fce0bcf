' Stand-in for the CSLA framework's sorted view over a list (outside code that no registry serves):
' a read-only view of the source list's items in the order of one property.
Imports System.Collections
Imports System.ComponentModel

Namespace Csla

    ''' <summary>
    ''' Unlike the CSLA class, which also implements IBindingList, this view offers only IList, so a
    ''' bound grid gets no header sorting or list-change notices through it.
    ''' </summary>
    Public Class SortedBindingList(Of T)
        Implements IList(Of T), IList

        Private mList As IList(Of T)
        Private mOrder As New List(Of Integer)

        Public Sub New(ByVal list As IList(Of T))
            mList = list
            ' The order is fixed here, while the CSLA view follows the source's ListChanged
            ' events, so items later added to or removed from the source are missed or leave stale
            ' indexes.
            For index As Integer = 0 To list.Count - 1
                mOrder.Add(index)
            Next
        End Sub

        Public Sub ApplySort(ByVal propertyName As String, ByVal direction As ListSortDirection)
            Dim prop As PropertyDescriptor = TypeDescriptor.GetProperties(GetType(T)).Find(propertyName, False)
            If prop Is Nothing Then Throw New ArgumentException("No property " & propertyName & " on " & GetType(T).Name)
            Dim keys As New List(Of Object)
            For Each item As T In mList
                keys.Add(prop.GetValue(item))
            Next
            ' A stable sort: equal keys keep the source order.
            Dim byKey As Func(Of Integer, Object) = Function(i) keys(i)
            If direction = ListSortDirection.Ascending Then
                mOrder = mOrder.OrderBy(byKey, Comparer(Of Object).Default).ToList
            Else
                mOrder = mOrder.OrderByDescending(byKey, Comparer(Of Object).Default).ToList
            End If
        End Sub

        Public ReadOnly Property Count() As Integer Implements ICollection(Of T).Count, ICollection.Count
            Get
                Return mOrder.Count
            End Get
        End Property

        Default Public Property Item(ByVal index As Integer) As T Implements IList(Of T).Item
            Get
                Return mList(mOrder(index))
            End Get
            Set(ByVal value As T)
                Throw New NotSupportedException("The sorted view is read only")
            End Set
        End Property

        Public Function IndexOf(ByVal item As T) As Integer Implements IList(Of T).IndexOf
            Return mOrder.IndexOf(mList.IndexOf(item))
        End Function

        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return mOrder.Select(Function(i) mList(i)).GetEnumerator
        End Function

        Public Function Contains(ByVal item As T) As Boolean Implements ICollection(Of T).Contains
            Return mList.Contains(item)
        End Function

        Public Sub CopyTo(ByVal array As T(), ByVal arrayIndex As Integer) Implements ICollection(Of T).CopyTo
            For index As Integer = 0 To Count - 1
                array(arrayIndex + index) = Me(index)
            Next
        End Sub

        ''' <summary>
        ''' This is always True, while the CSLA view reports the source's IsReadOnly and passes
        ''' adds, inserts, removals, clears and item sets through to the source; all of these throw
        ''' here.
        ''' </summary>
        Public ReadOnly Property IsReadOnly() As Boolean Implements ICollection(Of T).IsReadOnly, IList.IsReadOnly
            Get
                Return True
            End Get
        End Property

        Private Sub Add(ByVal item As T) Implements ICollection(Of T).Add
            Throw New NotSupportedException("The sorted view is read only")
        End Sub

        Private Sub Insert(ByVal index As Integer, ByVal item As T) Implements IList(Of T).Insert
            Throw New NotSupportedException("The sorted view is read only")
        End Sub

        Private Function Remove(ByVal item As T) As Boolean Implements ICollection(Of T).Remove
            Throw New NotSupportedException("The sorted view is read only")
        End Function

        Private Sub RemoveAt(ByVal index As Integer) Implements IList(Of T).RemoveAt, IList.RemoveAt
            Throw New NotSupportedException("The sorted view is read only")
        End Sub

        Private Sub Clear() Implements ICollection(Of T).Clear, IList.Clear
            Throw New NotSupportedException("The sorted view is read only")
        End Sub

#Region " IList for data binding "

        Private Property ListItem(ByVal index As Integer) As Object Implements IList.Item
            Get
                Return Me(index)
            End Get
            Set(ByVal value As Object)
                Throw New NotSupportedException("The sorted view is read only")
            End Set
        End Property

        Private Function ListAdd(ByVal value As Object) As Integer Implements IList.Add
            Throw New NotSupportedException("The sorted view is read only")
        End Function

        Private Function ListContains(ByVal value As Object) As Boolean Implements IList.Contains
            Return TypeOf value Is T AndAlso Contains(CType(value, T))
        End Function

        Private Function ListIndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
            If TypeOf value Is T Then Return IndexOf(CType(value, T))
            Return -1
        End Function

        Private Sub ListInsert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
            Throw New NotSupportedException("The sorted view is read only")
        End Sub

        Private Sub ListRemove(ByVal value As Object) Implements IList.Remove
            Throw New NotSupportedException("The sorted view is read only")
        End Sub

        Private ReadOnly Property IsFixedSize() As Boolean Implements IList.IsFixedSize
            Get
                Return True
            End Get
        End Property

        Private Sub ListCopyTo(ByVal array As Array, ByVal index As Integer) Implements ICollection.CopyTo
            For position As Integer = 0 To Count - 1
                array.SetValue(Me(position), index + position)
            Next
        End Sub

        Private ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
            Get
                Return False
            End Get
        End Property

        Private ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
            Get
                Return Me
            End Get
        End Property

        Private Function ListGetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

#End Region

    End Class

End Namespace
