<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HTMLHelp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HTMLHelp))
        Me.wbHTMLHelp = New System.Windows.Forms.WebBrowser()
        Me.SuspendLayout()
        '
        'wbHTMLHelp
        '
        Me.wbHTMLHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbHTMLHelp.Location = New System.Drawing.Point(0, 0)
        Me.wbHTMLHelp.Margin = New System.Windows.Forms.Padding(2)
        Me.wbHTMLHelp.MinimumSize = New System.Drawing.Size(15, 16)
        Me.wbHTMLHelp.Name = "wbHTMLHelp"
        Me.wbHTMLHelp.Size = New System.Drawing.Size(782, 544)
        Me.wbHTMLHelp.TabIndex = 0
        '
        'HTMLHelp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(782, 544)
        Me.Controls.Add(Me.wbHTMLHelp)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "HTMLHelp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "VPlus Help"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents wbHTMLHelp As System.Windows.Forms.WebBrowser
End Class
