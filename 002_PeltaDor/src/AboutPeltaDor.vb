Public NotInheritable Class AboutPeltaDor

    Private Sub AboutPeltaDor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set the title of the form.
        Dim ApplicationTitle As String
        ' Falls back to the assembly name when no title is set.
        If My.Application.Info.Title <> "" Then
            ApplicationTitle = My.Application.Info.Title
        Else
            ApplicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("About {0}", ApplicationTitle)
        ' Initialize all of the text displayed on the About Box.
        Me.LabelProductName.Text = My.Application.Info.ProductName

        ' The library version shown comes from stored registry data, so no BELTEVAN.dll call is made
        ' here.
        Dim RegData As JalreNor.Library.RegistryData = JalreNor.Library.RegistryData.GetRegistryData
        Me.LabelDesignerVersion.Text = String.Format("Designer Version {0}", My.Application.Info.Version.ToString)
        Me.LabelLibraryVersion.Text = String.Format("Library Version {0}", RegData.BELTEVANLibraryVersion)
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        Me.LabelCompanyName.Text = My.Application.Info.CompanyName
        Me.TextBoxDescription.Text = My.Application.Info.Description
    End Sub

    ''' <summary>
    ''' OKButton is also the form's CancelButton, so Esc closes the box too.
    ''' </summary>
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
