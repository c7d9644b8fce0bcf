Imports JalreNor.Library.Security
Imports Xunit

Public Class SecurityTests

    ''' <summary>
    ''' The program's settings name no UserProfiles file, so the sign-in runs in an application
    ''' domain whose configuration file the test writes.
    ''' </summary>
    <Fact>
    Public Sub LoginReadsProfilesAndLogoutSignsOut()
        ' The profile file gives anna a single role, Designer, which the sign-in must report while
        ' Admin is refused.
        Dim profiles As String = IO.Path.Combine(TestHome, "UserProfiles.xml")
        Dim config As String = IO.Path.Combine(TestHome, "signin.config")
        IO.File.WriteAllText(profiles, "<Users><User><Name>anna</Name><Roles><Role>Designer</Role></Roles></User></Users>")
        IO.File.WriteAllText(config, "<configuration><appSettings><add key=""UserProfiles"" value=""" & profiles & """ /></appSettings></configuration>")
        Dim setup As New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, .ConfigurationFile = config}
        ' The new domain shares this test's base directory but reads the written configuration, so
        ' its UserProfiles setting names the profile file.
        Dim domain As AppDomain = AppDomain.CreateDomain("signin", Nothing, setup)
        Try
            ' DoCallBack needs a shared method, and that method runs inside the new domain, where
            ' the sign-in reads that setting.
            domain.DoCallBack(AddressOf SignInAndOut)
        Finally
            ' Unloading in Finally drops the domain even when an assert inside it fails.
            AppDomain.Unload(domain)
        End Try
    End Sub

    Private Shared Sub SignInAndOut()
        Assert.True(PTPrincipal.Login("anna", "secret"))
        Assert.True(Csla.ApplicationContext.User.Identity.IsAuthenticated)
        Assert.Equal("anna", Csla.ApplicationContext.User.Identity.Name)
        Assert.True(Csla.ApplicationContext.User.IsInRole("Designer"))
        Assert.False(Csla.ApplicationContext.User.IsInRole("Admin"))

        ' An unknown name fails and leaves no one signed in, even right after anna's login.
        Assert.False(PTPrincipal.Login("bert", "secret"))
        Assert.False(Csla.ApplicationContext.User.Identity.IsAuthenticated)

        Assert.True(PTPrincipal.Login("anna", "secret"))
        PTPrincipal.Logout()
        Assert.False(Csla.ApplicationContext.User.Identity.IsAuthenticated)
    End Sub

End Class
