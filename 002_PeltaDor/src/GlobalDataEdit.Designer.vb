<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GlobalDataEdit
    Inherits PeltaDor.WinPart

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
        Dim FirstFormLabel As System.Windows.Forms.Label
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim WindowLineLabel As System.Windows.Forms.Label
        Dim CompiledLabel As System.Windows.Forms.Label
        Dim BELTEVAN2XMLVersionLabel As System.Windows.Forms.Label
        Dim EZVXMLVersionLabel As System.Windows.Forms.Label
        Dim IDLabel As System.Windows.Forms.Label
        Dim MaxDataLabel As System.Windows.Forms.Label
        Dim MaxFieldsLabel As System.Windows.Forms.Label
        Dim NumFormsLabel As System.Windows.Forms.Label
        Dim NumSaveFieldsLabel As System.Windows.Forms.Label
        Dim FieldNameLengthLabel As System.Windows.Forms.Label
        Dim FKeysLabelLengthLabel As System.Windows.Forms.Label
        Dim FormNameLengthLabel As System.Windows.Forms.Label
        Dim GlobalFieldNameLengthLabel As System.Windows.Forms.Label
        Dim lblPeltaDorVersion As System.Windows.Forms.Label
        Me.SaveButton = New System.Windows.Forms.Button
        Me.ApplyButton = New System.Windows.Forms.Button
        Me.CancelButton = New System.Windows.Forms.Button
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GlobalDataBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.FunctionkeylistBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.GlobalFieldListBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.FirstFormTextBox = New System.Windows.Forms.TextBox
        Me.chkWABlink = New System.Windows.Forms.CheckBox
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
        Me.WindowLineNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnAddSaveField = New System.Windows.Forms.Button
        Me.dgvGlobalFieldList = New System.Windows.Forms.DataGridView
        Me.dgvGFLName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.dgvGFLLength = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.dgvGFLType = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.dgvGFLInit = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colDeleteSaveField = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.btnCenterLabels = New System.Windows.Forms.Button
        Me.btnRemoveFunctionKeys = New System.Windows.Forms.Button
        Me.btnAddFunctionKeys = New System.Windows.Forms.Button
        Me.FunctionKeysDataGridView = New System.Windows.Forms.DataGridView
        Me.FKeyNumDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Label1DataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Label2DataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.lblConvTo = New System.Windows.Forms.Label
        Me.lblConvFrom = New System.Windows.Forms.Label
        Me.lblConvType = New System.Windows.Forms.Label
        Me.btnDeleteARB = New System.Windows.Forms.Button
        Me.btnAddARB = New System.Windows.Forms.Button
        Me.GlobalARBDataGridView = New System.Windows.Forms.DataGridView
        Me.ConversionTypeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ConversionFromDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ConversionToDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.GlobalARBBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.GlobalFieldNameLengthLabel1 = New System.Windows.Forms.Label
        Me.FormNameLengthLabel1 = New System.Windows.Forms.Label
        Me.FKeysLabelLengthLabel1 = New System.Windows.Forms.Label
        Me.FieldNameLengthLabel1 = New System.Windows.Forms.Label
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.PeltaDorVersionLabel = New System.Windows.Forms.Label
        Me.lblNumSaveFields = New System.Windows.Forms.Label
        Me.NumFormsLabel1 = New System.Windows.Forms.Label
        Me.MaxFieldsLabel1 = New System.Windows.Forms.Label
        Me.MaxDataLabel1 = New System.Windows.Forms.Label
        Me.IDLabel1 = New System.Windows.Forms.Label
        Me.EZVXMLVersionLabel1 = New System.Windows.Forms.Label
        Me.BELTEVAN2XMLVersionLabel1 = New System.Windows.Forms.Label
        Me.Compiled = New System.Windows.Forms.Label
        Me.lblForm = New System.Windows.Forms.Label
        FirstFormLabel = New System.Windows.Forms.Label
        WindowLineLabel = New System.Windows.Forms.Label
        CompiledLabel = New System.Windows.Forms.Label
        BELTEVAN2XMLVersionLabel = New System.Windows.Forms.Label
        EZVXMLVersionLabel = New System.Windows.Forms.Label
        IDLabel = New System.Windows.Forms.Label
        MaxDataLabel = New System.Windows.Forms.Label
        MaxFieldsLabel = New System.Windows.Forms.Label
        NumFormsLabel = New System.Windows.Forms.Label
        NumSaveFieldsLabel = New System.Windows.Forms.Label
        FieldNameLengthLabel = New System.Windows.Forms.Label
        FKeysLabelLengthLabel = New System.Windows.Forms.Label
        FormNameLengthLabel = New System.Windows.Forms.Label
        GlobalFieldNameLengthLabel = New System.Windows.Forms.Label
        lblPeltaDorVersion = New System.Windows.Forms.Label
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GlobalDataBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FunctionkeylistBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GlobalFieldListBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpbWindowAttributes.SuspendLayout()
        Me.gpbFieldAttributes.SuspendLayout()
        Me.gpbErrorAttributes.SuspendLayout()
        CType(Me.WindowLineNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.dgvGlobalFieldList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.FunctionKeysDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.GlobalARBDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GlobalARBBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.SuspendLayout()
        '
        'FirstFormLabel
        '
        FirstFormLabel.AutoSize = True
        FirstFormLabel.Location = New System.Drawing.Point(22, 20)
        FirstFormLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        FirstFormLabel.Name = "FirstFormLabel"
        FirstFormLabel.Size = New System.Drawing.Size(55, 13)
        FirstFormLabel.TabIndex = 43
        FirstFormLabel.Text = "First Form:"
        '
        'WindowLineLabel
        '
        WindowLineLabel.AutoSize = True
        WindowLineLabel.Location = New System.Drawing.Point(22, 45)
        WindowLineLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        WindowLineLabel.Name = "WindowLineLabel"
        WindowLineLabel.Size = New System.Drawing.Size(72, 13)
        WindowLineLabel.TabIndex = 79
        WindowLineLabel.Text = "Window Line:"
        '
        'CompiledLabel
        '
        CompiledLabel.AutoSize = True
        CompiledLabel.Location = New System.Drawing.Point(28, 23)
        CompiledLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        CompiledLabel.Name = "CompiledLabel"
        CompiledLabel.Size = New System.Drawing.Size(53, 13)
        CompiledLabel.TabIndex = 0
        CompiledLabel.Text = "Compiled:"
        '
        'BELTEVAN2XMLVersionLabel
        '
        BELTEVAN2XMLVersionLabel.AutoSize = True
        BELTEVAN2XMLVersionLabel.Location = New System.Drawing.Point(28, 50)
        BELTEVAN2XMLVersionLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        BELTEVAN2XMLVersionLabel.Name = "BELTEVAN2XMLVersionLabel"
        BELTEVAN2XMLVersionLabel.Size = New System.Drawing.Size(94, 13)
        BELTEVAN2XMLVersionLabel.TabIndex = 2
        BELTEVAN2XMLVersionLabel.Text = "BELTEVAN2XMLVersion:"
        '
        'EZVXMLVersionLabel
        '
        EZVXMLVersionLabel.AutoSize = True
        EZVXMLVersionLabel.Location = New System.Drawing.Point(28, 76)
        EZVXMLVersionLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        EZVXMLVersionLabel.Name = "EZVXMLVersionLabel"
        EZVXMLVersionLabel.Size = New System.Drawing.Size(88, 13)
        EZVXMLVersionLabel.TabIndex = 4
        EZVXMLVersionLabel.Text = "EZVXMLVersion:"
        '
        'IDLabel
        '
        IDLabel.AutoSize = True
        IDLabel.Location = New System.Drawing.Point(274, 23)
        IDLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        IDLabel.Name = "IDLabel"
        IDLabel.Size = New System.Drawing.Size(21, 13)
        IDLabel.TabIndex = 14
        IDLabel.Text = "ID:"
        '
        'MaxDataLabel
        '
        MaxDataLabel.AutoSize = True
        MaxDataLabel.Location = New System.Drawing.Point(274, 50)
        MaxDataLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        MaxDataLabel.Name = "MaxDataLabel"
        MaxDataLabel.Size = New System.Drawing.Size(56, 13)
        MaxDataLabel.TabIndex = 16
        MaxDataLabel.Text = "Max Data:"
        '
        'MaxFieldsLabel
        '
        MaxFieldsLabel.AutoSize = True
        MaxFieldsLabel.Location = New System.Drawing.Point(274, 76)
        MaxFieldsLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        MaxFieldsLabel.Name = "MaxFieldsLabel"
        MaxFieldsLabel.Size = New System.Drawing.Size(60, 13)
        MaxFieldsLabel.TabIndex = 18
        MaxFieldsLabel.Text = "Max Fields:"
        '
        'NumFormsLabel
        '
        NumFormsLabel.AutoSize = True
        NumFormsLabel.Location = New System.Drawing.Point(274, 103)
        NumFormsLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        NumFormsLabel.Name = "NumFormsLabel"
        NumFormsLabel.Size = New System.Drawing.Size(63, 13)
        NumFormsLabel.TabIndex = 20
        NumFormsLabel.Text = "Num Forms:"
        '
        'NumSaveFieldsLabel
        '
        NumSaveFieldsLabel.AutoSize = True
        NumSaveFieldsLabel.Location = New System.Drawing.Point(274, 130)
        NumSaveFieldsLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        NumSaveFieldsLabel.Name = "NumSaveFieldsLabel"
        NumSaveFieldsLabel.Size = New System.Drawing.Size(90, 13)
        NumSaveFieldsLabel.TabIndex = 22
        NumSaveFieldsLabel.Text = "Num Save Fields:"
        '
        'FieldNameLengthLabel
        '
        FieldNameLengthLabel.AutoSize = True
        FieldNameLengthLabel.Location = New System.Drawing.Point(50, 31)
        FieldNameLengthLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        FieldNameLengthLabel.Name = "FieldNameLengthLabel"
        FieldNameLengthLabel.Size = New System.Drawing.Size(99, 13)
        FieldNameLengthLabel.TabIndex = 0
        FieldNameLengthLabel.Text = "Field Name Length:"
        '
        'FKeysLabelLengthLabel
        '
        FKeysLabelLengthLabel.AutoSize = True
        FKeysLabelLengthLabel.Location = New System.Drawing.Point(50, 58)
        FKeysLabelLengthLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        FKeysLabelLengthLabel.Name = "FKeysLabelLengthLabel"
        FKeysLabelLengthLabel.Size = New System.Drawing.Size(104, 13)
        FKeysLabelLengthLabel.TabIndex = 2
        FKeysLabelLengthLabel.Text = "FKeys Label Length:"
        '
        'FormNameLengthLabel
        '
        FormNameLengthLabel.AutoSize = True
        FormNameLengthLabel.Location = New System.Drawing.Point(50, 84)
        FormNameLengthLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        FormNameLengthLabel.Name = "FormNameLengthLabel"
        FormNameLengthLabel.Size = New System.Drawing.Size(100, 13)
        FormNameLengthLabel.TabIndex = 4
        FormNameLengthLabel.Text = "Form Name Length:"
        '
        'GlobalFieldNameLengthLabel
        '
        GlobalFieldNameLengthLabel.AutoSize = True
        GlobalFieldNameLengthLabel.Location = New System.Drawing.Point(50, 111)
        GlobalFieldNameLengthLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        GlobalFieldNameLengthLabel.Name = "GlobalFieldNameLengthLabel"
        GlobalFieldNameLengthLabel.Size = New System.Drawing.Size(132, 13)
        GlobalFieldNameLengthLabel.TabIndex = 6
        GlobalFieldNameLengthLabel.Text = "Global Field Name Length:"
        '
        'lblPeltaDorVersion
        '
        lblPeltaDorVersion.AutoSize = True
        lblPeltaDorVersion.Location = New System.Drawing.Point(28, 103)
        lblPeltaDorVersion.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        lblPeltaDorVersion.Name = "lblPeltaDorVersion"
        lblPeltaDorVersion.Size = New System.Drawing.Size(114, 13)
        lblPeltaDorVersion.TabIndex = 24
        lblPeltaDorVersion.Text = "BELTEVAN Designer Version:"
        '
        'SaveButton
        '
        Me.SaveButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SaveButton.Location = New System.Drawing.Point(671, 86)
        Me.SaveButton.Margin = New System.Windows.Forms.Padding(2)
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(104, 23)
        Me.SaveButton.TabIndex = 23
        Me.SaveButton.Text = "Save && Exit"
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'ApplyButton
        '
        Me.ApplyButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ApplyButton.Location = New System.Drawing.Point(671, 114)
        Me.ApplyButton.Margin = New System.Windows.Forms.Padding(2)
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.Size = New System.Drawing.Size(104, 22)
        Me.ApplyButton.TabIndex = 24
        Me.ApplyButton.Text = "Save"
        Me.ApplyButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        Me.CancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelButton.CausesValidation = False
        Me.CancelButton.Location = New System.Drawing.Point(671, 141)
        Me.CancelButton.Margin = New System.Windows.Forms.Padding(2)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(104, 23)
        Me.CancelButton.TabIndex = 25
        Me.CancelButton.Text = "Cancel && Exit"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.ErrorProvider1.ContainerControl = Me
        Me.ErrorProvider1.DataSource = Me.GlobalDataBindingSource
        '
        'GlobalDataBindingSource
        '
        Me.GlobalDataBindingSource.DataSource = GetType(JalreNor.Library.GlobalData)
        '
        'FunctionkeylistBindingSource
        '
        Me.FunctionkeylistBindingSource.DataMember = "Functionkeylist"
        Me.FunctionkeylistBindingSource.DataSource = Me.GlobalDataBindingSource
        '
        'GlobalFieldListBindingSource
        '
        Me.GlobalFieldListBindingSource.AllowNew = False
        Me.GlobalFieldListBindingSource.DataSource = GetType(JalreNor.Library.GlobalField)
        '
        'FirstFormTextBox
        '
        Me.FirstFormTextBox.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.FirstFormTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.GlobalDataBindingSource, "FirstForm", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.FirstFormTextBox.Location = New System.Drawing.Point(119, 20)
        Me.FirstFormTextBox.Margin = New System.Windows.Forms.Padding(2)
        Me.FirstFormTextBox.Name = "FirstFormTextBox"
        Me.FirstFormTextBox.Size = New System.Drawing.Size(134, 20)
        Me.FirstFormTextBox.TabIndex = 44
        '
        'chkWABlink
        '
        Me.chkWABlink.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.GlobalDataBindingSource, "Windowattributes.Blink", True))
        Me.chkWABlink.Location = New System.Drawing.Point(7, 17)
        Me.chkWABlink.Margin = New System.Windows.Forms.Padding(2)
        Me.chkWABlink.Name = "chkWABlink"
        Me.chkWABlink.Size = New System.Drawing.Size(78, 20)
        Me.chkWABlink.TabIndex = 54
        Me.chkWABlink.Text = "Blink"
        '
        'chkWAHalfbright
        '
        Me.chkWAHalfbright.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.GlobalDataBindingSource, "Windowattributes.Halfbright", True))
        Me.chkWAHalfbright.Location = New System.Drawing.Point(7, 40)
        Me.chkWAHalfbright.Margin = New System.Windows.Forms.Padding(2)
        Me.chkWAHalfbright.Name = "chkWAHalfbright"
        Me.chkWAHalfbright.Size = New System.Drawing.Size(78, 20)
        Me.chkWAHalfbright.TabIndex = 56
        Me.chkWAHalfbright.Text = "Halfbright"
        '
        'chkWAInverse
        '
        Me.chkWAInverse.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.GlobalDataBindingSource, "Windowattributes.Inverse", True))
        Me.chkWAInverse.Location = New System.Drawing.Point(7, 64)
        Me.chkWAInverse.Margin = New System.Windows.Forms.Padding(2)
        Me.chkWAInverse.Name = "chkWAInverse"
        Me.chkWAInverse.Size = New System.Drawing.Size(78, 20)
        Me.chkWAInverse.TabIndex = 58
        Me.chkWAInverse.Text = "Inverse"
        '
        'chkWAUnderline
        '
        Me.chkWAUnderline.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.GlobalDataBindingSource, "Windowattributes.Underline", True))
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
        Me.gpbWindowAttributes.Location = New System.Drawing.Point(25, 73)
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
        Me.gpbFieldAttributes.Location = New System.Drawing.Point(320, 73)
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
        Me.chkFABlink.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.GlobalDataBindingSource, "Fieldattributes.Blink", True))
        Me.chkFABlink.Location = New System.Drawing.Point(4, 17)
        Me.chkFABlink.Margin = New System.Windows.Forms.Padding(2)
        Me.chkFABlink.Name = "chkFABlink"
        Me.chkFABlink.Size = New System.Drawing.Size(78, 20)
        Me.chkFABlink.TabIndex = 70
        Me.chkFABlink.Text = "Blink"
        '
        'chkFAHalfbright
        '
        Me.chkFAHalfbright.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.GlobalDataBindingSource, "Fieldattributes.Halfbright", True))
        Me.chkFAHalfbright.Location = New System.Drawing.Point(4, 41)
        Me.chkFAHalfbright.Margin = New System.Windows.Forms.Padding(2)
        Me.chkFAHalfbright.Name = "chkFAHalfbright"
        Me.chkFAHalfbright.Size = New System.Drawing.Size(78, 20)
        Me.chkFAHalfbright.TabIndex = 71
        Me.chkFAHalfbright.Text = "Halfbright"
        '
        'chkFAInverse
        '
        Me.chkFAInverse.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.GlobalDataBindingSource, "Fieldattributes.Inverse", True))
        Me.chkFAInverse.Location = New System.Drawing.Point(4, 63)
        Me.chkFAInverse.Margin = New System.Windows.Forms.Padding(2)
        Me.chkFAInverse.Name = "chkFAInverse"
        Me.chkFAInverse.Size = New System.Drawing.Size(78, 20)
        Me.chkFAInverse.TabIndex = 72
        Me.chkFAInverse.Text = "Inverse"
        '
        'chkFASecurity
        '
        Me.chkFASecurity.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.GlobalDataBindingSource, "Fieldattributes.Security", True))
        Me.chkFASecurity.Location = New System.Drawing.Point(4, 111)
        Me.chkFASecurity.Margin = New System.Windows.Forms.Padding(2)
        Me.chkFASecurity.Name = "chkFASecurity"
        Me.chkFASecurity.Size = New System.Drawing.Size(78, 20)
        Me.chkFASecurity.TabIndex = 73
        Me.chkFASecurity.Text = "Security"
        '
        'chkFAUnderline
        '
        Me.chkFAUnderline.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.GlobalDataBindingSource, "Fieldattributes.Underline", True))
        Me.chkFAUnderline.Location = New System.Drawing.Point(4, 88)
        Me.chkFAUnderline.Margin = New System.Windows.Forms.Padding(2)
        Me.chkFAUnderline.Name = "chkFAUnderline"
        Me.chkFAUnderline.Size = New System.Drawing.Size(78, 20)
        Me.chkFAUnderline.TabIndex = 74
        Me.chkFAUnderline.Text = "Underline"
        '
        'chkEABlink
        '
        Me.chkEABlink.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.GlobalDataBindingSource, "Errorattributes.Blink", True))
        Me.chkEABlink.Location = New System.Drawing.Point(4, 17)
        Me.chkEABlink.Margin = New System.Windows.Forms.Padding(2)
        Me.chkEABlink.Name = "chkEABlink"
        Me.chkEABlink.Size = New System.Drawing.Size(78, 20)
        Me.chkEABlink.TabIndex = 72
        Me.chkEABlink.Text = "Blink"
        '
        'chkEAHalfbright
        '
        Me.chkEAHalfbright.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.GlobalDataBindingSource, "Errorattributes.Halfbright", True))
        Me.chkEAHalfbright.Location = New System.Drawing.Point(4, 41)
        Me.chkEAHalfbright.Margin = New System.Windows.Forms.Padding(2)
        Me.chkEAHalfbright.Name = "chkEAHalfbright"
        Me.chkEAHalfbright.Size = New System.Drawing.Size(78, 20)
        Me.chkEAHalfbright.TabIndex = 74
        Me.chkEAHalfbright.Text = "Halfbright"
        '
        'chkEAInverse
        '
        Me.chkEAInverse.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.GlobalDataBindingSource, "Errorattributes.Inverse", True))
        Me.chkEAInverse.Location = New System.Drawing.Point(4, 64)
        Me.chkEAInverse.Margin = New System.Windows.Forms.Padding(2)
        Me.chkEAInverse.Name = "chkEAInverse"
        Me.chkEAInverse.Size = New System.Drawing.Size(78, 20)
        Me.chkEAInverse.TabIndex = 76
        Me.chkEAInverse.Text = "Inverse"
        '
        'chkEAUnderline
        '
        Me.chkEAUnderline.DataBindings.Add(New System.Windows.Forms.Binding("Checked", Me.GlobalDataBindingSource, "Errorattributes.Underline", True))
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
        Me.gpbErrorAttributes.Location = New System.Drawing.Point(174, 73)
        Me.gpbErrorAttributes.Margin = New System.Windows.Forms.Padding(2)
        Me.gpbErrorAttributes.Name = "gpbErrorAttributes"
        Me.gpbErrorAttributes.Padding = New System.Windows.Forms.Padding(2)
        Me.gpbErrorAttributes.Size = New System.Drawing.Size(134, 116)
        Me.gpbErrorAttributes.TabIndex = 79
        Me.gpbErrorAttributes.TabStop = False
        Me.gpbErrorAttributes.Text = "Error Attributes"
        '
        'WindowLineNumericUpDown
        '
        Me.WindowLineNumericUpDown.DataBindings.Add(New System.Windows.Forms.Binding("Value", Me.GlobalDataBindingSource, "WindowLine", True))
        Me.WindowLineNumericUpDown.Location = New System.Drawing.Point(119, 43)
        Me.WindowLineNumericUpDown.Margin = New System.Windows.Forms.Padding(2)
        Me.WindowLineNumericUpDown.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.WindowLineNumericUpDown.Name = "WindowLineNumericUpDown"
        Me.WindowLineNumericUpDown.Size = New System.Drawing.Size(38, 20)
        Me.WindowLineNumericUpDown.TabIndex = 80
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Location = New System.Drawing.Point(25, 216)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(2)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(750, 248)
        Me.TabControl1.TabIndex = 81
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.btnDelete)
        Me.TabPage1.Controls.Add(Me.btnAddSaveField)
        Me.TabPage1.Controls.Add(Me.dgvGlobalFieldList)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(2)
        Me.TabPage1.Size = New System.Drawing.Size(742, 222)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Save Fields"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.Location = New System.Drawing.Point(681, 32)
        Me.btnDelete.Margin = New System.Windows.Forms.Padding(2)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(56, 23)
        Me.btnDelete.TabIndex = 43
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnAddSaveField
        '
        Me.btnAddSaveField.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddSaveField.Location = New System.Drawing.Point(681, 5)
        Me.btnAddSaveField.Margin = New System.Windows.Forms.Padding(2)
        Me.btnAddSaveField.Name = "btnAddSaveField"
        Me.btnAddSaveField.Size = New System.Drawing.Size(56, 23)
        Me.btnAddSaveField.TabIndex = 42
        Me.btnAddSaveField.Text = "Add"
        Me.btnAddSaveField.UseVisualStyleBackColor = True
        '
        'dgvGlobalFieldList
        '
        Me.dgvGlobalFieldList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvGlobalFieldList.AutoGenerateColumns = False
        Me.dgvGlobalFieldList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgvGFLName, Me.dgvGFLLength, Me.dgvGFLType, Me.dgvGFLInit, Me.colDeleteSaveField})
        Me.dgvGlobalFieldList.DataSource = Me.GlobalFieldListBindingSource
        Me.dgvGlobalFieldList.Location = New System.Drawing.Point(2, 2)
        Me.dgvGlobalFieldList.Margin = New System.Windows.Forms.Padding(2)
        Me.dgvGlobalFieldList.Name = "dgvGlobalFieldList"
        Me.dgvGlobalFieldList.RowTemplate.Height = 24
        Me.dgvGlobalFieldList.Size = New System.Drawing.Size(662, 214)
        Me.dgvGlobalFieldList.TabIndex = 41
        '
        'dgvGFLName
        '
        Me.dgvGFLName.DataPropertyName = "FieldName"
        DataGridViewCellStyle1.Format = "ToUpper"
        DataGridViewCellStyle1.NullValue = Nothing
        Me.dgvGFLName.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvGFLName.HeaderText = "Save Field Name"
        Me.dgvGFLName.MaxInputLength = 15
        Me.dgvGFLName.Name = "dgvGFLName"
        Me.dgvGFLName.Width = 150
        '
        'dgvGFLLength
        '
        Me.dgvGFLLength.DataPropertyName = "Length"
        Me.dgvGFLLength.HeaderText = "Length"
        Me.dgvGFLLength.Name = "dgvGFLLength"
        Me.dgvGFLLength.Width = 60
        '
        'dgvGFLType
        '
        Me.dgvGFLType.DataPropertyName = "Type"
        Me.dgvGFLType.HeaderText = "Type"
        Me.dgvGFLType.Items.AddRange(New Object() {"CHAR", "DIG", "DMY", "MDY", "YMD", "IMP0", "IMP1", "IMP2", "IMP3", "IMP4", "IMP5", "IMP6", "IMP7", "IMP8", "IMP9", "NUM", "NUM0", "NUM1", "NUM2", "NUM3", "NUM4", "NUM5", "NUM6", "NUM7", "NUM8", "NUM9"})
        Me.dgvGFLType.Name = "dgvGFLType"
        Me.dgvGFLType.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvGFLType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.dgvGFLType.Width = 85
        '
        'dgvGFLInit
        '
        Me.dgvGFLInit.DataPropertyName = "Init"
        Me.dgvGFLInit.HeaderText = "Init"
        Me.dgvGFLInit.Name = "dgvGFLInit"
        Me.dgvGFLInit.Width = 275
        '
        'colDeleteSaveField
        '
        Me.colDeleteSaveField.HeaderText = "Del"
        Me.colDeleteSaveField.Name = "colDeleteSaveField"
        Me.colDeleteSaveField.Width = 35
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(-238, -4)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 40
        Me.Label1.Text = "Save Fields:"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.btnCenterLabels)
        Me.TabPage2.Controls.Add(Me.btnRemoveFunctionKeys)
        Me.TabPage2.Controls.Add(Me.btnAddFunctionKeys)
        Me.TabPage2.Controls.Add(Me.FunctionKeysDataGridView)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(2)
        Me.TabPage2.Size = New System.Drawing.Size(742, 222)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Function Keys"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'btnCenterLabels
        '
        Me.btnCenterLabels.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCenterLabels.Enabled = False
        Me.btnCenterLabels.Location = New System.Drawing.Point(681, 60)
        Me.btnCenterLabels.Margin = New System.Windows.Forms.Padding(2)
        Me.btnCenterLabels.Name = "btnCenterLabels"
        Me.btnCenterLabels.Size = New System.Drawing.Size(56, 23)
        Me.btnCenterLabels.TabIndex = 44
        Me.btnCenterLabels.Text = "&Center"
        Me.btnCenterLabels.UseVisualStyleBackColor = True
        '
        'btnRemoveFunctionKeys
        '
        Me.btnRemoveFunctionKeys.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveFunctionKeys.Enabled = False
        Me.btnRemoveFunctionKeys.Location = New System.Drawing.Point(681, 32)
        Me.btnRemoveFunctionKeys.Margin = New System.Windows.Forms.Padding(2)
        Me.btnRemoveFunctionKeys.Name = "btnRemoveFunctionKeys"
        Me.btnRemoveFunctionKeys.Size = New System.Drawing.Size(56, 23)
        Me.btnRemoveFunctionKeys.TabIndex = 43
        Me.btnRemoveFunctionKeys.Text = "Delete"
        Me.btnRemoveFunctionKeys.UseVisualStyleBackColor = True
        '
        'btnAddFunctionKeys
        '
        Me.btnAddFunctionKeys.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddFunctionKeys.Location = New System.Drawing.Point(681, 5)
        Me.btnAddFunctionKeys.Margin = New System.Windows.Forms.Padding(2)
        Me.btnAddFunctionKeys.Name = "btnAddFunctionKeys"
        Me.btnAddFunctionKeys.Size = New System.Drawing.Size(56, 23)
        Me.btnAddFunctionKeys.TabIndex = 42
        Me.btnAddFunctionKeys.Text = "Add"
        Me.btnAddFunctionKeys.UseVisualStyleBackColor = True
        '
        'FunctionKeysDataGridView
        '
        Me.FunctionKeysDataGridView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FunctionKeysDataGridView.AutoGenerateColumns = False
        Me.FunctionKeysDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.FKeyNumDataGridViewTextBoxColumn, Me.Label1DataGridViewTextBoxColumn, Me.Label2DataGridViewTextBoxColumn})
        Me.FunctionKeysDataGridView.DataSource = Me.FunctionkeylistBindingSource
        Me.FunctionKeysDataGridView.Location = New System.Drawing.Point(4, 5)
        Me.FunctionKeysDataGridView.Margin = New System.Windows.Forms.Padding(2)
        Me.FunctionKeysDataGridView.Name = "FunctionKeysDataGridView"
        Me.FunctionKeysDataGridView.RowHeadersVisible = False
        Me.FunctionKeysDataGridView.RowTemplate.Height = 24
        Me.FunctionKeysDataGridView.Size = New System.Drawing.Size(331, 217)
        Me.FunctionKeysDataGridView.TabIndex = 40
        '
        'FKeyNumDataGridViewTextBoxColumn
        '
        Me.FKeyNumDataGridViewTextBoxColumn.DataPropertyName = "FKeyNum"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.FKeyNumDataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle2
        Me.FKeyNumDataGridViewTextBoxColumn.HeaderText = "Key No"
        Me.FKeyNumDataGridViewTextBoxColumn.Name = "FKeyNumDataGridViewTextBoxColumn"
        Me.FKeyNumDataGridViewTextBoxColumn.ReadOnly = True
        '
        'Label1DataGridViewTextBoxColumn
        '
        Me.Label1DataGridViewTextBoxColumn.DataPropertyName = "Label1"
        DataGridViewCellStyle3.Font = New System.Drawing.Font("r_ansi", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1DataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle3
        Me.Label1DataGridViewTextBoxColumn.HeaderText = "Label 1"
        Me.Label1DataGridViewTextBoxColumn.MaxInputLength = 8
        Me.Label1DataGridViewTextBoxColumn.Name = "Label1DataGridViewTextBoxColumn"
        '
        'Label2DataGridViewTextBoxColumn
        '
        Me.Label2DataGridViewTextBoxColumn.DataPropertyName = "Label2"
        DataGridViewCellStyle4.Font = New System.Drawing.Font("r_ansi", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2DataGridViewTextBoxColumn.DefaultCellStyle = DataGridViewCellStyle4
        Me.Label2DataGridViewTextBoxColumn.HeaderText = "Label 2"
        Me.Label2DataGridViewTextBoxColumn.MaxInputLength = 8
        Me.Label2DataGridViewTextBoxColumn.Name = "Label2DataGridViewTextBoxColumn"
        '
        'TabPage3
        '
        Me.TabPage3.AutoScroll = True
        Me.TabPage3.Controls.Add(Me.lblConvTo)
        Me.TabPage3.Controls.Add(Me.lblConvFrom)
        Me.TabPage3.Controls.Add(Me.lblConvType)
        Me.TabPage3.Controls.Add(Me.btnDeleteARB)
        Me.TabPage3.Controls.Add(Me.btnAddARB)
        Me.TabPage3.Controls.Add(Me.GlobalARBDataGridView)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(742, 222)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Application Ready Buffer"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'lblConvTo
        '
        Me.lblConvTo.AutoSize = True
        Me.lblConvTo.Location = New System.Drawing.Point(185, 186)
        Me.lblConvTo.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblConvTo.Name = "lblConvTo"
        Me.lblConvTo.Size = New System.Drawing.Size(37, 13)
        Me.lblConvTo.TabIndex = 5
        Me.lblConvTo.Text = "CHAR"
        '
        'lblConvFrom
        '
        Me.lblConvFrom.AutoSize = True
        Me.lblConvFrom.Location = New System.Drawing.Point(112, 186)
        Me.lblConvFrom.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblConvFrom.Name = "lblConvFrom"
        Me.lblConvFrom.Size = New System.Drawing.Size(55, 13)
        Me.lblConvFrom.TabIndex = 4
        Me.lblConvFrom.Text = "YYMMDD"
        '
        'lblConvType
        '
        Me.lblConvType.AutoSize = True
        Me.lblConvType.Location = New System.Drawing.Point(37, 186)
        Me.lblConvType.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblConvType.Name = "lblConvType"
        Me.lblConvType.Size = New System.Drawing.Size(75, 13)
        Me.lblConvType.TabIndex = 3
        Me.lblConvType.Text = "App to Screen"
        '
        'btnDeleteARB
        '
        Me.btnDeleteARB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteARB.Location = New System.Drawing.Point(681, 32)
        Me.btnDeleteARB.Margin = New System.Windows.Forms.Padding(2)
        Me.btnDeleteARB.Name = "btnDeleteARB"
        Me.btnDeleteARB.Size = New System.Drawing.Size(56, 23)
        Me.btnDeleteARB.TabIndex = 2
        Me.btnDeleteARB.Text = "Delete"
        Me.btnDeleteARB.UseVisualStyleBackColor = True
        '
        'btnAddARB
        '
        Me.btnAddARB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddARB.Location = New System.Drawing.Point(681, 5)
        Me.btnAddARB.Margin = New System.Windows.Forms.Padding(2)
        Me.btnAddARB.Name = "btnAddARB"
        Me.btnAddARB.Size = New System.Drawing.Size(56, 23)
        Me.btnAddARB.TabIndex = 1
        Me.btnAddARB.Text = "Add"
        Me.btnAddARB.UseVisualStyleBackColor = True
        '
        'GlobalARBDataGridView
        '
        Me.GlobalARBDataGridView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GlobalARBDataGridView.AutoGenerateColumns = False
        Me.GlobalARBDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ConversionTypeDataGridViewTextBoxColumn, Me.ConversionFromDataGridViewTextBoxColumn, Me.ConversionToDataGridViewTextBoxColumn})
        Me.GlobalARBDataGridView.DataSource = Me.GlobalARBBindingSource
        Me.GlobalARBDataGridView.Location = New System.Drawing.Point(4, 5)
        Me.GlobalARBDataGridView.Margin = New System.Windows.Forms.Padding(2)
        Me.GlobalARBDataGridView.Name = "GlobalARBDataGridView"
        Me.GlobalARBDataGridView.RowTemplate.Height = 24
        Me.GlobalARBDataGridView.Size = New System.Drawing.Size(389, 179)
        Me.GlobalARBDataGridView.TabIndex = 0
        '
        'ConversionTypeDataGridViewTextBoxColumn
        '
        Me.ConversionTypeDataGridViewTextBoxColumn.DataPropertyName = "ConversionType"
        Me.ConversionTypeDataGridViewTextBoxColumn.HeaderText = "Conversion Type"
        Me.ConversionTypeDataGridViewTextBoxColumn.Name = "ConversionTypeDataGridViewTextBoxColumn"
        Me.ConversionTypeDataGridViewTextBoxColumn.ReadOnly = True
        '
        'ConversionFromDataGridViewTextBoxColumn
        '
        Me.ConversionFromDataGridViewTextBoxColumn.DataPropertyName = "ConversionFrom"
        Me.ConversionFromDataGridViewTextBoxColumn.HeaderText = "From"
        Me.ConversionFromDataGridViewTextBoxColumn.Name = "ConversionFromDataGridViewTextBoxColumn"
        Me.ConversionFromDataGridViewTextBoxColumn.ReadOnly = True
        '
        'ConversionToDataGridViewTextBoxColumn
        '
        Me.ConversionToDataGridViewTextBoxColumn.DataPropertyName = "ConversionTo"
        Me.ConversionToDataGridViewTextBoxColumn.HeaderText = "To"
        Me.ConversionToDataGridViewTextBoxColumn.Name = "ConversionToDataGridViewTextBoxColumn"
        '
        'GlobalARBBindingSource
        '
        Me.GlobalARBBindingSource.DataSource = GetType(JalreNor.Library.GlobalARB)
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(GlobalFieldNameLengthLabel)
        Me.TabPage4.Controls.Add(Me.GlobalFieldNameLengthLabel1)
        Me.TabPage4.Controls.Add(FormNameLengthLabel)
        Me.TabPage4.Controls.Add(Me.FormNameLengthLabel1)
        Me.TabPage4.Controls.Add(FKeysLabelLengthLabel)
        Me.TabPage4.Controls.Add(Me.FKeysLabelLengthLabel1)
        Me.TabPage4.Controls.Add(FieldNameLengthLabel)
        Me.TabPage4.Controls.Add(Me.FieldNameLengthLabel1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(742, 222)
        Me.TabPage4.TabIndex = 4
        Me.TabPage4.Text = "Data Lengths"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GlobalFieldNameLengthLabel1
        '
        Me.GlobalFieldNameLengthLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.GlobalDataBindingSource, "GlobalFieldNameLength", True))
        Me.GlobalFieldNameLengthLabel1.Location = New System.Drawing.Point(186, 111)
        Me.GlobalFieldNameLengthLabel1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.GlobalFieldNameLengthLabel1.Name = "GlobalFieldNameLengthLabel1"
        Me.GlobalFieldNameLengthLabel1.Size = New System.Drawing.Size(93, 19)
        Me.GlobalFieldNameLengthLabel1.TabIndex = 7
        '
        'FormNameLengthLabel1
        '
        Me.FormNameLengthLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.GlobalDataBindingSource, "FormNameLength", True))
        Me.FormNameLengthLabel1.Location = New System.Drawing.Point(186, 84)
        Me.FormNameLengthLabel1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.FormNameLengthLabel1.Name = "FormNameLengthLabel1"
        Me.FormNameLengthLabel1.Size = New System.Drawing.Size(93, 19)
        Me.FormNameLengthLabel1.TabIndex = 5
        '
        'FKeysLabelLengthLabel1
        '
        Me.FKeysLabelLengthLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.GlobalDataBindingSource, "FKeysLabelLength", True))
        Me.FKeysLabelLengthLabel1.Location = New System.Drawing.Point(186, 58)
        Me.FKeysLabelLengthLabel1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.FKeysLabelLengthLabel1.Name = "FKeysLabelLengthLabel1"
        Me.FKeysLabelLengthLabel1.Size = New System.Drawing.Size(93, 19)
        Me.FKeysLabelLengthLabel1.TabIndex = 3
        '
        'FieldNameLengthLabel1
        '
        Me.FieldNameLengthLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.GlobalDataBindingSource, "FieldNameLength", True))
        Me.FieldNameLengthLabel1.Location = New System.Drawing.Point(186, 31)
        Me.FieldNameLengthLabel1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.FieldNameLengthLabel1.Name = "FieldNameLengthLabel1"
        Me.FieldNameLengthLabel1.Size = New System.Drawing.Size(93, 19)
        Me.FieldNameLengthLabel1.TabIndex = 1
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.PeltaDorVersionLabel)
        Me.TabPage5.Controls.Add(lblPeltaDorVersion)
        Me.TabPage5.Controls.Add(NumSaveFieldsLabel)
        Me.TabPage5.Controls.Add(Me.lblNumSaveFields)
        Me.TabPage5.Controls.Add(NumFormsLabel)
        Me.TabPage5.Controls.Add(Me.NumFormsLabel1)
        Me.TabPage5.Controls.Add(MaxFieldsLabel)
        Me.TabPage5.Controls.Add(Me.MaxFieldsLabel1)
        Me.TabPage5.Controls.Add(MaxDataLabel)
        Me.TabPage5.Controls.Add(Me.MaxDataLabel1)
        Me.TabPage5.Controls.Add(IDLabel)
        Me.TabPage5.Controls.Add(Me.IDLabel1)
        Me.TabPage5.Controls.Add(EZVXMLVersionLabel)
        Me.TabPage5.Controls.Add(Me.EZVXMLVersionLabel1)
        Me.TabPage5.Controls.Add(BELTEVAN2XMLVersionLabel)
        Me.TabPage5.Controls.Add(Me.BELTEVAN2XMLVersionLabel1)
        Me.TabPage5.Controls.Add(CompiledLabel)
        Me.TabPage5.Controls.Add(Me.Compiled)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(742, 222)
        Me.TabPage5.TabIndex = 3
        Me.TabPage5.Text = "Other Info"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'PeltaDorVersionLabel
        '
        Me.PeltaDorVersionLabel.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.GlobalDataBindingSource, "PeltaDorVersion", True))
        Me.PeltaDorVersionLabel.Location = New System.Drawing.Point(146, 103)
        Me.PeltaDorVersionLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.PeltaDorVersionLabel.Name = "PeltaDorVersionLabel"
        Me.PeltaDorVersionLabel.Size = New System.Drawing.Size(93, 19)
        Me.PeltaDorVersionLabel.TabIndex = 25
        '
        'lblNumSaveFields
        '
        Me.lblNumSaveFields.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.GlobalDataBindingSource, "NumSaveFields", True))
        Me.lblNumSaveFields.Location = New System.Drawing.Point(374, 130)
        Me.lblNumSaveFields.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblNumSaveFields.Name = "lblNumSaveFields"
        Me.lblNumSaveFields.Size = New System.Drawing.Size(75, 19)
        Me.lblNumSaveFields.TabIndex = 23
        '
        'NumFormsLabel1
        '
        Me.NumFormsLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.GlobalDataBindingSource, "NumForms", True))
        Me.NumFormsLabel1.Location = New System.Drawing.Point(374, 103)
        Me.NumFormsLabel1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.NumFormsLabel1.Name = "NumFormsLabel1"
        Me.NumFormsLabel1.Size = New System.Drawing.Size(75, 19)
        Me.NumFormsLabel1.TabIndex = 21
        '
        'MaxFieldsLabel1
        '
        Me.MaxFieldsLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.GlobalDataBindingSource, "MaxFields", True))
        Me.MaxFieldsLabel1.Location = New System.Drawing.Point(374, 76)
        Me.MaxFieldsLabel1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.MaxFieldsLabel1.Name = "MaxFieldsLabel1"
        Me.MaxFieldsLabel1.Size = New System.Drawing.Size(75, 19)
        Me.MaxFieldsLabel1.TabIndex = 19
        '
        'MaxDataLabel1
        '
        Me.MaxDataLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.GlobalDataBindingSource, "MaxData", True))
        Me.MaxDataLabel1.Location = New System.Drawing.Point(374, 50)
        Me.MaxDataLabel1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.MaxDataLabel1.Name = "MaxDataLabel1"
        Me.MaxDataLabel1.Size = New System.Drawing.Size(75, 19)
        Me.MaxDataLabel1.TabIndex = 17
        '
        'IDLabel1
        '
        Me.IDLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.GlobalDataBindingSource, "ID", True))
        Me.IDLabel1.Location = New System.Drawing.Point(374, 23)
        Me.IDLabel1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.IDLabel1.Name = "IDLabel1"
        Me.IDLabel1.Size = New System.Drawing.Size(75, 19)
        Me.IDLabel1.TabIndex = 15
        '
        'EZVXMLVersionLabel1
        '
        Me.EZVXMLVersionLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.GlobalDataBindingSource, "EZVXMLVersion", True))
        Me.EZVXMLVersionLabel1.Location = New System.Drawing.Point(146, 76)
        Me.EZVXMLVersionLabel1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.EZVXMLVersionLabel1.Name = "EZVXMLVersionLabel1"
        Me.EZVXMLVersionLabel1.Size = New System.Drawing.Size(93, 19)
        Me.EZVXMLVersionLabel1.TabIndex = 5
        '
        'BELTEVAN2XMLVersionLabel1
        '
        Me.BELTEVAN2XMLVersionLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.GlobalDataBindingSource, "BELTEVAN2XMLVersion", True))
        Me.BELTEVAN2XMLVersionLabel1.Location = New System.Drawing.Point(146, 50)
        Me.BELTEVAN2XMLVersionLabel1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.BELTEVAN2XMLVersionLabel1.Name = "BELTEVAN2XMLVersionLabel1"
        Me.BELTEVAN2XMLVersionLabel1.Size = New System.Drawing.Size(93, 19)
        Me.BELTEVAN2XMLVersionLabel1.TabIndex = 3
        '
        'Compiled
        '
        Me.Compiled.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.GlobalDataBindingSource, "Compiled", True))
        Me.Compiled.Location = New System.Drawing.Point(146, 23)
        Me.Compiled.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Compiled.Name = "Compiled"
        Me.Compiled.Size = New System.Drawing.Size(93, 19)
        Me.Compiled.TabIndex = 1
        '
        'lblForm
        '
        Me.lblForm.AutoSize = True
        Me.lblForm.Location = New System.Drawing.Point(22, 0)
        Me.lblForm.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblForm.Name = "lblForm"
        Me.lblForm.Size = New System.Drawing.Size(46, 13)
        Me.lblForm.TabIndex = 82
        Me.lblForm.Text = "BELTEVAN025"
        '
        'GlobalDataEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblForm)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(WindowLineLabel)
        Me.Controls.Add(Me.WindowLineNumericUpDown)
        Me.Controls.Add(Me.gpbErrorAttributes)
        Me.Controls.Add(Me.gpbFieldAttributes)
        Me.Controls.Add(Me.gpbWindowAttributes)
        Me.Controls.Add(FirstFormLabel)
        Me.Controls.Add(Me.FirstFormTextBox)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.ApplyButton)
        Me.Controls.Add(Me.SaveButton)
        Me.Name = "GlobalDataEdit"
        Me.Size = New System.Drawing.Size(806, 522)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GlobalDataBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FunctionkeylistBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GlobalFieldListBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpbWindowAttributes.ResumeLayout(False)
        Me.gpbFieldAttributes.ResumeLayout(False)
        Me.gpbErrorAttributes.ResumeLayout(False)
        CType(Me.WindowLineNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.dgvGlobalFieldList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.FunctionKeysDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.GlobalARBDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GlobalARBBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents ApplyButton As System.Windows.Forms.Button
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GlobalFieldListBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents GlobalDataBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents chkWABlink As System.Windows.Forms.CheckBox
    Friend WithEvents chkWAHalfbright As System.Windows.Forms.CheckBox
    Friend WithEvents chkWAInverse As System.Windows.Forms.CheckBox
    Friend WithEvents chkWAUnderline As System.Windows.Forms.CheckBox
    Friend WithEvents FirstFormTextBox As System.Windows.Forms.TextBox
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
    Friend WithEvents FunctionkeylistBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents WindowLineNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents dgvGlobalFieldList As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents btnRemoveFunctionKeys As System.Windows.Forms.Button
    Friend WithEvents btnAddFunctionKeys As System.Windows.Forms.Button
    Friend WithEvents FunctionKeysDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents lblNumSaveFields As System.Windows.Forms.Label
    Friend WithEvents NumFormsLabel1 As System.Windows.Forms.Label
    Friend WithEvents MaxFieldsLabel1 As System.Windows.Forms.Label
    Friend WithEvents MaxDataLabel1 As System.Windows.Forms.Label
    Friend WithEvents IDLabel1 As System.Windows.Forms.Label
    Friend WithEvents EZVXMLVersionLabel1 As System.Windows.Forms.Label
    Friend WithEvents BELTEVAN2XMLVersionLabel1 As System.Windows.Forms.Label
    Friend WithEvents Compiled As System.Windows.Forms.Label
    Friend WithEvents btnAddSaveField As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents GlobalARBBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents GlobalARBDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents ConversionTypeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ConversionFromDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ConversionToDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnDeleteARB As System.Windows.Forms.Button
    Friend WithEvents btnAddARB As System.Windows.Forms.Button
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents FKeysLabelLengthLabel1 As System.Windows.Forms.Label
    Friend WithEvents FieldNameLengthLabel1 As System.Windows.Forms.Label
    Friend WithEvents GlobalFieldNameLengthLabel1 As System.Windows.Forms.Label
    Friend WithEvents FormNameLengthLabel1 As System.Windows.Forms.Label
    Friend WithEvents lblConvTo As System.Windows.Forms.Label
    Friend WithEvents lblConvFrom As System.Windows.Forms.Label
    Friend WithEvents lblConvType As System.Windows.Forms.Label
    Friend WithEvents btnCenterLabels As System.Windows.Forms.Button
    Friend WithEvents FKeyNumDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label1DataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label2DataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lblForm As System.Windows.Forms.Label
    Friend WithEvents dgvGFLName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvGFLLength As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvGFLType As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents dgvGFLInit As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDeleteSaveField As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents PeltaDorVersionLabel As System.Windows.Forms.Label

End Class
