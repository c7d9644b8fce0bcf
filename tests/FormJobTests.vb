Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports JalreNor.Library
Imports Xunit

''' <summary>
''' The Forms menu jobs and the form editor through the program's own windows, with the main window
''' the program's default instance (the one its windows and StatusBusy reach), and the rules they
''' rest on.
''' </summary>
Public Class FormJobTests
    Implements IDisposable

    ' MAIN (first form) and its child MAINCH, TWIN with MAIN's layout but no parent, and OTHER.
    Private Const Layout As String = "<text x=""0"" y=""0"" text=""Customer"" />" &
        "<field x=""10"" y=""0"" type=""CHAR"" length=""8"" name=""CUSTNO"" alias=""cust"" id=""3"" {0}</field>" &
        "<field x=""10"" y=""1"" type=""NUM2"" length=""10"" name=""AMOUNT"" id=""1"" optional=""1"" />" &
        "<field x=""10"" y=""2"" type=""DMY"" length=""4"" name=""ODATE"" alias=""odate"" id=""2"" optional=""1"" />"
    ''' <summary>
    ''' MAIN's design body stores function keys 1 and 8 only, marks CUSTNO required with spec MINLEN
    ''' 1, and has an ARB of CUSTNO (id 3), AMOUNT (id 1) and a two-byte filler, which is why the
    ''' editor's ARB grid shows 3 rows.
    ''' </summary>
    Private Shared ReadOnly MainBody As String = "<functionkeys><functionkey num=""1"" label1=""HELP"" /><functionkey num=""8"" label1=""EXIT"" /></functionkeys>" &
        String.Format(Layout, "required=""1""><process_spec line=""01"" ascii=""MINLEN 1"" />") &
        "<arb><field id=""3"" convert=""CHAR"" length=""8"" /><field id=""1"" convert=""DINT"" length=""4"" /><filler length=""2"" old_name=""OLDX"" /></arb>"
    ''' <summary>
    ''' The child body keeps MAIN's layout but makes CUSTNO display-only with specs MINLEN 2 and
    ''' UPSHIFT. MAINCH and TWIN both use it, so TWIN matches MAIN's layout while OTHER does not.
    ''' </summary>
    Private Shared ReadOnly ChildBody As String = "<functionkeys />" &
        String.Format(Layout, "display_only=""1""><process_spec line=""01"" ascii=""MINLEN 2"" /><process_spec line=""02"" ascii=""UPSHIFT"" />") & "<arb />"

    ''' <summary>
    ''' Builds one form twice from the same attributes: a runtime entry with empty function keys and
    ''' ARB pointing at change NAME_1, and a design entry carrying the body under change alias
    ''' NAME_1.
    ''' </summary>
    Private Shared Function Form(ByVal name As String, ByVal id As Integer, ByVal parent As String, ByVal nextForm As String, ByVal body As String) As String
        ' The fourth placeholder adds reproduced_from only for a child. For example,
        ' Form("MAINCH", 2, "MAIN", ...) gets reproduced_from="MAIN", while MAIN gets nothing.
        Dim attributes As String = String.Format("name=""{0}"" id=""{1}"" repeat=""N"" next_option=""C"" next_form=""{2}"" field_type_default=""O"" " &
            "data_type_default=""CHAR"" height=""3"" width=""80"" max_field_id=""3""{3}", name, id, nextForm, If(parent = "", "", " reproduced_from=""" & parent & """"))
        Return "<forms><form " & attributes & " change_pointer=""" & name & "_1""><functionkeys /><arb /></form></forms>" &
            "<design><forms><form " & attributes & " change_alias=""" & name & "_1"">" & body & "</form></forms></design>"
    End Function

    ''' <summary>
    ''' The path of the forms file in use. Menu hands it to the main window, and the failing-save
    ''' test moves it aside and back.
    ''' </summary>
    Private Shared mFile As String

    ''' <summary>Opens the forms file as the program does, with the given first form.</summary>
    Private Shared Sub OpenFile(ByVal firstForm As String)
        ' The four forms take ids 1 to 4 in this order. OTHER's next form is MAIN and the others
        ' go to $HEAD.
        Dim fileName As String = OpenFormsFile(Form("MAIN", 1, "", "$HEAD", MainBody) & Form("MAINCH", 2, "MAIN", "$HEAD", ChildBody) &
            Form("TWIN", 3, "", "$HEAD", ChildBody) & Form("OTHER", 4, "", "MAIN", "<functionkeys /><text x=""0"" y=""0"" text=""Other"" /><arb />"))
        ' The first form and form count are spliced into the global element by text replacement.
        ' This depends on "<global " appearing in the written file; without it the file stays as
        ' written.
        File.WriteAllText(fileName, File.ReadAllText(fileName).Replace("<global ", "<global first_form=""" & firstForm & """ num_forms=""4"" "))
        ' Earlier connections are removed before this file is opened, so a test that reopens with
        ' another first form works on the rewritten file.
        ConnectionManager.RemoveAllConnections()
        ConnectionManager.OpenConnection(fileName)
        ' Dispose puts the third value back to 15.
        BELTEVANDefinitions.SetBELTEVANDefinitions(15S, 15S, 8S)
        mFile = fileName
    End Sub

    ''' <summary>
    ''' Set once per test by the constructor and read by every helper through Main.
    ''' </summary>
    Private Shared mMain As PeltaDor.MainForm

    ''' <summary>My.Forms.MainForm, the main window the program's windows reach.</summary>
    Private Shared ReadOnly Property Main() As PeltaDor.MainForm
        Get
            Return mMain
        End Get
    End Property

    ''' <summary>
    ''' Runs a menu item the way a click would, by invoking the window's private handler with no
    ''' sender.
    ''' </summary>
    Private Shared Sub Menu(ByVal handler As String)
        ' The handler works on the window's current file, so it is pointed at this test's file
        ' first.
        GetType(PeltaDor.MainForm).GetField("mCurrentFile", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Main, mFile)
        ' Invoke returns only when the handler does. Any modal dialog it shows is answered from
        ' inside that dialog's own message loop by the User timer.
        GetType(PeltaDor.MainForm).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Main, New Object() {Nothing, EventArgs.Empty})
        ' Lets work posted during the handler finish before the test checks results.
        Application.DoEvents()
    End Sub

    ''' <summary>The form editors open in the main window.</summary>
    Private Shared Function Editors() As List(Of PeltaDor.FormDataEdit)
        ' Editors are found as children of the window's non-public pnlPicture panel. A fresh list
        ' is built on each call, so an editor that has closed drops out of it.
        Dim panel As Panel = CType(GetType(PeltaDor.MainForm).GetProperty("pnlPicture", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Main), Panel)
        Return panel.Controls.OfType(Of PeltaDor.FormDataEdit).ToList()
    End Function

    Private Shared Function Part(ByVal window As Control, ByVal name As String) As Object
        ' Searches all nested controls and takes the first match. If nothing has that name,
        ' indexing the empty result throws.
        Return window.Controls.Find(name, True)(0)
    End Function

    Private Shared Sub Press(ByVal window As Control, ByVal button As String)
        ' After the click, DoEvents lets the close or refresh that the click posts run before the
        ' caller goes on.
        CType(Part(window, button), Button).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Answers the dialogs as a user would: picks the queued names in the named lists, then OK;
    ''' a message box gets Answer, and its text is kept.</summary>
    Private Class User
        Implements IDisposable

        ''' <summary>
        ''' The texts of message boxes in the order they were answered. Tests assert on Single to
        ''' require exactly one.
        ''' </summary>
        Public ReadOnly Messages As New List(Of String)
        ''' <summary>
        ''' Each entry pairs a list control name with the item text to choose in it.
        ''' </summary>
        Public ReadOnly Picks As New Queue(Of String())
        Public Answer As DialogResult = DialogResult.Yes
        ''' <summary>
        ''' A Windows Forms timer, so Look runs on the UI thread, including inside modal loops.
        ''' </summary>
        Private WithEvents mTimer As New Timer With {.Interval = 50}
        ''' <summary>
        ''' Each selection dialog is answered once. A second tick sees Add return False and leaves
        ''' the dialog alone.
        ''' </summary>
        Private mAnswered As New HashSet(Of Form)

        ''' <summary>
        ''' Arguments come in pairs: the list name first, then the item. For example,
        ''' ("cmbChildForm", "TWIN", "cmbParentForm", "MAIN") queues two picks.
        ''' </summary>
        Public Sub New(ByVal ParamArray picks() As String)
            For index As Integer = 0 To picks.Length - 1 Step 2
                Me.Picks.Enqueue(New String() {picks(index), picks(index + 1)})
            Next
            mTimer.Start()
        End Sub

        Private Sub Look(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
            ' The open forms are copied first, because answering closes forms and would change the
            ' collection during the loop.
            For Each dialog As Form In Application.OpenForms.Cast(Of Form).ToList()
                If Not dialog.Visible Then Continue For
                ' Message boxes are recognised by type name, and their text is read from the
                ' non-public msgbox_text field. Setting DialogResult closes the box with Answer.
                If dialog.GetType.Name = "MessageBoxForm" Then
                    Messages.Add(CStr(dialog.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog)))
                    dialog.DialogResult = Answer
                ElseIf (TypeOf dialog Is PeltaDor.FormSelect OrElse TypeOf dialog Is PeltaDor.RelateChildToParent) AndAlso mAnswered.Add(dialog) Then
                    ' Picks are taken only while the one at the head names a list in this dialog.
                    ' A pick meant for a later dialog stays queued.
                    Do While Picks.Count > 0 AndAlso dialog.Controls.Find(Picks.Peek()(0), True).Length > 0
                        Dim pick As String() = Picks.Dequeue()
                        Dim list As Object = Part(dialog, pick(0))
                        ' Late-bound on Object. If no item matches, FindStringExact gives -1,
                        ' which leaves nothing selected.
                        list.SelectedIndex = list.FindStringExact(pick(1))
                    Loop
                    ' Posted, so that a message box the click opens is answered at the next tick.
                    dialog.BeginInvoke(New Action(Sub() Press(dialog, "btnOK")))
                End If
            Next
        End Sub

        ''' <summary>
        ''' Stopping the timer ends the answering, which is why each test wraps only the
        ''' dialog-raising calls in Using.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            mTimer.Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with its own main window and
    ''' a freshly written file whose first form is MAIN.
    ''' </summary>
    Public Sub New()
        mMain = StartMain()
        OpenFile("MAIN")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseMain()
        ' Restores the value OpenFile lowered to 8.
        BELTEVANDefinitions.SetBELTEVANDefinitions(15S, 15S, 15S)
    End Sub

    <Fact>
    Public Sub NewFormIsRefusedWithItsBrokenRulesUntilValidAndTheEditorSavesIt()
        Dim form As FormDataMaintenance = FormDataMaintenance.NewFormData()
        ' Rules are reported one at a time, each once the one before it passes. "ORDERS_AND_BILLS"
        ' has 16 characters, one more than the limit.
        Assert.Equal("Name required", form.GetBrokenRules)
        form.Name = "ORDERS_AND_BILLS"
        Assert.Equal("Form Name cannot be longer than 15", form.GetBrokenRules)
        form.Name = "orders"
        Assert.Equal("Form Names can only contain characters A-Z, 0-9 and underline", form.GetBrokenRules)
        form.Name = "OTHER"
        Assert.Equal("Form already exists", form.GetBrokenRules)
        form.Name = "ORDERS"
        form.Repeat = "A"
        form.NextOption = "F"
        form.FieldTypeDefault = "R"
        Dim edit As New PeltaDor.FormDataEdit(form)
        Main.AddWinPart(edit)
        Press(edit, "SaveButton")
        Assert.Empty(Editors)
        ' Ids 1 to 4 are taken, so the new form is stored as 5. Save also closes the editor, which
        ' leaves none open.
        Dim saved As FormDataMaintenance = FormDataMaintenance.GetFormData(5)
        Assert.Equal({"ORDERS", "A", "F", "R"}, {saved.Name, saved.Repeat, saved.NextOption, saved.FieldTypeDefault})
    End Sub

    <Fact>
    Public Sub TheEditorShowsTheFormsListsSavesAChangeAndCancelUndoesOne()
        Main.ShowEditFormData("1")
        Dim edit As PeltaDor.FormDataEdit = Editors.Single
        Dim grid As DataGridView = CType(Part(edit, "dgvFields"), DataGridView)
        ' A field stored without an alias takes its name as alias.
        Assert.Equal({"cust", "AMOUNT", "odate"}, grid.Rows.Cast(Of DataGridViewRow).Select(Function(row) CStr(row.Cells(5).Value)))
        ' The grid has 8 rows, although only keys 1 and 8 are stored.
        Assert.Equal(8, CType(Part(edit, "dgvFunctionKeys"), DataGridView).Rows.Count)
        ' Two ARB fields plus the filler give 3 rows.
        Assert.Equal(3, CType(Part(edit, "dgvARBFields"), DataGridView).Rows.Count)
        edit.FormDataMaintenance.Comments = "saved"
        Press(edit, "ApplyButton")
        ' Apply saves but keeps the editor open with its lists still filled.
        Assert.Equal(3, grid.Rows.Count)
        ' The next-form list shows MAIN's stored next form.
        Assert.Equal("$HEAD", CType(Part(edit, "ComboFormDataListComboBox"), ComboBox).Text)
        Dim form As FormDataMaintenance = edit.FormDataMaintenance
        form.Comments = "not saved"
        form.FunctionKeys.Remove(CByte(1))
        Press(edit, "CancelButton")
        Assert.Empty(Editors)
        ' Cancel after Apply drops only the later change, so the stored comment is the applied
        ' one.
        Assert.Equal("saved", FormDataMaintenance.GetFormData(1).Comments)
        ' A second editor shows OTHER's next form too.
        Main.ShowEditFormData("4")
        Assert.Equal("MAIN", CType(Part(Editors.Single, "ComboFormDataListComboBox"), ComboBox).Text)
    End Sub

    <Fact>
    Public Sub CancelRestoresTheFormAsTheEditorBoundIt()
        Main.ShowEditFormData("1")
        Dim form As FormDataMaintenance = Editors.Single.FormDataMaintenance
        form.Comments = "changed"
        form.FunctionKeys.Remove(CByte(8))
        Press(Editors.Single, "CancelButton")
        ' The same object the editor bound is put back, not a reloaded copy. MAIN stores no
        ' comment, so it returns to empty, and key 8 returns with its label.
        Assert.Equal("", form.Comments)
        Assert.Equal("EXIT", form.FunctionKeys.GetItem(CByte(8)).Label1)
        Assert.False(form.IsDirty)
    End Sub

    <Fact>
    Public Sub RulesOfFieldNamesLabelsAndTheGeneratedARB()
        Dim form As FormDataMaintenance = FormDataMaintenance.GetFormData(1)
        form.Fields(0).Name = "FIELD"
        ' Fields(0) is CUSTNO, the first field in the layout.
        Assert.Equal("Field Name cannot be a reserved word", form.Fields(0).BrokenRulesCollection(0).Description)
        form.Fields(0).Name = "CUSTNO"
        form.FunctionKeys(0).Label1 = "TOOLONGLBL"
        ' The label "TOOLONGLBL" has 10 characters against a limit of 8.
        Assert.Equal("Function Key Errors: Function Key Label 1 cannot be longer than 8", form.GetBrokenRules)
        ' Generating replaces the ARB items there are with one per field.
        form.GenerateARB()
        ' The three old items (two fields and the filler) give way to the three fields in field
        ' order.
        Assert.Equal({"CUSTNO", "AMOUNT", "ODATE"}, form.ARBItems.Select(Function(item) item.Name))
        ' A filler goes at the end with its length, and its index comes back.
        Assert.Equal(3, form.ARBItems.AssignFiller(5))
        ' Index 3 follows the three generated items, and the filler's sequence number equals that
        ' index.
        Assert.Equal({"FILLER", "5", "3"}, {form.ARBItems(3).Name, form.ARBItems(3).Length.ToString, form.ARBItems(3).SequenceNo.ToString})
    End Sub

    <Fact>
    Public Sub CopyFormCopiesTheChosenFormUnderANewName()
        Dim source As FormDataMaintenance = FormDataMaintenance.GetFormData(1)
        source.FieldTypeDefault = "R"
        source.DataTypeDefault = "DIG"
        source.Save()
        ' A second, named connection to the same file, which the copy window uses.
        ConnectionManager.OpenConnection(mFile, "CopyForm")
        Using copy As New PeltaDor.CopyForm
            copy.Show()
            Application.DoEvents()
            CType(Part(copy, "txtFormName"), TextBox).Text = "MAINCOPY"
            ' The list is keyed by short id, so 1S selects MAIN.
            CType(Part(copy, "cmbFromForm"), ComboBox).SelectedValue = 1S
            Press(copy, "btnCopy")
            Dim copied As FormData = FormData.GetFormData(CShort(copy.FormID), False, False)
            Assert.Equal("MAINCOPY", copied.Name)
            Assert.Equal({"R", "DIG"}, {copied.FieldTypeDefault, copied.DataTypeDefault})
            Assert.Equal("MINLEN 1", copied.ScreenItems.GetItem("cust").FormField.Procspeclist(0).Ascii)
            ' The copy carries MAIN's defaults as saved above, CUSTNO's spec, and all three ARB
            ' items including the filler.
            Assert.Equal(3, copied.ARBItems.Count)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRefusesTheFirstFormAndDeletesAnotherWithItsChildren()
        Using user As New User("lstForms", "MAIN")
            Menu("tsmiFormDelete_Click")
            Assert.StartsWith("This form is quoted as the first form in the Global Settings.", user.Messages.Single)
        End Using
        Assert.Contains("MAIN", FormDataList.GetFormDataList.Select(Function(info) info.Name))
        ' The file is reopened with OTHER as the first form, so MAIN may now be deleted.
        OpenFile("OTHER")
        Using user As New User("lstForms", "MAIN")
            Menu("tsmiFormDelete_Click")
            ' The default answer Yes confirms the question.
            Assert.Equal("Are you sure?", user.Messages.Single)
        End Using
        ' Deleting MAIN also removes its child MAINCH, leaving OTHER and TWIN.
        Assert.Equal({"OTHER", "TWIN"}, FormDataList.GetFormDataList.Select(Function(info) info.Name).OrderBy(Function(name) name))
    End Sub

    <Fact>
    Public Sub RelateMakesAFormOfTheSameLayoutAChild()
        Using user As New User("cmbChildForm", "OTHER", "cmbParentForm", "MAIN")
            Menu("tsmiFormRelate_Click")
            ' OTHER's layout differs from MAIN's, so the relation is refused. Both picks are made
            ' in the one relate dialog.
            Assert.Equal("Form layout of child must be the same as parent.", user.Messages.Single)
        End Using
        Using user As New User("cmbChildForm", "TWIN", "cmbParentForm", "MAIN")
            Menu("tsmiFormRelate_Click")
        End Using
        Assert.Equal("MAIN", FormDataMaintenance.GetFormData(3).ReproducedFrom)
        ' After relating, an editor opens on the child.
        Assert.Equal("TWIN", Editors.Single.FormDataMaintenance.Name)
    End Sub

    <Fact>
    Public Sub RenumberRefusesAChildAndNumbersTheParentThenItsChildrenInScreenOrder()
        Using user As New User("lstForms", "MAINCH")
            Menu("tsmiFormsRenumber_Click")
            ' A child is refused and its parent is named in the message.
            Assert.Equal("This form is related to MAIN; you need to renumber the parent form not the child", user.Messages.Single)
        End Using
        Using user As New User("lstForms", "MAIN")
            Menu("tsmiFormsRenumber_Click")
        End Using
        For Each id As Short In {1S, 2S}
            Dim form As FormDataMaintenance = FormDataMaintenance.GetFormData(id)
            ' Ids follow screen order in both parent and child: CUSTNO 3→1, AMOUNT 1→2, ODATE 2→3.
            Assert.Equal({1S, 2S, 3S}, form.Fields.Select(Function(field) field.Id))
        Next
        ' The ARB follows the same mapping: CUSTNO 3→1, AMOUNT 1→2, and the filler's 0 stays 0.
        Assert.Equal({1S, 2S, 0S}, FormDataMaintenance.GetFormData(1).ARBItems.Select(Function(item) item.Id))
        Assert.Equal("MAIN", Editors.Single.FormDataMaintenance.Name)
    End Sub

    <Fact>
    Public Sub AChildTakesItsParentsLayoutAndKeepsItsOwnFieldsByAlias()
        ' A redesign of the parent, saved as the design screen saves one.
        Dim parent As FormData = CType(FormData.GetFormData(1, False, True).Clone, FormData)
        ' LayoutChanging and SetChangeAlias come before the edits, as the design screen does them.
        parent.LayoutChanging = True
        parent.SetChangeAlias()
        ' AssignText returns the index of the new text item, which is used to set its text.
        parent.ScreenItems(parent.ScreenItems.AssignText(20, 0)).FormText.Text = "New"
        ' Removes the field at column 10, row 2, which is ODATE.
        parent.ScreenItems.Remove(10, 2)
        parent.Save()
        Main.ShowEditFormData("1")
        Using user As New User
            ' The private child update is run directly. The User catches any message box it would
            ' raise, and none is expected.
            GetType(PeltaDor.FormDataEdit).GetMethod("UpdateChildren", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Editors.Single, Nothing)
            Assert.Empty(user.Messages)
        End Using
        Dim child As FormData = FormData.GetFormData(2, False, True)
        Assert.NotNull(child.ScreenItems.GetItem(20S, 0S))
        Dim cust As FormField = child.ScreenItems.GetItem("cust").FormField
        ' The child's own attributes for CUSTNO survive the parent's new layout, matched by the
        ' alias "cust".
        Assert.True(cust.Display)
        Assert.Equal({"MINLEN 2", "UPSHIFT"}, cust.Procspeclist.Cast(Of ProcessingSpecification).Select(Function(spec) spec.Ascii))
        ' The field removed from the parent stays in the child, marked logically deleted rather
        ' than dropped.
        Assert.True(child.ScreenItems.GetItem("odate").FormField.LogicallyDeleted)
    End Sub

    <Fact>
    Public Sub NamingANewFormAsADeletedOneReinstatesIt()
        ' The flag is inserted just before change_alias, so only the design entry carries it.
        OpenFormsFile(Form("O'NEIL", 1, "", "$HEAD", "<functionkeys /><arb />").Replace("change_alias=", "logically_deleted=""1"" change_alias="))
        Dim edit As New PeltaDor.FormDataEdit(FormDataMaintenance.NewFormData())
        Main.AddWinPart(edit)
        Using user As New User With {.Answer = DialogResult.OK}
            CType(Part(edit, "NameTextBox"), TextBox).Text = "O'NEIL"
            ' Typing the name raises the message at once, and answering OK reinstates the deleted
            ' form.
            Assert.StartsWith("Form exists but has been deleted.", user.Messages.Single)
        End Using
        Assert.Equal({"O'NEIL"}, FormDataList.GetFormDataList.Select(Function(info) info.Name))
    End Sub

    <Fact>
    Public Sub TheEditorSavesAFieldWhoseStoredNameHasAnApostrophe()
        OpenFormsFile(Form("QUOTE", 1, "", "$HEAD", "<functionkeys /><field x=""10"" y=""0"" type=""CHAR"" length=""8"" name=""O'K"" id=""1"" optional=""1"" /><arb />"))
        Main.ShowEditFormData("1")
        Dim edit As PeltaDor.FormDataEdit = Editors.Single
        ' The stored name contains an apostrophe, and the rename must save without an error
        ' message.
        edit.FormDataMaintenance.Fields(0).Name = "OK"
        Using user As New User
            Press(edit, "ApplyButton")
            Assert.Empty(user.Messages)
        End Using
        Assert.Equal("OK", FormDataMaintenance.GetFormData(1).Fields(0).Name)
    End Sub

    <Fact>
    Public Sub ANewFormIsNotTakenForTheFirstInTheFormsListAfterApply()
        ' Contains returns -1 when the name is absent, so neither ZEBRA nor MAIN's second change
        ' exists beforehand.
        Assert.Equal(-1, FormDataList.GetFormDataList.Contains("ZEBRA"))
        Assert.Equal(-1, FormChangeList.GetChangeList("MAIN").Contains("MAIN_2"))
        Dim edit As New PeltaDor.FormDataEdit(FormDataMaintenance.NewFormData())
        Main.AddWinPart(edit)
        CType(Part(edit, "NameTextBox"), TextBox).Text = "ZEBRA"
        Press(edit, "ApplyButton")
        ' ZEBRA comes last by name; MAIN, the first form in the list, comes first.
        Assert.False(CType(Part(edit, "btnNext"), Button).Enabled)
    End Sub

    ' A Save & Close whose save fails (the file cannot be written) keeps the editor and the change
    ' to save again.
    <Fact>
    Public Sub SaveAndCloseThatFailsKeepsTheEditorAndTheChange()
        Main.ShowEditFormData("1")
        Dim edit As PeltaDor.FormDataEdit = Editors.Single
        edit.FormDataMaintenance.Comments = "kept"
        ' A directory with the file's name makes the save fail with UnauthorizedAccessException,
        ' which is reported in a message box.
        File.Move(mFile, mFile & ".away")
        Directory.CreateDirectory(mFile)
        Using user As New User
            Press(edit, "SaveButton")
            Assert.Contains("UnauthorizedAccessException", user.Messages.Single)
        End Using
        ' The same editor stays open with its change, ready to save again once the file is back.
        Assert.Same(edit, Editors.Single)
        Assert.Equal("kept", edit.FormDataMaintenance.Comments)
        Directory.Delete(mFile)
        File.Move(mFile & ".away", mFile)
        Press(edit, "SaveButton")
        ' With the file restored, the same Save closes the editor and stores the change.
        Assert.Empty(Editors)
        Assert.Equal("kept", FormDataMaintenance.GetFormData(1).Comments)
    End Sub

End Class
