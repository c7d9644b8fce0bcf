<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.MainStatus = New System.Windows.Forms.StatusStrip
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.ofdFormsFile = New System.Windows.Forms.OpenFileDialog
        Me.sfdFormsFile = New System.Windows.Forms.SaveFileDialog
        Me.pnlPicture = New System.Windows.Forms.Panel
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.tsmiFile = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFileNew = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFileOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFileCompile = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmiFileExportFile = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFileExportASPNet = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFileExportASCII = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFileImport = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFileImportEdwin = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmiFileExit = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiForm = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFormNew = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFormCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFormCopyThisFF = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFormCopyAnotherFF = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFormEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFormDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFormRelate = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiFormsRenumber = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiGlobalSettings = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiDocuments = New System.Windows.Forms.ToolStripMenuItem
        Me.tslFormFileURI = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiTools = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiToolsProperties = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiHelpContents = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiHelpIndex = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiHelpHPVPlusManual = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmiHelpAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.lblForm = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.pnlMainWindow = New System.Windows.Forms.Panel
        Me.hpPeltaDor = New System.Windows.Forms.HelpProvider
        Me.MainStatus.SuspendLayout()
        Me.pnlPicture.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainStatus
        '
        Me.MainStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel})
        Me.MainStatus.Location = New System.Drawing.Point(0, 552)
        Me.MainStatus.Name = "MainStatus"
        Me.MainStatus.Padding = New System.Windows.Forms.Padding(1, 0, 10, 0)
        Me.MainStatus.Size = New System.Drawing.Size(810, 22)
        Me.MainStatus.TabIndex = 1
        Me.MainStatus.Text = "StatusStrip1"
        '
        'StatusLabel
        '
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(0, 17)
        '
        'pnlPicture
        '
        Me.pnlPicture.AutoScroll = True
        Me.pnlPicture.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pnlPicture.Controls.Add(Me.MenuStrip1)
        Me.pnlPicture.Controls.Add(Me.lblForm)
        Me.pnlPicture.Controls.Add(Me.PictureBox1)
        Me.pnlPicture.Controls.Add(Me.pnlMainWindow)
        Me.pnlPicture.Location = New System.Drawing.Point(0, 0)
        Me.pnlPicture.Margin = New System.Windows.Forms.Padding(2)
        Me.pnlPicture.Name = "pnlPicture"
        Me.pnlPicture.Size = New System.Drawing.Size(810, 550)
        Me.pnlPicture.TabIndex = 2
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiFile, Me.tsmiForm, Me.tsmiGlobalSettings, Me.tsmiDocuments, Me.tslFormFileURI, Me.tsmiTools, Me.tsmiHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(4, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(810, 24)
        Me.MenuStrip1.TabIndex = 3
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'tsmiFile
        '
        Me.tsmiFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiFileNew, Me.tsmiFileOpen, Me.tsmiSaveAs, Me.tsmiFileCompile, Me.ToolStripSeparator2, Me.tsmiFileExportFile, Me.tsmiFileImport, Me.ToolStripSeparator3, Me.tsmiFileExit})
        Me.tsmiFile.Name = "tsmiFile"
        Me.tsmiFile.Size = New System.Drawing.Size(37, 20)
        Me.tsmiFile.Text = "&File"
        '
        'tsmiFileNew
        '
        Me.tsmiFileNew.Name = "tsmiFileNew"
        Me.tsmiFileNew.Size = New System.Drawing.Size(176, 22)
        Me.tsmiFileNew.Text = "&New Forms File"
        '
        'tsmiFileOpen
        '
        Me.tsmiFileOpen.Name = "tsmiFileOpen"
        Me.tsmiFileOpen.Size = New System.Drawing.Size(176, 22)
        Me.tsmiFileOpen.Text = "&Open Forms File"
        '
        'tsmiSaveAs
        '
        Me.tsmiSaveAs.Name = "tsmiSaveAs"
        Me.tsmiSaveAs.Size = New System.Drawing.Size(176, 22)
        Me.tsmiSaveAs.Text = "&Save As"
        '
        'tsmiFileCompile
        '
        Me.tsmiFileCompile.Enabled = False
        Me.tsmiFileCompile.Name = "tsmiFileCompile"
        Me.tsmiFileCompile.Size = New System.Drawing.Size(176, 22)
        Me.tsmiFileCompile.Text = "&Compile Forms File"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(173, 6)
        '
        'tsmiFileExportFile
        '
        Me.tsmiFileExportFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiFileExportASPNet, Me.tsmiFileExportASCII})
        Me.tsmiFileExportFile.Enabled = False
        Me.tsmiFileExportFile.Name = "tsmiFileExportFile"
        Me.tsmiFileExportFile.Size = New System.Drawing.Size(176, 22)
        Me.tsmiFileExportFile.Text = "&Export File"
        '
        'tsmiFileExportASPNet
        '
        Me.tsmiFileExportASPNet.Name = "tsmiFileExportASPNet"
        Me.tsmiFileExportASPNet.Size = New System.Drawing.Size(152, 22)
        Me.tsmiFileExportASPNet.Text = "ASP.Net"
        '
        'tsmiFileExportASCII
        '
        Me.tsmiFileExportASCII.Name = "tsmiFileExportASCII"
        Me.tsmiFileExportASCII.Size = New System.Drawing.Size(152, 22)
        Me.tsmiFileExportASCII.Text = "ASCII Text"
        '
        'tsmiFileImport
        '
        Me.tsmiFileImport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiFileImportEdwin})
        Me.tsmiFileImport.Name = "tsmiFileImport"
        Me.tsmiFileImport.Size = New System.Drawing.Size(176, 22)
        Me.tsmiFileImport.Text = "&Import File"
        '
        'tsmiFileImportEdwin
        '
        Me.tsmiFileImportEdwin.Name = "tsmiFileImportEdwin"
        Me.tsmiFileImportEdwin.Size = New System.Drawing.Size(154, 22)
        Me.tsmiFileImportEdwin.Text = "&Edwin XML File"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(173, 6)
        '
        'tsmiFileExit
        '
        Me.tsmiFileExit.Name = "tsmiFileExit"
        Me.tsmiFileExit.Size = New System.Drawing.Size(176, 22)
        Me.tsmiFileExit.Text = "E&xit"
        '
        'tsmiForm
        '
        Me.tsmiForm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiFormNew, Me.tsmiFormCopy, Me.tsmiFormEdit, Me.tsmiFormDelete, Me.tsmiFormRelate, Me.tsmiFormsRenumber})
        Me.tsmiForm.Enabled = False
        Me.tsmiForm.Name = "tsmiForm"
        Me.tsmiForm.Size = New System.Drawing.Size(52, 20)
        Me.tsmiForm.Text = "For&ms"
        '
        'tsmiFormNew
        '
        Me.tsmiFormNew.Name = "tsmiFormNew"
        Me.tsmiFormNew.Size = New System.Drawing.Size(206, 22)
        Me.tsmiFormNew.Text = "&New Form"
        '
        'tsmiFormCopy
        '
        Me.tsmiFormCopy.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiFormCopyThisFF, Me.tsmiFormCopyAnotherFF})
        Me.tsmiFormCopy.Name = "tsmiFormCopy"
        Me.tsmiFormCopy.Size = New System.Drawing.Size(206, 22)
        Me.tsmiFormCopy.Text = "&Copy Form"
        '
        'tsmiFormCopyThisFF
        '
        Me.tsmiFormCopyThisFF.Name = "tsmiFormCopyThisFF"
        Me.tsmiFormCopyThisFF.Size = New System.Drawing.Size(199, 22)
        Me.tsmiFormCopyThisFF.Text = "From this forms file"
        '
        'tsmiFormCopyAnotherFF
        '
        Me.tsmiFormCopyAnotherFF.Name = "tsmiFormCopyAnotherFF"
        Me.tsmiFormCopyAnotherFF.Size = New System.Drawing.Size(199, 22)
        Me.tsmiFormCopyAnotherFF.Text = "From &another forms file"
        '
        'tsmiFormEdit
        '
        Me.tsmiFormEdit.Name = "tsmiFormEdit"
        Me.tsmiFormEdit.Size = New System.Drawing.Size(206, 22)
        Me.tsmiFormEdit.Text = "&Edit Form"
        '
        'tsmiFormDelete
        '
        Me.tsmiFormDelete.Name = "tsmiFormDelete"
        Me.tsmiFormDelete.Size = New System.Drawing.Size(206, 22)
        Me.tsmiFormDelete.Text = "&Delete Form"
        '
        'tsmiFormRelate
        '
        Me.tsmiFormRelate.Name = "tsmiFormRelate"
        Me.tsmiFormRelate.Size = New System.Drawing.Size(206, 22)
        Me.tsmiFormRelate.Text = "Relate Child to &Parent"
        '
        'tsmiFormsRenumber
        '
        Me.tsmiFormsRenumber.Name = "tsmiFormsRenumber"
        Me.tsmiFormsRenumber.Size = New System.Drawing.Size(206, 22)
        Me.tsmiFormsRenumber.Text = "&Renumber Fields in Form"
        '
        'tsmiGlobalSettings
        '
        Me.tsmiGlobalSettings.Enabled = False
        Me.tsmiGlobalSettings.Name = "tsmiGlobalSettings"
        Me.tsmiGlobalSettings.Size = New System.Drawing.Size(98, 20)
        Me.tsmiGlobalSettings.Text = "&Global Settings"
        '
        'tsmiDocuments
        '
        Me.tsmiDocuments.Enabled = False
        Me.tsmiDocuments.Name = "tsmiDocuments"
        Me.tsmiDocuments.Size = New System.Drawing.Size(80, 20)
        Me.tsmiDocuments.Text = "&Documents"
        '
        'tslFormFileURI
        '
        Me.tslFormFileURI.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tslFormFileURI.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tslFormFileURI.Name = "tslFormFileURI"
        Me.tslFormFileURI.Overflow = System.Windows.Forms.ToolStripItemOverflow.AsNeeded
        Me.tslFormFileURI.Size = New System.Drawing.Size(12, 20)
        Me.tslFormFileURI.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tsmiTools
        '
        Me.tsmiTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiToolsProperties})
        Me.tsmiTools.Name = "tsmiTools"
        Me.tsmiTools.Size = New System.Drawing.Size(48, 20)
        Me.tsmiTools.Text = "Tools"
        '
        'tsmiToolsProperties
        '
        Me.tsmiToolsProperties.Name = "tsmiToolsProperties"
        Me.tsmiToolsProperties.Size = New System.Drawing.Size(127, 22)
        Me.tsmiToolsProperties.Text = "Properties"
        '
        'tsmiHelp
        '
        Me.tsmiHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiHelpContents, Me.tsmiHelpIndex, Me.tsmiHelpHPVPlusManual, Me.ToolStripSeparator1, Me.tsmiHelpAbout})
        Me.tsmiHelp.Name = "tsmiHelp"
        Me.tsmiHelp.Size = New System.Drawing.Size(44, 20)
        Me.tsmiHelp.Text = "&Help"
        '
        'tsmiHelpContents
        '
        Me.tsmiHelpContents.Name = "tsmiHelpContents"
        Me.tsmiHelpContents.Size = New System.Drawing.Size(179, 22)
        Me.tsmiHelpContents.Text = "&Contents"
        '
        'tsmiHelpIndex
        '
        Me.tsmiHelpIndex.Name = "tsmiHelpIndex"
        Me.tsmiHelpIndex.Size = New System.Drawing.Size(179, 22)
        Me.tsmiHelpIndex.Text = "&Index"
        '
        'tsmiHelpHPVPlusManual
        '
        Me.tsmiHelpHPVPlusManual.Name = "tsmiHelpHPVPlusManual"
        Me.tsmiHelpHPVPlusManual.Size = New System.Drawing.Size(179, 22)
        Me.tsmiHelpHPVPlusManual.Text = "&HP VPlus Manual"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(176, 6)
        '
        'tsmiHelpAbout
        '
        Me.tsmiHelpAbout.Name = "tsmiHelpAbout"
        Me.tsmiHelpAbout.Size = New System.Drawing.Size(179, 22)
        Me.tsmiHelpAbout.Text = "&About BELTEVAN Designer"
        '
        'lblForm
        '
        Me.lblForm.AutoSize = True
        Me.lblForm.Location = New System.Drawing.Point(6, 29)
        Me.lblForm.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblForm.Name = "lblForm"
        Me.lblForm.Size = New System.Drawing.Size(46, 13)
        Me.lblForm.TabIndex = 2
        Me.lblForm.Text = "BELTEVAN001"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImage = My.Resources.Resources.PeltaDorflash
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.InitialImage = My.Resources.Resources.PeltaDorflash
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(808, 548)
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'pnlMainWindow
        '
        Me.pnlMainWindow.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
                    Or System.Windows.Forms.AnchorStyles.Left)  _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMainWindow.BackColor = System.Drawing.Color.Transparent
        Me.pnlMainWindow.Location = New System.Drawing.Point(0, 0)
        Me.pnlMainWindow.Margin = New System.Windows.Forms.Padding(2)
        Me.pnlMainWindow.Name = "pnlMainWindow"
        Me.pnlMainWindow.Size = New System.Drawing.Size(190, 108)
        Me.pnlMainWindow.TabIndex = 5
        '
        'hpPeltaDor
        '
        Me.hpPeltaDor.HelpNamespace = System.Windows.Forms.Application.StartupPath & "\Help\BELTEVAN Designer Help.chm"
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoSize = True
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(810, 574)
        Me.Controls.Add(Me.pnlPicture)
        Me.Controls.Add(Me.MainStatus)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "MainForm"
        Me.hpPeltaDor.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BELTEVAN Designer"
        Me.MainStatus.ResumeLayout(False)
        Me.MainStatus.PerformLayout()
        Me.pnlPicture.ResumeLayout(False)
        Me.pnlPicture.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MainStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents ofdFormsFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents StatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pnlPicture As System.Windows.Forms.Panel
    Friend WithEvents sfdFormsFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents lblForm As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents tsmiFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFileNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFileOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFileCompile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiFileImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFileImportEdwin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiForm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFormNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFormCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFormCopyThisFF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFormCopyAnotherFF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFormEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFormDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFormRelate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFormsRenumber As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiGlobalSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiDocuments As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tslFormFileURI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiToolsProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiHelpContents As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiHelpIndex As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiHelpHPVPlusManual As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlMainWindow As System.Windows.Forms.Panel
    Friend WithEvents tsmiFileExportFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFileExportASPNet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents hpPeltaDor As System.Windows.Forms.HelpProvider
    Friend WithEvents tsmiSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFileExportASCII As System.Windows.Forms.ToolStripMenuItem
End Class
