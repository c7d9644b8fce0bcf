Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml
Imports JalreNor.Library
Imports Xunit

''' <summary>
''' The File menu jobs through MainForm's own handlers, and the rules they rest on: the root checks,
''' the designer version comparison and the aliases made for clashing field names.
''' </summary>
Public Class FileJobTests

    ''' <summary>Answers as a user would: a file dialog gets the next name and Open or Save, a
    ''' message box gets Answer; the messages and their captions are kept.</summary>
    Private Class User
        Implements IDisposable

        ''' <summary>
        ''' Holds the texts of the message boxes in the order they were answered, read from each
        ''' box's non-public msgbox_text field.
        ''' </summary>
        Public ReadOnly Messages As New List(Of String)
        Public ReadOnly Captions As New List(Of String)
        ''' <summary>
        ''' File names are handed out one per file dialog, in the order queued; a dialog that finds
        ''' the queue empty makes Dequeue throw.
        ''' </summary>
        Public ReadOnly Names As New Queue(Of String)
        ''' <summary>
        ''' Public and writable so that a test can change the answer between steps.
        ''' </summary>
        Public Answer As DialogResult = DialogResult.OK
        ''' <summary>
        ''' A Windows Forms timer ticks on the UI thread, so it keeps firing while a modal dialog
        ''' runs its message loop inside a click.
        ''' </summary>
        Private WithEvents mTimer As New Timer With {.Interval = 50}
        ''' <summary>
        ''' True from posting a click until that click returns, so later ticks do not fill the still
        ''' visible dialog with another name.
        ''' </summary>
        Private mClicking As Boolean

        Public Sub New(ByVal ParamArray names() As String)
            For Each name As String In names
                Me.Names.Enqueue(name)
            Next
            ' The timer starts here, so the User must exist before the click that opens a dialog.
            mTimer.Start()
        End Sub

        Private Sub Look(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
            For Each dialog As Form In Application.OpenForms.Cast(Of Form).ToList()
                ' Boxes are recognised by their type names; each visible message box is recorded
                ' and closed with Answer.
                If dialog.GetType().Name = "MessageBoxForm" AndAlso dialog.Visible Then
                    Messages.Add(CStr(dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog)))
                    Captions.Add(dialog.Text)
                    dialog.DialogResult = Answer
                ElseIf dialog.GetType().Name = "DialogForm" AndAlso dialog.Visible AndAlso Not mClicking Then
                    For Each box As ComboBox In dialog.Controls.OfType(Of ComboBox)()
                        ' Only an editable combo box takes the name; any other combo box keeps its
                        ' selection.
                        If box.DropDownStyle = ComboBoxStyle.DropDown Then box.Text = Names.Dequeue()
                    Next
                    ' Posted, so that the message box the click may open (overwrite?) is answered at the next tick.
                    Dim button As Button = dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save")
                    mClicking = True
                    dialog.BeginInvoke(New Action(Sub()
                                                      button.PerformClick()
                                                      mClicking = False
                                                  End Sub))
                End If
            Next
        End Sub

        ''' <summary>
        ''' Disposing the timer ends the answering, so no tick touches the dialogs of a later test.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            mTimer.Dispose()
        End Sub
    End Class

    ''' <summary>A Friend part of MainForm (a menu item, the file name label).</summary>
    Private Shared Function Part(ByVal main As PeltaDor.MainForm, ByVal name As String) As Object
        ' Reads a non-public instance property; for an unknown name GetProperty gives Nothing, and
        ' the call then throws NullReferenceException.
        Return GetType(PeltaDor.MainForm).GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(main)
    End Function

    Private Shared Function Invoke(ByVal main As PeltaDor.MainForm, ByVal name As String, ByVal ParamArray args() As Object) As Object
        ' Calls a non-public instance method with the given arguments and returns its result.
        Return GetType(PeltaDor.MainForm).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main, args)
    End Function

    Private Shared Sub Click(ByVal main As PeltaDor.MainForm, ByVal item As String)
        ' PerformClick runs the handler at once, so any dialog it opens is answered by the User's
        ' timer before this returns.
        CType(Part(main, item), ToolStripItem).PerformClick()
    End Sub

    ''' <summary>A forms file of two forms, stamped with the given compile and designer version.</summary>
    Private Shared Function FormsFile(ByVal compiled As String, ByVal version As String) As String
        ' A GUID in "N" form gives each call its own file.
        Dim fileName As String = Path.Combine(TestHome, Guid.NewGuid.ToString("N") & ".xml")
        ' CUSTOMER holds a blank graphic text, a field CODE with alias "code", a field named
        ' "code" with no alias, and a spec line numbered 07; the upgrade tests rest on these.
        File.WriteAllText(fileName, "<beltevan><global first_form=""CUSTOMER"" window_line=""1"" form_name_length=""15"" " &
            "global_field_name_length=""15"" fkeys_label_length=""8"" field_name_length=""15"" compiled=""" & compiled & """ " &
            "beltevan2xml_version=""1.0"" ezvxml_version=""1.0"" peltador_version=""" & version & """><arb /><functionkeys />" &
            "<global_fields /><error_attribute /><field_attribute /><window_attribute /></global><forms>" &
            "<form id=""1"" name=""CUSTOMER""><text x=""2"" y=""2"" graphic=""1"" text="" "" />" &
            "<field x=""20"" y=""2"" type=""CHAR"" length=""6"" name=""CODE"" id=""1"" alias=""code"" />" &
            "<field x=""20"" y=""4"" type=""CHAR"" length=""6"" name=""code"" id=""2""><process_spec line=""07"" ascii=""MINLEN 1"" /></field>" &
            "<functionkeys /><arb /></form><form id=""2"" name=""ORDER""><functionkeys /><arb /></form></forms></beltevan>")
        Return fileName
    End Function

    Private Shared Function Load(ByVal fileName As String) As XmlDocument
        Dim xml As New XmlDocument
        xml.Load(fileName)
        Return xml
    End Function

    Private Shared Function Compiled() As String
        ' Uses a compile stamp and the running program's own version, so opening finds no other
        ' version to upgrade from.
        Return FormsFile("202401011200", My.Application.Info.Version.ToString)
    End Function

    Private Shared Function RecentItem(ByVal main As PeltaDor.MainForm, ByVal fileName As String) As ToolStripItem
        ' Returns the entry whose Tag is the file name, or Nothing; String.Equals is false for an
        ' item with no Tag.
        Return CType(Part(main, "tsmiFile"), ToolStripMenuItem).DropDownItems.Cast(Of ToolStripItem)().FirstOrDefault(Function(i) fileName.Equals(i.Tag))
    End Function

    <Fact>
    Public Sub NewFormsFileOpensWithItsNameAndMenus()
        ' Only a name here; no file exists before File New.
        Dim fileName As String = Path.Combine(TestHome, Guid.NewGuid.ToString("N") & ".xml")
        ' The recent list starts empty.
        Try
            ' DeleteSetting throws ArgumentException when there is no such setting, as on a first
            ' run.
            DeleteSetting("BELTEVAN Designer", "MRUList")
        Catch ex As ArgumentException
        End Try
        Dim main As PeltaDor.MainForm = StartMain()
        ' One name, for the dialog that File New opens.
        Using user As New User(fileName)
            Click(main, "tsmiFileNew")
            Assert.Equal(fileName, main.GetFormFileName)
            Assert.EndsWith(Path.GetFileName(fileName), CType(Part(main, "tslFormFileURI"), ToolStripItem).Text)
            Assert.True(CType(Part(main, "tsmiForm"), ToolStripItem).Enabled)
            Assert.True(CType(Part(main, "tsmiGlobalSettings"), ToolStripItem).Enabled)
            Assert.NotNull(RecentItem(main, fileName))
            main.Close()
        End Using
    End Sub

    ' The licence check runs before the file opens; its refusal is shown and written to the
    ' console, and the file still opens. Save As copies it and opens the copy.
    <Fact>
    Public Sub OpenShowsTheLicenceRefusalAndOpensThenSaveAsOpensACopy()
        Dim fileName As String = Compiled()
        Dim copy As String = Path.Combine(TestHome, Guid.NewGuid.ToString("N") & ".xml")
        ' Console output is captured to check the licence status line, and restored in Finally so
        ' that a failed click leaves the console as it was.
        Dim console As New StringWriter
        Dim main As PeltaDor.MainForm = StartMain()
        Dim out As TextWriter = System.Console.Out
        System.Console.SetOut(console)
        ' Names in order: the file to open, the Save As target, then that same copy for the second
        ' Save As, when it is already the open file.
        Using user As New User(fileName, copy, copy)
            Try
                Click(main, "tsmiFileOpen")
            Finally
                System.Console.SetOut(out)
            End Try
            ' The licence refusal is the only box shown while opening.
            Assert.Contains("licence", user.Messages.Single())
            Assert.Contains("EVStatus: ", console.ToString())
            Assert.Equal(fileName, main.GetFormFileName)
            Click(main, "tsmiSaveAs")
            Assert.Equal(copy, main.GetFormFileName)
            Assert.Equal(File.ReadAllText(fileName), File.ReadAllText(copy))
            ' Save As onto the open file itself keeps it open as it was.
            Click(main, "tsmiSaveAs")
            Assert.Equal(copy, main.GetFormFileName)
            Assert.Equal(File.ReadAllText(fileName), File.ReadAllText(copy))
            main.Close()
        End Using
    End Sub

    <Fact>
    Public Sub RecentFileReopensAndSaysWhenItIsGone()
        Dim first As String = Compiled(), second As String = Compiled()
        ' The current directory is kept and set back once the dialogs have run.
        Dim folder As String = Environment.CurrentDirectory
        Dim main As PeltaDor.MainForm = StartMain()
        Using user As New User(first, second)
            Click(main, "tsmiFileOpen")
            ' Each open takes one name, so both files enter the recent list.
            Click(main, "tsmiFileOpen")
            ' A recent entry opens without a dialog; the queue is now empty, so a dialog here
            ' would find nothing to take.
            RecentItem(main, first).PerformClick()
            Assert.Equal(first, main.GetFormFileName)
            File.Delete(second)
            RecentItem(main, second).PerformClick()
            ' A recent entry whose file was deleted is answered with this message.
            Assert.Equal("File does not exist", user.Messages.Last())
            main.Close()
            Environment.CurrentDirectory = folder
        End Using
    End Sub

    ' Forms in name order with ids from 1, aliases for fields without one, the spec split into
    ' lines, buffer lengths and counts, the first name as first form.
    <Fact>
    Public Sub ImportEdwinBuildsABeltevanFile()
        Dim edwin As String = Path.Combine(TestHome, Guid.NewGuid.ToString("N") & ".xml")
        ' ZETA has two fields named CODE, and only the first has an alias; the second carries its
        ' spec as one string with \n breaks. ALPHA has a single field of length 5.
        File.WriteAllText(edwin, "<world><global first_form=""ZETA"" window_line=""1"" form_name_length=""15"" global_field_name_length=""15"" " &
            "fkeys_label_length=""8"" field_name_length=""15""><arb /><functionkeys /><global_fields /></global><forms>" &
            "<form id=""1"" name=""ZETA""><field length=""6"" name=""CODE"" id=""1"" alias=""CODE"" />" &
            "<field length=""4"" name=""CODE"" id=""2"" field_spec_ascii=""MINLEN&#160;2\nUPSHIFT\n"" field_spec_byte_stream=""00"" /></form>" &
            "<form id=""2"" name=""ALPHA""><field length=""5"" name=""AMOUNT"" id=""1"" /></form></forms></world>")
        Dim target As String = Path.Combine(TestHome, Guid.NewGuid.ToString("N") & ".xml")
        Dim main As PeltaDor.MainForm = StartMain()
        ' Names in order: the Edwin file and the target for the first import, then a BELTEVAN file
        ' for the second import, which is refused.
        Using user As New User(edwin, target, FormsFile("0", "1.0.0.0"), Path.Combine(TestHome, "refused.xml"))
            Click(main, "tsmiFileImportEdwin")
            Assert.Equal(target, main.GetFormFileName)
            Dim xml As XmlDocument = Load(target)
            Dim forms As XmlNodeList = xml.SelectNodes("beltevan/forms/form")
            ' ALPHA sorts first and so gets Id 1. The buffer length adds up the field lengths:
            ' ALPHA is 5, ZETA is 6 + 4 = 10.
            Assert.Equal({"1 ALPHA 1 5", "2 ZETA 2 10"}, forms.Cast(Of XmlElement).Select(Function(f) f.GetAttribute("id") & " " & f.GetAttribute("name") & " " &
                f.GetAttribute("fields_in_form") & " " & f.GetAttribute("form_buffer_length")))
            ' A field without an alias gets its name cut to the field length: AMOUNT at length 5
            ' gives AMOUN.
            Assert.Equal("AMOUN", xml.SelectSingleNode("//form[@name='ALPHA']/field/@alias").Value)
            Dim field As XmlElement = xml.SelectSingleNode("//form[@name='ZETA']/field[@id='2']")
            ' CODE, at length 4, is taken by the first field's alias, so the second field gets the
            ' name in lowercase.
            Assert.Equal("code", field.GetAttribute("alias"))
            Assert.False(field.HasAttribute("field_spec_ascii") OrElse field.HasAttribute("field_spec_byte_stream"))
            ' The spec string is dropped and split into process_spec lines numbered 01 and 02; the
            ' trailing \n makes no third line.
            Assert.Equal({"01 MINLEN 2", "02 UPSHIFT"}, field.SelectNodes("process_spec").Cast(Of XmlElement).Select(Function(s) s.GetAttribute("line") & " " & s.GetAttribute("ascii")))
            ' The first form by name replaces ZETA, which was the first form the Edwin file named.
            Assert.Equal("ALPHA", GlobalData.GetGlobalData.FirstForm)
            ' MaxData is the largest form buffer, ZETA's 10, not the sum of 15.
            Assert.Equal(10, GlobalData.GetGlobalData.MaxData)

            ' Cleared so that the last message read is the one from the second import.
            user.Messages.Clear()
            Click(main, "tsmiFileImportEdwin")
            Assert.Contains(" is not an Edwin XML forms file", user.Messages.Last())
            main.Close()
        End Using
    End Sub

    ' The not-compiled warning: Cancel keeps the window and its server, OK closes it, removes
    ' the connections and stops the server.
    <Fact>
    Public Sub ClosingWarnsOfANotCompiledFileThenStopsTheServer()
        Dim main As PeltaDor.MainForm = StartMain()
        ' A compile stamp of "0" makes the file count as not compiled when the window closes.
        Using user As New User(FormsFile("0", My.Application.Info.Version.ToString))
            Click(main, "tsmiFileOpen")
            ' Messages from the open are dropped, so Single below sees only the close warning.
            user.Messages.Clear()
            user.Answer = DialogResult.Cancel
            main.Close()
            Assert.StartsWith("Warning: This file has been modified and not compiled.", user.Messages.Single())
            Assert.NotNull(main.gTelnetServer)
            user.Answer = DialogResult.OK
            main.Close()
            Assert.Null(main.gTelnetServer)
            Assert.Null(ConnectionManager.GetFilePath("FormsFile"))
        End Using
    End Sub

    <Fact>
    Public Sub OpenRefusesEdwinAndOtherRoots()
        Dim edwin As String = Path.Combine(TestHome, Guid.NewGuid.ToString("N") & ".xml")
        Dim other As String = Path.Combine(TestHome, Guid.NewGuid.ToString("N") & ".xml")
        File.WriteAllText(edwin, "<world><global /></world>")
        File.WriteAllText(other, "<catalog />")
        Dim main As PeltaDor.MainForm = StartMain()
        Using user As New User()
            ' Both files are opened directly, without a dialog: a world root is named as Edwin,
            ' and any other root is refused outright.
            Invoke(main, "OpenFile", edwin, False)
            Invoke(main, "OpenFile", other, False)
            Assert.Equal({"This is not an BELTEVAN file; it is an Edwin file which can be put through our conversion routine.",
                          "This file is neither an BELTEVAN nor an Edwin XML file and cannot be maintained by BELTEVAN Designer."}, user.Messages)
            ' Neither file is opened, and no connection is made for the forms file.
            Assert.Null(main.GetFormFileName)
            Assert.Null(ConnectionManager.GetFilePath("FormsFile"))
            main.Close()
        End Using
    End Sub

    ' An earlier or a later stamp offers the upgrade; No leaves the file closed, Yes fills in
    ' defaults and aliases, numbers the spec lines, drops the empty graphic and starts the compile.
    <Fact>
    Public Sub AnotherDesignerVersionOffersTheUpgrade()
        Dim main As PeltaDor.MainForm = StartMain()
        Using user As New User()
            ' No declines the upgrade for both the older and the newer stamp.
            user.Answer = DialogResult.No
            Invoke(main, "OpenFile", FormsFile("202401011200", "0.9.0.0"), False)
            Invoke(main, "OpenFile", FormsFile("202401011200", "9.0.0.0"), False)
            Assert.StartsWith("This file was created with an earlier version", user.Messages(0))
            Assert.StartsWith("This file was created with a later version", user.Messages(1))
            ' A declined upgrade leaves no file open.
            Assert.Null(main.GetFormFileName)

            user.Answer = DialogResult.Yes
            Dim fileName As String = FormsFile("202401011200", "0.9.0.0")
            Invoke(main, "OpenFile", fileName, False)
            Assert.Contains(user.Captions, Function(c) c.EndsWith("Formsfile") OrElse c.StartsWith("Formsfile"))
            ' The upgrade opens a Compile File window, which is closed here so that it does not
            ' stay open.
            For Each compile As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.ToString = "Compile File").ToList()
                compile.Close()
            Next
            Dim form As XmlElement = Load(fileName).SelectSingleNode("//forms/form[@name='CUSTOMER']")
            Assert.Equal("O", form.GetAttribute("field_type_default"))
            ' Field 2, named "code", clashes with alias "code" both as it is and in lowercase, so
            ' it gets the first mix of cases, "Code".
            Assert.Equal("Code", form.SelectSingleNode("field[@id='2']/@alias").Value)
            ' The spec line numbered 07 becomes 01.
            Assert.Equal("01", form.SelectSingleNode("field/process_spec/@line").Value)
            Assert.False(CType(form.SelectSingleNode("text"), XmlElement).HasAttribute("graphic"))
            Assert.Equal(fileName, main.GetFormFileName)
            user.Answer = DialogResult.OK
            main.Close()
        End Using
    End Sub

    ' The jobs above take a name cut to the field's length, the name in lowercase and the first
    ' mix of cases. Deeper: the next mix of cases, another character for a one-character field,
    ' and one character of a longer name swapped when every mix of cases is taken.
    <Fact>
    Public Sub AliasesForClashingNames()
        Dim main As PeltaDor.MainForm = StartMain()
        Dim xml As New XmlDocument
        ' Every alias the three new fields would try first is already here: CODE, code and Code; A
        ' and a; AB and all four cases of ab.
        xml.LoadXml("<form><field alias=""CODE"" /><field alias=""code"" /><field alias=""Code"" /><field alias=""A"" /><field alias=""a"" />" &
                    "<field alias=""AB"" /><field alias=""ab"" /><field alias=""Ab"" /><field alias=""aB"" /></form>")
        Dim made As New List(Of String)
        For Each field As String In {"<field name=""CODE"" length=""4"" />", "<field name=""A"" length=""1"" />", "<field name=""AB"" length=""2"" />"}
            ' ReadNode makes an element owned by this document without adding it to the form, so
            ' it is checked only against the aliases above.
            Dim element As XmlElement = xml.ReadNode(XmlReader.Create(New StringReader(field)))
            ' SetAlias returns True when it finds a free alias, which it writes as the element's
            ' alias attribute.
            Assert.True(CBool(Invoke(main, "SetAlias", xml, xml.DocumentElement, element, True)))
            made.Add(element.GetAttribute("alias"))
        Next
        ' CODE goes to the next mix of cases, COde. A has length 1 and both cases taken, so it
        ' becomes B. AB has every case taken, so one character is swapped and it becomes BB.
        Assert.Equal({"COde", "B", "BB"}, made)
        main.Close()
    End Sub

    ' An upgrade that finds no free alias for a field says which one and still opens the file.
    <Fact>
    Public Sub AnUpgradeWithoutAFreeAliasSaysSoAndOpensTheFile()
        ' Lists every one-character alias the upgrade could pick: both cases of each letter, the
        ' digits and the symbols given. Escape keeps &, < and > valid inside the attribute.
        Dim taken As String = String.Concat("AaBbCcDdEeFfGgHhIiJjKkLlMmNnOoPpQqRrSsTtUuVvWwXxYyZz0123456789!$%&*-+=|\<>?/@;#]".Select(
            Function(c) "<field length=""1"" alias=""" & System.Security.SecurityElement.Escape(c) & """ />"))
        Dim fileName As String = FormsFile("202401011200", "0.9.0.0")
        ' A one-character field A, with no alias, goes into CUSTOMER ahead of those taken aliases.
        File.WriteAllText(fileName, File.ReadAllText(fileName).Replace("<functionkeys /><arb /></form><form id=""2""",
            "<field name=""A"" length=""1"" id=""3"" />" & taken & "<functionkeys /><arb /></form><form id=""2"""))
        Dim main As PeltaDor.MainForm = StartMain()
        Using user As New User()
            user.Answer = DialogResult.Yes
            Invoke(main, "OpenFile", fileName, False)
            ' The message names the form and the field left without an alias, and the file still
            ' opens.
            Assert.Equal("Could not generate alias for field: CUSTOMER/A", user.Messages.Last())
            Assert.Equal(fileName, main.GetFormFileName)
            ' The cursor is back to the default after the failed alias search.
            Assert.Equal(Cursors.Default, main.Cursor)
            main.Close()
        End Using
    End Sub

End Class
