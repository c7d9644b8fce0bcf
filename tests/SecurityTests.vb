Imports System.Configuration
Imports JalreNor.Library.Security
Imports Xunit

Public Class SecurityTests

    <Fact>
    Public Sub LoginReadsProfilesAndLogoutSignsOut()
        Dim path As String = ConfigurationManager.AppSettings("UserProfiles")
        IO.File.WriteAllText(path, "<Users><User><Name>anna</Name><Roles><Role>Designer</Role></Roles></User></Users>")
        Try
            Assert.True(PTPrincipal.Login("anna", "secret"))
            Assert.True(Csla.ApplicationContext.User.Identity.IsAuthenticated)
            Assert.Equal("anna", Csla.ApplicationContext.User.Identity.Name)
            Assert.True(Csla.ApplicationContext.User.IsInRole("Designer"))
            Assert.False(Csla.ApplicationContext.User.IsInRole("Admin"))

            Assert.False(PTPrincipal.Login("bert", "secret"))
            Assert.False(Csla.ApplicationContext.User.Identity.IsAuthenticated)

            Assert.True(PTPrincipal.Login("anna", "secret"))
            PTPrincipal.Logout()
            Assert.False(Csla.ApplicationContext.User.Identity.IsAuthenticated)
        Finally
            IO.File.Delete(path)
        End Try
    End Sub

End Class
