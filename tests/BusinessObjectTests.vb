Imports System.ComponentModel
Imports JalreNor.Library
Imports Xunit

''' <summary>The framework jobs the business objects rest on: rules, save by state, undo, child lists.</summary>
Public Class BusinessObjectTests

    Public Sub New()
        OpenFormsFile()
    End Sub

    <Fact>
    Public Sub NewFormIsInvalidUntilNamedThenSavesAndFetches()
        Dim form As FormDataMaintenance = FormDataMaintenance.NewFormData()
        Assert.True(form.IsNew)
        Assert.False(form.IsValid)
        form.Name = "ORDERS"
        Assert.True(form.IsValid, form.BrokenRulesCollection.ToString())
        form = form.Save()
        Assert.False(form.IsNew)
        Assert.False(form.IsDirty)
        Dim stored As FormDataMaintenance = FormDataMaintenance.GetFormData(form.Id)
        Assert.Equal("ORDERS", stored.Name)
        Assert.False(stored.IsNew)
    End Sub

    <Fact>
    Public Sub CancelEditRestoresTheStateOfBeginEdit()
        Dim form As FormDataMaintenance = FormDataMaintenance.NewFormData()
        form.Name = "ORDERS"
        form = form.Save()
        Dim edit As IEditableObject = form
        edit.BeginEdit()
        form.Name = "INVOICES"
        form.FunctionKeys.Assign(1)
        Assert.True(form.IsDirty)
        form.CancelEdit()
        Assert.Equal("ORDERS", form.Name)
        Assert.Equal(0, form.FunctionKeys.Count)
        Assert.False(form.IsDirty)
    End Sub

    <Fact>
    Public Sub CloneIsADeepCopy()
        Dim form As FormDataMaintenance = FormDataMaintenance.NewFormData()
        form.Name = "ORDERS"
        Dim copy As FormDataMaintenance = form.Clone()
        copy.Name = "INVOICES"
        copy.FunctionKeys.Assign(1)
        Assert.Equal("ORDERS", form.Name)
        Assert.Equal(0, form.FunctionKeys.Count)
        Assert.True(copy.IsValid)
    End Sub

    <Fact>
    Public Sub AFetchFailureComesBackAsDataPortalException()
        Dim ex = Assert.Throws(Of Csla.DataPortalException)(Sub() FormDataMaintenance.GetFormData(99))
        Assert.IsType(Of NullReferenceException)(ex.BusinessException)
    End Sub

End Class
