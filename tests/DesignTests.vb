Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Threading.Tasks
Imports System.Windows.Forms
Imports JalreNor.Library
Imports Xunit

''' <summary>
''' Design, Preview, the field editor and its processing specs as the program joins them (MainForm's
''' telnet server, the form editor in its panel, the session stand-in); then the parser's rules.
''' </summary>
Public Class DesignTests
    Implements IDisposable

    Private Shared ReadOnly Esc As String = ChrW(27)
    ''' <summary>How the session window shows ESC.</summary>
    Private Shared ReadOnly ShownEsc As String = ChrW(&H2190)
    Private Const Attributes As String = "repeat='N' next_option='C' next_form='$HEAD' field_type_default='O' data_type_default='CHAR'"
    ''' <summary>
    ''' Texts plain, inverse and graphic; fields plain, boxed with specs, boxed transmit-only, one
    ''' over a halfbright text and one logically deleted among them.
    ''' </summary>
    Private Const Layout As String = "<functionkeys /><text x='2' y='1' text='Customer:' />" &
        "<field x='12' y='1' type='CHAR' length='10' name='CUST' id='1' optional='1' />" &
        "<field x='30' y='1' type='CHAR' length='6' name='GONE' id='5' logically_deleted='1' />" &
        "<text x='2' y='3' text='Amount:' inverse='1' />" &
        "<field x='12' y='3' type='NUM2' length='6' name='AMT' id='2' init='0' box='1' underline='1' required='1'>" &
        "<process_spec line='01' ascii='INIT' /><process_spec line='02' ascii='  SET AMT TO 0' /></field>" &
        "<text x='40' y='3' text='lqqk' graphic='1' /><field x='1' y='4' type='CHAR' length='4' name='X' id='3' box='1' xmit_only='1' />" &
        "<field x='10' y='5' type='CHAR' length='6' name='CODE' id='4' /><text x='12' y='5' text='  ' halfbright='1' />" &
        "<text x='20' y='5' text='end' /><arb />"
    Private Const Forms As String = "<forms><form name='ORDERS' id='1' max_field_id='5' " & Attributes & ">" & Layout & "</form>" &
        "<form name='ORDCHILD' id='2' reproduced_from='ORDERS' max_field_id='5' " & Attributes & ">" & Layout & "</form>" &
        "<form name='EMPTY' id='3' " & Attributes & "><functionkeys />" &
        "<field x='30' y='1' type='CHAR' length='6' name='GONE' id='5' logically_deleted='1' inverse='1' /><arb /></form></forms>"

    Private mFile As String
    Private mMain As PeltaDor.MainForm
    Private mEditor As PeltaDor.FormDataEdit
    Private mDataDir As String
    Private mSettings As String
    Private mMadeDataDir As Boolean
    Private mShippedSettings As String
    ''' <summary>The texts of the message boxes answered by mCloser.</summary>
    Private mDialogs As New List(Of String)
    Private WithEvents mCloser As New Timer With {.Interval = 100}

    Public Sub New()
        mMain = StartMain()
        mFile = OpenFormsFile(Forms)
        ' The session reads host and port from Data beside the running exe.
        mDataDir = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "Data")
        mMadeDataDir = Not Directory.Exists(mDataDir)
        Directory.CreateDirectory(mDataDir)
        mSettings = Path.Combine(mDataDir, "BELTEVANSettings.r1w")
        If File.Exists(mSettings) Then mShippedSettings = File.ReadAllText(mSettings)
        File.WriteAllLines(mSettings, {"host=127.0.0.1", "port=" & mMain.gTelnetServer.cServer.LocalPort})
        mCloser.Start()
        mMain.ShowEditFormData("1")
        mEditor = Find(Of PeltaDor.FormDataEdit)(mMain)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mCloser.Stop()
        For Each window As Form In Application.OpenForms.Cast(Of Form).ToList
            If window IsNot mMain Then window.Dispose()
        Next
        CloseMain()
        If mMadeDataDir Then
            Directory.Delete(mDataDir, True)
        ElseIf mShippedSettings IsNot Nothing Then
            File.WriteAllText(mSettings, mShippedSettings)
        End If
    End Sub

    <Fact>
    Public Sub DesignRefusesBadScreensSavesTheEditedOneAndCancelDropsIt()
        Dim before As FormData = FormData.GetFormData(1, False, True)
        Dim window As Form = OpenSession(mEditor, "btnDesign", "BELTEVAN Designer - ORDERS")
        Dim lines As String() = Find(Of TextBox)(window).Lines
        Dim y As Integer = lines.Length
        Assert.Contains(Esc & "[CUST", File.ReadAllText(Path.Combine(mDataDir, "OutToScreen.txt")))
        ' A field end alone is refused; the session stays open, the cursor on the cell at column 2
        ' of the new row, past the marks in front of it.
        Submit(window, lines.Concat({"  " & ShownEsc & "]"}), 1)
        Assert.Equal("A Field End must have a matching Field Start", mDialogs(0))
        Dim screen As TextBox = Find(Of TextBox)(window)
        WaitFor(Function() screen.SelectionStart = screen.GetFirstCharIndexFromLine(y) + 4)
        Assert.Equal(screen.GetFirstCharIndexFromLine(y) + 4, screen.SelectionStart)
        Assert.Same(screen, window.ActiveControl)
        ' Exit discards; a field named with a reserved word makes the form invalid, not saved.
        Find(Of Button)(window, "Exit").PerformClick()
        WaitFor(Function() window.IsDisposed)
        window = OpenSession(mEditor, "btnDesign", "BELTEVAN Designer - ORDERS")
        Submit(window, lines.Concat({"  Kind: [CHAR....]"}), 2)
        Assert.Contains("reserved word", mDialogs(1))
        ' A text moved, a text and a field added: saved under a new alias, the child follows.
        lines(1) = "Customer:   " & lines(1).Substring(12)
        Submit(window, lines.Concat({"  Note: [NOTE....]"}), 2)
        WaitFor(Function() window.IsDisposed)
        Dim after As FormData = FormData.GetFormData(1, False, True)
        Assert.NotEqual(before.ChangeAlias, after.ChangeAlias)
        Dim expected As New List(Of String)(Items(before).Split("|"c))
        expected(expected.IndexOf("T 2,1 'Customer:' 00000")) = "T 0,1 'Customer:' 00000"
        expected.AddRange({"T 2," & y & " 'Note:' 00000", "F 9," & y & " NOTE 8 0000100"})
        expected.Sort()
        Assert.Equal(String.Join("|", expected), Items(after))
        Assert.Contains("[NOTE", File.ReadAllText(Path.Combine(mDataDir, "BackFromScreen.txt")))
        Assert.Equal(Items(after), Items(FormData.GetFormData(2, False, True)))
        Assert.NotNull(mEditor.FormDataMaintenance.Fields.GetItem(6))
        ' Cancel & Exit removes the change records made since the form was opened.
        Find(Of Button)(mEditor, "CancelButton").PerformClick()
        Assert.Equal(Items(before), Items(FormData.GetFormData(1, False, True)))
    End Sub

    <Fact>
    Public Sub PreviewShowsFieldEnhancementsAndExitSavesNothing()
        Dim stored As String = File.ReadAllText(mFile)
        Dim window As Form = OpenSession(mEditor, "btnPreviewLayout", "BELTEVAN Previewer - ORDERS")
        Assert.Contains(ShownEsc & "&dD[AMT", Find(Of TextBox)(window).Text)
        Find(Of Button)(window, "Exit").PerformClick()
        WaitFor(Function() window.IsDisposed)
        Assert.True(Find(Of Button)(mEditor, "btnPreviewLayout").Enabled)
        Assert.Equal(stored, File.ReadAllText(mFile))
    End Sub

    <Fact>
    Public Sub FieldEditorSavesAndRebindsTheFormAndCancelUndoesAfterASave()
        Dim field As PeltaDor.FieldDataEdit = OpenFieldEditor()
        Find(Of CheckBox)(field, "chkBlink").Checked = True
        Find(Of RadioButton)(field, "rdoOptional").Checked = True
        Dim init As TextBox = Find(Of TextBox)(field, "InitTextBox")
        init.Text = "5"
        init.DataBindings("Text").WriteValue()
        Find(Of Button)(field, "ApplyButton").PerformClick()
        With FormData.GetFormData(1, False, True).ScreenItems.GetItem("AMT").FormField
            Assert.True(.Blink AndAlso .FieldOptional AndAlso Not .Required AndAlso .Init = "5")
        End With
        Assert.True(mEditor.FormDataMaintenance.Fields.GetItem(2).Blink)
        Find(Of CheckBox)(field, "chkHalfbright").Checked = True
        Find(Of Button)(field, "CancelButton").PerformClick()
        Assert.False(mEditor.FormDataMaintenance.Fields.GetItem(2).Halfbright)
        Assert.Null(Find(Of PeltaDor.FieldDataEdit)(mMain))
    End Sub

    <Fact>
    Public Sub ProcessingSpecsAreRefusedAtTheLicenceCallAndLeftUnchanged()
        Dim field As PeltaDor.FieldDataEdit = OpenFieldEditor()
        Assert.Equal(2, Find(Of DataGridView)(field).RowCount)
        Dim window As Form = OpenSession(field, "btnDisplayProcessingSpecs", "BELTEVAN Processing Specs - AMT")
        Dim lines As String() = Find(Of TextBox)(window).Lines
        Assert.Equal({"INIT", "  SET AMT TO 0"}, lines.Take(2))
        Submit(window, lines.Concat({"FINISH"}), 1)
        Assert.Contains("licence", mDialogs(0))
        Assert.Equal({"INIT", "  SET AMT TO 0"}, field.FormField.Procspeclist.Cast(Of ProcessingSpecification).Select(Function(line) line.Ascii))
        Assert.True(window.Visible)
        Find(Of Button)(window, "Exit").PerformClick()
        WaitFor(Function() window.IsDisposed)
    End Sub

    <Fact>
    Public Sub ProcessingSpecsClearedAfterTheFieldEditorWasLeftWithExit()
        Find(Of Button)(OpenFieldEditor(), "CancelButton").PerformClick()
        Dim field As PeltaDor.FieldDataEdit = OpenFieldEditor()
        Dim window As Form = OpenSession(field, "btnDisplayProcessingSpecs", "BELTEVAN Processing Specs - AMT")
        Submit(window, {""}, 1)
        Assert.True(window.IsDisposed)
        Assert.Equal(0, field.FormField.Procspeclist.Count)
        Find(Of Button)(field, "ApplyButton").PerformClick()
        Assert.Equal(0, FormData.GetFormData(1, False, True).ScreenItems.GetItem("AMT").FormField.Procspeclist.Count)
    End Sub

    <Fact>
    Public Sub ParserReadsOverlapsBoxesAndEnhancementsRestoresDeletedFieldsAndRefusesAFieldEndAlone()
        Const Gone As String = "F 30,1 GONE 6 0100001|"
        ' Text under a field keeps its attribute; the text after the field is plain.
        Assert.Equal("F 2,0 CODE 6 0000000|" & Gone & "T 11,0 'end' 00000|T 4,0 '  ' 01000",
                     Parse("  " & Esc & "[CO" & Esc & "&dBDE" & Esc & "&d@  " & Esc & "]   end" & vbCrLf))
        ' A bare bracket boxes a field, "{" makes it transmit-only; a text may follow the box.
        Assert.Equal("F 1,0 AB 4 0000100|F 12,0 CD 4 0000110|" & Gone & "T 6,0 'xyz' 00000",
                     Parse("[AB..]xyz  {CD..]" & vbCrLf))
        ' Enhancements; line drawing inside ESC ) B and shift-out, to shift-in.
        Assert.Equal(Gone & "T 0,0 'Half under' 10100|T 15,0 'lqqk' 00001",
                     Parse(Esc & "&dLHalf under" & Esc & "&d@     " & Esc & ")B" & ChrW(14) & "lqqk" & ChrW(15) & vbCrLf))
        Dim refused As ScreenDesignException = Assert.Throws(Of ScreenDesignException)(Function() Parse(vbCrLf & "  abc" & Esc & "]" & vbCrLf))
        Assert.Equal("1 5", refused.Line & " " & refused.Position)
    End Sub

    ''' <summary>Parses a screen as sent back for EMPTY.</summary>
    Private Shared Function Parse(ByVal screen As String) As String
        Dim oldForm As FormData = FormData.GetFormData(3, False, True)
        Dim newForm As FormData = CType(oldForm.Clone, FormData)
        newForm.ScreenItems.Clear()
        Call New ScreenDesign().DeconstructScreen(New StringBuilder(screen), newForm, oldForm)
        Return Items(newForm)
    End Function

    ''' <summary>
    ''' The items sorted: texts with halfbright, inverse, underline, blink, graphic; fields with the
    ''' four, box, transmit-only and logically deleted.
    ''' </summary>
    Private Shared Function Items(ByVal form As FormData) As String
        Dim lines As New List(Of String)
        For Each item As FormItem In form.ScreenItems
            If item.ItemType = "T" Then
                With item.FormText
                    lines.Add(String.Format("T {0},{1} '{2}' {3}", .X, .Y, .Text, Flags(.Halfbright, .Inverse, .Underline, .Blink, .Graphic)))
                End With
            Else
                With item.FormField
                    lines.Add(String.Format("F {0},{1} {2} {3} {4}", .X, .Y, .Alias, .Length, Flags(.Halfbright, .Inverse, .Underline, .Blink, .Box, .TransmitOnly, .LogicallyDeleted)))
                End With
            End If
        Next
        lines.Sort()
        Return String.Join("|", lines)
    End Function

    Private Shared Function Flags(ByVal ParamArray values() As Boolean) As String
        Return String.Concat(values.Select(Function(value) If(value, "1", "0")))
    End Function

    ''' <summary>Opens the field editor on AMT, the second row of the form editor's fields grid.</summary>
    Private Function OpenFieldEditor() As PeltaDor.FieldDataEdit
        Dim grid As DataGridView = Find(Of DataGridView)(mEditor, "dgvFields")
        Assert.Equal(4, grid.RowCount)
        GetType(PeltaDor.FormDataEdit).GetMethod("dgvFields_CellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(mEditor, {grid, New DataGridViewCellEventArgs(0, 1)})
        Dim field As PeltaDor.FieldDataEdit = Find(Of PeltaDor.FieldDataEdit)(mMain)
        Assert.Equal("AMT", field.FormField.Name)
        Return field
    End Function

    ''' <summary>Presses the button and waits for the session window to show what the program sent.</summary>
    Private Shared Function OpenSession(ByVal part As Control, ByVal button As String, ByVal caption As String) As Form
        Find(Of Button)(part, button).PerformClick()
        Dim window As Form = Nothing
        WaitFor(Function()
                    window = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Text = caption AndAlso f.Visible)
                    Return window IsNot Nothing AndAlso Find(Of TextBox)(window).TextLength > 0
                End Function)
        Return window
    End Function

    ''' <summary>Puts the lines on the session's screen, presses Enter as a person does (the focus
    ''' moves to it) and waits for the program.</summary>
    Private Sub Submit(ByVal window As Form, ByVal lines As IEnumerable(Of String), ByVal dialogs As Integer)
        Find(Of TextBox)(window).Lines = lines.ToArray
        Find(Of Button)(window, "Enter").Select()
        Find(Of Button)(window, "Enter").PerformClick()
        WaitFor(Function() mDialogs.Count >= dialogs OrElse window.IsDisposed)
    End Sub

    ''' <summary>Answers each message box with OK as it shows, keeping its text.</summary>
    Private Sub mCloser_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mCloser.Tick
        For Each box As Form In Application.OpenForms.Cast(Of Form).ToList
            Dim text As FieldInfo = box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text IsNot Nothing Then
                mDialogs.Add(CStr(text.GetValue(box)))
                box.DialogResult = DialogResult.OK
            End If
        Next
    End Sub

    ' An edit that leaves the form invalid: Design, answered OK, says so, keeps the edit and opens
    ' no session on the stored form.
    <Fact>
    Public Sub DesignAfterAnInvalidEditKeepsItAndOpensNoSession()
        With mEditor.FormDataMaintenance
            .Comments = "kept"
            .FunctionKeys.Assign(1)
            .FunctionKeys(0).Label1 = "TOOLONGFORALABEL"
        End With
        Find(Of Button)(mEditor, "btnDesign").PerformClick()
        Assert.StartsWith("Form is not valid", mDialogs.Last)
        Assert.True(Find(Of Button)(mEditor, "btnDesign").Enabled)
        Assert.Equal("kept", mEditor.FormDataMaintenance.Comments)
    End Sub

    ''' <summary>
    ''' Blank texts under a field: two under one field, the first ending with the alias, are both
    ''' written in the field; one longer than the field is cut at its end and written again after
    ''' it. A stray escape is passed over; a stray field end after an enhancement is refused.
    ''' </summary>
    <Fact>
    Public Sub DesignWritesTextsUnderFieldsAndTheParserRefusesAStrayFieldEnd()
        Dim stray As Task(Of String) = Task.Run(Function() Parse("ab" & Esc & "x" & vbCrLf))
        Assert.True(CType(stray, IAsyncResult).AsyncWaitHandle.WaitOne(10000))
        Assert.Equal("F 30,1 GONE 6 0100001|T 0,0 'ab' 00000|T 2,0 'x' 00000", stray.Result)
        stray = Task.Run(Function() Parse(Esc & "&dB" & Esc & "]" & vbCrLf))
        Assert.True(CType(stray, IAsyncResult).AsyncWaitHandle.WaitOne(10000))
        Assert.IsType(Of ScreenDesignException)(stray.Exception.InnerException)
        OpenFormsFile("<forms><form name='OVER' id='1' max_field_id='2' " & Attributes & "><functionkeys />" &
            "<field x='10' y='1' type='CHAR' length='8' name='CODE' id='1' /><text x='12' y='1' text='  ' halfbright='1' />" &
            "<text x='15' y='1' text='  ' inverse='1' /><field x='10' y='3' type='CHAR' length='6' name='AB' id='2' />" &
            "<text x='14' y='3' text='     ' underline='1' /><arb /></form></forms>")
        Dim design As Task(Of String) = Task.Run(Function() New ScreenDesign(1).GenerateDesign().Replace(".", " "))
        Assert.True(CType(design, IAsyncResult).AsyncWaitHandle.WaitOne(10000))
        Assert.Contains(Esc & "[CO" & Esc & "&dHDE" & Esc & "&d@ " & Esc & "&dB  " & Esc & "&d@ " & Esc & "]", design.Result)
        Assert.Contains(Esc & "[AB  " & Esc & "&dD  " & Esc & "]" & Esc & "&a14c3R" & Esc & "&dD     " & Esc & "&d@", design.Result)
    End Sub

End Class
