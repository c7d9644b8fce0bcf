' Shows a selection dialog of form data records sorted by name and exposes the chosen list value
' through FormID. Opening the form loads the full list, and the get-list button reloads it using
' the typed name text. Both paths replace mFormDataList and then call DisplayList to rebind. OK,
' or a double click on the list, turns the current selection into FormID and a dialog result.
Imports Csla

Public Class FormSelect

    Private mFormID As String = String.Empty

    Private mFormDataList As JalreNor.Library.FormDataList

    Public ReadOnly Property FormID() As String
        Get
            Return mFormID
        End Get
    End Property


#Region " Window/Form Methods "

    Private Sub FormSelect_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' remove references
        mFormDataList = Nothing
        FormDataListBindingSource = Nothing
    End Sub

    Private Sub FormSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        mFormDataList = JalreNor.Library.FormDataList.GetFormDataList()
        DisplayList()
    End Sub

    Public Overrides Function ToString() As String

        Return "Form Select"

    End Function

    Private Sub DisplayList()

        ' sort the form list
        Dim sortedList As New SortedBindingList(Of JalreNor.Library.FormDataInfo)(mFormDataList)
        ' The SortedBindingList is a sorted view wrapped around mFormDataList, so the source list
        ' keeps its own order.
        sortedList.ApplySort("Name", System.ComponentModel.ListSortDirection.Ascending)

        ' set the binding source data source
        FormDataListBindingSource.DataSource = sortedList

        ' enable the ok button if there are forms to select
        If mFormDataList.Count = 0 Then
            btnOK.Enabled = False
        Else
            btnOK.Enabled = True
        End If

    End Sub
#End Region

    Private Sub btnGetList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetList.Click

        ' The typed text is passed as a filter, and an empty result disables OK in DisplayList.
        mFormDataList = JalreNor.Library.FormDataList.GetFormDataList(txtFormName.Text)
        DisplayList()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click, lstForms.DoubleClick

        ' SelectedValue is Nothing when no item is selected, for example after a search that
        ' returns nothing.
        If lstForms.SelectedValue Is Nothing Then
            mFormID = String.Empty
        Else
            mFormID = lstForms.SelectedValue.ToString
        End If

        ' close if an id was selected
        If mFormID = String.Empty Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK

        End If

    End Sub

End Class
