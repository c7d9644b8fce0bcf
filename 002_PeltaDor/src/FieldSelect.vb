''' <summary>
''' A modal dialog that lists the form's fields not already taken by an ARB item and returns the one
''' the user picks. The constructor stores the FormDataMaintenance, and the Load handler fills the
''' list box from it. The name dictionary is filled alongside the list box so that the chosen string
''' can be mapped back to its FormField. OK or a double-click sets Field and DialogResult.OK, while
''' an empty selection gives Cancel.
''' </summary>
Public Class FieldSelect

    ''' <summary>
    ''' Set only when a listed name is confirmed; otherwise it keeps its prior value, Nothing on a
    ''' fresh dialog.
    ''' </summary>
    Private mFormField As JalreNor.Library.FormField
    Private mFieldName As String = String.Empty
    Private mFormID As String = String.Empty
    Private mFormDataMaint As JalreNor.Library.FormDataMaintenance
    Private mEZVLD As BELTEVANListDictionary

    Public ReadOnly Property Field() As JalreNor.Library.FormField
        Get
            Return mFormField
        End Get
    End Property

    Public ReadOnly Property FieldName() As String
        Get
            Return mFieldName
        End Get
    End Property

    Friend Sub New(ByVal FormDataMaint As JalreNor.Library.FormDataMaintenance)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mFormDataMaint = FormDataMaint
    End Sub

    Private Sub FieldSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DisplayList(JalreNor.Library.FormDataList.GetFormDataList)

    End Sub

    ''' <summary>
    ''' A field is shown only when no ARB item has the same Name, found by a linear scan, so Fields
    ''' A, B, C with ARB item B show A and C. Two shown fields with the same name make mEZVLD.Add
    ''' throw, because names are the dictionary keys.
    ''' </summary>
    Private Sub DisplayList(ByVal list As JalreNor.Library.FormDataList)

        mEZVLD = New BELTEVANListDictionary
        Dim FieldFound As Boolean = False
        For Each field As JalreNor.Library.FormField In mFormDataMaint.Fields
            ' Reset for each field so a match on an earlier field does not hide later ones.
            FieldFound = False
            For Each ARBItem As JalreNor.Library.FormARB In mFormDataMaint.ARBItems
                If ARBItem.Name = field.Name Then
                    FieldFound = True
                    Exit For
                End If
            Next
            If Not FieldFound Then
                lstFields.Items.Add(field.Name)
                mEZVLD.Add(New BELTEVANListItem(field, field.Name))
            End If
        Next

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Double-clicking the list takes the same path as pressing OK.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstFields.DoubleClick, btnOK.Click
        Dim FieldName As String = CType(lstFields.SelectedItem, String)

        ' With nothing selected the dialog closes as Cancel and Field is left unchanged.
        If FieldName IsNot Nothing AndAlso FieldName.Length > 0 Then
            ' Every string in the list box was added to mEZVLD under the same text, so this lookup
            ' finds an entry.
            mFormField = CType(mEZVLD.Item(FieldName).Value, JalreNor.Library.FormField)
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If

        Me.Close()
    End Sub
End Class

'Class for creating and loading an object that be loaded into a dictionary
Public Class BELTEVANListDictionary
    Inherits System.Collections.DictionaryBase


    ''' <summary>
    ''' A key that is not present gives Nothing rather than an exception, as the underlying
    ''' Hashtable does.
    ''' </summary>
    Default Property Item(ByVal FieldName As String) As BELTEVANListItem
        Get
            Return Dictionary.Item(FieldName)
        End Get

        Set(ByVal value As BELTEVANListItem)
            Dictionary.Item(FieldName) = value

        End Set
    End Property

    ''' <summary>
    ''' Keyed by the item's Text at the time of adding, and a duplicate Text throws
    ''' ArgumentException.
    ''' </summary>
    Public Overloads Sub Add(ByVal BELTEVANListItem As BELTEVANListItem)
        Dictionary.Add(BELTEVANListItem.Text, BELTEVANListItem)
    End Sub

    Public Overloads Sub Add(ByVal Text As String, ByVal Value As Object)
        Dim BELTEVANListItem As New BELTEVANListItem(Value, Text)
        Dictionary.Add(BELTEVANListItem.Text, BELTEVANListItem)
    End Sub

    ''' <summary>
    ''' Removes by the item's current Text, so an item whose Text changed after Add is not found.
    ''' </summary>
    Public Overloads Sub Remove(ByVal BELTEVANListitem As BELTEVANListItem)
        Dictionary.Remove(BELTEVANListitem.Text)
    End Sub

    Public Overloads Sub Remove(ByVal Text As String)

        Dictionary.Remove(Text)
    End Sub

    ''' <summary>
    ''' Checks the key only, not that the stored item is this same object.
    ''' </summary>
    Public Overloads Function Contains(ByVal BELTEVANListItem As BELTEVANListItem) As Boolean
        Return Dictionary.Contains(BELTEVANListItem.Text)
    End Function

    Public Overloads Function Contains(ByVal Text As String) As Boolean

        Return Dictionary.Contains(Text)
    End Function

End Class
'Class for creating an object that can be added to a dictionary so that both the ID and DisplayMember are kept
Public Class BELTEVANListItem
    Private mValueMember As Object
    Private mTextMember As String

    ''' <summary>
    ''' Pairs a value object with the display text that serves as its dictionary key.
    ''' </summary>
    Public Sub New(ByVal Value As Object, ByVal Text As String)
        mValueMember = Value
        mTextMember = Text
    End Sub

    Public Property Value() As Object
        Get
            Return mValueMember
        End Get
        Set(ByVal val As Object)
            mValueMember = val
        End Set
    End Property

    Public Property Text() As String
        Get
            Return mTextMember
        End Get
        Set(ByVal val As String)
            mTextMember = val
        End Set
    End Property
End Class
