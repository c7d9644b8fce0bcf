<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VPlusManual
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VPlusManual))
        Me.aRdrVPlusManual = New AxAcroPDFLib.AxAcroPDF
        CType(Me.aRdrVPlusManual, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'aRdrVPlusManual
        '
        Me.aRdrVPlusManual.Dock = System.Windows.Forms.DockStyle.Fill
        Me.aRdrVPlusManual.Enabled = True
        Me.aRdrVPlusManual.Location = New System.Drawing.Point(0, 0)
        Me.aRdrVPlusManual.Margin = New System.Windows.Forms.Padding(2)
        Me.aRdrVPlusManual.Name = "aRdrVPlusManual"
        Me.aRdrVPlusManual.OcxState = CType(resources.GetObject("aRdrVPlusManual.OcxState"), System.Windows.Forms.AxHost.State)
        Me.aRdrVPlusManual.Size = New System.Drawing.Size(754, 526)
        Me.aRdrVPlusManual.TabIndex = 0
        '
        'VPlusManual
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(754, 526)
        Me.Controls.Add(Me.aRdrVPlusManual)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "VPlusManual"
        Me.Text = "VPlus Manual"
        CType(Me.aRdrVPlusManual, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents aRdrVPlusManual As AxAcroPDFLib.AxAcroPDF
End Class
