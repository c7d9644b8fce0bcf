Imports JalreNor.Library
Imports Csla

Public Class RegistryDataEdit
    Inherits WinPart
    Private WithEvents mRegistryData As RegistryData
    Private mPortNumber As Integer

#Region " Constructors "

    ''' <summary>
    ''' Initializes a new instance of the <see cref="T:RegistryDataEdit"></see> class.
    ''' </summary>
    ''' <param name="RegistryDataToMaintain"></param>
    Public Sub New(ByVal RegistryDataToMaintain As RegistryData)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        mRegistryData = RegistryDataToMaintain
        ' The binding source edits the same instance held in mRegistryData, so control edits
        ' change that object directly.
        RegistryDataBindingSource.DataSource = mRegistryData
        ' Broken rules are only reported here and the form still opens, so the user can correct
        ' the data before saving.
        If Not mRegistryData.IsValid Then
            MessageBox.Show(Me, mRegistryData.BrokenRulesCollection.ToString, _
                "BELTEVAN Designer", MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                MessageBoxDefaultButton.Button1)
        End If
        ' This is the baseline port for SaveForm, which restarts the server only when the saved
        ' port differs from it.
        mPortNumber = mRegistryData.PortNumber
        ApplyAuthorizationRules()
    End Sub

#End Region

#Region " Base Class Overrides "

    ''' <summary>
    ''' Gets the id value for the business object being edited.
    ''' </summary>
    Protected Overrides Function GetIDValue() As Object
        ' The business object itself, not a key field, is returned as the identity of this part.
        Return mRegistryData
    End Function

    ''' <summary>
    ''' Returns a string that represents the current object.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return mRegistryData.ToString

    End Function

#End Region

#Region " Control events "

    Private Sub RegistryDataEdit_CurrentPrincipalChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.CurrentPrincipalChanged
        ApplyAuthorizationRules()
    End Sub

    Private Sub ApplyAuthorizationRules()
        ' The permission is checked on the RegistryData type, not on the loaded instance, and is
        ' re-read whenever the current principal changes.
        Dim CanEditObject As Boolean = RegistryData.CanEditObject()
        SaveButton.Enabled = CanEditObject
        ApplyButton.Enabled = CanEditObject
        CancelButton.Enabled = CanEditObject
    End Sub


    Private Sub NumericUpDown_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
        Handles MRUFileListNumericUpDown.Validating, BELTEVANTraceLevelNumericUpDown.Validating, PortNumericUpDown.Validating
        TakeTypedNumber(CType(sender, NumericUpDown))
    End Sub

    Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click

        ' The form closes only after a successful save; when the data is invalid or the save
        ' fails, it stays open with the user's edits.
        If SaveForm(False) Then
            Me.Close()
        End If
    End Sub

    Private Sub ApplyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyButton.Click
        ' With rebind set, the form keeps editing the object returned by the save.
        SaveForm(True)
    End Sub

    Private Function SaveForm(ByVal rebind As Boolean) As Boolean
        Dim Result As Boolean
        Dim PortChange As Boolean = False

        If Not mRegistryData.IsValid Then
            MessageBox.Show("Registry Data is not valid " & mRegistryData.BrokenRulesCollection.ToString, "Save Registry Data", _
                  MessageBoxButtons.OK, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button1)
            Return False
        End If

        ' Compared with the port captured at load, so the server is restarted only when the saved
        ' port will actually differ.
        If Not mRegistryData.PortNumber.Equals(mPortNumber) Then
            PortChange = True
        End If

        Result = False
        Using New StatusBusy("Saving...")
            ' List change events are suppressed while EndEdit commits pending control edits, so
            ' the bound controls do not refresh mid-save; the Finally block turns them back on
            ' even if the save throws.
            RegistryDataBindingSource.RaiseListChangedEvents = False
            RegistryDataBindingSource.EndEdit()
            ' The clone is saved rather than the bound object, so a failed save leaves
            ' mRegistryData and its edits intact for another attempt.
            Dim savedRegistryData As RegistryData = mRegistryData.Clone()

            Try
                ' Csla's Save returns a new object, so the reference is replaced with the result.
                mRegistryData = savedRegistryData.Save()
                If PortChange Then
                    ' Stopped only once the new port is saved, so a failed save leaves it running.
                    My.Forms.MainForm.stopServer()
                    My.Forms.MainForm.startServer()
                    ' After the restart, the data is reloaded and replaces the object that Save
                    ' returned.
                    mRegistryData = RegistryData.GetRegistryData()
                End If
                If rebind Then
                    ' Clearing the source before assigning the new object makes the binding source
                    ' drop the old instance.
                    RegistryDataBindingSource.DataSource = Nothing
                    RegistryDataBindingSource.DataSource = mRegistryData
                    RebindParts(RegistryDataBindingSource, "Fieldattributes", "Windowattributes", "Errorattributes")
                    ' The saved port becomes the new baseline, so the next Apply restarts the
                    ' server only on a further change.
                    mPortNumber = mRegistryData.PortNumber
                    PortNumericUpDown.Value = mRegistryData.PortNumber
                End If
                Result = True

            Catch ex As DataPortalException
                ' BusinessException carries the underlying error instead of the data portal
                ' wrapper.
                MessageBox.Show(Me, ex.BusinessException.ToString, "Error saving", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Catch ex As Exception
                MessageBox.Show(Me, ex.ToString, "Error saving", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Finally
                RegistryDataBindingSource.RaiseListChangedEvents = True
            End Try
        End Using
        Return Result
    End Function

#End Region

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        ' Because a successful Apply rebinds to the saved object, the close prompt only appears
        ' for edits made since the last save.
        If mRegistryData.IsDirty Then
            If MessageBox.Show(Me, "Closing the maintenance form now will lose your changes. " & _
                "Click OK to close or Cancel to continue to edit the registry data", _
                "BELTEVAN Designer", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, _
                MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.OK Then
                Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub

    Private Sub RegistryDataEdit_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        mRegistryData = Nothing
    End Sub
End Class
