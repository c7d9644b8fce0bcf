' A dialog for linking one form record to another as its child. On load, both combo boxes are
' bound to the full form list, sorted by Name. Each selection change or keypress re-checks whether
' OK may be enabled. OK loads the chosen child, asks it to relate to the chosen parent, and saves
' it only on success. The saved child's Id is then left in FormID for the caller to read after the
' dialog closes.
Imports JalreNor.Library


Public Class RelateChildToParent

    ''' <summary>
    ''' Stays empty unless OK succeeds, so a caller can treat an empty FormID after closing as
    ''' cancel or failure.
    ''' </summary>
    Private mFormID As String = String.Empty

    Public ReadOnly Property FormID() As String
        Get
            Return mFormID
        End Get
    End Property

    ''' <summary>
    ''' Both lists come from separate GetFormDataList calls and are sorted the same way, so the same
    ''' form sits at the same index in each. EnableButtons relies on this.
    ''' </summary>
    Private Sub RelateChildToParent_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DisplayParentList(FormDataList.GetFormDataList)
        DisplayChildList(FormDataList.GetFormDataList)
    End Sub

    ''' <summary>
    ''' SortedBindingList wraps the list without reordering it. Binding the sorted view gives the
    ''' combo alphabetical order by the Name property.
    ''' </summary>
    Private Sub DisplayParentList(ByVal list As FormDataList)
        Dim sortedList As New Csla.SortedBindingList(Of FormDataInfo)(list)
        sortedList.ApplySort("Name", System.ComponentModel.ListSortDirection.Ascending)
        Me.ParentListBindingSource.DataSource = sortedList
    End Sub

    Private Sub DisplayChildList(ByVal list As FormDataList)
        Dim sortedList As New Csla.SortedBindingList(Of FormDataInfo)(list)
        sortedList.ApplySort("Name", System.ComponentModel.ListSortDirection.Ascending)
        Me.ChildListBindingSource.DataSource = sortedList
    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim childForm As FormData
        Dim childId As Short
        Dim parentId As Short

        ' SelectedValue is cast directly to Short, so the combos' value member must yield Short
        ' ids, or DirectCast throws.
        childId = DirectCast(Me.cmbChildForm.SelectedValue, Short)
        parentId = DirectCast(Me.cmbParentForm.SelectedValue, Short)

        ' This repeats the check in EnableButtons, but compares ids rather than indices. Setting
        ' DialogResult to None keeps the dialog open so the user can choose again.
        If childId.Equals(parentId) Then
            MessageBox.Show(Me, "Child cannot have same name as parent.", "Relate Child to Parent", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Me.DialogResult = DialogResult.None
            Exit Sub
        End If

        childForm = FormData.GetFormData(CShort(Me.cmbChildForm.SelectedValue), False, False)
        ' RelateChildToParent returns False when the layouts differ. In that case nothing is
        ' saved, and FormID is cleared so a stale id from an earlier success is not returned.
        If childForm.RelateChildToParent(CShort(Me.cmbParentForm.SelectedValue)) Then
            childForm.Save()
            mFormID = childForm.Id.ToString
            Me.Close()
        Else
            MessageBox.Show(Me, "Form layout of child must be the same as parent.", "Relate Child to Parent", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Me.DialogResult = DialogResult.None
            mFormID = String.Empty
        End If
    End Sub

    Private Sub Form_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbChildForm.KeyPress, cmbParentForm.KeyPress
        ' Typed characters are upper-cased before the combo handles them. Because typing can move
        ' the selection, OK is re-evaluated here as well as on SelectedIndexChanged.
        e.KeyChar = Char.ToUpper(e.KeyChar)
        EnableButtons(Me.cmbChildForm.SelectedIndex, Me.cmbParentForm.SelectedIndex) ' fixes buggy control

    End Sub

    Private Sub FormSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbChildForm.SelectedIndexChanged, cmbParentForm.SelectedIndexChanged
        EnableButtons(Me.cmbChildForm.SelectedIndex, Me.cmbParentForm.SelectedIndex) ' fixes buggy control
    End Sub

    ''' <summary>
    ''' OK is enabled only when both indices are 0 or more and differ. For example, child 2 and
    ''' parent 2 disables it, and child 2 and parent −1 disables it.
    ''' </summary>
    Private Sub EnableButtons(ByVal SelectedChild As Integer, ByVal SelectedParent As Integer)
        Dim enableOK As Boolean = True

        If SelectedChild < 0 Then
            enableOK = False
        End If

        If SelectedParent < 0 Then
            enableOK = False
        End If

        If SelectedChild = SelectedParent Then
            enableOK = False
        End If

        Me.btnOK.Enabled = enableOK
    End Sub

End Class
