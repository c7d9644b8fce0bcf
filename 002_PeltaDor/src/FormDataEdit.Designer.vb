<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDataEdit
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
        Dim CommentsLabel As System.Windows.Forms.Label
        Dim dgvCellStyleFunctionKeys As System.Windows.Forms.DataGridViewCellStyle
        Dim dgvFKCellStyle1 As System.Windows.Forms.DataGridViewCellStyle
        Dim dgvCellStyleFunctionKeys2 As System.Windows.Forms.DataGridViewCellStyle
        Me.SaveButton = New System.Windows.Forms.Button
        Me.ApplyButton = New System.Windows.Forms.Button
        Me.CancelButton = New System.Windows.Forms.Button
        Me.FunctionKeysBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.FormDataBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.ARBFieldsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.FieldsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.grpRepeatOption = New System.Windows.Forms.GroupBox
        Me.rdoRepeatOverlaying = New System.Windows.Forms.RadioButton
        Me.rdoRepeatAppending = New System.Windows.Forms.RadioButton
        Me.rdoNoRepeat = New System.Windows.Forms.RadioButton
        Me.grpNextOption = New System.Windows.Forms.GroupBox
        Me.ComboFormDataListComboBox = New System.Windows.Forms.ComboBox
        Me.ComboFormDataListBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.rdoFreezeNextForm = New System.Windows.Forms.RadioButton
        Me.rdoAppendNextForm = New System.Windows.Forms.RadioButton
        Me.rdoClearNextForm = New System.Windows.Forms.RadioButton
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ReproducedFromTextBox = New System.Windows.Forms.TextBox
        Me.CommentsTextBox = New System.Windows.Forms.TextBox
        Me.btnDesign = New System.Windows.Forms.Button
        Me.btnPreviewLayout = New System.Windows.Forms.Button
        Me.NameTextBox = New System.Windows.Forms.TextBox
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn31 = New System.Windows.Forms.DataGridViewLinkColumn
        Me.tabFormData = New System.Windows.Forms.TabControl
        Me.tabFields = New System.Windows.Forms.TabPage
        Me.dgvFields = New System.Windows.Forms.DataGridView
        Me.IdDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewLinkColumn
        Me.NameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.FieldType = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TypeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.LengthDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.AliasDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.tabFunctionKeys = New System.Windows.Forms.TabPage
        Me.btnCenterLabels = New System.Windows.Forms.Button
        Me.btnRemoveFunctionKeys = New System.Windows.Forms.Button
        Me.btnAddFunctionKeys = New System.Windows.Forms.Button
        Me.dgvFunctionKeys = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.tabARB = New System.Windows.Forms.TabPage
        Me.btnAddARBFiller = New System.Windows.Forms.Button
        Me.btnAddARBField = New System.Windows.Forms.Button
        Me.btnMoveDownARB = New System.Windows.Forms.Button
        Me.btnMoveUpARB = New System.Windows.Forms.Button
        Me.btnDelARB = New System.Windows.Forms.Button
        Me.btnGenARB = New System.Windows.Forms.Button
        Me.dgvARBFields = New System.Windows.Forms.DataGridView
        Me.dgvARBFieldID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.dgvARBFieldName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.dgvARBFieldConvert = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.dgvARBFieldLen = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.OldName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.dgvARBFieldDelete = New System.Windows.Forms.DataGridViewButtonColumn
        Me.tabOtherInfo = New System.Windows.Forms.TabPage
        Me.MaxFieldIdLabel1 = New System.Windows.Forms.Label
        Me.WidthLabel1 = New System.Windows.Forms.Label
        Me.HeightLabel1 = New System.Windows.Forms.Label
        Me.IdLabel1 = New System.Windows.Forms.Label
        Me.btnRemoveParentChild = New System.Windows.Forms.Button
        Me.lblForm = New System.Windows.Forms.Label
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnPrev = New System.Windows.Forms.Button
        Me.grpDefaults = New System.Windows.Forms.GroupBox
        Me.rdoFTRequired = New System.Windows.Forms.RadioButton
        Me.rdoFTProcess = New System.Windows.Forms.RadioButton
        Me.rdoFTOptional = New System.Windows.Forms.RadioButton
        Me.rdoFTDisplay = New System.Windows.Forms.RadioButton
        Me.lblFieldTypeDef = New System.Windows.Forms.Label
        Me.cboDataType = New System.Windows.Forms.ComboBox
        Dim HeightLabel As System.Windows.Forms.Label
        Dim IdLabel As System.Windows.Forms.Label
        Dim MaxFieldIdLabel As System.Windows.Forms.Label
        Dim NameLabel As System.Windows.Forms.Label = New System.Windows.Forms.Label
        Dim NextFormLabel As System.Windows.Forms.Label = New System.Windows.Forms.Label
        Dim ReproducedFromLabel As System.Windows.Forms.Label = New System.Windows.Forms.Label
        CommentsLabel = New System.Windows.Forms.Label
        MaxFieldIdLabel = New System.Windows.Forms.Label
        Dim TypeLabel As System.Windows.Forms.Label
        Dim WidthLabel As System.Windows.Forms.Label = New System.Windows.Forms.Label
        HeightLabel = New System.Windows.Forms.Label
        IdLabel = New System.Windows.Forms.Label
        TypeLabel = New System.Windows.Forms.Label
        CType(Me.FunctionKeysBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FormDataBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ARBFieldsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FieldsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpRepeatOption.SuspendLayout()
        Me.grpNextOption.SuspendLayout()
        CType(Me.ComboFormDataListBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabFormData.SuspendLayout()
        Me.tabFields.SuspendLayout()
        CType(Me.dgvFields, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabFunctionKeys.SuspendLayout()
        CType(Me.dgvFunctionKeys, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabARB.SuspendLayout()
        CType(Me.dgvARBFields, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabOtherInfo.SuspendLayout()
        Me.grpDefaults.SuspendLayout()
        Me.SuspendLayout()
        '
        'NameLabel
        '
        NameLabel.AutoSize = True
        NameLabel.Location = New System.Drawing.Point(22, 20)
        NameLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        NameLabel.Name = "NameLabel"
        NameLabel.Size = New System.Drawing.Size(64, 13)
        NameLabel.TabIndex = 26
        NameLabel.Text = "Form Name:"
        '
        'NextFormLabel
        '
        NextFormLabel.AutoSize = True
        NextFormLabel.Location = New System.Drawing.Point(20, 91)
        NextFormLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        NextFormLabel.Name = "NextFormLabel"
        NextFormLabel.Size = New System.Drawing.Size(38, 13)
        NextFormLabel.TabIndex = 6
        NextFormLabel.Text = "Name:"
        '
        'ReproducedFromLabel
        '
        ReproducedFromLabel.AutoSize = True
        ReproducedFromLabel.Location = New System.Drawing.Point(22, 189)
        ReproducedFromLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        ReproducedFromLabel.Name = "ReproducedFromLabel"
        ReproducedFromLabel.Size = New System.Drawing.Size(95, 13)
        ReproducedFromLabel.TabIndex = 0
        ReproducedFromLabel.Text = "Reproduced From:"
        '
        'CommentsLabel
        '
        CommentsLabel.AutoSize = True
        CommentsLabel.Location = New System.Drawing.Point(22, 215)
        CommentsLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        CommentsLabel.Name = "CommentsLabel"
        CommentsLabel.Size = New System.Drawing.Size(59, 13)
        CommentsLabel.TabIndex = 30
        CommentsLabel.Text = "Comments:"
        '
        'MaxFieldIdLabel
        '
        MaxFieldIdLabel.AutoSize = True
        MaxFieldIdLabel.Location = New System.Drawing.Point(22, 79)
        MaxFieldIdLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        MaxFieldIdLabel.Name = "MaxFieldIdLabel"
        MaxFieldIdLabel.Size = New System.Drawing.Size(67, 13)
        MaxFieldIdLabel.TabIndex = 40
        MaxFieldIdLabel.Text = "Max Field Id:"
        '
        'WidthLabel
        '
        WidthLabel.AutoSize = True
        WidthLabel.Location = New System.Drawing.Point(22, 57)
        WidthLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        WidthLabel.Name = "WidthLabel"
        WidthLabel.Size = New System.Drawing.Size(38, 13)
        WidthLabel.TabIndex = 39
        WidthLabel.Text = "Width:"
        '
        'HeightLabel
        '
        HeightLabel.AutoSize = True
        HeightLabel.Location = New System.Drawing.Point(22, 37)
        HeightLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        HeightLabel.Name = "HeightLabel"
        HeightLabel.Size = New System.Drawing.Size(41, 13)
        HeightLabel.TabIndex = 37
        HeightLabel.Text = "Height:"
        '
        'IdLabel
        '
        IdLabel.AutoSize = True
        IdLabel.Location = New System.Drawing.Point(22, 19)
        IdLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        IdLabel.Name = "IdLabel"
        IdLabel.Size = New System.Drawing.Size(19, 13)
        IdLabel.TabIndex = 35
        IdLabel.Text = "Id:"
        '
        'TypeLabel
        '
        TypeLabel.AutoSize = True
        TypeLabel.Location = New System.Drawing.Point(5, 23)
        TypeLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        TypeLabel.Name = "TypeLabel"
        TypeLabel.Size = New System.Drawing.Size(33, 13)
        TypeLabel.TabIndex = 34
        TypeLabel.Text = "Data:"
        '
        'SaveButton
        '
        Me.SaveButton.Location = New System.Drawing.Point(675, 115)
        Me.SaveButton.Margin = New System.Windows.Forms.Padding(2)
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(104, 23)
        Me.SaveButton.TabIndex = 10
        Me.SaveButton.Text = "Save && Exit"
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'ApplyButton
        '
        Me.ApplyButton.Location = New System.Drawing.Point(675, 141)
        Me.ApplyButton.Margin = New System.Windows.Forms.Padding(2)
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.Size = New System.Drawing.Size(104, 23)
        Me.ApplyButton.TabIndex = 11
        Me.ApplyButton.Text = "Save"
        Me.ApplyButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        Me.CancelButton.CausesValidation = False
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Location = New System.Drawing.Point(675, 169)
        Me.CancelButton.Margin = New System.Windows.Forms.Padding(2)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(104, 23)
        Me.CancelButton.TabIndex = 12
        Me.CancelButton.Text = "Exit"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'FunctionKeysBindingSource
        '
        Me.FunctionKeysBindingSource.DataMember = "FunctionKeys"
        Me.FunctionKeysBindingSource.DataSource = Me.FormDataBindingSource
        '
        'FormDataBindingSource
        '
        Me.FormDataBindingSource.DataSource = GetType(JalreNor.Library.FormDataMaintenance)
        '
        'ARBFieldsBindingSource
        '
        Me.ARBFieldsBindingSource.DataMember = "ARBItems"
        Me.ARBFieldsBindingSource.DataSource = Me.FormDataBindingSource
        '
        'FieldsBindingSource
        '
        Me.FieldsBindingSource.DataMember = "Fields"
        Me.FieldsBindingSource.DataSource = Me.FormDataBindingSource
        '
        'grpRepeatOption
        '
        Me.grpRepeatOption.Controls.Add(Me.rdoRepeatOverlaying)
        Me.grpRepeatOption.Controls.Add(Me.rdoRepeatAppending)
        Me.grpRepeatOption.Controls.Add(Me.rdoNoRepeat)
        Me.grpRepeatOption.DataBindings.Add(New System.Windows.Forms.Binding("Tag", Me.FormDataBindingSource, "Repeat", True))
        Me.grpRepeatOption.Location = New System.Drawing.Point(25, 44)
        Me.grpRepeatOption.Margin = New System.Windows.Forms.Padding(2)
        Me.grpRepeatOption.Name = "grpRepeatOption"
        Me.grpRepeatOption.Padding = New System.Windows.Forms.Padding(2)
        Me.grpRepeatOption.Size = New System.Drawing.Size(132, 135)
        Me.grpRepeatOption.TabIndex = 1
        Me.grpRepeatOption.TabStop = False
        Me.grpRepeatOption.Text = "Repeat Option"
        '
        'rdoRepeatOverlaying
        '
        Me.rdoRepeatOverlaying.Location = New System.Drawing.Point(4, 41)
        Me.rdoRepeatOverlaying.Margin = New System.Windows.Forms.Padding(2)
        Me.rdoRepeatOverlaying.Name = "rdoRepeatOverlaying"
        Me.rdoRepeatOverlaying.Size = New System.Drawing.Size(124, 20)
        Me.rdoRepeatOverlaying.TabIndex = 3
        Me.rdoRepeatOverlaying.Tag = "R"
        Me.rdoRepeatOverlaying.Text = "Repeat, overlaying"
        '
        'rdoRepeatAppending
        '
        Me.rdoRepeatAppending.Location = New System.Drawing.Point(4, 66)
        Me.rdoRepeatAppending.Margin = New System.Windows.Forms.Padding(2)
        Me.rdoRepeatAppending.Name = "rdoRepeatAppending"
        Me.rdoRepeatAppending.Size = New System.Drawing.Size(124, 20)
        Me.rdoRepeatAppending.TabIndex = 2
        Me.rdoRepeatAppending.Tag = "A"
        Me.rdoRepeatAppending.Text = "Repeat, appending"
        '
        'rdoNoRepeat
        '
        Me.rdoNoRepeat.Location = New System.Drawing.Point(4, 17)
        Me.rdoNoRepeat.Margin = New System.Windows.Forms.Padding(2)
        Me.rdoNoRepeat.Name = "rdoNoRepeat"
        Me.rdoNoRepeat.Size = New System.Drawing.Size(124, 20)
        Me.rdoNoRepeat.TabIndex = 1
        Me.rdoNoRepeat.Tag = "N"
        Me.rdoNoRepeat.Text = "No Repeat"
        '
        'grpNextOption
        '
        Me.grpNextOption.Controls.Add(Me.ComboFormDataListComboBox)
        Me.grpNextOption.Controls.Add(NextFormLabel)
        Me.grpNextOption.Controls.Add(Me.rdoFreezeNextForm)
        Me.grpNextOption.Controls.Add(Me.rdoAppendNextForm)
        Me.grpNextOption.Controls.Add(Me.rdoClearNextForm)
        Me.grpNextOption.DataBindings.Add(New System.Windows.Forms.Binding("Tag", Me.FormDataBindingSource, "NextOption", True))
        Me.grpNextOption.Location = New System.Drawing.Point(174, 44)
        Me.grpNextOption.Margin = New System.Windows.Forms.Padding(2)
        Me.grpNextOption.Name = "grpNextOption"
        Me.grpNextOption.Padding = New System.Windows.Forms.Padding(2)
        Me.grpNextOption.Size = New System.Drawing.Size(213, 135)
        Me.grpNextOption.TabIndex = 2
        Me.grpNextOption.TabStop = False
        Me.grpNextOption.Text = "Next Form"
        '
        'ComboFormDataListComboBox
        '
        Me.ComboFormDataListComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ComboFormDataListComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ComboFormDataListComboBox.DataBindings.Add(New System.Windows.Forms.Binding("SelectedValue", Me.FormDataBindingSource, "NextForm", True))
        Me.ComboFormDataListComboBox.DataSource = Me.ComboFormDataListBindingSource
        Me.ComboFormDataListComboBox.DisplayMember = "Name"
        Me.ComboFormDataListComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFormDataListComboBox.Location = New System.Drawing.Point(61, 89)
        Me.ComboFormDataListComboBox.Margin = New System.Windows.Forms.Padding(2)
        Me.ComboFormDataListComboBox.Name = "ComboFormDataListComboBox"
        Me.ComboFormDataListComboBox.Size = New System.Drawing.Size(140, 21)
        Me.ComboFormDataListComboBox.TabIndex = 43
        Me.ComboFormDataListComboBox.ValueMember = "Name"
        '
        'ComboFormDataListBindingSource
        '
        Me.ComboFormDataListBindingSource.DataSource = GetType(JalreNor.Library.FormDataInfo)
        '
        'rdoFreezeNextForm
        '
        Me.rdoFreezeNextForm.Location = New System.Drawing.Point(4, 66)
        Me.rdoFreezeNextForm.Margin = New System.Windows.Forms.Padding(2)
        Me.rdoFreezeNextForm.Name = "rdoFreezeNextForm"
        Me.rdoFreezeNextForm.Size = New System.Drawing.Size(195, 20)
        Me.rdoFreezeNextForm.TabIndex = 6
        Me.rdoFreezeNextForm.Tag = "F"
        Me.rdoFreezeNextForm.Text = "Freeze, then Append Next Form"
        '
        'rdoAppendNextForm
        '
        Me.rdoAppendNextForm.Location = New System.Drawing.Point(4, 41)
        Me.rdoAppendNextForm.Margin = New System.Windows.Forms.Padding(2)
        Me.rdoAppendNextForm.Name = "rdoAppendNextForm"
        Me.rdoAppendNextForm.Size = New System.Drawing.Size(195, 20)
        Me.rdoAppendNextForm.TabIndex = 5
        Me.rdoAppendNextForm.Tag = "A"
        Me.rdoAppendNextForm.Text = "Append Next Form"
        '
        'rdoClearNextForm
        '
        Me.rdoClearNextForm.Location = New System.Drawing.Point(4, 17)
        Me.rdoClearNextForm.Margin = New System.Windows.Forms.Padding(2)
        Me.rdoClearNextForm.Name = "rdoClearNextForm"
        Me.rdoClearNextForm.Size = New System.Drawing.Size(195, 20)
        Me.rdoClearNextForm.TabIndex = 4
        Me.rdoClearNextForm.Tag = "C"
        Me.rdoClearNextForm.Text = "Clear before Next Form"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.ErrorProvider1.ContainerControl = Me
        Me.ErrorProvider1.DataSource = Me.FormDataBindingSource
        '
        'ReproducedFromTextBox
        '
        Me.ReproducedFromTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FormDataBindingSource, "ReproducedFrom", True))
        Me.ReproducedFromTextBox.Enabled = False
        Me.ReproducedFromTextBox.Location = New System.Drawing.Point(122, 187)
        Me.ReproducedFromTextBox.Margin = New System.Windows.Forms.Padding(2)
        Me.ReproducedFromTextBox.Name = "ReproducedFromTextBox"
        Me.ReproducedFromTextBox.Size = New System.Drawing.Size(175, 20)
        Me.ReproducedFromTextBox.TabIndex = 3
        '
        'CommentsTextBox
        '
        Me.CommentsTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FormDataBindingSource, "Comments", True))
        Me.CommentsTextBox.Location = New System.Drawing.Point(122, 213)
        Me.CommentsTextBox.Margin = New System.Windows.Forms.Padding(2)
        Me.CommentsTextBox.Name = "CommentsTextBox"
        Me.CommentsTextBox.Size = New System.Drawing.Size(548, 20)
        Me.CommentsTextBox.TabIndex = 5
        '
        'btnDesign
        '
        Me.btnDesign.Location = New System.Drawing.Point(566, 60)
        Me.btnDesign.Margin = New System.Windows.Forms.Padding(2)
        Me.btnDesign.Name = "btnDesign"
        Me.btnDesign.Size = New System.Drawing.Size(104, 23)
        Me.btnDesign.TabIndex = 8
        Me.btnDesign.Text = "Design Layout"
        Me.btnDesign.UseVisualStyleBackColor = True
        '
        'btnPreviewLayout
        '
        Me.btnPreviewLayout.Location = New System.Drawing.Point(566, 88)
        Me.btnPreviewLayout.Margin = New System.Windows.Forms.Padding(2)
        Me.btnPreviewLayout.Name = "btnPreviewLayout"
        Me.btnPreviewLayout.Size = New System.Drawing.Size(104, 23)
        Me.btnPreviewLayout.TabIndex = 9
        Me.btnPreviewLayout.Text = "Preview Layout"
        Me.btnPreviewLayout.UseVisualStyleBackColor = True
        '
        'NameTextBox
        '
        Me.NameTextBox.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.NameTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FormDataBindingSource, "Name", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.NameTextBox.Location = New System.Drawing.Point(122, 16)
        Me.NameTextBox.Margin = New System.Windows.Forms.Padding(2)
        Me.NameTextBox.Name = "NameTextBox"
        Me.NameTextBox.ReadOnly = True
        Me.NameTextBox.Size = New System.Drawing.Size(175, 20)
        Me.NameTextBox.TabIndex = 43
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.DataPropertyName = "Id"
        Me.DataGridViewTextBoxColumn7.HeaderText = "Id"
        Me.DataGridViewTextBoxColumn7.MinimumWidth = 2
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.ReadOnly = True
        Me.DataGridViewTextBoxColumn7.Width = 2
        '
        'DataGridViewTextBoxColumn31
        '
        Me.DataGridViewTextBoxColumn31.DataPropertyName = "Name"
        Me.DataGridViewTextBoxColumn31.HeaderText = "Name"
        Me.DataGridViewTextBoxColumn31.Name = "DataGridViewTextBoxColumn31"
        Me.DataGridViewTextBoxColumn31.ReadOnly = True
        '
        'tabFormData
        '
        Me.tabFormData.Controls.Add(Me.tabFields)
        Me.tabFormData.Controls.Add(Me.tabFunctionKeys)
        Me.tabFormData.Controls.Add(Me.tabARB)
        Me.tabFormData.Controls.Add(Me.tabOtherInfo)
        Me.tabFormData.Location = New System.Drawing.Point(25, 252)
        Me.tabFormData.Margin = New System.Windows.Forms.Padding(2)
        Me.tabFormData.Name = "tabFormData"
        Me.tabFormData.SelectedIndex = 0
        Me.tabFormData.Size = New System.Drawing.Size(645, 225)
        Me.tabFormData.TabIndex = 7
        '
        'tabFields
        '
        Me.tabFields.Controls.Add(Me.dgvFields)
        Me.tabFields.Location = New System.Drawing.Point(4, 22)
        Me.tabFields.Margin = New System.Windows.Forms.Padding(2)
        Me.tabFields.Name = "tabFields"
        Me.tabFields.Padding = New System.Windows.Forms.Padding(2)
        Me.tabFields.Size = New System.Drawing.Size(637, 199)
        Me.tabFields.TabIndex = 0
        Me.tabFields.Text = "Fields"
        Me.tabFields.UseVisualStyleBackColor = True
        '
        'dgvFields
        '
        Me.dgvFields.AllowUserToAddRows = False
        Me.dgvFields.AllowUserToDeleteRows = False
        Me.dgvFields.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvFields.AutoGenerateColumns = False
        Me.dgvFields.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IdDataGridViewTextBoxColumn, Me.NameDataGridViewTextBoxColumn, Me.FieldType, Me.TypeDataGridViewTextBoxColumn, Me.LengthDataGridViewTextBoxColumn, Me.AliasDataGridViewTextBoxColumn})
        Me.dgvFields.DataSource = Me.FieldsBindingSource
        Me.dgvFields.Location = New System.Drawing.Point(2, 2)
        Me.dgvFields.Margin = New System.Windows.Forms.Padding(2)
        Me.dgvFields.Name = "dgvFields"
        Me.dgvFields.ReadOnly = True
        Me.dgvFields.RowTemplate.Height = 24
        Me.dgvFields.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvFields.Size = New System.Drawing.Size(639, 197)
        Me.dgvFields.TabIndex = 52
        '
        'IdDataGridViewTextBoxColumn
        '
        Me.IdDataGridViewTextBoxColumn.DataPropertyName = "Id"
        Me.IdDataGridViewTextBoxColumn.HeaderText = "Id"
        Me.IdDataGridViewTextBoxColumn.Name = "IdDataGridViewTextBoxColumn"
        Me.IdDataGridViewTextBoxColumn.ReadOnly = True
        Me.IdDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.IdDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.IdDataGridViewTextBoxColumn.Width = 50
        '
        'NameDataGridViewTextBoxColumn
        '
        Me.NameDataGridViewTextBoxColumn.DataPropertyName = "Name"
        Me.NameDataGridViewTextBoxColumn.HeaderText = "Name"
        Me.NameDataGridViewTextBoxColumn.Name = "NameDataGridViewTextBoxColumn"
        Me.NameDataGridViewTextBoxColumn.ReadOnly = True
        Me.NameDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.NameDataGridViewTextBoxColumn.Width = 150
        '
        'FieldType
        '
        Me.FieldType.DataPropertyName = "FieldType"
        Me.FieldType.HeaderText = "FType"
        Me.FieldType.Name = "FieldType"
        Me.FieldType.ReadOnly = True
        Me.FieldType.Width = 60
        '
        'TypeDataGridViewTextBoxColumn
        '
        Me.TypeDataGridViewTextBoxColumn.DataPropertyName = "Type"
        Me.TypeDataGridViewTextBoxColumn.HeaderText = "DType"
        Me.TypeDataGridViewTextBoxColumn.Name = "TypeDataGridViewTextBoxColumn"
        Me.TypeDataGridViewTextBoxColumn.ReadOnly = True
        Me.TypeDataGridViewTextBoxColumn.Width = 60
        '
        'LengthDataGridViewTextBoxColumn
        '
        Me.LengthDataGridViewTextBoxColumn.DataPropertyName = "Length"
        Me.LengthDataGridViewTextBoxColumn.HeaderText = "Length"
        Me.LengthDataGridViewTextBoxColumn.Name = "LengthDataGridViewTextBoxColumn"
        Me.LengthDataGridViewTextBoxColumn.ReadOnly = True
        Me.LengthDataGridViewTextBoxColumn.Width = 75
        '
        'AliasDataGridViewTextBoxColumn
        '
        Me.AliasDataGridViewTextBoxColumn.DataPropertyName = "Alias"
        Me.AliasDataGridViewTextBoxColumn.HeaderText = "Alias"
        Me.AliasDataGridViewTextBoxColumn.Name = "AliasDataGridViewTextBoxColumn"
        Me.AliasDataGridViewTextBoxColumn.ReadOnly = True
        Me.AliasDataGridViewTextBoxColumn.Width = 150
        '
        'tabFunctionKeys
        '
        Me.tabFunctionKeys.Controls.Add(Me.btnCenterLabels)
        Me.tabFunctionKeys.Controls.Add(Me.btnRemoveFunctionKeys)
        Me.tabFunctionKeys.Controls.Add(Me.btnAddFunctionKeys)
        Me.tabFunctionKeys.Controls.Add(Me.dgvFunctionKeys)
        Me.tabFunctionKeys.Location = New System.Drawing.Point(4, 22)
        Me.tabFunctionKeys.Margin = New System.Windows.Forms.Padding(2)
        Me.tabFunctionKeys.Name = "tabFunctionKeys"
        Me.tabFunctionKeys.Padding = New System.Windows.Forms.Padding(2)
        Me.tabFunctionKeys.Size = New System.Drawing.Size(637, 199)
        Me.tabFunctionKeys.TabIndex = 1
        Me.tabFunctionKeys.Text = "Function Keys"
        Me.tabFunctionKeys.UseVisualStyleBackColor = True
        '
        'btnCenterLabels
        '
        Me.btnCenterLabels.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnCenterLabels.Enabled = False
        Me.btnCenterLabels.Location = New System.Drawing.Point(518, 69)
        Me.btnCenterLabels.Margin = New System.Windows.Forms.Padding(2)
        Me.btnCenterLabels.Name = "btnCenterLabels"
        Me.btnCenterLabels.Size = New System.Drawing.Size(56, 23)
        Me.btnCenterLabels.TabIndex = 3
        Me.btnCenterLabels.Text = "Center"
        Me.btnCenterLabels.UseVisualStyleBackColor = True
        '
        'btnRemoveFunctionKeys
        '
        Me.btnRemoveFunctionKeys.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnRemoveFunctionKeys.Enabled = False
        Me.btnRemoveFunctionKeys.Location = New System.Drawing.Point(518, 42)
        Me.btnRemoveFunctionKeys.Margin = New System.Windows.Forms.Padding(2)
        Me.btnRemoveFunctionKeys.Name = "btnRemoveFunctionKeys"
        Me.btnRemoveFunctionKeys.Size = New System.Drawing.Size(56, 23)
        Me.btnRemoveFunctionKeys.TabIndex = 2
        Me.btnRemoveFunctionKeys.Text = "Delete"
        Me.btnRemoveFunctionKeys.UseVisualStyleBackColor = True
        '
        'btnAddFunctionKeys
        '
        Me.btnAddFunctionKeys.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnAddFunctionKeys.Location = New System.Drawing.Point(518, 14)
        Me.btnAddFunctionKeys.Margin = New System.Windows.Forms.Padding(2)
        Me.btnAddFunctionKeys.Name = "btnAddFunctionKeys"
        Me.btnAddFunctionKeys.Size = New System.Drawing.Size(56, 23)
        Me.btnAddFunctionKeys.TabIndex = 1
        Me.btnAddFunctionKeys.Text = "Add"
        Me.btnAddFunctionKeys.UseVisualStyleBackColor = True
        '
        'dgvFunctionKeys
        '
        Me.dgvFunctionKeys.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvFunctionKeys.AutoGenerateColumns = False
        Me.dgvFunctionKeys.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn8})
        Me.dgvFunctionKeys.DataSource = Me.FunctionKeysBindingSource
        Me.dgvFunctionKeys.Location = New System.Drawing.Point(4, 5)
        Me.dgvFunctionKeys.Margin = New System.Windows.Forms.Padding(2)
        Me.dgvFunctionKeys.Name = "dgvFunctionKeys"
        Me.dgvFunctionKeys.RowTemplate.Height = 24
        Me.dgvFunctionKeys.Size = New System.Drawing.Size(399, 192)
        Me.dgvFunctionKeys.TabIndex = 0
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "FKeyNum"
        dgvCellStyleFunctionKeys = New System.Windows.Forms.DataGridViewCellStyle
        dgvCellStyleFunctionKeys.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn1.DefaultCellStyle = dgvCellStyleFunctionKeys
        Me.DataGridViewTextBoxColumn1.HeaderText = "Key No"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 75
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "Label1"
        dgvFKCellStyle1 = New System.Windows.Forms.DataGridViewCellStyle
        dgvFKCellStyle1.Font = New System.Drawing.Font("r_ansi", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = dgvFKCellStyle1
        Me.DataGridViewTextBoxColumn2.HeaderText = "Label 1"
        Me.DataGridViewTextBoxColumn2.MaxInputLength = 8
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.Width = 125
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.DataPropertyName = "Label2"
        dgvCellStyleFunctionKeys2 = New System.Windows.Forms.DataGridViewCellStyle
        dgvCellStyleFunctionKeys2.Font = New System.Drawing.Font("r_ansi", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridViewTextBoxColumn8.DefaultCellStyle = dgvCellStyleFunctionKeys2
        Me.DataGridViewTextBoxColumn8.HeaderText = "Label 2"
        Me.DataGridViewTextBoxColumn8.MaxInputLength = 8
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.Width = 125
        '
        'tabARB
        '
        Me.tabARB.Controls.Add(Me.btnAddARBFiller)
        Me.tabARB.Controls.Add(Me.btnAddARBField)
        Me.tabARB.Controls.Add(Me.btnMoveDownARB)
        Me.tabARB.Controls.Add(Me.btnMoveUpARB)
        Me.tabARB.Controls.Add(Me.btnDelARB)
        Me.tabARB.Controls.Add(Me.btnGenARB)
        Me.tabARB.Controls.Add(Me.dgvARBFields)
        Me.tabARB.Location = New System.Drawing.Point(4, 22)
        Me.tabARB.Margin = New System.Windows.Forms.Padding(2)
        Me.tabARB.Name = "tabARB"
        Me.tabARB.Size = New System.Drawing.Size(637, 199)
        Me.tabARB.TabIndex = 2
        Me.tabARB.Text = "Application Ready Buffer"
        Me.tabARB.UseVisualStyleBackColor = True
        '
        'btnAddARBFiller
        '
        Me.btnAddARBFiller.Location = New System.Drawing.Point(518, 69)
        Me.btnAddARBFiller.Margin = New System.Windows.Forms.Padding(2)
        Me.btnAddARBFiller.Name = "btnAddARBFiller"
        Me.btnAddARBFiller.Size = New System.Drawing.Size(73, 23)
        Me.btnAddARBFiller.TabIndex = 3
        Me.btnAddARBFiller.Text = "Add Filler"
        Me.btnAddARBFiller.UseVisualStyleBackColor = True
        '
        'btnAddARBField
        '
        Me.btnAddARBField.Location = New System.Drawing.Point(518, 42)
        Me.btnAddARBField.Margin = New System.Windows.Forms.Padding(2)
        Me.btnAddARBField.Name = "btnAddARBField"
        Me.btnAddARBField.Size = New System.Drawing.Size(73, 23)
        Me.btnAddARBField.TabIndex = 2
        Me.btnAddARBField.Text = "Add Field"
        Me.btnAddARBField.UseVisualStyleBackColor = True
        '
        'btnMoveDownARB
        '
        Me.btnMoveDownARB.Enabled = False
        Me.btnMoveDownARB.Location = New System.Drawing.Point(518, 126)
        Me.btnMoveDownARB.Margin = New System.Windows.Forms.Padding(2)
        Me.btnMoveDownARB.Name = "btnMoveDownARB"
        Me.btnMoveDownARB.Size = New System.Drawing.Size(73, 23)
        Me.btnMoveDownARB.TabIndex = 5
        Me.btnMoveDownARB.Text = "Move Down"
        Me.btnMoveDownARB.UseVisualStyleBackColor = True
        '
        'btnMoveUpARB
        '
        Me.btnMoveUpARB.Enabled = False
        Me.btnMoveUpARB.Location = New System.Drawing.Point(518, 99)
        Me.btnMoveUpARB.Margin = New System.Windows.Forms.Padding(2)
        Me.btnMoveUpARB.Name = "btnMoveUpARB"
        Me.btnMoveUpARB.Size = New System.Drawing.Size(73, 23)
        Me.btnMoveUpARB.TabIndex = 4
        Me.btnMoveUpARB.Text = "Move Up"
        Me.btnMoveUpARB.UseVisualStyleBackColor = True
        '
        'btnDelARB
        '
        Me.btnDelARB.Enabled = False
        Me.btnDelARB.Location = New System.Drawing.Point(518, 154)
        Me.btnDelARB.Margin = New System.Windows.Forms.Padding(2)
        Me.btnDelARB.Name = "btnDelARB"
        Me.btnDelARB.Size = New System.Drawing.Size(73, 23)
        Me.btnDelARB.TabIndex = 6
        Me.btnDelARB.Text = "Delete"
        Me.btnDelARB.UseVisualStyleBackColor = True
        '
        'btnGenARB
        '
        Me.btnGenARB.Location = New System.Drawing.Point(518, 14)
        Me.btnGenARB.Margin = New System.Windows.Forms.Padding(2)
        Me.btnGenARB.Name = "btnGenARB"
        Me.btnGenARB.Size = New System.Drawing.Size(73, 23)
        Me.btnGenARB.TabIndex = 1
        Me.btnGenARB.Text = "Generate"
        Me.btnGenARB.UseVisualStyleBackColor = True
        '
        'dgvARBFields
        '
        Me.dgvARBFields.AutoGenerateColumns = False
        Me.dgvARBFields.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgvARBFieldID, Me.dgvARBFieldName, Me.dgvARBFieldConvert, Me.dgvARBFieldLen, Me.OldName, Me.dgvARBFieldDelete})
        Me.dgvARBFields.DataSource = Me.ARBFieldsBindingSource
        Me.dgvARBFields.Location = New System.Drawing.Point(4, 5)
        Me.dgvARBFields.Margin = New System.Windows.Forms.Padding(2)
        Me.dgvARBFields.MultiSelect = False
        Me.dgvARBFields.Name = "dgvARBFields"
        Me.dgvARBFields.RowTemplate.Height = 24
        Me.dgvARBFields.Size = New System.Drawing.Size(496, 194)
        Me.dgvARBFields.TabIndex = 0
        '
        'dgvARBFieldID
        '
        Me.dgvARBFieldID.DataPropertyName = "Id"
        Me.dgvARBFieldID.HeaderText = "Id"
        Me.dgvARBFieldID.Name = "dgvARBFieldID"
        Me.dgvARBFieldID.ReadOnly = True
        Me.dgvARBFieldID.Width = 30
        '
        'dgvARBFieldName
        '
        Me.dgvARBFieldName.DataPropertyName = "Name"
        Me.dgvARBFieldName.HeaderText = "Name"
        Me.dgvARBFieldName.Name = "dgvARBFieldName"
        '
        'dgvARBFieldConvert
        '
        Me.dgvARBFieldConvert.DataPropertyName = "Convert"
        Me.dgvARBFieldConvert.HeaderText = "Convert"
        Me.dgvARBFieldConvert.Items.AddRange(New Object() {"CHAR", "DINT", "IMP0", "IMP1", "IMP2", "IMP3", "IMP4", "IMP5", "IMP6", "IMP7", "IMP8", "IMP9", "INT", "LONG", "NUM0", "NUM1", "NUM2", "NUM3", "NUM4", "NUM5", "NUM6", "NUM7", "NUM8", "NUM9", "PACK0", "PACK1", "PACK2", "PACK3", "PACK4", "PACK5", "PACK6", "PACK7", "PACK8", "PACK9", "REAL", "SPACK0", "SPACK1", "SPACK2", "SPACK3", "SPACK4", "SPACK5", "SPACK6", "SPACK7", "SPACK8", "SPACK9", "YYMMDD", "ZONE1", "ZONE2", "ZONE3", "ZONE4", "ZONE5", "ZONE6", "ZONE7", "ZONE8", "ZONE9"})
        Me.dgvARBFieldConvert.Name = "dgvARBFieldConvert"
        Me.dgvARBFieldConvert.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvARBFieldConvert.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.dgvARBFieldConvert.Width = 80
        '
        'dgvARBFieldLen
        '
        Me.dgvARBFieldLen.DataPropertyName = "Length"
        Me.dgvARBFieldLen.HeaderText = "Len"
        Me.dgvARBFieldLen.Name = "dgvARBFieldLen"
        Me.dgvARBFieldLen.Width = 40
        '
        'OldName
        '
        Me.OldName.DataPropertyName = "OldName"
        Me.OldName.HeaderText = "Old Field Name"
        Me.OldName.Name = "OldName"
        Me.OldName.ReadOnly = True
        Me.OldName.Width = 120
        '
        'dgvARBFieldDelete
        '
        Me.dgvARBFieldDelete.HeaderText = "Delete"
        Me.dgvARBFieldDelete.Name = "dgvARBFieldDelete"
        Me.dgvARBFieldDelete.Text = "Del"
        Me.dgvARBFieldDelete.UseColumnTextForButtonValue = True
        Me.dgvARBFieldDelete.Width = 50
        '
        'tabOtherInfo
        '
        Me.tabOtherInfo.Controls.Add(MaxFieldIdLabel)
        Me.tabOtherInfo.Controls.Add(Me.MaxFieldIdLabel1)
        Me.tabOtherInfo.Controls.Add(WidthLabel)
        Me.tabOtherInfo.Controls.Add(Me.WidthLabel1)
        Me.tabOtherInfo.Controls.Add(HeightLabel)
        Me.tabOtherInfo.Controls.Add(Me.HeightLabel1)
        Me.tabOtherInfo.Controls.Add(IdLabel)
        Me.tabOtherInfo.Controls.Add(Me.IdLabel1)
        Me.tabOtherInfo.Location = New System.Drawing.Point(4, 22)
        Me.tabOtherInfo.Margin = New System.Windows.Forms.Padding(2)
        Me.tabOtherInfo.Name = "tabOtherInfo"
        Me.tabOtherInfo.Size = New System.Drawing.Size(637, 199)
        Me.tabOtherInfo.TabIndex = 3
        Me.tabOtherInfo.Text = "Other Info"
        Me.tabOtherInfo.UseVisualStyleBackColor = True
        '
        'MaxFieldIdLabel1
        '
        Me.MaxFieldIdLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FormDataBindingSource, "MaxFieldId", True))
        Me.MaxFieldIdLabel1.Location = New System.Drawing.Point(92, 79)
        Me.MaxFieldIdLabel1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.MaxFieldIdLabel1.Name = "MaxFieldIdLabel1"
        Me.MaxFieldIdLabel1.Size = New System.Drawing.Size(75, 19)
        Me.MaxFieldIdLabel1.TabIndex = 42
        '
        'WidthLabel1
        '
        Me.WidthLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FormDataBindingSource, "Width", True))
        Me.WidthLabel1.Location = New System.Drawing.Point(92, 57)
        Me.WidthLabel1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.WidthLabel1.Name = "WidthLabel1"
        Me.WidthLabel1.Size = New System.Drawing.Size(69, 19)
        Me.WidthLabel1.TabIndex = 41
        '
        'HeightLabel1
        '
        Me.HeightLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FormDataBindingSource, "Height", True))
        Me.HeightLabel1.Location = New System.Drawing.Point(92, 37)
        Me.HeightLabel1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.HeightLabel1.Name = "HeightLabel1"
        Me.HeightLabel1.Size = New System.Drawing.Size(75, 19)
        Me.HeightLabel1.TabIndex = 38
        '
        'IdLabel1
        '
        Me.IdLabel1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.FormDataBindingSource, "Id", True))
        Me.IdLabel1.Location = New System.Drawing.Point(92, 19)
        Me.IdLabel1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.IdLabel1.Name = "IdLabel1"
        Me.IdLabel1.Size = New System.Drawing.Size(75, 19)
        Me.IdLabel1.TabIndex = 36
        '
        'btnRemoveParentChild
        '
        Me.btnRemoveParentChild.Location = New System.Drawing.Point(316, 184)
        Me.btnRemoveParentChild.Margin = New System.Windows.Forms.Padding(2)
        Me.btnRemoveParentChild.Name = "btnRemoveParentChild"
        Me.btnRemoveParentChild.Size = New System.Drawing.Size(165, 24)
        Me.btnRemoveParentChild.TabIndex = 4
        Me.btnRemoveParentChild.Text = "Remove Child to Parent Link"
        Me.btnRemoveParentChild.UseVisualStyleBackColor = True
        '
        'lblForm
        '
        Me.lblForm.AutoSize = True
        Me.lblForm.Location = New System.Drawing.Point(22, 0)
        Me.lblForm.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblForm.Name = "lblForm"
        Me.lblForm.Size = New System.Drawing.Size(46, 13)
        Me.lblForm.TabIndex = 48
        Me.lblForm.Text = "BELTEVAN010"
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(675, 88)
        Me.btnNext.Margin = New System.Windows.Forms.Padding(2)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(104, 23)
        Me.btnNext.TabIndex = 50
        Me.btnNext.Text = "Next Form"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnPrev
        '
        Me.btnPrev.Location = New System.Drawing.Point(675, 60)
        Me.btnPrev.Margin = New System.Windows.Forms.Padding(2)
        Me.btnPrev.Name = "btnPrev"
        Me.btnPrev.Size = New System.Drawing.Size(104, 23)
        Me.btnPrev.TabIndex = 49
        Me.btnPrev.Text = "Previous Form"
        Me.btnPrev.UseVisualStyleBackColor = True
        '
        'grpDefaults
        '
        Me.grpDefaults.Controls.Add(Me.rdoFTRequired)
        Me.grpDefaults.Controls.Add(Me.rdoFTProcess)
        Me.grpDefaults.Controls.Add(Me.rdoFTOptional)
        Me.grpDefaults.Controls.Add(Me.rdoFTDisplay)
        Me.grpDefaults.Controls.Add(Me.lblFieldTypeDef)
        Me.grpDefaults.Controls.Add(TypeLabel)
        Me.grpDefaults.Controls.Add(Me.cboDataType)
        Me.grpDefaults.DataBindings.Add(New System.Windows.Forms.Binding("Tag", Me.FormDataBindingSource, "FieldTypeDefault", True))
        Me.grpDefaults.Location = New System.Drawing.Point(410, 44)
        Me.grpDefaults.Name = "grpDefaults"
        Me.grpDefaults.Size = New System.Drawing.Size(134, 135)
        Me.grpDefaults.TabIndex = 51
        Me.grpDefaults.TabStop = False
        Me.grpDefaults.Text = "Field Type Defaults"
        '
        'rdoFTRequired
        '
        Me.rdoFTRequired.AutoSize = True
        Me.rdoFTRequired.Location = New System.Drawing.Point(49, 106)
        Me.rdoFTRequired.Name = "rdoFTRequired"
        Me.rdoFTRequired.Size = New System.Drawing.Size(68, 17)
        Me.rdoFTRequired.TabIndex = 40
        Me.rdoFTRequired.TabStop = True
        Me.rdoFTRequired.Tag = "R"
        Me.rdoFTRequired.Text = "Required"
        Me.rdoFTRequired.UseVisualStyleBackColor = True
        '
        'rdoFTProcess
        '
        Me.rdoFTProcess.AutoSize = True
        Me.rdoFTProcess.Location = New System.Drawing.Point(49, 87)
        Me.rdoFTProcess.Name = "rdoFTProcess"
        Me.rdoFTProcess.Size = New System.Drawing.Size(63, 17)
        Me.rdoFTProcess.TabIndex = 39
        Me.rdoFTProcess.TabStop = True
        Me.rdoFTProcess.Tag = "P"
        Me.rdoFTProcess.Text = "Process"
        Me.rdoFTProcess.UseVisualStyleBackColor = True
        '
        'rdoFTOptional
        '
        Me.rdoFTOptional.AutoSize = True
        Me.rdoFTOptional.Location = New System.Drawing.Point(49, 68)
        Me.rdoFTOptional.Name = "rdoFTOptional"
        Me.rdoFTOptional.Size = New System.Drawing.Size(64, 17)
        Me.rdoFTOptional.TabIndex = 38
        Me.rdoFTOptional.TabStop = True
        Me.rdoFTOptional.Tag = "O"
        Me.rdoFTOptional.Text = "Optional"
        Me.rdoFTOptional.UseVisualStyleBackColor = True
        '
        'rdoFTDisplay
        '
        Me.rdoFTDisplay.AutoSize = True
        Me.rdoFTDisplay.Location = New System.Drawing.Point(49, 49)
        Me.rdoFTDisplay.Name = "rdoFTDisplay"
        Me.rdoFTDisplay.Size = New System.Drawing.Size(59, 17)
        Me.rdoFTDisplay.TabIndex = 37
        Me.rdoFTDisplay.TabStop = True
        Me.rdoFTDisplay.Tag = "D"
        Me.rdoFTDisplay.Text = "Display"
        Me.rdoFTDisplay.UseVisualStyleBackColor = True
        '
        'lblFieldTypeDef
        '
        Me.lblFieldTypeDef.AutoSize = True
        Me.lblFieldTypeDef.Location = New System.Drawing.Point(5, 50)
        Me.lblFieldTypeDef.Name = "lblFieldTypeDef"
        Me.lblFieldTypeDef.Size = New System.Drawing.Size(32, 13)
        Me.lblFieldTypeDef.TabIndex = 36
        Me.lblFieldTypeDef.Text = "Field:"
        '
        'cboDataType
        '
        Me.cboDataType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cboDataType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboDataType.DataBindings.Add(New System.Windows.Forms.Binding("SelectedItem", Me.FormDataBindingSource, "DataTypeDefault", True))
        Me.cboDataType.FormattingEnabled = True
        Me.cboDataType.Items.AddRange(New Object() {"CHAR", "DIG", "DMY", "MDY", "YMD", "IMP0", "IMP1", "IMP2", "IMP3", "IMP4", "IMP5", "IMP6", "IMP7", "IMP8", "IMP9", "NUM", "NUM0", "NUM1", "NUM2", "NUM3", "NUM4", "NUM5", "NUM6", "NUM7", "NUM8", "NUM9"})
        Me.cboDataType.Location = New System.Drawing.Point(49, 20)
        Me.cboDataType.Margin = New System.Windows.Forms.Padding(2)
        Me.cboDataType.Name = "cboDataType"
        Me.cboDataType.Size = New System.Drawing.Size(70, 21)
        Me.cboDataType.TabIndex = 33
        '
        'FormDataEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpDefaults)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnPrev)
        Me.Controls.Add(Me.lblForm)
        Me.Controls.Add(Me.btnRemoveParentChild)
        Me.Controls.Add(Me.tabFormData)
        Me.Controls.Add(Me.NameTextBox)
        Me.Controls.Add(Me.btnPreviewLayout)
        Me.Controls.Add(Me.btnDesign)
        Me.Controls.Add(CommentsLabel)
        Me.Controls.Add(Me.CommentsTextBox)
        Me.Controls.Add(ReproducedFromLabel)
        Me.Controls.Add(Me.ReproducedFromTextBox)
        Me.Controls.Add(Me.grpNextOption)
        Me.Controls.Add(Me.grpRepeatOption)
        Me.Controls.Add(NameLabel)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.ApplyButton)
        Me.Controls.Add(Me.SaveButton)
        Me.Name = "FormDataEdit"
        Me.Size = New System.Drawing.Size(806, 522)
        CType(Me.FunctionKeysBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FormDataBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ARBFieldsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FieldsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpRepeatOption.ResumeLayout(False)
        Me.grpNextOption.ResumeLayout(False)
        Me.grpNextOption.PerformLayout()
        CType(Me.ComboFormDataListBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabFormData.ResumeLayout(False)
        Me.tabFields.ResumeLayout(False)
        CType(Me.dgvFields, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabFunctionKeys.ResumeLayout(False)
        CType(Me.dgvFunctionKeys, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabARB.ResumeLayout(False)
        CType(Me.dgvARBFields, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabOtherInfo.ResumeLayout(False)
        Me.tabOtherInfo.PerformLayout()
        Me.grpDefaults.ResumeLayout(False)
        Me.grpDefaults.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents ApplyButton As System.Windows.Forms.Button
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents FormDataBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents FunctionKeysBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents ARBFieldsBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents FieldsBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents grpRepeatOption As System.Windows.Forms.GroupBox
    Friend WithEvents rdoNoRepeat As System.Windows.Forms.RadioButton
    Friend WithEvents rdoRepeatOverlaying As System.Windows.Forms.RadioButton
    Friend WithEvents rdoRepeatAppending As System.Windows.Forms.RadioButton
    Friend WithEvents grpNextOption As System.Windows.Forms.GroupBox
    Friend WithEvents rdoFreezeNextForm As System.Windows.Forms.RadioButton
    Friend WithEvents rdoAppendNextForm As System.Windows.Forms.RadioButton
    Friend WithEvents rdoClearNextForm As System.Windows.Forms.RadioButton
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents CommentsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ReproducedFromTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnDesign As System.Windows.Forms.Button
    Friend WithEvents btnPreviewLayout As System.Windows.Forms.Button
    Friend WithEvents NameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn31 As System.Windows.Forms.DataGridViewLinkColumn
    Friend WithEvents tabFormData As System.Windows.Forms.TabControl
    Friend WithEvents tabFields As System.Windows.Forms.TabPage
    Friend WithEvents tabFunctionKeys As System.Windows.Forms.TabPage
    Friend WithEvents btnRemoveFunctionKeys As System.Windows.Forms.Button
    Friend WithEvents btnAddFunctionKeys As System.Windows.Forms.Button
    Friend WithEvents dgvFunctionKeys As System.Windows.Forms.DataGridView
    Friend WithEvents tabARB As System.Windows.Forms.TabPage
    Friend WithEvents btnAddARBField As System.Windows.Forms.Button
    Friend WithEvents btnMoveDownARB As System.Windows.Forms.Button
    Friend WithEvents btnMoveUpARB As System.Windows.Forms.Button
    Friend WithEvents btnDelARB As System.Windows.Forms.Button
    Friend WithEvents btnGenARB As System.Windows.Forms.Button
    Friend WithEvents dgvARBFields As System.Windows.Forms.DataGridView
    Friend WithEvents tabOtherInfo As System.Windows.Forms.TabPage
    Friend WithEvents MaxFieldIdLabel1 As System.Windows.Forms.Label
    Friend WithEvents WidthLabel1 As System.Windows.Forms.Label
    Friend WithEvents HeightLabel1 As System.Windows.Forms.Label
    Friend WithEvents IdLabel1 As System.Windows.Forms.Label
    Friend WithEvents btnRemoveParentChild As System.Windows.Forms.Button
    Friend WithEvents dgvFields As System.Windows.Forms.DataGridView
    Friend WithEvents btnAddARBFiller As System.Windows.Forms.Button
    Friend WithEvents dgvARBFieldID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvARBFieldName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvARBFieldConvert As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents dgvARBFieldLen As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OldName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvARBFieldDelete As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents ComboFormDataListComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ComboFormDataListBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents btnCenterLabels As System.Windows.Forms.Button
    Friend WithEvents lblForm As System.Windows.Forms.Label
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnPrev As System.Windows.Forms.Button
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IdDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewLinkColumn
    Friend WithEvents NameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FieldType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TypeDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LengthDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AliasDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents grpDefaults As System.Windows.Forms.GroupBox
    Friend WithEvents cboDataType As System.Windows.Forms.ComboBox
    Friend WithEvents lblFieldTypeDef As System.Windows.Forms.Label
    Friend WithEvents rdoFTDisplay As System.Windows.Forms.RadioButton
    Friend WithEvents rdoFTRequired As System.Windows.Forms.RadioButton
    Friend WithEvents rdoFTProcess As System.Windows.Forms.RadioButton
    Friend WithEvents rdoFTOptional As System.Windows.Forms.RadioButton
End Class
