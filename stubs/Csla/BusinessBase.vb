' Stand-in for the CSLA framework's editable business object base class (outside code that no
' registry serves). It keeps the new/dirty/deleted/child state, runs the validation rules, takes
' and restores an edit snapshot for data binding (IEditableObject), and saves through the data portal.
Imports System.ComponentModel

Namespace Csla

    <Serializable()> _
    Public MustInherit Class BusinessBase(Of T As BusinessBase(Of T))
        Implements INotifyPropertyChanged, IEditableObject, IFetchedObject, IUndoableObject

        Private mIsNew As Boolean = True
        Private mIsDirty As Boolean = True
        Private mIsDeleted As Boolean = False
        Private mIsChild As Boolean = False
        <NonSerialized()> Private mValidationRules As Validation.ValidationRules
        <NonSerialized()> Private mEditState As Byte()
        <NonSerialized()> Private mPropertyChanged As PropertyChangedEventHandler

        Protected Sub New()
            AddRules(Nothing)
            AddAuthorizationRules()
        End Sub

        ' The rule list is rebuilt for each copy; the broken rules travel with the object.
        Private mBrokenRules As Validation.BrokenRulesCollection

        Private Sub AddRules(ByVal broken As Validation.BrokenRulesCollection)
            mValidationRules = New Validation.ValidationRules(Me, broken)
            AddBusinessRules()
            AddInstanceBusinessRules()
        End Sub

        <Runtime.Serialization.OnSerializing()> _
        Private Sub OnSerializing(ByVal context As Runtime.Serialization.StreamingContext)
            mBrokenRules = mValidationRules.GetBrokenRules
        End Sub

        <Runtime.Serialization.OnDeserialized()> _
        Private Sub OnDeserialized(ByVal context As Runtime.Serialization.StreamingContext)
            AddRules(mBrokenRules)
        End Sub

        Public Custom Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
            AddHandler(ByVal value As PropertyChangedEventHandler)
                mPropertyChanged = CType([Delegate].Combine(mPropertyChanged, value), PropertyChangedEventHandler)
            End AddHandler
            RemoveHandler(ByVal value As PropertyChangedEventHandler)
                mPropertyChanged = CType([Delegate].Remove(mPropertyChanged, value), PropertyChangedEventHandler)
            End RemoveHandler
            RaiseEvent(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
                If mPropertyChanged IsNot Nothing Then mPropertyChanged.Invoke(sender, e)
            End RaiseEvent
        End Event

        Protected MustOverride Function GetIdValue() As Object

        Protected Overridable Sub AddBusinessRules()
        End Sub

        Protected Overridable Sub AddInstanceBusinessRules()
        End Sub

        Protected Overridable Sub AddAuthorizationRules()
        End Sub

        Public Overridable ReadOnly Property IsValid() As Boolean
            Get
                Return mValidationRules.GetBrokenRules.Count = 0
            End Get
        End Property

        Public Overridable ReadOnly Property IsDirty() As Boolean
            Get
                Return mIsDirty
            End Get
        End Property

        Public ReadOnly Property IsNew() As Boolean
            Get
                Return mIsNew
            End Get
        End Property

        Public ReadOnly Property IsDeleted() As Boolean
            Get
                Return mIsDeleted
            End Get
        End Property

        Public Overridable ReadOnly Property BrokenRulesCollection() As Validation.BrokenRulesCollection
            Get
                Return mValidationRules.GetBrokenRules
            End Get
        End Property

        Protected ReadOnly Property ValidationRules() As Validation.ValidationRules
            Get
                Return mValidationRules
            End Get
        End Property

        ' No authorization rules are declared by the program, so every property may be read and written.
        Protected Function CanReadProperty(ByVal propertyName As String, ByVal throwOnFalse As Boolean) As Boolean
            Return True
        End Function

        Protected Function CanWriteProperty(ByVal propertyName As String, ByVal throwOnFalse As Boolean) As Boolean
            Return True
        End Function

        Protected Overridable Sub PropertyHasChanged(ByVal propertyName As String)
            mValidationRules.CheckRules(propertyName)
            mIsDirty = True
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub

        Protected Sub MarkNew()
            mIsNew = True
            mIsDeleted = False
            mIsDirty = True
        End Sub

        Protected Sub MarkOld()
            mIsNew = False
            mIsDirty = False
        End Sub

        Protected Sub MarkAsChild()
            mIsChild = True
        End Sub

        Protected Sub MarkClean()
            mIsDirty = False
        End Sub

        Private Sub MarkFetched() Implements IFetchedObject.MarkFetched
            MarkOld()
        End Sub

        Friend Sub MarkDeletedChild()
            mIsDeleted = True
            mIsDirty = True
        End Sub

        Public Overridable Sub Delete()
            If mIsChild Then Throw New NotSupportedException("A child object is deleted by removing it from its parent list")
            mIsDeleted = True
            mIsDirty = True
        End Sub

        Public Overridable Function Save() As T
            If mIsChild Then Throw New NotSupportedException("A child object is saved by its parent")
            ' Unlike CSLA, whose Save throws a Csla.Validation.ValidationException for an invalid
            ' object and also refuses to save while a BeginEdit is still open, this stub throws
            ' InvalidOperationException and saves even with an edit snapshot pending.
            If Not IsValid Then Throw New InvalidOperationException("Object is not valid and can not be saved")
            If Not IsDirty Then Return CType(Me, T)
            Return DataPortal.Update(CType(Me, T))
        End Function

        Public Overridable Function Clone() As T
            Return CType(ObjectCloner.DeepCopy(Me), T)
        End Function

        Protected Overridable Sub DataPortal_Insert()
            Throw New NotSupportedException("DataPortal_Insert is not implemented")
        End Sub

        Protected Overridable Sub DataPortal_Update()
            Throw New NotSupportedException("DataPortal_Update is not implemented")
        End Sub

        Protected Overridable Sub DataPortal_DeleteSelf()
            Throw New NotSupportedException("DataPortal_DeleteSelf is not implemented")
        End Sub

        ' Runs the data access call that fits the object's state; used by DataPortal.Update.
        Friend Sub RunSave()
            If mIsDeleted Then
                If Not mIsNew Then DataPortal_DeleteSelf()
                MarkNew()
            Else
                If mIsNew Then DataPortal_Insert() Else DataPortal_Update()
                MarkOld()
            End If
        End Sub

#Region " Edit snapshot "

        Private Sub BeginEdit() Implements IEditableObject.BeginEdit
            If mEditState Is Nothing Then mEditState = ObjectCloner.Serialize(Me)
        End Sub

        Public Sub ApplyEdit()
            mEditState = Nothing
        End Sub

        Public Sub CancelEdit()
            If mEditState Is Nothing Then Return
            Dim saved As Object = ObjectCloner.Deserialize(mEditState)
            mEditState = Nothing
            UndoFrom(saved)
        End Sub

        ' Child objects and lists are undone in place, so whatever is bound to them stays bound.
        Private Sub UndoFrom(ByVal saved As Object) Implements IUndoableObject.UndoFrom
            ObjectCloner.CopyFields(saved, Me)
            AddRules(mBrokenRules)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(String.Empty))
        End Sub

        Private Sub EndEdit() Implements IEditableObject.EndEdit
            ApplyEdit()
        End Sub

        ''' <summary>
        ''' This only restores the snapshot; in CSLA, cancelling the first binding edit of a new
        ''' child also removes it from its parent list, which this stub does not do, since it keeps
        ''' no parent.
        ''' </summary>
        Private Sub IEditableObject_CancelEdit() Implements IEditableObject.CancelEdit
            CancelEdit()
        End Sub

#End Region

    End Class

End Namespace
