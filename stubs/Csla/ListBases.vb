' Stand-in for the CSLA framework's list, read-only and command base classes (outside code that
' no registry serves): only the members the program calls.
Imports System.ComponentModel

Namespace Csla

    ''' <summary>An editable list of child objects; removed children move to DeletedList.</summary>
    <Serializable()> _
    Public MustInherit Class BusinessListBase(Of T As BusinessListBase(Of T, C), C As BusinessBase(Of C))
        Inherits BindingList(Of C)
        Implements IUndoableObject

        Private mDeletedList As New List(Of C)

        Protected ReadOnly Property DeletedList() As List(Of C)
            Get
                Return mDeletedList
            End Get
        End Property

        ' A list is saved by its parent whether marked or not, so this keeps nothing.
        Protected Sub MarkAsChild()
        End Sub

        Public Overridable ReadOnly Property IsDirty() As Boolean
            Get
                If mDeletedList.Count > 0 Then Return True
                For Each child As C In Me
                    If child.IsDirty Then Return True
                Next
                Return False
            End Get
        End Property

        Public Overridable ReadOnly Property IsValid() As Boolean
            Get
                For Each child As C In Me
                    If Not child.IsValid Then Return False
                Next
                Return True
            End Get
        End Property

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            Dim child As C = Me(index)
            child.MarkDeletedChild()
            mDeletedList.Add(child)
            MyBase.RemoveItem(index)
        End Sub

        Protected Overrides Sub ClearItems()
            Do While Count > 0
                RemoveItem(Count - 1)
            Loop
            MyBase.ClearItems()
        End Sub

        ' The list takes back the saved copy's children and removed children; nothing is marked deleted.
        Private Sub UndoFrom(ByVal saved As Object) Implements IUndoableObject.UndoFrom
            Dim original As BusinessListBase(Of T, C) = CType(saved, BusinessListBase(Of T, C))
            Dim raise As Boolean = RaiseListChangedEvents
            RaiseListChangedEvents = False
            MyBase.ClearItems()
            For Each child As C In original
                Add(child)
            Next
            mDeletedList = original.mDeletedList
            RaiseListChangedEvents = raise
            ResetBindings()
        End Sub

    End Class

    ''' <summary>A list that callers can change only while IsReadOnly is False.</summary>
    <Serializable()> _
    Public MustInherit Class ReadOnlyListBase(Of T As ReadOnlyListBase(Of T, C), C)
        Inherits BindingList(Of C)

        Private mIsReadOnly As Boolean = True

        Public Property IsReadOnly() As Boolean
            Get
                Return mIsReadOnly
            End Get
            Protected Set(ByVal value As Boolean)
                mIsReadOnly = value
                AllowEdit = Not value
                AllowRemove = Not value
            End Set
        End Property

        Protected Sub New()
            AllowNew = False
            AllowEdit = False
            AllowRemove = False
        End Sub

        Private Sub CheckWritable()
            If mIsReadOnly Then Throw New NotSupportedException("The list is read only")
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As C)
            CheckWritable()
            MyBase.InsertItem(index, item)
        End Sub

        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As C)
            CheckWritable()
            MyBase.SetItem(index, item)
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            CheckWritable()
            MyBase.RemoveItem(index)
        End Sub

        Protected Overrides Sub ClearItems()
            CheckWritable()
            MyBase.ClearItems()
        End Sub

    End Class

    ''' <summary>A read-only business object.</summary>
    <Serializable()> _
    Public MustInherit Class ReadOnlyBase(Of T As ReadOnlyBase(Of T))

        Protected Sub New()
            AddAuthorizationRules()
        End Sub

        Protected MustOverride Function GetIdValue() As Object

        Protected Overridable Sub AddAuthorizationRules()
        End Sub

        ''' <summary>
        ''' This ignores both arguments and allows every read; the CSLA class checks the rules from
        ''' AddAuthorizationRules against the current user and throws a SecurityException when
        ''' throwOnFalse is True and the read is denied.
        ''' </summary>
        Protected Function CanReadProperty(ByVal propertyName As String, ByVal throwOnFalse As Boolean) As Boolean
            Return True
        End Function

    End Class

    ''' <summary>A command object run by DataPortal.Execute.</summary>
    <Serializable()> _
    Public MustInherit Class CommandBase

        Protected Overridable Sub DataPortal_Execute()
            Throw New NotSupportedException("DataPortal_Execute is not implemented")
        End Sub

        Friend Sub RunExecute()
            DataPortal_Execute()
        End Sub

    End Class

End Namespace
