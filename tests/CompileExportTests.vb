Imports System.IO
Imports JalreNor.Library
Imports Xunit

''' <summary>File > Compile Forms File, Export File > ASCII Text and ASP.Net, as MainForm and FileCompile start them.</summary>
Public Class CompileExportTests

    ' ORDERS (id 1) is valid; STOCK (id 3 of 2 forms) breaks the field type rule.
    Private Const TwoForms As String = "<forms>" &
        "<form name=""ORDERS"" id=""1"" repeat=""N"" next_option=""C"" next_form=""$HEAD"" height=""3"" width=""80"">" &
        "<functionkeys /><text x=""2"" y=""0"" text=""ORDER &amp; DATE"" />" &
        "<field x=""12"" y=""2"" type=""CHAR"" length=""6"" name=""ORDERNO"" id=""1"" /><arb /></form>" &
        "<form name=""STOCK"" id=""3"" repeat=""N"" next_option=""C"" next_form=""$HEAD"" height=""1"" width=""80"">" &
        "<functionkeys /><field x=""0"" y=""0"" type=""INT"" length=""5"" name=""QTY"" id=""1"" /><arb /></form></forms>"

    ''' <summary>
    ''' Holds each ErrorDetected event in the order it was raised; the list is new for each test
    ''' because xUnit makes a new instance.
    ''' </summary>
    Private mErrors As New List(Of JalreNor.Library.ErrorEventArgs)
    Private mProgress As New List(Of Short)

    ''' <summary>
    ''' Attaches the handlers before CompileFile, so every event the compile raises is kept; the
    ''' command is returned so its Status and ErrorMessage can be read.
    ''' </summary>
    Private Function Compile(ByVal fileName As String) As FileCompileCO
        Dim cmd As New FileCompileCO(fileName, "PeltaDor.exe", "BELTEVAN", "1.0.0", False, False)
        AddHandler cmd.ErrorDetected, Sub(s, e) mErrors.Add(e)
        AddHandler cmd.ProgressNotice, Sub(s, e) mProgress.Add(e.Percentage)
        cmd.CompileFile()
        Return cmd
    End Function

    <Fact>
    Public Sub CompileListsEachInvalidFormThenFailsOnTheLicence()
        ' STOCK's INT type is not in the allowed list, so it is the one form reported; the licence
        ' refusal comes after the forms are checked.
        Dim cmd As FileCompileCO = Compile(OpenFormsFile(TwoForms))
        Dim e As JalreNor.Library.ErrorEventArgs = Assert.Single(mErrors)
        Assert.Equal("STOCK", e.FormName)
        Assert.Equal("Field Errors: QTY: Valid values are 'CHAR', 'DIG', 'YMD', 'DMY', 'NUM[n]' and 'IMPn', where 'n' is 0-9", e.ErrorMessage)
        ' Progress goes by Id: 1 of 2 is 50, 3 of 2 would be 150 and is capped at 100.
        Assert.Equal(New Short() {50, 100}, mProgress.ToArray())
        ' Status -1 marks a failed compile.
        Assert.Equal(-1, cmd.Status)
        Assert.Contains("licence", cmd.ErrorMessage)
    End Sub

    <Fact>
    Public Sub ARefusedOpenLeavesAValidFileAsItWas()
        ' With INT made NUM both forms pass, so the licence refusal is the only failure, and the
        ' file must not be touched.
        Dim fileName As String = OpenFormsFile(TwoForms.Replace("""INT""", """NUM"""))
        Dim before As String = File.ReadAllText(fileName)
        Dim cmd As FileCompileCO = Compile(fileName)
        Assert.Equal(before, File.ReadAllText(fileName))
        Assert.Empty(mErrors)
        Assert.Equal(-1, cmd.Status)
        Assert.Contains("licence", cmd.ErrorMessage)
    End Sub

    <Fact>
    Public Sub AnEmptyFileIsRefusedBeforeAnyNativeCall()
        ' An empty file gets its own message, and no progress event is raised.
        Dim cmd As FileCompileCO = Compile(OpenFormsFile())
        Assert.Equal(-1, cmd.Status)
        Assert.Equal("You cannot compile an empty forms file", cmd.ErrorMessage)
        Assert.Empty(mProgress)
    End Sub

    <Fact>
    Public Sub ExportToASCIIListsEachFormsKeysLabelsAndFields()
        Dim fileName As String = OpenFormsFile(TwoForms)
        Dim cmd As New ExportToASCII(fileName, TestHome)
        cmd.BuildASCIIFile()
        ' The text is written to ASCIIFileExport under the given root and named after the forms
        ' file.
        Dim lines As String() = File.ReadAllLines(Path.Combine(TestHome, "ASCIIFileExport", Path.GetFileNameWithoutExtension(fileName) & ".txt"))
        ' A text becomes a label with a generated name and a length counted on the unescaped text:
        ' "ORDER & DATE" is 12 characters, while the entity stays escaped in the output.
        Assert.Equal(New String() {"#<forms>", "#<form>", "form name=""ORDERS""", "#<functionkeys>", "#</functionkeys>",
            "label x=""2"" y=""0"" text=""ORDER &amp; DATE"" length=""12"" name=""L001""",
            "field x=""12"" y=""2"" type=""CHAR"" length=""6"" name=""ORDERNO""", "#</form>",
            "#<form>", "form name=""STOCK""", "#<functionkeys>", "#</functionkeys>",
            "field x=""0"" y=""0"" type=""INT"" length=""5"" name=""QTY""", "#</form>", "#</forms>"}, lines)
    End Sub

    <Fact>
    Public Sub ExportToASPNetWritesAPageAndCodeBehindPerFormWithTheStyleSheets()
        Dim fileName As String = OpenFormsFile(TwoForms)
        Dim oldDirectory As String = Environment.CurrentDirectory
        ' The exporter's output lands under the current directory, so that is switched to TestHome
        ' and put back in Finally even if the export throws.
        Environment.CurrentDirectory = TestHome
        Try
            Dim cmd As New ExportToASPNetCO(fileName, AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c))
            cmd.BuildASPFiles()
        Finally
            Environment.CurrentDirectory = oldDirectory
        End Try
        Dim dir As String = Path.Combine(TestHome, "ASPNetFileExport", Path.GetFileNameWithoutExtension(fileName))
        Assert.Equal(New String() {"HPForms.css", "ORDERS.aspx", "ORDERS.aspx.vb", "STOCK.aspx", "STOCK.aspx.vb", "ieHPForms.css"},
                     Directory.GetFiles(dir).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray())
        Dim page As String = File.ReadAllText(Path.Combine(dir, "ORDERS.aspx"))
        Assert.StartsWith("<%@ Page Language=""VB"" AutoEventWireup=""false"" Src=""ORDERS.aspx.vb"" Inherits=""ORDERS"" %>", page)
        Assert.Contains("<span class=""hptext"" style=""top:0em;left:2ch"">ORDER &amp; DATE</span>", page)
        ' Rows are measured in em and columns in ch. The text at y 0 has top 0em, but the field at
        ' y 2 has top 3em, one more than its row. Its width and maxlength both come from length 6.
        Assert.Contains("<input type=""text"" id=""ORDERNO"" runat=""server"" class=""hpfield"" maxlength=""6"" style=""top:3em;left:12ch;width:6ch"">", page)
        ' The code-behind declares one HtmlInputText for each field, named after the field.
        Assert.Equal(New String() {"Public Class ORDERS", "    Inherits System.Web.UI.Page", "",
                     "    Protected WithEvents ORDERNO As System.Web.UI.HtmlControls.HtmlInputText", "", "End Class"},
                     File.ReadAllLines(Path.Combine(dir, "ORDERS.aspx.vb")))
    End Sub

    <Fact>
    Public Sub TheCompileErrorListTakesAnEntryPerFormAndFindsItByIndex()
        Dim list As ErrorList = ErrorList.NewErrorList
        list.Assign("ORDERS", "ORDERNO", "Field type")
        list.Assign("STOCK", "QTY", "Field type")
        Assert.Equal(2, list.Count)
        ' Contains gives the zero-based index of the match, STOCK being the second entry, and -1
        ' when nothing matches.
        Assert.Equal(1, list.Contains("STOCK", "QTY"))
        Assert.Equal(-1, list.Contains("PARTS", String.Empty))
    End Sub

End Class
