<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RelateChildToParent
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RelateChildToParent))
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.cmbParentForm = New System.Windows.Forms.ComboBox
        Me.ParentListBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.lblParentForm = New System.Windows.Forms.Label
        Me.lblChildForm = New System.Windows.Forms.Label
        Me.cmbChildForm = New System.Windows.Forms.ComboBox
        Me.ChildListBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.lblForm = New System.Windows.Forms.Label
        CType(Me.ParentListBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChildListBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(118, 125)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(2)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(56, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(201, 125)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(2)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(56, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'cmbParentForm
        '
        Me.cmbParentForm.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbParentForm.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbParentForm.DataSource = Me.ParentListBindingSource
        Me.cmbParentForm.DisplayMember = "Name"
        Me.cmbParentForm.FormattingEnabled = True
        Me.cmbParentForm.Location = New System.Drawing.Point(118, 74)
        Me.cmbParentForm.Margin = New System.Windows.Forms.Padding(2)
        Me.cmbParentForm.Name = "cmbParentForm"
        Me.cmbParentForm.Size = New System.Drawing.Size(140, 21)
        Me.cmbParentForm.TabIndex = 1
        Me.cmbParentForm.ValueMember = "Id"
        '
        'ParentListBindingSource
        '
        Me.ParentListBindingSource.DataSource = GetType(JalreNor.Library.FormDataList)
        '
        'lblParentForm
        '
        Me.lblParentForm.AutoSize = True
        Me.lblParentForm.Location = New System.Drawing.Point(17, 76)
        Me.lblParentForm.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblParentForm.Name = "lblParentForm"
        Me.lblParentForm.Size = New System.Drawing.Size(67, 13)
        Me.lblParentForm.TabIndex = 5
        Me.lblParentForm.Text = "Parent Form:"
        '
        'lblChildForm
        '
        Me.lblChildForm.AutoSize = True
        Me.lblChildForm.Location = New System.Drawing.Point(17, 27)
        Me.lblChildForm.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblChildForm.Name = "lblChildForm"
        Me.lblChildForm.Size = New System.Drawing.Size(59, 13)
        Me.lblChildForm.TabIndex = 4
        Me.lblChildForm.Text = "Child Form:"
        '
        'cmbChildForm
        '
        Me.cmbChildForm.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cmbChildForm.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbChildForm.DataSource = Me.ChildListBindingSource
        Me.cmbChildForm.DisplayMember = "Name"
        Me.cmbChildForm.FormattingEnabled = True
        Me.cmbChildForm.Location = New System.Drawing.Point(118, 24)
        Me.cmbChildForm.Margin = New System.Windows.Forms.Padding(2)
        Me.cmbChildForm.Name = "cmbChildForm"
        Me.cmbChildForm.Size = New System.Drawing.Size(140, 21)
        Me.cmbChildForm.TabIndex = 0
        Me.cmbChildForm.ValueMember = "Id"
        '
        'ChildListBindingSource
        '
        Me.ChildListBindingSource.DataSource = GetType(JalreNor.Library.FormDataList)
        '
        'lblForm
        '
        Me.lblForm.AutoSize = True
        Me.lblForm.Location = New System.Drawing.Point(17, 0)
        Me.lblForm.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblForm.Name = "lblForm"
        Me.lblForm.Size = New System.Drawing.Size(46, 13)
        Me.lblForm.TabIndex = 6
        Me.lblForm.Text = "BELTEVAN030"
        '
        'RelateChildToParent
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(334, 192)
        Me.Controls.Add(Me.lblForm)
        Me.Controls.Add(Me.cmbChildForm)
        Me.Controls.Add(Me.lblChildForm)
        Me.Controls.Add(Me.lblParentForm)
        Me.Controls.Add(Me.cmbParentForm)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "RelateChildToParent"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Relate Child To Parent"
        CType(Me.ParentListBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChildListBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ParentListBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents cmbParentForm As System.Windows.Forms.ComboBox
    Friend WithEvents lblParentForm As System.Windows.Forms.Label
    Friend WithEvents lblChildForm As System.Windows.Forms.Label
    Friend WithEvents cmbChildForm As System.Windows.Forms.ComboBox
    Friend WithEvents ChildListBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents lblForm As System.Windows.Forms.Label
End Class
