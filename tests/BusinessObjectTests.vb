Imports System.ComponentModel
Imports JalreNor.Library
Imports Xunit

''' <summary>The framework jobs the business objects rest on: rules, save by state, undo, child lists.</summary>
Public Class BusinessObjectTests

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test starts from a forms file freshly
    ''' opened with no content.
    ''' </summary>
    Public Sub New()
        OpenFormsFile()
    End Sub

    <Fact>
    Public Sub NewFormIsInvalidUntilNamedThenSavesAndFetches()
        Dim form As FormDataMaintenance = FormDataMaintenance.NewFormData()
        Assert.True(form.IsNew)
        ' A new form has no name yet, and that alone keeps it invalid until the next step names
        ' it.
        Assert.False(form.IsValid)
        form.Name = "ORDERS"
        ' The broken-rules text is the failure message, so a failing run names the rule that is
        ' still broken.
        Assert.True(form.IsValid, form.BrokenRulesCollection.ToString())
        ' Save hands back the saved object, and the test goes on with that one rather than the
        ' instance it built.
        form = form.Save()
        Assert.False(form.IsNew)
        Assert.False(form.IsDirty)
        ' A fresh fetch by Id reads what was stored, not the object held in memory.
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
        ' CancelEdit puts back the snapshot taken at BeginEdit: the name, the function key list
        ' (from one entry back to none) and the clean state the save left.
        form.CancelEdit()
        Assert.Equal("ORDERS", form.Name)
        Assert.Equal(0, form.FunctionKeys.Count)
        Assert.False(form.IsDirty)
    End Sub

    <Fact>
    Public Sub CloneIsADeepCopy()
        Dim form As FormDataMaintenance = FormDataMaintenance.NewFormData()
        form.Name = "ORDERS"
        ' Changes to the clone's name and to its child list must not reach the original.
        Dim copy As FormDataMaintenance = form.Clone()
        copy.Name = "INVOICES"
        copy.FunctionKeys.Assign(1)
        Assert.Equal("ORDERS", form.Name)
        Assert.Equal(0, form.FunctionKeys.Count)
        Assert.True(copy.IsValid)
    End Sub

    <Fact>
    Public Sub AFetchFailureComesBackAsDataPortalException()
        ' No form has Id 99 in the empty file; the data portal wraps the failure and keeps the
        ' inner error as BusinessException.
        Dim ex = Assert.Throws(Of Csla.DataPortalException)(Sub() FormDataMaintenance.GetFormData(99))
        Assert.IsType(Of NullReferenceException)(ex.BusinessException)
    End Sub

    <Fact>
    Public Sub SavedItemsChangeAndGoOnlyInTheirOwnElements()
        ' Form 1 stands both under forms and under design; its design holds four texts and two
        ' fields, and each item is found by its X and Y.
        OpenFormsFile("<forms><form name=""SCREEN"" id=""1"" change_pointer=""SCREEN_1""><functionkeys /><arb /></form></forms><design><forms>" &
            "<form name=""SCREEN"" id=""1"" repeat=""N"" next_option=""C"" next_form=""$HEAD"" height=""2"" width=""80"" max_field_id=""2"" change_alias=""SCREEN_1""><functionkeys />" &
            "<text x=""0"" y=""0"" text=""Customer"" /><text x=""0"" y=""1"" text=""Amount"" /><text x=""20"" y=""0"" text=""Order"" /><text x=""30"" y=""1"" text=""Due"" />" &
            "<field x=""10"" y=""0"" type=""CHAR"" length=""8"" name=""CUSTNO"" id=""1"" optional=""1"" /><field x=""10"" y=""1"" type=""CHAR"" length=""8"" name=""AMOUNT"" id=""2"" optional=""1"" />" &
            "<arb /></form></forms></design>")
        Dim form As FormData = FormData.GetFormData(1, False, False)
        form.ScreenItems.GetItem(20S, 0S).FormText.Text = "Orders"
        form.ScreenItems.Remove(30S, 1S)
        ' A field renumbered in memory and then removed.
        form.ScreenItems.GetItem("AMOUNT").FormField.Id = 1S
        ' AMOUNT now shares Id 1 with CUSTNO, so removing the item at 10,1 must drop only AMOUNT,
        ' not every element with that Id.
        form.ScreenItems.Remove(10S, 1S)
        form.Comments = "changed"
        form.Save()
        Dim items As FormItemList = FormData.GetFormData(1, False, True).ScreenItems
        ' Expected result: the text at 20,0 renamed to Orders, the text at 30,1 and AMOUNT gone,
        ' and CUSTNO left.
        Assert.Equal({"Text: Customer", "Text: Amount", "Text: Orders", "Field: CUSTNO"}, items.Select(Function(item) item.ToString))
    End Sub

    <Fact>
    Public Sub AFieldSaveLeavesTheFormsRulesInForce()
        Dim form As FormDataMaintenance = FormDataMaintenance.NewFormData()
        form.Name = "ORDERS"
        form = form.Save()
        form.Comments = "field saved"
        form = form.SaveField()
        ' Repeat "X" must fail validation, which shows that the object SaveField returned still
        ' runs its rules.
        form.Repeat = "X"
        Assert.False(form.IsValid)
    End Sub

End Class
