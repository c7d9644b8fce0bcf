<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FieldDataEdit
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
        Dim NameLabel As System.Windows.Forms.Label
        Dim TypeLabel As System.Windows.Forms.Label
        Dim InitLabel As System.Windows.Forms.Label
        Dim TransmitOnlyLabel As System.Windows.Forms.Label
        Dim LengthLabel As System.Windows.Forms.Label
        Dim AliasLabel As System.Windows.Forms.Label
        Dim YLabel As System.Windows.Forms.Label
        Dim XLabel As System.Windows.Forms.Label
        Dim IdLabel As System.Windows.Forms.Label
        Dim FormIDLabel As System.Windows.Forms.Label
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.CancelButton = New System.Windows.Forms.Button
        Me.ApplyButton = New System.Windows.Forms.Button
        Me.SaveButton = New System.Windows.Forms.Button
        Me.NameTextBox = New System.Windows.Forms.TextBox
        Me.FormFieldBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.grpEnhancements = New System.Windows.Forms.GroupBox
        Me.chkUnderline = New System.Windows.Forms.CheckBox
        Me.chkSecurity = New System.Windows.Forms.CheckBox
        Me.chkInverseVideo = New System.Windows.Forms.CheckBox
        Me.chkHalfbright = New System.Windows.Forms.CheckBox
        Me.chkBlink = New System.Windows.Forms.CheckBox
        Me.grpFieldType = New System.Windows.Forms.GroupBox
        Me.rdoDisplay = New System.Windows.Forms.RadioButton
        Me.rdoOptional = New System.Windows.Forms.RadioButton
        Me.rdoProcess = New System.Windows.Forms.RadioButton
        Me.rdoRequired = New System.Windows.Forms.RadioButton
        Me.cboDataType = New System.Windows.Forms.ComboBox
        Me.InitTextBox = New System.Windows.Forms.TextBox
        Me.btnDisplayProcessingSpecs = New System.Windows.Forms.Button
        Me.btnPrev = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.lblProcessingSpecs = New System.Windows.Forms.Label
        Me.ProcspeclistBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.ProcspeclistDataGridView = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.lblForm = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TransmitOnlyCheckBox = New System.Windows.Forms.CheckBox
        Me.lblFormID = New System.Windows.Forms.Label
        Me.LengthLabel1 = New System.Windows.Forms.Label
        Me.AliasLabel1 = New System.Windows.Forms.Label
        Me.XLabel1 = New System.Windows.Forms.Label
        Me.IdLabel1 = New System.Windows.Forms.Label
        Me.YLabel1 = New System.Windows.Forms.Label
        NameLabel = New System.Windows.Forms.Label
        TypeLabel = New System.Windows.Forms.Label
        InitLabel = New System.Windows.Forms.Label
        TransmitOnlyLabel = New System.Windows.Forms.Label
        LengthLabel = New System.Windows.Forms.Label
        AliasLabel = New System.Windows.Forms.Label
        YLabel = New System.Windows.Forms.Label
        XLabel = New System.Windows.Forms.Label
        IdLabel = New System.Windows.Forms.Label
        FormIDLabel = New System.Windows.Forms.Label
        CType(Me.FormFieldBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpEnhancements.SuspendLayout()
        Me.grpFieldType.SuspendLayout()
        CType(Me.ProcspeclistBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProcspeclistDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'NameLabel
        '
        NameLabel.AutoSize = True
        NameLabel.Location = New System.Drawing.Point(22, 20)
        NameLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        NameLabel.Name = "NameLabel"
        NameLabel.Size = New System.Drawing.Size(63, 13)
        NameLabel.TabIndex = 29
        NameLabel.Text = "Field Name:"
        '
        'TypeLabel
        '
        TypeLabel.AutoSize = True
        TypeLabel.Location = New System.Drawing.Point(22, 222)
        TypeLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        TypeLabel.Name = "TypeLabel"
        TypeLabel.Size = New System.Drawing.Size(60, 13)
        TypeLabel.TabIndex = 32
        TypeLabel.Text = "Data Type:"
        '
        'InitLabel
        '
        InitLabel.AutoSize = True
        InitLabel.Location = New System.Drawing.Point(22, 256)
        InitLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        InitLabel.Name = "InitLabel"
        InitLabel.Size = New System.Drawing.Size(64, 13)
        InitLabel.TabIndex = 33
        InitLabel.Text = "Initial Value:"
        '
        'TransmitOnlyLabel
        '
        TransmitOnlyLabel.AutoSize = True
        TransmitOnlyLabel.Location = New System.Drawing.Point(22, 122)
        TransmitOnlyLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        TransmitOnlyLabel.Name = "TransmitOnlyLabel"
        TransmitOnlyLabel.Size = New System.Drawing.Size(74, 13)
        TransmitOnlyLabel.TabIndex = 59
        TransmitOnlyLabel.Text = "Transmit Only:"
        '
        'LengthLabel
        '
        LengthLabel.AutoSize = True
        LengthLabel.Location = New System.Drawing.Point(22, 103)
        LengthLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        LengthLabel.Name = "LengthLabel"
        LengthLabel.Size = New System.Drawing.Size(43, 13)
        LengthLabel.TabIndex = 55
        LengthLabel.Text = "Length:"
        '
        'AliasLabel
        '
        AliasLabel.AutoSize = True
        AliasLabel.Location = New System.Drawing.Point(22, 84)
        AliasLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        AliasLabel.Name = "AliasLabel"
        AliasLabel.Size = New System.Drawing.Size(32, 13)
        AliasLabel.TabIndex = 54
        AliasLabel.Text = "Alias:"
        '
        'YLabel
        '
        YLabel.AutoSize = True
        YLabel.Location = New System.Drawing.Point(22, 66)
        YLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        YLabel.Name = "YLabel"
        YLabel.Size = New System.Drawing.Size(17, 13)
        YLabel.TabIndex = 51
        YLabel.Text = "Y:"
        '
        'XLabel
        '
        XLabel.AutoSize = True
        XLabel.Location = New System.Drawing.Point(22, 47)
        XLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        XLabel.Name = "XLabel"
        XLabel.Size = New System.Drawing.Size(17, 13)
        XLabel.TabIndex = 49
        XLabel.Text = "X:"
        '
        'IdLabel
        '
        IdLabel.AutoSize = True
        IdLabel.Location = New System.Drawing.Point(22, 28)
        IdLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        IdLabel.Name = "IdLabel"
        IdLabel.Size = New System.Drawing.Size(19, 13)
        IdLabel.TabIndex = 48
        IdLabel.Text = "Id:"
        '
        'FormIDLabel
        '
        FormIDLabel.AutoSize = True
        FormIDLabel.Location = New System.Drawing.Point(22, 9)
        FormIDLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        FormIDLabel.Name = "FormIDLabel"
        FormIDLabel.Size = New System.Drawing.Size(45, 13)
        FormIDLabel.TabIndex = 61
        FormIDLabel.Text = "Form Id:"
        '
        'CancelButton
        '
        Me.CancelButton.CausesValidation = False
        Me.CancelButton.Location = New System.Drawing.Point(655, 154)
        Me.CancelButton.Margin = New System.Windows.Forms.Padding(2)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(104, 23)
        Me.CancelButton.TabIndex = 11
        Me.CancelButton.Text = "Exit"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'ApplyButton
        '
        Me.ApplyButton.Location = New System.Drawing.Point(655, 126)
        Me.ApplyButton.Margin = New System.Windows.Forms.Padding(2)
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.Size = New System.Drawing.Size(104, 23)
        Me.ApplyButton.TabIndex = 10
        Me.ApplyButton.Text = "Save"
        Me.ApplyButton.UseVisualStyleBackColor = True
        '
        'SaveButton
        '
        Me.SaveButton.Location = New System.Drawing.Point(655, 99)
        Me.SaveButton.Margin = New System.Windows.Forms.Padding(2)
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(104, 23)
        Me.SaveButton.TabIndex = 9
        Me.SaveButton.Text = "Save && Exit"
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'NameTextBox
        '
        Me.NameTextBox.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.NameTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FormFieldBindingSource, "Name", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.NameTextBox.Location = New System.Drawing.Point(119, 20)
        Me.NameTextBox.Margin = New System.Windows.Forms.Padding(2)
        Me.NameTextBox.Name = "NameTextBox"
        Me.NameTextBox.Size = New System.Drawing.Size(118, 20)
        Me.NameTextBox.TabIndex = 1
        '
        'FormFieldBindingSource
        '
        Me.FormFieldBindingSource.DataSource = GetType(JalreNor.Library.FormField)
        '
        'grpEnhancements
        '
        Me.grpEnhancements.Controls.Add(Me.chkUnderline)
        Me.grpEnhancements.Controls.Add(Me.chkSecurity)
        Me.grpEnhancements.Controls.Add(Me.chkInverseVideo)
        Me.grpEnhancements.Controls.Add(Me.chkHalfbright)
        Me.grpEnhancements.Controls.Add(Me.chkBlink)
        Me.grpEnhancements.Location = New System.Drawing.Point(119, 57)
        Me.grpEnhancements.Margin = New System.Windows.Forms.Padding(2)
        Me.grpEnhancements.Name = "grpEnhancements"
        Me.grpEnhancements.Padding = New System.Windows.Forms.Padding(2)
        Me.grpEnhancements.Size = New System.Drawing.Size(117, 143)
        Me.grpEnhancements.TabIndex = 2
        Me.grpEnhancements.TabStop = False
        Me.grpEnhancements.Text = "Enhancements"
        '
        'chkUnderline
        '
        Me.chkUnderline.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.FormFieldBindingSource, "Underline", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkUnderline.Location = New System.Drawing.Point(4, 113)
        Me.chkUnderline.Margin = New System.Windows.Forms.Padding(2)
        Me.chkUnderline.Name = "chkUnderline"
        Me.chkUnderline.Size = New System.Drawing.Size(78, 20)
        Me.chkUnderline.TabIndex = 9
        Me.chkUnderline.Text = "Underline"
        '
        'chkSecurity
        '
        Me.chkSecurity.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.FormFieldBindingSource, "Security", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkSecurity.Location = New System.Drawing.Point(4, 89)
        Me.chkSecurity.Margin = New System.Windows.Forms.Padding(2)
        Me.chkSecurity.Name = "chkSecurity"
        Me.chkSecurity.Size = New System.Drawing.Size(78, 20)
        Me.chkSecurity.TabIndex = 7
        Me.chkSecurity.Text = "Security"
        '
        'chkInverseVideo
        '
        Me.chkInverseVideo.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.FormFieldBindingSource, "Inverse", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkInverseVideo.Location = New System.Drawing.Point(4, 66)
        Me.chkInverseVideo.Margin = New System.Windows.Forms.Padding(2)
        Me.chkInverseVideo.Name = "chkInverseVideo"
        Me.chkInverseVideo.Size = New System.Drawing.Size(96, 20)
        Me.chkInverseVideo.TabIndex = 5
        Me.chkInverseVideo.Text = "Inverse Video"
        '
        'chkHalfbright
        '
        Me.chkHalfbright.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.FormFieldBindingSource, "Halfbright", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkHalfbright.Location = New System.Drawing.Point(4, 42)
        Me.chkHalfbright.Margin = New System.Windows.Forms.Padding(2)
        Me.chkHalfbright.Name = "chkHalfbright"
        Me.chkHalfbright.Size = New System.Drawing.Size(78, 20)
        Me.chkHalfbright.TabIndex = 3
        Me.chkHalfbright.Text = "Halfbright"
        '
        'chkBlink
        '
        Me.chkBlink.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.FormFieldBindingSource, "Blink", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkBlink.Location = New System.Drawing.Point(4, 19)
        Me.chkBlink.Margin = New System.Windows.Forms.Padding(2)
        Me.chkBlink.Name = "chkBlink"
        Me.chkBlink.Size = New System.Drawing.Size(78, 20)
        Me.chkBlink.TabIndex = 1
        Me.chkBlink.Text = "Blink"
        '
        'grpFieldType
        '
        Me.grpFieldType.Controls.Add(Me.rdoDisplay)
        Me.grpFieldType.Controls.Add(Me.rdoOptional)
        Me.grpFieldType.Controls.Add(Me.rdoProcess)
        Me.grpFieldType.Controls.Add(Me.rdoRequired)
        Me.grpFieldType.Location = New System.Drawing.Point(298, 57)
        Me.grpFieldType.Margin = New System.Windows.Forms.Padding(2)
        Me.grpFieldType.Name = "grpFieldType"
        Me.grpFieldType.Padding = New System.Windows.Forms.Padding(2)
        Me.grpFieldType.Size = New System.Drawing.Size(117, 143)
        Me.grpFieldType.TabIndex = 3
        Me.grpFieldType.TabStop = False
        Me.grpFieldType.Text = "Field Type"
        '
        'rdoDisplay
        '
        Me.rdoDisplay.Location = New System.Drawing.Point(4, 17)
        Me.rdoDisplay.Margin = New System.Windows.Forms.Padding(2)
        Me.rdoDisplay.Name = "rdoDisplay"
        Me.rdoDisplay.Size = New System.Drawing.Size(78, 20)
        Me.rdoDisplay.TabIndex = 7
        Me.rdoDisplay.Text = "Display"
        '
        'rdoOptional
        '
        Me.rdoOptional.Location = New System.Drawing.Point(4, 42)
        Me.rdoOptional.Margin = New System.Windows.Forms.Padding(2)
        Me.rdoOptional.Name = "rdoOptional"
        Me.rdoOptional.Size = New System.Drawing.Size(78, 20)
        Me.rdoOptional.TabIndex = 5
        Me.rdoOptional.Text = "Optional"
        '
        'rdoProcess
        '
        Me.rdoProcess.Location = New System.Drawing.Point(4, 65)
        Me.rdoProcess.Margin = New System.Windows.Forms.Padding(2)
        Me.rdoProcess.Name = "rdoProcess"
        Me.rdoProcess.Size = New System.Drawing.Size(78, 20)
        Me.rdoProcess.TabIndex = 3
        Me.rdoProcess.Text = "Process"
        '
        'rdoRequired
        '
        Me.rdoRequired.Location = New System.Drawing.Point(4, 89)
        Me.rdoRequired.Margin = New System.Windows.Forms.Padding(2)
        Me.rdoRequired.Name = "rdoRequired"
        Me.rdoRequired.Size = New System.Drawing.Size(78, 20)
        Me.rdoRequired.TabIndex = 1
        Me.rdoRequired.Text = "Required"
        '
        'cboDataType
        '
        Me.cboDataType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cboDataType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboDataType.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FormFieldBindingSource, "Type", True))
        Me.cboDataType.FormattingEnabled = True
        Me.cboDataType.Items.AddRange(New Object() {"CHAR", "DIG", "DMY", "MDY", "YMD", "IMP0", "IMP1", "IMP2", "IMP3", "IMP4", "IMP5", "IMP6", "IMP7", "IMP8", "IMP9", "NUM", "NUM0", "NUM1", "NUM2", "NUM3", "NUM4", "NUM5", "NUM6", "NUM7", "NUM8", "NUM9"})
        Me.cboDataType.Location = New System.Drawing.Point(119, 216)
        Me.cboDataType.Margin = New System.Windows.Forms.Padding(2)
        Me.cboDataType.Name = "cboDataType"
        Me.cboDataType.Size = New System.Drawing.Size(118, 21)
        Me.cboDataType.TabIndex = 4
        '
        'InitTextBox
        '
        Me.InitTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FormFieldBindingSource, "Init", True))
        Me.InitTextBox.Location = New System.Drawing.Point(119, 256)
        Me.InitTextBox.Margin = New System.Windows.Forms.Padding(2)
        Me.InitTextBox.Name = "InitTextBox"
        Me.InitTextBox.Size = New System.Drawing.Size(522, 20)
        Me.InitTextBox.TabIndex = 5
        '
        'btnDisplayProcessingSpecs
        '
        Me.btnDisplayProcessingSpecs.Location = New System.Drawing.Point(662, 341)
        Me.btnDisplayProcessingSpecs.Margin = New System.Windows.Forms.Padding(2)
        Me.btnDisplayProcessingSpecs.Name = "btnDisplayProcessingSpecs"
        Me.btnDisplayProcessingSpecs.Size = New System.Drawing.Size(89, 25)
        Me.btnDisplayProcessingSpecs.TabIndex = 6
        Me.btnDisplayProcessingSpecs.Text = "Edit"
        Me.btnDisplayProcessingSpecs.UseVisualStyleBackColor = True
        '
        'btnPrev
        '
        Me.btnPrev.Location = New System.Drawing.Point(655, 45)
        Me.btnPrev.Margin = New System.Windows.Forms.Padding(2)
        Me.btnPrev.Name = "btnPrev"
        Me.btnPrev.Size = New System.Drawing.Size(104, 23)
        Me.btnPrev.TabIndex = 7
        Me.btnPrev.Text = "Previous"
        Me.btnPrev.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(655, 72)
        Me.btnNext.Margin = New System.Windows.Forms.Padding(2)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(104, 23)
        Me.btnNext.TabIndex = 8
        Me.btnNext.Text = "Next"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'lblProcessingSpecs
        '
        Me.lblProcessingSpecs.AutoSize = True
        Me.lblProcessingSpecs.Location = New System.Drawing.Point(25, 341)
        Me.lblProcessingSpecs.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblProcessingSpecs.Name = "lblProcessingSpecs"
        Me.lblProcessingSpecs.Size = New System.Drawing.Size(95, 13)
        Me.lblProcessingSpecs.TabIndex = 45
        Me.lblProcessingSpecs.Text = "Processing Specs:"
        '
        'ProcspeclistBindingSource
        '
        Me.ProcspeclistBindingSource.DataMember = "Procspeclist"
        Me.ProcspeclistBindingSource.DataSource = Me.FormFieldBindingSource
        '
        'ProcspeclistDataGridView
        '
        Me.ProcspeclistDataGridView.AutoGenerateColumns = False
        Me.ProcspeclistDataGridView.ColumnHeadersVisible = False
        Me.ProcspeclistDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn2})
        Me.ProcspeclistDataGridView.DataSource = Me.ProcspeclistBindingSource
        Me.ProcspeclistDataGridView.Location = New System.Drawing.Point(119, 341)
        Me.ProcspeclistDataGridView.Margin = New System.Windows.Forms.Padding(2)
        Me.ProcspeclistDataGridView.Name = "ProcspeclistDataGridView"
        Me.ProcspeclistDataGridView.RowHeadersVisible = False
        Me.ProcspeclistDataGridView.RowTemplate.Height = 24
        Me.ProcspeclistDataGridView.Size = New System.Drawing.Size(522, 115)
        Me.ProcspeclistDataGridView.TabIndex = 45
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "Ascii"
        DataGridViewCellStyle1.Font = New System.Drawing.Font("r_ansi", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridViewTextBoxColumn2.HeaderText = ""
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Width = 525
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        Me.ErrorProvider1.DataSource = Me.FormFieldBindingSource
        '
        'lblForm
        '
        Me.lblForm.AutoSize = True
        Me.lblForm.Location = New System.Drawing.Point(22, 0)
        Me.lblForm.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblForm.Name = "lblForm"
        Me.lblForm.Size = New System.Drawing.Size(46, 13)
        Me.lblForm.TabIndex = 46
        Me.lblForm.Text = "BELTEVAN020"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(FormIDLabel)
        Me.Panel1.Controls.Add(TransmitOnlyLabel)
        Me.Panel1.Controls.Add(Me.TransmitOnlyCheckBox)
        Me.Panel1.Controls.Add(Me.lblFormID)
        Me.Panel1.Controls.Add(LengthLabel)
        Me.Panel1.Controls.Add(Me.LengthLabel1)
        Me.Panel1.Controls.Add(AliasLabel)
        Me.Panel1.Controls.Add(Me.AliasLabel1)
        Me.Panel1.Controls.Add(YLabel)
        Me.Panel1.Controls.Add(XLabel)
        Me.Panel1.Controls.Add(Me.XLabel1)
        Me.Panel1.Controls.Add(IdLabel)
        Me.Panel1.Controls.Add(Me.IdLabel1)
        Me.Panel1.Controls.Add(Me.YLabel1)
        Me.Panel1.Location = New System.Drawing.Point(439, 65)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(202, 156)
        Me.Panel1.TabIndex = 48
        '
        'TransmitOnlyCheckBox
        '
        Me.TransmitOnlyCheckBox.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.FormFieldBindingSource, "TransmitOnly", True))
        Me.TransmitOnlyCheckBox.Enabled = False
        Me.TransmitOnlyCheckBox.Location = New System.Drawing.Point(102, 118)
        Me.TransmitOnlyCheckBox.Margin = New System.Windows.Forms.Padding(2)
        Me.TransmitOnlyCheckBox.Name = "TransmitOnlyCheckBox"
        Me.TransmitOnlyCheckBox.Size = New System.Drawing.Size(78, 20)
        Me.TransmitOnlyCheckBox.TabIndex = 60
        '
        'lblFormID
        '
        Me.lblFormID.AutoSize = True
        Me.lblFormID.Location = New System.Drawing.Point(71, 9)
        Me.lblFormID.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblFormID.Name = "lblFormID"
        Me.lblFormID.Size = New System.Drawing.Size(39, 13)
        Me.lblFormID.TabIndex = 58
        Me.lblFormID.Text = "Label1"
        '
        'LengthLabel1
        '
        Me.LengthLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FormFieldBindingSource, "Length", True))
        Me.LengthLabel1.Location = New System.Drawing.Point(71, 103)
        Me.LengthLabel1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LengthLabel1.Name = "LengthLabel1"
        Me.LengthLabel1.Size = New System.Drawing.Size(75, 19)
        Me.LengthLabel1.TabIndex = 57
        '
        'AliasLabel1
        '
        Me.AliasLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FormFieldBindingSource, "DisplayAlias", True))
        Me.AliasLabel1.Location = New System.Drawing.Point(71, 84)
        Me.AliasLabel1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.AliasLabel1.Name = "AliasLabel1"
        Me.AliasLabel1.Size = New System.Drawing.Size(104, 19)
        Me.AliasLabel1.TabIndex = 56
        '
        'XLabel1
        '
        Me.XLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FormFieldBindingSource, "X", True))
        Me.XLabel1.Location = New System.Drawing.Point(71, 47)
        Me.XLabel1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.XLabel1.Name = "XLabel1"
        Me.XLabel1.Size = New System.Drawing.Size(75, 19)
        Me.XLabel1.TabIndex = 52
        '
        'IdLabel1
        '
        Me.IdLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FormFieldBindingSource, "Id", True))
        Me.IdLabel1.Location = New System.Drawing.Point(71, 28)
        Me.IdLabel1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.IdLabel1.Name = "IdLabel1"
        Me.IdLabel1.Size = New System.Drawing.Size(75, 19)
        Me.IdLabel1.TabIndex = 50
        '
        'YLabel1
        '
        Me.YLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FormFieldBindingSource, "Y", True))
        Me.YLabel1.Location = New System.Drawing.Point(71, 66)
        Me.YLabel1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.YLabel1.Name = "YLabel1"
        Me.YLabel1.Size = New System.Drawing.Size(75, 19)
        Me.YLabel1.TabIndex = 53
        '
        'FieldDataEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblForm)
        Me.Controls.Add(Me.ProcspeclistDataGridView)
        Me.Controls.Add(Me.lblProcessingSpecs)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnPrev)
        Me.Controls.Add(Me.btnDisplayProcessingSpecs)
        Me.Controls.Add(InitLabel)
        Me.Controls.Add(Me.InitTextBox)
        Me.Controls.Add(TypeLabel)
        Me.Controls.Add(Me.cboDataType)
        Me.Controls.Add(Me.grpFieldType)
        Me.Controls.Add(Me.grpEnhancements)
        Me.Controls.Add(NameLabel)
        Me.Controls.Add(Me.NameTextBox)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.ApplyButton)
        Me.Controls.Add(Me.SaveButton)
        Me.Name = "FieldDataEdit"
        Me.Size = New System.Drawing.Size(806, 522)
        CType(Me.FormFieldBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpEnhancements.ResumeLayout(False)
        Me.grpFieldType.ResumeLayout(False)
        CType(Me.ProcspeclistBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProcspeclistDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents ApplyButton As System.Windows.Forms.Button
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents FormFieldBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents NameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents grpEnhancements As System.Windows.Forms.GroupBox
    Friend WithEvents chkUnderline As System.Windows.Forms.CheckBox
    Friend WithEvents chkSecurity As System.Windows.Forms.CheckBox
    Friend WithEvents chkInverseVideo As System.Windows.Forms.CheckBox
    Friend WithEvents chkHalfbright As System.Windows.Forms.CheckBox
    Friend WithEvents chkBlink As System.Windows.Forms.CheckBox
    Friend WithEvents grpFieldType As System.Windows.Forms.GroupBox
    Friend WithEvents rdoDisplay As System.Windows.Forms.RadioButton
    Friend WithEvents rdoOptional As System.Windows.Forms.RadioButton
    Friend WithEvents rdoProcess As System.Windows.Forms.RadioButton
    Friend WithEvents rdoRequired As System.Windows.Forms.RadioButton
    Friend WithEvents cboDataType As System.Windows.Forms.ComboBox
    Friend WithEvents InitTextBox As System.Windows.Forms.TextBox
    Friend WithEvents btnDisplayProcessingSpecs As System.Windows.Forms.Button
    Friend WithEvents btnPrev As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents lblProcessingSpecs As System.Windows.Forms.Label
    Friend WithEvents ProcspeclistBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents ProcspeclistDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents lblForm As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TransmitOnlyCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents lblFormID As System.Windows.Forms.Label
    Friend WithEvents LengthLabel1 As System.Windows.Forms.Label
    Friend WithEvents AliasLabel1 As System.Windows.Forms.Label
    Friend WithEvents YLabel1 As System.Windows.Forms.Label
    Friend WithEvents XLabel1 As System.Windows.Forms.Label
    Friend WithEvents IdLabel1 As System.Windows.Forms.Label
End Class
