Imports JalreNor.Library
Imports Xunit

Public Class CslaTests

    <Fact>
    Public Sub NewFormIsInvalidUntilNamed()
        Dim form As FormDataMaintenance = FormDataMaintenance.NewFormData()
        Assert.True(form.IsNew)
        Assert.False(form.IsValid)
        form.Name = "ORDERS"
        Assert.True(form.IsValid, form.BrokenRulesCollection.ToString())
    End Sub

End Class
