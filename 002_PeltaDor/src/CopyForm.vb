' Shows existing forms sorted by name and creates a copy of the chosen one under a new name and a
' new form number. Both copy buttons run CopySelectedForm, which checks the name, loads the source
' form, numbers the copy from the global form count, saves the copy and then the global data. Copy
' reloads the list and keeps the dialog open for further copies. Copy-and-edit closes the dialog
' with OK, leaving the new form's id in FormID. DialogResult is the shared signal: None keeps the
' dialog open after a failure.
Imports System.ComponentModel
Imports Csla
Imports JalreNor.Library
Imports fd = JalreNor.Library.FormDataCO
Imports System.Text.RegularExpressions

Public Class CopyForm

    ''' <summary>
    ''' Stays empty until a copy succeeds; it is set only after both the new form and the global
    ''' data have saved.
    ''' </summary>
    Private mFormID As String = String.Empty
    Public ReadOnly Property FormID() As String
        Get
            Return mFormID
        End Get
    End Property

    Private Sub CopyForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DisplayList(FormDataList.GetCopyFromList)
    End Sub
    Private Sub DisplayList(ByVal list As FormDataList)

        ' The sorted view orders rows by Name for display without reordering the list it wraps.
        Dim dataview As SortedBindingList(Of FormDataInfo) = _
            New SortedBindingList(Of FormDataInfo) _
                (list)
        dataview.ApplySort( _
            "Name", ListSortDirection.Ascending)

        FormDataListBindingSource.DataSource = dataview
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Call CopySelectedForm()
        DisplayList(FormDataList.GetCopyFromList)
        ' None keeps the dialog open after Copy; the list was reloaded just before so the new form
        ' shows up.
        DialogResult = Windows.Forms.DialogResult.None
    End Sub


    Private Sub btnCopyEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyEdit.Click
        Call CopySelectedForm()

        ' CopySelectedForm sets None when validation or saving fails; otherwise the designer's OK
        ' stands and the dialog closes with FormID set.
        If DialogResult <> Windows.Forms.DialogResult.None Then
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub
    Private Sub CopySelectedForm()
        Dim CurrentCursor As Cursor = Windows.Forms.Cursor.Current
        Try
            If Not FormNameValid(txtFormName.Text) Then
                DialogResult = Windows.Forms.DialogResult.None
                Return
            End If
            Cursor = Cursors.WaitCursor
            'get the complete form to copy
            Dim FromForm As FormData

            'from section
            FromForm = FormData.GetFormData(CShort(cmbFromForm.SelectedValue), True, False)

            'give a new number and names
            Dim g As GlobalData

            g = GlobalData.GetGlobalData
            ' The new form takes the incremented count as its number, e.g. NumForms 12 gives form
            ' 13.
            g.NumForms += 1S

            'to section
            Dim newform As FormData
            newform = FormData.NewFormData(g.NumForms)


            ' The copied content arrives before the name is set, so any name it carries is
            ' overwritten by the user's entry.
            FromForm.CopyForm(0S, 0S, newform, True)
            newform.Name = txtFormName.Text

            newform.SetChangeAlias()
            newform.Save()

            'set new form to be initial screen
            If g.FirstForm.Length <= 0 Then
                ' The first form is only set when none is recorded yet.
                g.FirstForm = txtFormName.Text
            End If

            ' Global data is saved after the new form, so if the form's save throws, the raised
            ' count is not stored.
            g.Save()
            mFormID = newform.Id

        Catch ex As Exception
            ' On failure the typed name is kept and FormID is left unchanged, so the user can
            ' retry.
            Cursor = CurrentCursor
            MessageBox.Show(Me, "Could not copy form." & vbNewLine & vbNewLine & ex.Message, "BELTEVAN Designer Copy Form", MessageBoxButtons.OK, MessageBoxIcon.Error)
            DialogResult = Windows.Forms.DialogResult.None
            Exit Sub

        End Try

        Cursor = CurrentCursor
        ' Cleared only on success.
        txtFormName.Text = String.Empty
    End Sub


    Private Function FormNameValid(ByVal NameToCheck As String) As Boolean
        Dim oRegEx As Regex

        ' Accepts 1 to 15 uppercase letters, digits or underscores: "MY_FORM_1" passes, while
        ' "abc" or a 16-character name fails.
        oRegEx = New Regex("^[A-Z0-9_]{1,15}$")
        If Not (oRegEx.Match(NameToCheck).Success) Then
            MessageBox.Show(Me, "Form Names can only contain characters A-Z, 0-9 and underline", "BELTEVAN Designer Copy Form", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Return False
        End If
        'can't have two forms with the same name
        Dim DeletedExists As Boolean = False
        ' The returned flag decides rejection; DeletedExists, which starts as False, only chooses
        ' which message is shown.
        Dim Duplicates As Boolean = fd.DeletedFormExists(NameToCheck, DeletedExists)
        If Duplicates Then
            Dim sMessage As New System.Text.StringBuilder
            If DeletedExists Then
                sMessage.Append("Form already exists but has been deleted;")
                sMessage.Append(vbNewLine)
                sMessage.Append("compile forms file to remove logically deleted forms")
            Else
                sMessage.Append("Invalid form name; form already exists")
            End If
            MessageBox.Show(Me, sMessage.ToString, "BELTEVAN Designer Copy Form", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Return False
        End If

        Return True
    End Function

End Class
