<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CopyForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CopyForm))
        Me.btnCopy = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.cmbFromForm = New System.Windows.Forms.ComboBox
        Me.FormDataListBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.lblCopyFrom = New System.Windows.Forms.Label
        Me.txtFormName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblForm = New System.Windows.Forms.Label
        Me.btnCopyEdit = New System.Windows.Forms.Button
        CType(Me.FormDataListBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCopy
        '
        Me.btnCopy.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnCopy.Location = New System.Drawing.Point(45, 125)
        Me.btnCopy.Margin = New System.Windows.Forms.Padding(2)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(56, 23)
        Me.btnCopy.TabIndex = 2
        Me.btnCopy.Text = "Copy"
        Me.btnCopy.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(217, 125)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(2)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(56, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'cmbFromForm
        '
        Me.cmbFromForm.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbFromForm.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbFromForm.DataSource = Me.FormDataListBindingSource
        Me.cmbFromForm.DisplayMember = "Name"
        Me.cmbFromForm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFromForm.FormattingEnabled = True
        Me.cmbFromForm.Location = New System.Drawing.Point(117, 72)
        Me.cmbFromForm.Margin = New System.Windows.Forms.Padding(2)
        Me.cmbFromForm.Name = "cmbFromForm"
        Me.cmbFromForm.Size = New System.Drawing.Size(156, 21)
        Me.cmbFromForm.TabIndex = 1
        Me.cmbFromForm.ValueMember = "Id"
        '
        'FormDataListBindingSource
        '
        Me.FormDataListBindingSource.DataSource = GetType(Global.JalreNor.Library.FormDataList)
        '
        'lblCopyFrom
        '
        Me.lblCopyFrom.AutoSize = True
        Me.lblCopyFrom.Location = New System.Drawing.Point(16, 74)
        Me.lblCopyFrom.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblCopyFrom.Name = "lblCopyFrom"
        Me.lblCopyFrom.Size = New System.Drawing.Size(56, 13)
        Me.lblCopyFrom.TabIndex = 5
        Me.lblCopyFrom.Text = "From form:"
        '
        'txtFormName
        '
        Me.txtFormName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtFormName.Location = New System.Drawing.Point(118, 24)
        Me.txtFormName.Margin = New System.Windows.Forms.Padding(2)
        Me.txtFormName.Name = "txtFormName"
        Me.txtFormName.Size = New System.Drawing.Size(155, 20)
        Me.txtFormName.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 27)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "New form name:"
        '
        'lblForm
        '
        Me.lblForm.AutoSize = True
        Me.lblForm.Location = New System.Drawing.Point(17, -1)
        Me.lblForm.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblForm.Name = "lblForm"
        Me.lblForm.Size = New System.Drawing.Size(46, 13)
        Me.lblForm.TabIndex = 6
        Me.lblForm.Text = "BELTEVAN035"
        '
        'btnCopyEdit
        '
        Me.btnCopyEdit.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnCopyEdit.Location = New System.Drawing.Point(117, 125)
        Me.btnCopyEdit.Margin = New System.Windows.Forms.Padding(2)
        Me.btnCopyEdit.Name = "btnCopyEdit"
        Me.btnCopyEdit.Size = New System.Drawing.Size(84, 23)
        Me.btnCopyEdit.TabIndex = 7
        Me.btnCopyEdit.Text = "Copy && Edit"
        Me.btnCopyEdit.UseVisualStyleBackColor = True
        '
        'CopyForm
        '
        Me.AcceptButton = Me.btnCopyEdit
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(334, 192)
        Me.Controls.Add(Me.btnCopyEdit)
        Me.Controls.Add(Me.lblForm)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtFormName)
        Me.Controls.Add(Me.lblCopyFrom)
        Me.Controls.Add(Me.cmbFromForm)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnCopy)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "CopyForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Copy Form"
        CType(Me.FormDataListBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents FormDataListBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents cmbFromForm As System.Windows.Forms.ComboBox
    Friend WithEvents lblCopyFrom As System.Windows.Forms.Label
    Friend WithEvents txtFormName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblForm As System.Windows.Forms.Label
    Friend WithEvents btnCopyEdit As System.Windows.Forms.Button
End Class
