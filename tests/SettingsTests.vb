Imports System.IO
Imports System.Windows.Forms
Imports System.Xml
Imports JalreNor.Library
Imports Xunit

''' <summary>Global Settings, Tools > Properties, Documents and About, and the rules they rest on.</summary>
Public Class SettingsTests

    ''' <summary>Clicks a button as a user does, on its tab page.</summary>
    Private Shared Sub Click(ByVal parent As Control, ByVal name As String)
        ' Controls.Find searches every descendant, and taking item (0) throws when no control has
        ' the name.
        Dim button As Control = parent.Controls.Find(name, True)(0)
        Dim page As TabPage = TryCast(button.Parent, TabPage)
        ' A button on a tab page is clicked only after its tab is selected, as a user would see
        ' it; a button directly on the form is clicked as it stands.
        If page IsNot Nothing Then CType(page.Parent, TabControl).SelectedTab = page
        CType(button, Button).PerformClick()
    End Sub

    <Fact>
    Public Sub GlobalSettingsSaveWritesTheFileAndMarksItNotCompiled()
        ' Each test opens a fresh forms file whose global element starts with window_line 1,
        ' compiled 0 and empty lists.
        Dim fileName As String = OpenFormsFile()
        Dim document As New XmlDocument
        ConnectionManager.GetConnection(document)
        ' The compiled stamp on the top-level global element is made nonzero, so the asserts below
        ' can show that saving resets it to 0.
        document.SelectSingleNode("beltevan/global/@compiled").Value = "202401011200"
        ' The last of the three lengths, 8, is the label width that the centred "  EXIT  " fills.
        BELTEVANDefinitions.SetBELTEVANDefinitions(15, 15, 8)
        Dim data As GlobalData = GlobalData.GetGlobalData
        Using host As New Form
            host.Controls.Add(New PeltaDor.GlobalDataEdit(data))
            host.Show()
            ' The add buttons create the function key, global field and ARB entries that the
            ' property changes below then fill in.
            Click(host, "btnAddFunctionKeys")
            Click(host, "btnAddSaveField")
            Click(host, "btnAddARB")
            data.WindowLine = 3
            data.Windowattributes.Blink = True
            data.Functionkeylist(0).Label1 = "EXIT"
            With data.Globalfieldlist(0)
                .FieldName = "CUSTID"
                .Type = "CHAR"
                .Length = 6
            End With
            ' Centring pads "EXIT" to width 8: the 4 spare characters split 2 before and 2 after.
            Click(host, "btnCenterLabels")
            ' ApplyButton saves, and the asserts then load the file fresh from disk rather than
            ' reading the objects in memory.
            Click(host, "ApplyButton")
        End Using
        Dim saved As New XmlDocument
        saved.Load(fileName)
        Dim design As XmlNode = saved.SelectSingleNode("beltevan/design/global")
        Assert.Equal("3", design.SelectSingleNode("@window_line").Value)
        ' After the save, both the design copy and the top-level global element must read compiled
        ' 0.
        Assert.Equal("0", design.SelectSingleNode("@compiled").Value)
        Assert.Equal("0", saved.SelectSingleNode("beltevan/global/@compiled").Value)
        Assert.Equal("1", design.SelectSingleNode("window_attribute/@blink").Value)
        ' One click of btnAddFunctionKeys leaves eight function keys, and key 1 holds the centred
        ' label.
        Assert.Equal(8, design.SelectNodes("functionkeys/functionkey").Count)
        Assert.Equal("  EXIT  ", design.SelectSingleNode("functionkeys/functionkey[@num=1]/@label1").Value)
        Assert.Equal("6", design.SelectSingleNode("global_fields/global_field[@name='CUSTID']/@length").Value)
        ' One click of btnAddARB leaves ten entries that have a convert element.
        Assert.Equal(10, design.SelectNodes("arb/*/convert").Count)
    End Sub

    ''' <summary>
    ''' Each Save keeps the window open on the saved object, so a second change is saved too, a
    ''' second typed number as well.
    ''' </summary>
    <Fact>
    Public Sub SaveThatKeepsTheWindowOpenSavesTheNextChangeToo()
        Dim fileName As String = OpenFormsFile()
        ' This copy keeps the user options that the test changes, so Finally can put them back.
        Dim original As RegistryData = RegistryData.GetRegistryData
        Try
            Using host As New Form
                host.Controls.Add(New PeltaDor.GlobalDataEdit(GlobalData.GetGlobalData))
                host.Controls.Add(New PeltaDor.RegistryDataEdit(RegistryData.GetRegistryData))
                host.Show()
                For Each line As Integer In {3, 5}
                    host.Controls.Find("WindowLineNumericUpDown", True)(0).Text = line.ToString
                    host.Controls.Find("MRUFileListNumericUpDown", True)(0).Text = (line + 2).ToString
                    ' Both editors have a chkEABlink box, and it is checked only in the second
                    ' round. The saved error blink must therefore end true in both places.
                    For Each box As Control In host.Controls.Find("chkEABlink", True)
                        CType(box, CheckBox).Checked = (line = 5)
                    Next
                    ' ValidateChildren commits the typed Text of the NumericUpDown controls to
                    ' their bound values before Apply is pressed.
                    host.ValidateChildren()
                    ' Each editor has its own ApplyButton, and each one is pressed, one saving the
                    ' file and the other the registry data.
                    For Each button As Control In host.Controls.Find("ApplyButton", True)
                        CType(button, Button).PerformClick()
                    Next
                Next
            End Using
            Dim saved As New XmlDocument
            saved.Load(fileName)
            Dim design As XmlNode = saved.SelectSingleNode("beltevan/design/global")
            Assert.Equal("5", design.SelectSingleNode("@window_line").Value)
            Assert.Equal("1", design.SelectSingleNode("error_attribute/@blink").Value)
            Assert.True(RegistryData.GetRegistryData.Errorattributes.Blink)
            Assert.Equal(7, RegistryData.GetRegistryData.MRUFileList)
        Finally
            ' Only the two options this test changes are restored, on a fresh read that is then
            ' saved.
            Dim options As RegistryData = RegistryData.GetRegistryData
            options.Errorattributes.Blink = original.Errorattributes.Blink
            options.MRUFileList = original.MRUFileList
            options.Save()
        End Try
    End Sub

    ''' <summary>Sets every option to the original's value, or (change) to another one.</summary>
    Private Shared Sub SetOptions(ByVal options As RegistryData, ByVal original As RegistryData, ByVal change As Boolean)
        ' With change, each number rises by a fixed step (MRU by 3, trace level by 5) and each
        ' flag flips through Xor True. Without change, Xor False copies the original value as it
        ' is.
        options.MRUFileList = original.MRUFileList + If(change, 3, 0)
        options.BELTEVANTraceLevel = original.BELTEVANTraceLevel + If(change, 5, 0)
        options.XMLFileBackup = original.XMLFileBackup Xor change
        options.FieldFillerDots = original.FieldFillerDots Xor change
        options.Fieldattributes.Security = original.Fieldattributes.Security Xor change
        ' CallByName reaches the three attribute objects and their four flags by name, which makes
        ' 12 settings. Security is set only on Fieldattributes.
        For Each attributes As String In {"Fieldattributes", "Windowattributes", "Errorattributes"}
            For Each name As String In {"Blink", "Halfbright", "Inverse", "Underline"}
                ' The inner Get fetches the attribute object that options holds, and Let sets the
                ' flag on it to the original's flag Xor change.
                CallByName(CallByName(options, attributes, CallType.Get), name, CallType.Let,
                           CallByName(CallByName(original, attributes, CallType.Get), name, CallType.Get) Xor change)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Six scalar options and then the 12 flags are joined into one comma string, so one assert
    ''' compares two whole RegistryData objects, port number included.
    ''' </summary>
    Private Shared Function OptionValues(ByVal data As RegistryData) As String
        Dim values As New List(Of Object) From {data.MRUFileList, data.BELTEVANTraceLevel, data.XMLFileBackup,
            data.FieldFillerDots, data.PortNumber, data.Fieldattributes.Security}
        For Each attributes As String In {"Fieldattributes", "Windowattributes", "Errorattributes"}
            For Each name As String In {"Blink", "Halfbright", "Inverse", "Underline"}
                values.Add(CallByName(CallByName(data, attributes, CallType.Get), name, CallType.Get))
            Next
        Next
        Return String.Join(",", values)
    End Function

    <Fact>
    Public Sub PropertiesSaveKeepsEachOptionInTheRegistry()
        ' Reading TestHome first checks the test HOME and prepares it, and the registry kept under
        ' it.
        Dim home As String = TestHome
        ' The two reads must be separate objects: the NotEqual assert below compares the changed
        ' options with the untouched original.
        Dim original As RegistryData = RegistryData.GetRegistryData
        Dim options As RegistryData = RegistryData.GetRegistryData
        Try
            Using host As New Form
                host.Controls.Add(New PeltaDor.RegistryDataEdit(options))
                host.Show()
                ' The options are changed on the very object the shown editor is bound to.
                SetOptions(options, original, True)
                Dim expected As String = OptionValues(options)
                Assert.NotEqual(OptionValues(original), expected)
                ' SaveButton writes the options, and a fresh GetRegistryData must then give the
                ' same string.
                Click(host, "SaveButton")
                Assert.Equal(expected, OptionValues(RegistryData.GetRegistryData))
            End Using
        Finally
            options = RegistryData.GetRegistryData
            ' Every option is copied back from the original and saved, so later tests start from
            ' the same options.
            SetOptions(options, original, False)
            options.Save()
        End Try
    End Sub

    <Fact>
    Public Sub WithXmlBackupOnTheFirstSaveOfAnOpenedFileKeepsACopyOfIt()
        Dim options As RegistryData = RegistryData.GetRegistryData
        Dim applicationPath As String = ConnectionManager.ApplicationPath
        Try
            options.XMLFileBackup = True
            ' Save returns the saved object, which is kept so that Finally turns the backup option
            ' off on that object.
            options = options.Save()
            ' ApplicationPath is pointed at a new folder under TestHome, so its Backup folder
            ' starts empty.
            ConnectionManager.ApplicationPath = Path.Combine(TestHome, Guid.NewGuid.ToString("N"))
            Dim backups As String = Directory.CreateDirectory(Path.Combine(ConnectionManager.ApplicationPath, "Backup")).FullName
            Dim fileName As String = OpenFormsFile()
            ' The text of the file before any save is what the single backup must hold.
            Dim before As String = File.ReadAllText(fileName)
            Dim data As GlobalData = GlobalData.GetGlobalData
            data.WindowLine = 3
            ' The second save goes on from the object the first save returned, and two saves of
            ' one opened file must leave exactly one copy.
            data = data.Save()
            data.WindowLine = 4
            data.Save()
            ' Assert.Single fails on zero copies or on more than one; the copy is named after the
            ' file, then an underscore and a suffix.
            Dim copy As String = Assert.Single(Directory.GetFiles(backups, Path.GetFileNameWithoutExtension(fileName) & "_*.xml"))
            Assert.Equal(before, File.ReadAllText(copy))
        Finally
            ' The backup option is switched off and ApplicationPath restored, even when an assert
            ' fails.
            options.XMLFileBackup = False
            options.Save()
            ConnectionManager.ApplicationPath = applicationPath
        End Try
    End Sub

    <Fact>
    Public Sub GlobalSettingsComeForwardOnASecondClickAndDocumentsSwitchesWindows()
        Dim main As PeltaDor.MainForm = StartMain()
        OpenFormsFile()
        Try
            Dim menu As ToolStripItemCollection = CType(main.Controls.Find("MenuStrip1", True)(0), MenuStrip).Items
            ' The test enables Global Settings itself before clicking it.
            menu("tsmiGlobalSettings").Enabled = True
            ' Opened a second time, the window shows the values on its later tabs too.
            menu("tsmiGlobalSettings").PerformClick()
            ' CancelButton is found anywhere under the main window, so this cancels the Global
            ' Settings window that was just opened.
            Click(main, "CancelButton")
            menu("tsmiGlobalSettings").PerformClick()
            ' After Tools > Properties shows Registry Data, the next Global Settings click must
            ' bring Global Data forward again.
            CType(menu("tsmiTools"), ToolStripMenuItem).DropDownItems("tsmiToolsProperties").PerformClick()
            Assert.Equal("BELTEVAN Designer - Registry Data", main.Text)
            menu("tsmiGlobalSettings").PerformClick()
            Assert.Equal("BELTEVAN Designer - Global Data", main.Text)
            ' pnlPicture holds the shown editor as its first child.
            Dim panel As Control = main.Controls.Find("pnlPicture", True)(0)
            Assert.IsType(Of PeltaDor.GlobalDataEdit)(panel.Controls(0))
            ' The 15 is the file's global_field_name_length and the 0 its compiled value, both
            ' shown on later tabs of the editor.
            Assert.Equal({"15", "0"}, {panel.Controls.Find("GlobalFieldNameLengthLabel1", True)(0).Text, panel.Controls.Find("Compiled", True)(0).Text})
            Dim documents As ToolStripMenuItem = CType(menu("tsmiDocuments"), ToolStripMenuItem)
            ' The Documents items are read after the drop-down opens, and they list the two open
            ' windows in the order they opened.
            documents.ShowDropDown()
            Assert.Equal({"Global Data", "Registry Data"}, documents.DropDownItems.Cast(Of ToolStripItem).Select(Function(item) item.Text))
            ' Clicking the second item switches the panel back to the Registry Data editor.
            documents.DropDownItems(1).PerformClick()
            Assert.Equal("BELTEVAN Designer - Registry Data", main.Text)
            Assert.IsType(Of PeltaDor.RegistryDataEdit)(panel.Controls(0))
        Finally
            CloseMain()
        End Try
    End Sub

    <Fact>
    Public Sub AboutShowsTheDesignerAndLibraryVersions()
        ' TestHome is read first so the HOME check and the folder set-up run before the window
        ' opens.
        Dim home As String = TestHome
        Using about As New PeltaDor.AboutPeltaDor
            about.Show()
            Assert.Equal("Designer Version 1.0.0.0", about.Controls.Find("LabelDesignerVersion", True)(0).Text)
            ' The library label is the words Library Version followed by what GetLibraryVersion
            ' reports.
            Assert.Equal("Library Version " & New CFunctions().GetLibraryVersion, about.Controls.Find("LabelLibraryVersion", True)(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub GlobalFieldsNeedAValidUniqueNameATypeAndALength()
        OpenFormsFile()
        ' A name length of 15 makes the 16-character CUSTOMER_NUMBER1 below too long.
        BELTEVANDefinitions.SetBELTEVANDefinitions(15, 15, 8)
        Dim fields As GlobalFieldList = GlobalData.GetGlobalData.Globalfieldlist
        fields.Assign()
        ' A second Assign with no arguments throws InvalidOperationException.
        Assert.Throws(Of InvalidOperationException)(Sub() fields.Assign())
        Dim field As GlobalField = fields(0)
        ' The new field has no name, type or length, so it starts invalid.
        Assert.False(field.IsValid)
        field.FieldName = "CUSTID"
        field.Type = "CHAR"
        field.Length = 6
        Assert.True(field.IsValid, field.BrokenRulesCollection.ToString)
        ' The refused names are a leading digit, lower case, 16 characters, empty and a leading
        ' dash.
        For Each name As String In {"1CUST", "cust", "CUSTOMER_NUMBER1", "", "-CUSTID"}
            field.FieldName = name
            Assert.False(field.IsValid, name)
        Next
        field.FieldName = "CUSTID"
        ' Each of these types is refused, XCHAR among them even though CHAR is accepted above.
        For Each type As String In {"", "BOOL", "NUM1234", "NUM12", "XCHAR"}
            field.Type = type
            Assert.False(field.IsValid, type)
        Next
        ' IMP2 is a type the check does not reject here, yet a length of 0 still keeps the field
        ' invalid.
        field.Type = "IMP2"
        field.Length = 0
        Assert.False(field.IsValid)
        ' Assigning a name that the list already holds throws.
        Assert.Throws(Of InvalidOperationException)(Sub() fields.Assign("CUSTID", "CHAR", 6, ""))
    End Sub

    <Fact>
    Public Sub FunctionKeyLabelsKeepToTheFilesLabelLengthAndCentre()
        OpenFormsFile()
        BELTEVANDefinitions.SetBELTEVANDefinitions(15, 15, 8)
        Dim keys As FunctionKeyList = GlobalData.GetGlobalData.Functionkeylist
        ' Assign takes a key number, and assigning a number a second time throws.
        keys.Assign(1)
        keys.Assign(2)
        Assert.Throws(Of InvalidOperationException)(Sub() keys.Assign(1))
        ' The 12 characters are over the width of 8 set above, and the broken rule message names
        ' that limit.
        keys(0).Label1 = "TOOLONGLABEL"
        Assert.False(keys.IsValid)
        Assert.Equal("Function Key Label 1 cannot be longer than 8", keys.GetBrokenRules)
        keys(0).Label1 = "EXIT"
        keys(1).Label2 = "ABC"
        Assert.True(keys.IsValid)
        ' Centring puts half the spare width first, rounded down: "ABC" has 5 spare, so 2 go
        ' before and 3 after. Key 2's Label1 was never set and stays empty.
        keys.CenterLabels()
        Assert.Equal("  EXIT  ", keys(0).Label1)
        Assert.Equal("  ABC   ", keys(1).Label2)
        Assert.Equal(String.Empty, keys(1).Label1)
        ' A label longer than the centring width is left as it is.
        keys(0).Label1 = "CANCELORDER"
        keys.CenterLabels()
        Assert.Equal("CANCELORDER", keys(0).Label1)
    End Sub

    <Fact>
    Public Sub GlobalARBRefusesASecondMappingOfASourceAndTargetsOutsideTheList()
        OpenFormsFile()
        Dim arbs As GlobalARBList = GlobalData.GetGlobalData.Globalarblist
        ' The same source may map once in each direction, so DIG to CHAR is accepted for
        ' AppToScreen and again for ScreenToApp.
        arbs.Assign(GlobalARB.ConvType.AppToScreen, "DIG", "CHAR")
        arbs.Assign(GlobalARB.ConvType.ScreenToApp, "DIG", "CHAR")
        ' A second AppToScreen mapping of DIG throws, and the count stays at 2.
        Assert.Throws(Of InvalidOperationException)(Sub() arbs.Assign(GlobalARB.ConvType.AppToScreen, "DIG", "NUM"))
        Assert.Equal(2, arbs.Count)
        ' GetItem looks an entry up by direction and source and returns the stored object itself.
        Assert.Same(arbs(1), arbs.GetItem(GlobalARB.ConvType.ScreenToApp, "DIG"))
        ' Each direction takes a listed target and refuses one with a listed word inside it.
        arbs(0).ConversionTo = "NUM2"
        Assert.True(arbs(0).IsValid, "NUM2")
        arbs(0).ConversionTo = "NUM12"
        Assert.False(arbs(0).IsValid, "NUM12")
        arbs(1).ConversionTo = "ZONE1"
        Assert.True(arbs(1).IsValid, "ZONE1")
        arbs(1).ConversionTo = "XINT"
        Assert.False(arbs(1).IsValid, "XINT")
    End Sub

    ''' <summary>
    ''' A new RegistryData has its attributes, so it can be checked and saved with all its options,
    ''' a negative number too; deleting it, even twice, goes back to the settings file's options.
    ''' </summary>
    <Fact>
    Public Sub NewRegistryDataSavesEveryOptionAndDeleteGoesBackToTheSettings()
        Dim home As String = TestHome
        Dim original As RegistryData = RegistryData.GetRegistryData
        Try
            ' A new RegistryData starts valid and dirty, so it can be saved without any edit.
            Dim data As RegistryData = RegistryData.NewRegistryData
            Assert.True(data.IsValid)
            Assert.True(data.IsDirty)
            data.MRUFileList = 6
            ' A trace level of -1 checks that negative values are stored and read back.
            data.BELTEVANTraceLevel = -1
            Dim stored As RegistryData = RegistryData.GetRegistryData
            ' The stored options are first moved away from data's values and saved, so the
            ' equality below holds only if data.Save writes every option.
            SetOptions(stored, data, True)
            stored.Save()
            data.Save()
            Assert.Equal(OptionValues(data), OptionValues(RegistryData.GetRegistryData))
            ' Writing -2 as a short straight to BELTEVAN_Trace_Level must show up on the next
            ' read.
            RegistryFunctions.SetShortAttribute("RegistryData", "BELTEVAN_Trace_Level", -2S)
            Assert.Equal(-2, RegistryData.GetRegistryData.BELTEVANTraceLevel)
            ' The second delete must not fail with nothing stored. After it, a read gives the
            ' settings file's MRU count of 4 and trace level of 0.
            RegistryData.DeleteRegistryData()
            RegistryData.DeleteRegistryData()
            Dim defaults As RegistryData = RegistryData.GetRegistryData
            Assert.Equal("4,0", defaults.MRUFileList & "," & defaults.BELTEVANTraceLevel)
        Finally
            Dim options As RegistryData = RegistryData.GetRegistryData
            ' Every option is put back from the original and saved.
            SetOptions(options, original, False)
            options.Save()
        End Try
    End Sub

End Class
