<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileCompile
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
    Friend WithEvents btnExit As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FileCompile))
        Me.btnExit = New System.Windows.Forms.Button
        Me.lblForm = New System.Windows.Forms.Label
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.CompileProgress = New System.Windows.Forms.ToolStripProgressBar
        Me.FCStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.btnGoToError = New System.Windows.Forms.Button
        Me.btnCompile = New System.Windows.Forms.Button
        Me.lstErrors = New System.Windows.Forms.ListView
        Me.FormName = New System.Windows.Forms.ColumnHeader
        Me.FieldName = New System.Windows.Forms.ColumnHeader
        Me.LineNumber = New System.Windows.Forms.ColumnHeader
        Me.Offset = New System.Windows.Forms.ColumnHeader
        Me.ErrorMessage = New System.Windows.Forms.ColumnHeader
        Me.chkIndividualCompile = New System.Windows.Forms.CheckBox
        Me.chkFirstErrorOnly = New System.Windows.Forms.CheckBox
        Me.FieldID = New System.Windows.Forms.ColumnHeader
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnExit.Location = New System.Drawing.Point(681, 414)
        Me.btnExit.Margin = New System.Windows.Forms.Padding(2)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(84, 23)
        Me.btnExit.TabIndex = 5
        Me.btnExit.Text = "Exit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'lblForm
        '
        Me.lblForm.AutoSize = True
        Me.lblForm.Location = New System.Drawing.Point(21, 0)
        Me.lblForm.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblForm.Name = "lblForm"
        Me.lblForm.Size = New System.Drawing.Size(46, 13)
        Me.lblForm.TabIndex = 6
        Me.lblForm.Text = "BELTEVAN050"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CompileProgress, Me.FCStatusLabel})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 451)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 10, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(784, 22)
        Me.StatusStrip1.TabIndex = 8
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'CompileProgress
        '
        Me.CompileProgress.Name = "CompileProgress"
        Me.CompileProgress.Size = New System.Drawing.Size(75, 16)
        '
        'FCStatusLabel
        '
        Me.FCStatusLabel.Name = "FCStatusLabel"
        Me.FCStatusLabel.Size = New System.Drawing.Size(184, 17)
        Me.FCStatusLabel.Text = "Click 'Compile' to start compiling"
        '
        'btnGoToError
        '
        Me.btnGoToError.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGoToError.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnGoToError.Enabled = False
        Me.btnGoToError.Location = New System.Drawing.Point(580, 414)
        Me.btnGoToError.Margin = New System.Windows.Forms.Padding(2)
        Me.btnGoToError.Name = "btnGoToError"
        Me.btnGoToError.Size = New System.Drawing.Size(84, 23)
        Me.btnGoToError.TabIndex = 4
        Me.btnGoToError.Text = "Go to Error"
        Me.btnGoToError.UseVisualStyleBackColor = True
        '
        'btnCompile
        '
        Me.btnCompile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCompile.Location = New System.Drawing.Point(477, 414)
        Me.btnCompile.Margin = New System.Windows.Forms.Padding(2)
        Me.btnCompile.Name = "btnCompile"
        Me.btnCompile.Size = New System.Drawing.Size(84, 23)
        Me.btnCompile.TabIndex = 9
        Me.btnCompile.Text = "Compile"
        Me.btnCompile.UseVisualStyleBackColor = True
        '
        'lstErrors
        '
        Me.lstErrors.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstErrors.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.FormName, Me.FieldName, Me.LineNumber, Me.Offset, Me.ErrorMessage, Me.FieldID})
        Me.lstErrors.Location = New System.Drawing.Point(22, 15)
        Me.lstErrors.Margin = New System.Windows.Forms.Padding(2)
        Me.lstErrors.MultiSelect = False
        Me.lstErrors.Name = "lstErrors"
        Me.lstErrors.Size = New System.Drawing.Size(743, 378)
        Me.lstErrors.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstErrors.TabIndex = 10
        Me.lstErrors.UseCompatibleStateImageBehavior = False
        Me.lstErrors.View = System.Windows.Forms.View.Details
        '
        'FormName
        '
        Me.FormName.Text = "Form Name"
        Me.FormName.Width = 100
        '
        'FieldName
        '
        Me.FieldName.Text = "Field Name"
        Me.FieldName.Width = 100
        '
        'LineNumber
        '
        Me.LineNumber.Text = "Line"
        Me.LineNumber.Width = 45
        '
        'Offset
        '
        Me.Offset.Text = "Offset"
        Me.Offset.Width = 45
        '
        'ErrorMessage
        '
        Me.ErrorMessage.Text = "Error"
        Me.ErrorMessage.Width = 448
        '
        'chkIndividualCompile
        '
        Me.chkIndividualCompile.AutoSize = True
        Me.chkIndividualCompile.Location = New System.Drawing.Point(23, 418)
        Me.chkIndividualCompile.Margin = New System.Windows.Forms.Padding(2)
        Me.chkIndividualCompile.Name = "chkIndividualCompile"
        Me.chkIndividualCompile.Size = New System.Drawing.Size(111, 17)
        Me.chkIndividualCompile.TabIndex = 11
        Me.chkIndividualCompile.Text = "Individual Compile"
        Me.chkIndividualCompile.UseVisualStyleBackColor = True
        '
        'chkFirstErrorOnly
        '
        Me.chkFirstErrorOnly.AutoSize = True
        Me.chkFirstErrorOnly.Location = New System.Drawing.Point(157, 418)
        Me.chkFirstErrorOnly.Margin = New System.Windows.Forms.Padding(2)
        Me.chkFirstErrorOnly.Name = "chkFirstErrorOnly"
        Me.chkFirstErrorOnly.Size = New System.Drawing.Size(106, 17)
        Me.chkFirstErrorOnly.TabIndex = 12
        Me.chkFirstErrorOnly.Text = "Stop on first error"
        Me.chkFirstErrorOnly.UseVisualStyleBackColor = True
        '
        'FieldID
        '
        Me.FieldID.Text = "ID"
        '
        'FileCompile
        '
        Me.AcceptButton = Me.btnCompile
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.CancelButton = Me.btnExit
        Me.ClientSize = New System.Drawing.Size(784, 473)
        Me.Controls.Add(Me.chkFirstErrorOnly)
        Me.Controls.Add(Me.chkIndividualCompile)
        Me.Controls.Add(Me.lstErrors)
        Me.Controls.Add(Me.btnCompile)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.lblForm)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnGoToError)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "FileCompile"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Compile Formsfile"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblForm As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents CompileProgress As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents FCStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnGoToError As System.Windows.Forms.Button
    Friend WithEvents btnCompile As System.Windows.Forms.Button
    Friend WithEvents lstErrors As System.Windows.Forms.ListView
    Friend WithEvents FormName As System.Windows.Forms.ColumnHeader
    Friend WithEvents FieldName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chkIndividualCompile As System.Windows.Forms.CheckBox
    Friend WithEvents LineNumber As System.Windows.Forms.ColumnHeader
    Friend WithEvents Offset As System.Windows.Forms.ColumnHeader
    Friend WithEvents ErrorMessage As System.Windows.Forms.ColumnHeader
    Friend WithEvents chkFirstErrorOnly As System.Windows.Forms.CheckBox
    Friend WithEvents FieldID As System.Windows.Forms.ColumnHeader
End Class
