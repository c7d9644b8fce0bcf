''' <summary>
''' Global Data base form Derived from winpart
''' </summary>
Public Class GlobalDataEdit
    Inherits PeltaDor.WinPart

    Private WithEvents mGlobalData As JalreNor.Library.GlobalData

    Public Sub New(ByVal GlobalDataToMaintain As JalreNor.Library.GlobalData)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The constructor keeps this instance in the field, and every binding source reads from
        ' it. The three child-list sources point at the lists this particular instance exposes, so
        ' they have to be reassigned whenever mGlobalData is replaced.
        mGlobalData = GlobalDataToMaintain
        GlobalDataBindingSource.DataSource = mGlobalData
        GlobalFieldListBindingSource.DataSource = mGlobalData.Globalfieldlist
        FunctionkeylistBindingSource.DataSource = mGlobalData.Functionkeylist
        GlobalARBBindingSource.DataSource = mGlobalData.Globalarblist

        ' Broken rules are only reported here as a warning. The form still opens and allows
        ' editing, so the user can correct the data that is already invalid.
        If Not mGlobalData.IsValid Then
            MessageBox.Show(Me, mGlobalData.BrokenRulesCollection.ToString, _
             "BELTEVAN Designer", _
             MessageBoxButtons.OK, MessageBoxIcon.Warning, _
             MessageBoxDefaultButton.Button1)
        End If


        ' The button states are derived from the current list counts before the form is shown.
        ' That way an object loaded with existing function keys or conversions opens with only the
        ' remove buttons enabled.
        SetFunctionKeyButtons()
        SetARBButtons()
        ApplyAuthorizationRules()
    End Sub


    ''' <summary>
    ''' The edited business object itself is handed to the base part as its identity value.
    ''' </summary>
    Protected Overrides Function GetIDValue() As Object
        Return mGlobalData
    End Function

    Public Overrides Function ToString() As String
        Return mGlobalData.ToString
    End Function

    Private Sub GlobalDataEdit_CurrentPrincipalChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.CurrentPrincipalChanged
        ApplyAuthorizationRules()
    End Sub

    Private Sub SetFunctionKeyButtons()
        ' Enable/Disable the AddFunctionKeys and btnRemoveFunctionKeys
        ' buttons based on the number of function keys already existing in the datagridviews

        Dim FunctionKeysExist As Boolean

        ' The add, remove and center buttons work on all eight keys at once, so only empty versus
        ' non-empty matters. With 0 keys only Add is enabled, and with any count above 0 only
        ' Remove and Center are enabled.
        FunctionKeysExist = (mGlobalData.Functionkeylist.Count > 0)

        btnAddFunctionKeys.Enabled = Not FunctionKeysExist
        btnRemoveFunctionKeys.Enabled = FunctionKeysExist
        btnCenterLabels.Enabled = FunctionKeysExist
    End Sub

    Private Sub ApplyAuthorizationRules()
        ' Remove support for Editing if not an Admin
        Dim CanWrite As Boolean = JalreNor.Library.GlobalData.CanEditObject

        ' CanEditObject is a shared check on the class, so the result does not depend on which
        ' instance is being edited. It is re-read whenever the current principal changes.
        SaveButton.Enabled = CanWrite
        ApplyButton.Enabled = CanWrite
        CancelButton.Enabled = CanWrite
    End Sub

    Private Sub WindowLineNumericUpDown_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles WindowLineNumericUpDown.Validating
        TakeTypedNumber(WindowLineNumericUpDown)
    End Sub

    ''' <summary>
    ''' Handler for the Save & Exit Button
    ''' </summary>
    Private Sub SaveButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveButton.Click
        ' Close only on a successful save. No rebind is requested because the form is about to
        ' close.
        If SaveForm(False) Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Handler for the Save Button
    ''' </summary>
    Private Sub ApplyButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ApplyButton.Click
        ' The Apply button rebinds so that the form keeps editing the object that Save returned.
        SaveForm(True)
    End Sub

    ''' <summary>
    ''' Common handler for saving the data
    ''' </summary>
    ''' <param name="rebind">Whether to reload the data after saving</param>
    Private Function SaveForm(ByVal rebind As Boolean) As Boolean

        ' Validation runs before anything touches the bindings. An invalid object returns False
        ' with its pending grid edits still in place.
        If Not mGlobalData.IsValid Then
            MessageBox.Show("Global Data is not valid " + mGlobalData.BrokenRulesCollection.ToString, "Save Global Data", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Return False
        End If

        Dim success As Boolean = False
        ' The Using block disposes the busy indicator when the block ends, even if an exception
        ' escapes the catches.
        Using New StatusBusy("Saving...")
            ' List change notifications are suspended so that committing edits and swapping data
            ' sources do not refresh the grids in the middle of the save. The Finally block turns
            ' them back on for every outcome.
            GlobalDataBindingSource.RaiseListChangedEvents = False
            FunctionkeylistBindingSource.RaiseListChangedEvents = False
            GlobalFieldListBindingSource.RaiseListChangedEvents = False
            GlobalARBBindingSource.RaiseListChangedEvents = False

            ' EndEdit pushes any uncommitted cell or field value into the object. Without it, the
            ' clone would miss the edit that is still in progress.
            GlobalDataBindingSource.EndEdit()
            FunctionkeylistBindingSource.EndEdit()
            GlobalFieldListBindingSource.EndEdit()
            GlobalARBBindingSource.EndEdit()

            ' Save is called on a clone. If it throws, mGlobalData still refers to the original
            ' object, which is still bound and still holds the user's changes.
            Dim savedGlobalData As JalreNor.Library.GlobalData = mGlobalData.Clone
            Try
                ' Save returns a new instance, and from here on the field refers to that saved
                ' copy.
                mGlobalData = savedGlobalData.Save
                If rebind Then
                    ' Clearing the source first forces it to let go of the old object before it
                    ' binds the new one.
                    GlobalDataBindingSource.DataSource = Nothing
                    GlobalDataBindingSource.DataSource = mGlobalData
                    FunctionkeylistBindingSource.DataSource = mGlobalData.Functionkeylist
                    GlobalFieldListBindingSource.DataSource = mGlobalData.Globalfieldlist
                    GlobalARBBindingSource.DataSource = mGlobalData.Globalarblist
                    ' Other parts bound through GlobalDataBindingSource to these three properties
                    ' are refreshed so they follow the new instance as well.
                    RebindParts(GlobalDataBindingSource, "Fieldattributes", "Windowattributes", "Errorattributes")
                End If
                success = True
            Catch ex As Csla.DataPortalException
                MessageBox.Show(Me, ex.BusinessException.ToString, "Error saving", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Catch ex As Exception
                MessageBox.Show(Me, ex.ToString, "Error saving", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                GlobalDataBindingSource.RaiseListChangedEvents = True
                FunctionkeylistBindingSource.RaiseListChangedEvents = True
                GlobalFieldListBindingSource.RaiseListChangedEvents = True
                GlobalARBBindingSource.RaiseListChangedEvents = True
            End Try
        End Using
        ' success is set only after Save and any rebinding complete, so every caught exception
        ' returns False.
        Return success
    End Function

    ''' <summary>
    ''' handler for cancel
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CancelButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        ' OK discards the unsaved changes by closing the form. Cancel leaves the form open with
        ' the edits intact.
        If mGlobalData.IsDirty Then
            If MessageBox.Show(Me, "Closing the maintenance form now will lose your changes. Click OK to close or Cancel to continue to edit the global data", "BELTEVAN Designer", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1) = DialogResult.OK Then
                Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' handler for showing an error message when editing the list of global fields
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub dgvGlobalFieldList_DataError(ByVal sender As Object, _
              ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) _
              Handles dgvGlobalFieldList.DataError

        Dim errCaption As String = String.Empty

        ' The message is labelled by column position. For example, a bad value in column 1 shows
        ' "Length: " followed by the exception text. Any column above 3 gives an empty caption, so
        ' the message starts with ": ".
        Select Case e.ColumnIndex
            Case 0
                errCaption = "Field Name"
            Case 1
                errCaption = "Length"
            Case 2
                errCaption = "Type"
            Case 3
                errCaption = "Initial Value"
        End Select
        MessageBox.Show(Me, errCaption + ": " + e.Exception.Message, _
            "BELTEVAN Designer", MessageBoxButtons.OK, _
                        MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
    End Sub

#Region "Datagrid"

    Private Sub dgvGlobalFieldList_EditControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) _
                 Handles dgvGlobalFieldList.EditingControlShowing
        'Only do this if the control is a text box
        If TypeOf e.Control Is TextBox Then
            ' The Format value "ToUpper" acts as a marker on a column's cell style. The grid
            ' reuses the editing text box across cells, so Normal has to be set explicitly for
            ' other columns, or upper-casing would carry over.
            If e.CellStyle.Format = "ToUpper" Then
                CType(e.Control, TextBox).CharacterCasing = CharacterCasing.Upper
            Else
                CType(e.Control, TextBox).CharacterCasing = CharacterCasing.Normal
            End If
        End If
    End Sub

    Private Sub btnAddFunctionKeys_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddFunctionKeys.Click
        ' Function keys 1 through 8 are assigned one at a time. The button refresh afterwards
        ' disables Add, because the list is then non-empty.
        For FKeyNum As Byte = 1 To 8
            mGlobalData.Functionkeylist.Assign(FKeyNum)
        Next FKeyNum
        SetFunctionKeyButtons()
    End Sub

    Private Sub btnRemoveFunctionKeys_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemoveFunctionKeys.Click
        ' Keys 1 through 8 are removed by number. The button refresh re-enables Add once the count
        ' reaches 0.
        For FKeyNum As Byte = 1 To 8
            mGlobalData.Functionkeylist.Remove(FKeyNum)
        Next FKeyNum
        SetFunctionKeyButtons()
    End Sub

    Private Sub btnAddSaveField_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddSaveField.Click
        Try
            ' Any exception from Assign is shown to the user and the count label is left
            ' unchanged. On success the label shows the new count.
            mGlobalData.Globalfieldlist.Assign()
            Me.lblNumSaveFields.Text = mGlobalData.Globalfieldlist.Count.ToString
        Catch ex As Exception
            MessageBox.Show(ex.Message, "BELTEVAN Add Global Save Field", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        Dim index As Integer
        Try
            ' The loop runs from the last row down so that removing an item does not shift the
            ' indexes still to be visited. This relies on row positions matching list positions.
            ' For example, with five rows and rows 1 and 3 ticked in cell 4, index 3 is removed
            ' first and then index 1. Cells whose value is Nothing or False are skipped.
            For index = dgvGlobalFieldList.RowCount - 1 To 0 Step -1
                If dgvGlobalFieldList.Rows(index).Cells(4).Value IsNot Nothing Then
                    If dgvGlobalFieldList.Rows(index).Cells(4).Value.Equals(True) Then
                        mGlobalData.Globalfieldlist.RemoveAt(index)
                    End If
                End If
            Next index
            Me.lblNumSaveFields.Text = mGlobalData.Globalfieldlist.Count.ToString
        Catch ex As Exception
            MessageBox.Show(ex.Message, "BELTEVAN Delete Global Save Field", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

#End Region

    Private Sub btnAddARB_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddARB.Click
        'Generate the default set of ARB Conversions and add to the list
        Try
            Dim TempGlobalARBList As JalreNor.Library.GlobalARBList 'Local class variable for convenience
            TempGlobalARBList = mGlobalData.Globalarblist
            ' This adds the fixed default set of ten conversions: five AppToScreen and five
            ' ScreenToApp, each targeting "CHAR".
            TempGlobalARBList.Assign(JalreNor.Library.GlobalARB.ConvType.AppToScreen, "CHAR", "CHAR")
            TempGlobalARBList.Assign(JalreNor.Library.GlobalARB.ConvType.AppToScreen, "DATE", "CHAR")
            TempGlobalARBList.Assign(JalreNor.Library.GlobalARB.ConvType.AppToScreen, "DIG", "CHAR")
            TempGlobalARBList.Assign(JalreNor.Library.GlobalARB.ConvType.AppToScreen, "NUMn", "CHAR")
            TempGlobalARBList.Assign(JalreNor.Library.GlobalARB.ConvType.AppToScreen, "IMPn", "CHAR")
            TempGlobalARBList.Assign(JalreNor.Library.GlobalARB.ConvType.ScreenToApp, "CHAR", "CHAR")
            TempGlobalARBList.Assign(JalreNor.Library.GlobalARB.ConvType.ScreenToApp, "INT", "CHAR")
            TempGlobalARBList.Assign(JalreNor.Library.GlobalARB.ConvType.ScreenToApp, "REAL", "CHAR")
            TempGlobalARBList.Assign(JalreNor.Library.GlobalARB.ConvType.ScreenToApp, "SPACKn", "CHAR")
            TempGlobalARBList.Assign(JalreNor.Library.GlobalARB.ConvType.ScreenToApp, "ZONEn", "CHAR")
            TempGlobalARBList = Nothing
            ' After the add, the list is non-empty, so Add is disabled and Delete is enabled.
            SetARBButtons()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Add Global ARB", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Set the state of the ARB buttons
    ''' </summary>
    ''' <remarks>Disable the Add Button if ARB List exists and Disable Delete button if List Empty</remarks>
    Private Sub SetARBButtons()
        Dim ExistingARBs As Boolean

        ' Whether the Add or Delete button is enabled depends only on whether the list is empty or
        ' not.
        ExistingARBs = (mGlobalData.Globalarblist.Count > 0)
        btnAddARB.Enabled = Not ExistingARBs
        btnDeleteARB.Enabled = ExistingARBs
    End Sub

    Private Sub btnDeleteARB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteARB.Click
        Dim AnARB As JalreNor.Library.GlobalARB
        With mGlobalData.Globalarblist
            ' The loop walks backwards so that each removal leaves the lower indexes valid. Every
            ' item that is not Nothing is removed.
            For index As Integer = .Count - 1 To 0 Step -1
                AnARB = .Item(index)
                If AnARB IsNot Nothing Then
                    .Remove(AnARB)
                End If
            Next
        End With
        SetARBButtons()
    End Sub

    ''' <summary>
    ''' Center the labels of a pair of functionkey labels based on the number of characters in the first
    ''' </summary>
    Private Sub btnCenterLabels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCenterLabels.Click
        ' The centering itself is done by the function key list.
        mGlobalData.Functionkeylist.CenterLabels()
    End Sub

    Private Sub GlobalDataEdit_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' The reference to the edited object is dropped when the form is disposed.
        mGlobalData = Nothing
    End Sub
End Class
