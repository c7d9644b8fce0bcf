<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class RegistryDataEdit
    Inherits WinPart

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
        Dim XMLFileBackupLabel As System.Windows.Forms.Label
        Dim MRUFileListLabel As System.Windows.Forms.Label
        Dim BELTEVANTraceLevelLabel As System.Windows.Forms.Label
        Dim FieldFillerLabel As System.Windows.Forms.Label
        Me.SaveButton = New System.Windows.Forms.Button
        Me.ApplyButton = New System.Windows.Forms.Button
        Me.CancelButton = New System.Windows.Forms.Button
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.chkWABlink = New System.Windows.Forms.CheckBox
        Me.RegistryDataBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.chkWAHalfbright = New System.Windows.Forms.CheckBox
        Me.chkWAInverse = New System.Windows.Forms.CheckBox
        Me.chkWAUnderline = New System.Windows.Forms.CheckBox
        Me.gpbWindowAttributes = New System.Windows.Forms.GroupBox
        Me.gpbFieldAttributes = New System.Windows.Forms.GroupBox
        Me.chkFABlink = New System.Windows.Forms.CheckBox
        Me.chkFAHalfbright = New System.Windows.Forms.CheckBox
        Me.chkFAInverse = New System.Windows.Forms.CheckBox
        Me.chkFASecurity = New System.Windows.Forms.CheckBox
        Me.chkFAUnderline = New System.Windows.Forms.CheckBox
        Me.chkEABlink = New System.Windows.Forms.CheckBox
        Me.chkEAHalfbright = New System.Windows.Forms.CheckBox
        Me.chkEAInverse = New System.Windows.Forms.CheckBox
        Me.chkEAUnderline = New System.Windows.Forms.CheckBox
        Me.gpbErrorAttributes = New System.Windows.Forms.GroupBox
        Me.lblForm = New System.Windows.Forms.Label
        Me.XMLFileBackupCheckBox = New System.Windows.Forms.CheckBox
        Me.MRUFileListNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.BELTEVANTraceLevelNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.FieldFillerDotsCheckBox = New System.Windows.Forms.CheckBox
        Me.lblDefaultNewFileAttributes = New System.Windows.Forms.Label
        Me.lblPreferences = New System.Windows.Forms.Label
        Me.PortNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.lblPortNumber = New System.Windows.Forms.Label
        XMLFileBackupLabel = New System.Windows.Forms.Label
        MRUFileListLabel = New System.Windows.Forms.Label
        BELTEVANTraceLevelLabel = New System.Windows.Forms.Label
        FieldFillerLabel = New System.Windows.Forms.Label
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RegistryDataBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpbWindowAttributes.SuspendLayout()
        Me.gpbFieldAttributes.SuspendLayout()
        Me.gpbErrorAttributes.SuspendLayout()
        CType(Me.MRUFileListNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BELTEVANTraceLevelNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PortNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'XMLFileBackupLabel
        '
        XMLFileBackupLabel.AutoSize = True
        XMLFileBackupLabel.Location = New System.Drawing.Point(22, 260)
        XMLFileBackupLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        XMLFileBackupLabel.Name = "XMLFileBackupLabel"
        XMLFileBackupLabel.Size = New System.Drawing.Size(91, 13)
        XMLFileBackupLabel.TabIndex = 82
        XMLFileBackupLabel.Text = "XML File Backup:"
        '
        'MRUFileListLabel
        '
        MRUFileListLabel.AutoSize = True
        MRUFileListLabel.Location = New System.Drawing.Point(22, 284)
        MRUFileListLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        MRUFileListLabel.Name = "MRUFileListLabel"
        MRUFileListLabel.Size = New System.Drawing.Size(144, 13)
        MRUFileListLabel.TabIndex = 83
        MRUFileListLabel.Text = "Most Recently Used File List:"
        '
        'BELTEVANTraceLevelLabel
        '
        BELTEVANTraceLevelLabel.AutoSize = True
        BELTEVANTraceLevelLabel.Location = New System.Drawing.Point(22, 305)
        BELTEVANTraceLevelLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        BELTEVANTraceLevelLabel.Name = "BELTEVANTraceLevelLabel"
        BELTEVANTraceLevelLabel.Size = New System.Drawing.Size(91, 13)
        BELTEVANTraceLevelLabel.TabIndex = 84
        BELTEVANTraceLevelLabel.Text = "BELTEVAN Trace Level:"
        '
        'FieldFillerLabel
        '
        FieldFillerLabel.AutoSize = True
        FieldFillerLabel.Location = New System.Drawing.Point(22, 329)
        FieldFillerLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        FieldFillerLabel.Name = "FieldFillerLabel"
        FieldFillerLabel.Size = New System.Drawing.Size(105, 13)
        FieldFillerLabel.TabIndex = 85
        FieldFillerLabel.Text = "Field Filler Character:"
        '
        'SaveButton
        '
        Me.SaveButton.Location = New System.Drawing.Point(655, 99)
        Me.SaveButton.Margin = New System.Windows.Forms.Padding(2)
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(104, 23)
        Me.SaveButton.TabIndex = 23
        Me.SaveButton.Text = "Save && &Exit"
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'ApplyButton
        '
        Me.ApplyButton.Location = New System.Drawing.Point(655, 127)
        Me.ApplyButton.Margin = New System.Windows.Forms.Padding(2)
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.Size = New System.Drawing.Size(104, 22)
        Me.ApplyButton.TabIndex = 24
        Me.ApplyButton.Text = "&Save"
        Me.ApplyButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        Me.CancelButton.CausesValidation = False
        Me.CancelButton.Location = New System.Drawing.Point(655, 154)
        Me.CancelButton.Margin = New System.Windows.Forms.Padding(2)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(104, 23)
        Me.CancelButton.TabIndex = 25
        Me.CancelButton.Text = "&Cancel && Exit"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.ErrorProvider1.ContainerControl = Me
        '
        'chkWABlink
        '
        Me.chkWABlink.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.RegistryDataBindingSource, "Windowattributes.blink", True))
        Me.chkWABlink.Location = New System.Drawing.Point(7, 17)
        Me.chkWABlink.Margin = New System.Windows.Forms.Padding(2)
        Me.chkWABlink.Name = "chkWABlink"
        Me.chkWABlink.Size = New System.Drawing.Size(78, 20)
        Me.chkWABlink.TabIndex = 54
        Me.chkWABlink.Text = "Blink"
        '
        'RegistryDataBindingSource
        '
        Me.RegistryDataBindingSource.DataSource = GetType(JalreNor.Library.RegistryData)
        '
        'chkWAHalfbright
        '
        Me.chkWAHalfbright.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.RegistryDataBindingSource, "Windowattributes.Halfbright", True))
        Me.chkWAHalfbright.Location = New System.Drawing.Point(7, 41)
        Me.chkWAHalfbright.Margin = New System.Windows.Forms.Padding(2)
        Me.chkWAHalfbright.Name = "chkWAHalfbright"
        Me.chkWAHalfbright.Size = New System.Drawing.Size(78, 20)
        Me.chkWAHalfbright.TabIndex = 56
        Me.chkWAHalfbright.Text = "Halfbright"
        '
        'chkWAInverse
        '
        Me.chkWAInverse.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.RegistryDataBindingSource, "Windowattributes.Inverse", True))
        Me.chkWAInverse.Location = New System.Drawing.Point(7, 64)
        Me.chkWAInverse.Margin = New System.Windows.Forms.Padding(2)
        Me.chkWAInverse.Name = "chkWAInverse"
        Me.chkWAInverse.Size = New System.Drawing.Size(78, 20)
        Me.chkWAInverse.TabIndex = 58
        Me.chkWAInverse.Text = "Inverse"
        '
        'chkWAUnderline
        '
        Me.chkWAUnderline.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.RegistryDataBindingSource, "Windowattributes.Underline", True))
        Me.chkWAUnderline.Location = New System.Drawing.Point(7, 88)
        Me.chkWAUnderline.Margin = New System.Windows.Forms.Padding(2)
        Me.chkWAUnderline.Name = "chkWAUnderline"
        Me.chkWAUnderline.Size = New System.Drawing.Size(78, 20)
        Me.chkWAUnderline.TabIndex = 60
        Me.chkWAUnderline.Text = "Underline"
        '
        'gpbWindowAttributes
        '
        Me.gpbWindowAttributes.Controls.Add(Me.chkWABlink)
        Me.gpbWindowAttributes.Controls.Add(Me.chkWAUnderline)
        Me.gpbWindowAttributes.Controls.Add(Me.chkWAInverse)
        Me.gpbWindowAttributes.Controls.Add(Me.chkWAHalfbright)
        Me.gpbWindowAttributes.Location = New System.Drawing.Point(180, 80)
        Me.gpbWindowAttributes.Margin = New System.Windows.Forms.Padding(2)
        Me.gpbWindowAttributes.Name = "gpbWindowAttributes"
        Me.gpbWindowAttributes.Padding = New System.Windows.Forms.Padding(2)
        Me.gpbWindowAttributes.Size = New System.Drawing.Size(134, 116)
        Me.gpbWindowAttributes.TabIndex = 70
        Me.gpbWindowAttributes.TabStop = False
        Me.gpbWindowAttributes.Text = "Window Attributes"
        '
        'gpbFieldAttributes
        '
        Me.gpbFieldAttributes.Controls.Add(Me.chkFABlink)
        Me.gpbFieldAttributes.Controls.Add(Me.chkFAHalfbright)
        Me.gpbFieldAttributes.Controls.Add(Me.chkFAInverse)
        Me.gpbFieldAttributes.Controls.Add(Me.chkFASecurity)
        Me.gpbFieldAttributes.Controls.Add(Me.chkFAUnderline)
        Me.gpbFieldAttributes.Location = New System.Drawing.Point(475, 80)
        Me.gpbFieldAttributes.Margin = New System.Windows.Forms.Padding(2)
        Me.gpbFieldAttributes.Name = "gpbFieldAttributes"
        Me.gpbFieldAttributes.Padding = New System.Windows.Forms.Padding(2)
        Me.gpbFieldAttributes.Size = New System.Drawing.Size(134, 138)
        Me.gpbFieldAttributes.TabIndex = 71
        Me.gpbFieldAttributes.TabStop = False
        Me.gpbFieldAttributes.Text = "Field Attributes"
        '
        'chkFABlink
        '
        Me.chkFABlink.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.RegistryDataBindingSource, "Fieldattributes.Blink", True))
        Me.chkFABlink.Location = New System.Drawing.Point(4, 17)
        Me.chkFABlink.Margin = New System.Windows.Forms.Padding(2)
        Me.chkFABlink.Name = "chkFABlink"
        Me.chkFABlink.Size = New System.Drawing.Size(78, 20)
        Me.chkFABlink.TabIndex = 70
        Me.chkFABlink.Text = "Blink"
        '
        'chkFAHalfbright
        '
        Me.chkFAHalfbright.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.RegistryDataBindingSource, "Fieldattributes.Halfbright", True))
        Me.chkFAHalfbright.Location = New System.Drawing.Point(4, 41)
        Me.chkFAHalfbright.Margin = New System.Windows.Forms.Padding(2)
        Me.chkFAHalfbright.Name = "chkFAHalfbright"
        Me.chkFAHalfbright.Size = New System.Drawing.Size(78, 20)
        Me.chkFAHalfbright.TabIndex = 71
        Me.chkFAHalfbright.Text = "Halfbright"
        '
        'chkFAInverse
        '
        Me.chkFAInverse.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.RegistryDataBindingSource, "Fieldattributes.Inverse", True))
        Me.chkFAInverse.Location = New System.Drawing.Point(4, 63)
        Me.chkFAInverse.Margin = New System.Windows.Forms.Padding(2)
        Me.chkFAInverse.Name = "chkFAInverse"
        Me.chkFAInverse.Size = New System.Drawing.Size(78, 20)
        Me.chkFAInverse.TabIndex = 72
        Me.chkFAInverse.Text = "Inverse"
        '
        'chkFASecurity
        '
        Me.chkFASecurity.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.RegistryDataBindingSource, "Fieldattributes.Security", True))
        Me.chkFASecurity.Location = New System.Drawing.Point(4, 111)
        Me.chkFASecurity.Margin = New System.Windows.Forms.Padding(2)
        Me.chkFASecurity.Name = "chkFASecurity"
        Me.chkFASecurity.Size = New System.Drawing.Size(78, 20)
        Me.chkFASecurity.TabIndex = 73
        Me.chkFASecurity.Text = "Security"
        '
        'chkFAUnderline
        '
        Me.chkFAUnderline.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.RegistryDataBindingSource, "Fieldattributes.Underline", True))
        Me.chkFAUnderline.Location = New System.Drawing.Point(4, 88)
        Me.chkFAUnderline.Margin = New System.Windows.Forms.Padding(2)
        Me.chkFAUnderline.Name = "chkFAUnderline"
        Me.chkFAUnderline.Size = New System.Drawing.Size(78, 20)
        Me.chkFAUnderline.TabIndex = 74
        Me.chkFAUnderline.Text = "Underline"
        '
        'chkEABlink
        '
        Me.chkEABlink.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.RegistryDataBindingSource, "Errorattributes.Blink", True))
        Me.chkEABlink.Location = New System.Drawing.Point(4, 17)
        Me.chkEABlink.Margin = New System.Windows.Forms.Padding(2)
        Me.chkEABlink.Name = "chkEABlink"
        Me.chkEABlink.Size = New System.Drawing.Size(78, 20)
        Me.chkEABlink.TabIndex = 72
        Me.chkEABlink.Text = "Blink"
        '
        'chkEAHalfbright
        '
        Me.chkEAHalfbright.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.RegistryDataBindingSource, "Errorattributes.Halfbright", True))
        Me.chkEAHalfbright.Location = New System.Drawing.Point(4, 41)
        Me.chkEAHalfbright.Margin = New System.Windows.Forms.Padding(2)
        Me.chkEAHalfbright.Name = "chkEAHalfbright"
        Me.chkEAHalfbright.Size = New System.Drawing.Size(78, 20)
        Me.chkEAHalfbright.TabIndex = 74
        Me.chkEAHalfbright.Text = "Halfbright"
        '
        'chkEAInverse
        '
        Me.chkEAInverse.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.RegistryDataBindingSource, "Errorattributes.Inverse", True))
        Me.chkEAInverse.Location = New System.Drawing.Point(4, 64)
        Me.chkEAInverse.Margin = New System.Windows.Forms.Padding(2)
        Me.chkEAInverse.Name = "chkEAInverse"
        Me.chkEAInverse.Size = New System.Drawing.Size(78, 20)
        Me.chkEAInverse.TabIndex = 76
        Me.chkEAInverse.Text = "Inverse"
        '
        'chkEAUnderline
        '
        Me.chkEAUnderline.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.RegistryDataBindingSource, "Errorattributes.Underline", True))
        Me.chkEAUnderline.Location = New System.Drawing.Point(4, 88)
        Me.chkEAUnderline.Margin = New System.Windows.Forms.Padding(2)
        Me.chkEAUnderline.Name = "chkEAUnderline"
        Me.chkEAUnderline.Size = New System.Drawing.Size(78, 20)
        Me.chkEAUnderline.TabIndex = 78
        Me.chkEAUnderline.Text = "Underline"
        '
        'gpbErrorAttributes
        '
        Me.gpbErrorAttributes.Controls.Add(Me.chkEAHalfbright)
        Me.gpbErrorAttributes.Controls.Add(Me.chkEABlink)
        Me.gpbErrorAttributes.Controls.Add(Me.chkEAUnderline)
        Me.gpbErrorAttributes.Controls.Add(Me.chkEAInverse)
        Me.gpbErrorAttributes.Location = New System.Drawing.Point(328, 80)
        Me.gpbErrorAttributes.Margin = New System.Windows.Forms.Padding(2)
        Me.gpbErrorAttributes.Name = "gpbErrorAttributes"
        Me.gpbErrorAttributes.Padding = New System.Windows.Forms.Padding(2)
        Me.gpbErrorAttributes.Size = New System.Drawing.Size(134, 116)
        Me.gpbErrorAttributes.TabIndex = 79
        Me.gpbErrorAttributes.TabStop = False
        Me.gpbErrorAttributes.Text = "Error Attributes"
        '
        'lblForm
        '
        Me.lblForm.AutoSize = True
        Me.lblForm.Location = New System.Drawing.Point(22, 0)
        Me.lblForm.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblForm.Name = "lblForm"
        Me.lblForm.Size = New System.Drawing.Size(46, 13)
        Me.lblForm.TabIndex = 82
        Me.lblForm.Text = "BELTEVAN040"
        '
        'XMLFileBackupCheckBox
        '
        Me.XMLFileBackupCheckBox.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.RegistryDataBindingSource, "XMLFileBackup", True))
        Me.XMLFileBackupCheckBox.Location = New System.Drawing.Point(187, 260)
        Me.XMLFileBackupCheckBox.Margin = New System.Windows.Forms.Padding(2)
        Me.XMLFileBackupCheckBox.Name = "XMLFileBackupCheckBox"
        Me.XMLFileBackupCheckBox.Size = New System.Drawing.Size(78, 20)
        Me.XMLFileBackupCheckBox.TabIndex = 83
        '
        'MRUFileListNumericUpDown
        '
        Me.MRUFileListNumericUpDown.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.RegistryDataBindingSource, "MRUFileList", True))
        Me.MRUFileListNumericUpDown.Location = New System.Drawing.Point(187, 284)
        Me.MRUFileListNumericUpDown.Margin = New System.Windows.Forms.Padding(2)
        Me.MRUFileListNumericUpDown.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.MRUFileListNumericUpDown.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.MRUFileListNumericUpDown.Name = "MRUFileListNumericUpDown"
        Me.MRUFileListNumericUpDown.Size = New System.Drawing.Size(47, 20)
        Me.MRUFileListNumericUpDown.TabIndex = 84
        Me.MRUFileListNumericUpDown.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'BELTEVANTraceLevelNumericUpDown
        '
        Me.BELTEVANTraceLevelNumericUpDown.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.RegistryDataBindingSource, "BELTEVANTraceLevel", True))
        Me.BELTEVANTraceLevelNumericUpDown.Location = New System.Drawing.Point(187, 307)
        Me.BELTEVANTraceLevelNumericUpDown.Margin = New System.Windows.Forms.Padding(2)
        Me.BELTEVANTraceLevelNumericUpDown.Maximum = New Decimal(New Integer() {11, 0, 0, 0})
        Me.BELTEVANTraceLevelNumericUpDown.Name = "BELTEVANTraceLevelNumericUpDown"
        Me.BELTEVANTraceLevelNumericUpDown.Size = New System.Drawing.Size(47, 20)
        Me.BELTEVANTraceLevelNumericUpDown.TabIndex = 85
        '
        'FieldFillerDotsCheckBox
        '
        Me.FieldFillerDotsCheckBox.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.RegistryDataBindingSource, "FieldFillerDots", True))
        Me.FieldFillerDotsCheckBox.Location = New System.Drawing.Point(187, 329)
        Me.FieldFillerDotsCheckBox.Margin = New System.Windows.Forms.Padding(2)
        Me.FieldFillerDotsCheckBox.Name = "FieldFillerDotsCheckBox"
        Me.FieldFillerDotsCheckBox.Size = New System.Drawing.Size(78, 20)
        Me.FieldFillerDotsCheckBox.TabIndex = 86
        Me.FieldFillerDotsCheckBox.Text = "Dots"
        '
        'lblDefaultNewFileAttributes
        '
        Me.lblDefaultNewFileAttributes.AutoSize = True
        Me.lblDefaultNewFileAttributes.Location = New System.Drawing.Point(22, 50)
        Me.lblDefaultNewFileAttributes.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblDefaultNewFileAttributes.Name = "lblDefaultNewFileAttributes"
        Me.lblDefaultNewFileAttributes.Size = New System.Drawing.Size(163, 13)
        Me.lblDefaultNewFileAttributes.TabIndex = 87
        Me.lblDefaultNewFileAttributes.Text = "Default New Forms File Attributes"
        '
        'lblPreferences
        '
        Me.lblPreferences.AutoSize = True
        Me.lblPreferences.Location = New System.Drawing.Point(22, 231)
        Me.lblPreferences.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblPreferences.Name = "lblPreferences"
        Me.lblPreferences.Size = New System.Drawing.Size(64, 13)
        Me.lblPreferences.TabIndex = 88
        Me.lblPreferences.Text = "Preferences"
        '
        'PortNumericUpDown
        '
        Me.PortNumericUpDown.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.RegistryDataBindingSource, "PortNumber", True))
        Me.PortNumericUpDown.Location = New System.Drawing.Point(187, 354)
        Me.PortNumericUpDown.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.PortNumericUpDown.Name = "PortNumericUpDown"
        Me.PortNumericUpDown.Size = New System.Drawing.Size(64, 20)
        Me.PortNumericUpDown.TabIndex = 89
        '
        'lblPortNumber
        '
        Me.lblPortNumber.AutoSize = True
        Me.lblPortNumber.Location = New System.Drawing.Point(22, 356)
        Me.lblPortNumber.Name = "lblPortNumber"
        Me.lblPortNumber.Size = New System.Drawing.Size(69, 13)
        Me.lblPortNumber.TabIndex = 90
        Me.lblPortNumber.Text = "Port Number:"
        '
        'RegistryDataEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblPortNumber)
        Me.Controls.Add(Me.PortNumericUpDown)
        Me.Controls.Add(Me.lblPreferences)
        Me.Controls.Add(Me.lblDefaultNewFileAttributes)
        Me.Controls.Add(Me.FieldFillerDotsCheckBox)
        Me.Controls.Add(FieldFillerLabel)
        Me.Controls.Add(BELTEVANTraceLevelLabel)
        Me.Controls.Add(Me.BELTEVANTraceLevelNumericUpDown)
        Me.Controls.Add(MRUFileListLabel)
        Me.Controls.Add(Me.MRUFileListNumericUpDown)
        Me.Controls.Add(XMLFileBackupLabel)
        Me.Controls.Add(Me.XMLFileBackupCheckBox)
        Me.Controls.Add(Me.lblForm)
        Me.Controls.Add(Me.gpbErrorAttributes)
        Me.Controls.Add(Me.gpbFieldAttributes)
        Me.Controls.Add(Me.gpbWindowAttributes)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.ApplyButton)
        Me.Controls.Add(Me.SaveButton)
        Me.Name = "RegistryDataEdit"
        Me.Size = New System.Drawing.Size(787, 489)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RegistryDataBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpbWindowAttributes.ResumeLayout(False)
        Me.gpbFieldAttributes.ResumeLayout(False)
        Me.gpbErrorAttributes.ResumeLayout(False)
        CType(Me.MRUFileListNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BELTEVANTraceLevelNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PortNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents ApplyButton As System.Windows.Forms.Button
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chkWABlink As System.Windows.Forms.CheckBox
    Friend WithEvents chkWAHalfbright As System.Windows.Forms.CheckBox
    Friend WithEvents chkWAInverse As System.Windows.Forms.CheckBox
    Friend WithEvents chkWAUnderline As System.Windows.Forms.CheckBox
    Friend WithEvents gpbWindowAttributes As System.Windows.Forms.GroupBox
    Friend WithEvents gpbFieldAttributes As System.Windows.Forms.GroupBox
    Friend WithEvents chkFABlink As System.Windows.Forms.CheckBox
    Friend WithEvents chkFAHalfbright As System.Windows.Forms.CheckBox
    Friend WithEvents chkFAInverse As System.Windows.Forms.CheckBox
    Friend WithEvents chkFASecurity As System.Windows.Forms.CheckBox
    Friend WithEvents chkFAUnderline As System.Windows.Forms.CheckBox
    Friend WithEvents chkEABlink As System.Windows.Forms.CheckBox
    Friend WithEvents chkEAHalfbright As System.Windows.Forms.CheckBox
    Friend WithEvents chkEAInverse As System.Windows.Forms.CheckBox
    Friend WithEvents chkEAUnderline As System.Windows.Forms.CheckBox
    Friend WithEvents gpbErrorAttributes As System.Windows.Forms.GroupBox
    Friend WithEvents lblForm As System.Windows.Forms.Label
    Friend WithEvents RegistryDataBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents MRUFileListNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents XMLFileBackupCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents BELTEVANTraceLevelNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents FieldFillerDotsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents lblPreferences As System.Windows.Forms.Label
    Friend WithEvents lblDefaultNewFileAttributes As System.Windows.Forms.Label
    Friend WithEvents lblPortNumber As System.Windows.Forms.Label
    Friend WithEvents PortNumericUpDown As System.Windows.Forms.NumericUpDown
End Class
