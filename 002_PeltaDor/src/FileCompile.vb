''' <summary>
''' A dialog runs a compile of the forms file named by FileName, lists each reported error, and
''' opens the matching form or field editor for an error the user picks. CompileFormsfile builds a
''' new FileCompileCO per run and calls CompileFile. Its ErrorDetected and ProgressNotice events
''' feed the error list, the progress bar and the status label, going through Invoke when raised off
''' the UI thread. Go to error and double-click both read a list row back and hand it to GoToForm.
''' After each run the connection is reopened. A run that ends in Status.GoodVStatus closes the
''' dialog; otherwise the buttons are re-enabled.
''' </summary>
Public Class FileCompile

    Private Delegate Sub ErrorDetectedDelegate(ByVal sender As Object, ByVal e As JalreNor.Library.ErrorEventArgs)
    Private Delegate Sub CompileProgressDelegate(ByVal sender As Object, ByVal e As JalreNor.Library.ProgressEventArgs)

    ''' <summary>
    ''' Path passed to the compile and to ConnectionManager.OpenConnection after every run.
    ''' </summary>
    Dim mFileName As String = String.Empty

    ''' <summary>
    ''' WithEvents ties the Handles clauses below to whichever instance is held here;
    ''' CompileFormsfile replaces it each run and sets it to Nothing afterwards.
    ''' </summary>
    Dim WithEvents mCompileFile As JalreNor.Library.FileCompileCO

    ''' <summary>
    ''' Both delegates are assigned in CompileFormsfile before the compile starts; the event
    ''' handlers pass them to Me.Invoke.
    ''' </summary>
    Dim mErrorDetectedDel As ErrorDetectedDelegate
    Dim mCompileProgressDel As CompileProgressDelegate

    Public Property FileName() As String
        Get
            Return mFileName
        End Get
        Set(ByVal Value As String)
            ' The field is assigned only when the new value differs from the current one.
            If mFileName.Equals(Value) = False Then
                mFileName = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Public entry point that runs the same compile as the Compile button.
    ''' </summary>
    Public Sub CompileNow()
        CompileFormsfile()
    End Sub
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    Private Sub btnCompile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCompile.Click
        CompileFormsfile()
    End Sub
    Private Sub btnGoToError_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGoToError.Click
        ' The six subitems are read back by index in the order Compile_ErrorDetected created them:
        ' form, field, line, offset, message, field id.
        If (lstErrors.SelectedItems.Count > 0) Then
            Dim ErrorLine As Integer
            Dim ErrorCharacter As Integer
            Dim ErrorMessage As String
            Dim FormName As String
            Dim FieldName As String
            Dim FieldId As Short

            Dim CurItem As System.Windows.Forms.ListViewItem = lstErrors.SelectedItems.Item(0)

            FormName = CurItem.SubItems(0).Text
            FieldName = CurItem.SubItems(1).Text
            ' The text is converted implicitly to Integer; it came from Integer.ToString, so a
            ' value such as "12" gives back 12.
            ErrorLine = CurItem.SubItems(2).Text
            ErrorCharacter = CurItem.SubItems(3).Text
            ErrorMessage = CurItem.SubItems(4).Text
            FieldId = CType(CurItem.SubItems(5).Text, Short)

            GoToForm(FormName, FieldId, FieldName, ErrorMessage, ErrorLine, ErrorCharacter)
        Else
            MessageBox.Show("Select an error in the list", "Go to error in form", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    ''' <summary>
    ''' Returns a fixed caption, whatever file is loaded.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return "Compile File"
    End Function

    Private Sub Compile_ErrorDetected(ByVal Sender As Object, ByVal e As JalreNor.Library.ErrorEventArgs) _
        Handles mCompileFile.ErrorDetected

        Dim CurLine As System.Windows.Forms.ListViewItem

        If Me.InvokeRequired = True Then
            ' The compile raises events on whatever thread runs it. Invoke re-enters this handler
            ' on the UI thread with the same arguments, because list items may only be added
            ' there. It depends on mErrorDetectedDel having been set before the compile starts.
            Me.Invoke(mErrorDetectedDel, Sender, e)
        Else
            ' The column order here must match the indexes read in btnGoToError_Click and
            ' lstErrors_DoubleClick; changing one without the others shifts every field.
            CurLine = New System.Windows.Forms.ListViewItem(New String() {e.FormName, e.FieldName, e.LineNumber.ToString, e.Offset.ToString(), e.ErrorMessage, e.FieldID.ToString})

            lstErrors.Items.Add(CurLine)
            ' DoEvents lets the list repaint between errors while the compile is still running.
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    Private Sub Compile_ProgressNotice(ByVal sender As Object, ByVal e As JalreNor.Library.ProgressEventArgs) _
        Handles mCompileFile.ProgressNotice


        If Me.InvokeRequired = True Then
            Me.Invoke(mCompileProgressDel, sender, e)
        Else
            ' The value must lie within the bar's Minimum and Maximum, or the assignment throws
            ' ArgumentOutOfRangeException.
            CompileProgress.ProgressBar.Value = e.Percentage
            Me.FCStatusLabel.Text = e.StatusNotice
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub
    Private Sub lstErrors_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstErrors.DoubleClick
        If (lstErrors.SelectedItems.Count > 0) Then
            Dim ErrorLine As Integer
            Dim ErrorCharacter As Integer
            Dim ErrorMessage As String
            Dim FormName As String
            Dim FieldName As String
            Dim FieldId As Short
            Dim CurItem As System.Windows.Forms.ListViewItem = lstErrors.SelectedItems.Item(0)

            FormName = CurItem.SubItems(0).Text
            FieldName = CurItem.SubItems(1).Text
            ErrorLine = CurItem.SubItems(2).Text
            ErrorCharacter = CurItem.SubItems(3).Text
            ErrorMessage = CurItem.SubItems(4).Text
            FieldId = CType(CurItem.SubItems(5).Text, Short)

            GoToForm(FormName, FieldId, FieldName, ErrorMessage, ErrorLine, ErrorCharacter)
        Else
            ' A double-click that leaves nothing selected also disables Go to error.
            btnGoToError.Enabled = False
        End If
    End Sub

    Private Sub lstErrors_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstErrors.SelectedIndexChanged
        If (lstErrors.SelectedItems.Count > 0) Then
            btnGoToError.Enabled = True
        Else
            btnGoToError.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' The handlers call DoEvents, so clicks are processed during a compile; disabling these
    ''' buttons keeps a second compile, an exit or a navigation from starting mid-run.
    ''' </summary>
    Private Sub SetButtons(ByVal Enable As Boolean)
        btnCompile.Enabled = Enable
        btnExit.Enabled = Enable
        btnGoToError.Enabled = Enable
    End Sub

    Private Sub GoToForm(ByVal FormName As String, ByVal FieldId As Short, ByVal FieldName As String, ByVal ErrorMessage As String, ByVal LineNumber As Integer, ByVal Offset As Integer)
        Dim FormList As JalreNor.Library.FormDataList
        Dim FormInfo As JalreNor.Library.FormDataInfo
        Dim FormToOpen As JalreNor.Library.FormData
        Dim FormId As Short
        Dim FormIndex As Integer

        ' The form name becomes an id in three steps: load the list for that name, find the index
        ' of the entry that matches it under "Unchanged", then take that entry's Id.
        FormList = JalreNor.Library.FormDataList.GetFormDataList(FormName)
        FormIndex = FormList.Contains(FormName, "Unchanged")
        FormInfo = FormList.Item(FormIndex)
        FormId = FormInfo.Id
        FormToOpen = JalreNor.Library.FormData.GetFormData(FormId, False, False)

        ' Navigation stops here when MainForm.GlobalOrFormOpen returns True.
        If MainForm.GlobalOrFormOpen("Go to Form", False, False) = True Then Exit Sub

        'Find of the form is open on the main form
        For Each CurControl As Control In MainForm.pnlPicture.Controls
            ' If an editor for this form id is already on the main panel, it is brought forward
            ' instead of opening a second one.
            If (TypeOf CurControl Is FormDataEdit) Then
                Dim FormEditor As FormDataEdit = CurControl
                If FormEditor.FormDataMaintenance.Id.Equals(FormId) Then
                    MainForm.ShowWinPart(FormEditor)
                    Exit Sub
                End If
            End If
        Next

        ' Sends the dialog behind so the editor that opens is not hidden by it.
        Me.SendToBack()
        ' The StatusBusy object is disposed at End Using, including on the Exit Sub paths inside
        ' the block.
        Using New StatusBusy("Loading Form...")

            Windows.Forms.Application.DoEvents()


            Try
                ' A field id of 0 opens only the form. Any other id also passes the line, offset
                ' and message to the editor, then looks for a field editor with that id to show.
                If FieldId = 0 Then
                    MainForm.AddWinPart(New FormDataEdit(JalreNor.Library.FormDataMaintenance.GetFormData(FormId)))
                Else
                    MainForm.AddWinPart(New FormDataEdit(JalreNor.Library.FormDataMaintenance.GetFormData(FormId), FieldId, LineNumber, Offset, ErrorMessage))
                    'Find the control
                    For Each CurControl As Control In MainForm.pnlPicture.Controls
                        If (TypeOf CurControl Is FieldDataEdit) Then
                            Dim FieldEditor As FieldDataEdit = CurControl
                            If FieldEditor.FormField.Id.Equals(FieldId) Then
                                MainForm.ShowWinPart(FieldEditor)
                                Exit Sub
                            End If
                        End If
                    Next
                End If

            Catch ex As Csla.DataPortalException
                ' For a data portal failure the inner business exception is shown rather than the
                ' wrapper.
                MessageBox.Show(ex.BusinessException.ToString, "Loading Edit Form Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Catch ex As Exception
                MessageBox.Show(ex.ToString, "Loading Edit Form Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Using

    End Sub

    Private Sub CompileFormsfile()
        ' Buttons are disabled and the old errors cleared before anything else, so rows from an
        ' earlier run never mix with this one.
        SetButtons(False)
        lstErrors.Items.Clear()
        Dim OldCursor As System.Windows.Forms.Cursor
        OldCursor = Windows.Forms.Cursor.Current
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

        ' add the delegates for the events.
        mErrorDetectedDel = AddressOf Compile_ErrorDetected
        mCompileProgressDel = AddressOf Compile_ProgressNotice

        Try
            Me.FCStatusLabel.Text = "Fast compiling formsfile..."
            System.Windows.Forms.Application.DoEvents()

            ' A fresh instance is built for every run, taking the file, the application's path,
            ' company name and version, and the two checkbox options.
            mCompileFile = New JalreNor.Library.FileCompileCO(mFileName, System.Windows.Forms.Application.ExecutablePath, System.Windows.Forms.Application.CompanyName, System.Windows.Forms.Application.ProductVersion, Me.chkIndividualCompile.Checked, Me.chkFirstErrorOnly.Checked)
            mCompileFile.CompileFile()

            ' Three outcomes: success; failure with a message from the compile object; or failure
            ' with no message, shown as a plain notice.
            If mCompileFile.Status = Status.GoodVStatus Then
                MessageBox.Show("Compile successful", "Formsfile Compile", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ElseIf mCompileFile.ErrorMessage.Length > 0 Then
                MessageBox.Show("Compile Failed: " & vbCrLf & vbCrLf & mCompileFile.ErrorMessage, "Formsfile Compile", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("Compile failed", "Formsfile Compile", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        Catch ex As Exception
            ' The cursor is restored before the message box so it is not shown with a wait cursor;
            ' Finally restores it again.
            Windows.Forms.Cursor.Current = OldCursor
            MessageBox.Show(ex.Message, "Compiling Formsfile", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs after every compile, whether it succeeded, failed or threw, reopening the
            ' connection on the same file.
            JalreNor.Library.ConnectionManager.OpenConnection(mFileName, "FormsFile")
            Windows.Forms.Cursor.Current = OldCursor

            FCStatusLabel.Text = "Click 'Compile' to start compiling"
            Me.CompileProgress.ProgressBar.Value = 0
            ' Status.GoodVStatus means success, as at the check above. A successful run closes the
            ' dialog. Otherwise the buttons come back so the user can pick an error.
            If Me.mCompileFile.Status = Status.GoodVStatus Then
                ' Clearing the field also detaches the WithEvents handlers from the finished
                ' instance.
                mCompileFile = Nothing
                Close()
            Else
                SetButtons(True)
                mCompileFile = Nothing
            End If
        End Try
    End Sub

End Class
