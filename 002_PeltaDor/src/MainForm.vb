' A forms-file designer window that creates, opens, copies, imports and compiles XML forms files
' and hosts their editing windows, WinPart controls, in pnlPicture. Each file action first goes
' through CloseCurrent or GlobalOrFormOpen, which refuse to go on while any hosted window or
' blocking dialog is open. It then opens the chosen file under the ConnectionManager name
' "FormsFile", and OpenFile hands a valid file to SetUpOpenedFile, which records it in
' mCurrentFile, adds it to the MRU list and enables the menus. Importing turns a file rooted at
' world into one rooted at beltevan, giving fields unique aliases through SetAlias and its
' helpers, which share the ItemUsed and pString fields. The constructor starts a telnet server on
' a probed port, and closing the window drops every connection and stops that server.
Imports System.IO
Imports System.Configuration
Imports JalreNor
Imports JalreNor.Library
Imports JalreNor.Library.Security

Public Class MainForm

    ''' <summary>
    ''' Full path of the current forms file. It is Nothing before the first open and String.Empty
    ''' after CloseCurrent, and GetFormFileNameLength treats both as no file. Save As, Copy Form in
    ''' this file, Relate and ShowEditField all read it.
    ''' </summary>
    Dim mCurrentFile As String
    ''' <summary>
    ''' Created by startServer on the port findPort settles on, and set back to Nothing by
    ''' stopServer when the window closes.
    ''' </summary>
    Public WithEvents gTelnetServer As JalreNor.Library.TCPServer.TelnetServer
    ''' <summary>
    ''' Bound to the File menu in MainForm_Load. Its OpenFile event runs mMruList_OpenFile, and
    ''' SetUpOpenedFile adds each file that becomes current.
    ''' </summary>
    Private WithEvents mMRUList As MRUList


    ''' <summary>
    ''' Starts the TCP server while the window is being built. If findPort gets an empty answer, the
    ''' application is told to exit. Any exception, including socket errors that findPort rethrows,
    ''' is shown in a message box and construction carries on.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Try
            If Not startServer() Then
                Application.Exit()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Warns only when a file is shown as open and its Compiled setting is empty or "0". Choosing
    ''' Cancel keeps the window open and leaves the connections and the server running. Otherwise
    ''' all connections are dropped before the server is stopped.
    ''' </summary>
    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If Not String.IsNullOrEmpty(tslFormFileURI.Text) Then
            Dim GlobalData As GlobalData = Library.GlobalData.GetGlobalData
            If GlobalData.Compiled.Equals(String.Empty) OrElse GlobalData.Compiled.Equals("0") Then
                If MessageBox.Show(Me, "Warning: This file has been modified and not compiled. " & vbCrLf & vbCrLf & _
                                   "Click OK to continue, or Cancel to continue editing or compile the open file.", "BELTEVAN Designer",
                                   MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) = _
                    Windows.Forms.DialogResult.Cancel Then
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        End If

        ConnectionManager.RemoveAllConnections()
        stopServer()
    End Sub

    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The handler is attached before DoLogin and the MRU setup, so exceptions on the UI thread
        ' from then on reach it.
        Dim h As ThreadExceptionHandler = New ThreadExceptionHandler
        AddHandler Application.ThreadException, AddressOf h.Application_ThreadException


        ' Starts from a logged-out principal and tells any hosted window about it.
        DoLogin()
        StatusLabel.Text = "Min Resolution 1024 x 768 - The whole of the image above should appear in this window."

        ' Built here rather than in the constructor, after InitializeComponent has created the
        ' File menu it attaches to.
        mMRUList = New MRUList(tsmiFile)
    End Sub

    ''' <summary>
    ''' Keeps each hosted editing window the size of the panel's client area. Other controls in the
    ''' panel are left alone.
    ''' </summary>
    Private Sub pnlPicture_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlPicture.Resize

        For Each win As Control In pnlPicture.Controls
            If TypeOf win Is WinPart Then
                win.Size = pnlPicture.ClientSize
            End If
        Next

    End Sub

    ''' <summary>
    ''' Logs out the current principal, applies the authorisation rules, then lets each hosted
    ''' WinPart react through OnCurrentPrincipalChanged.
    ''' </summary>
    Private Sub DoLogin()
        ' logout 
        PTPrincipal.Logout()
        ApplyAuthorizationRules()
        ' tell all winparts to refresh based on principal
        For Each win As Control In pnlPicture.Controls
            If TypeOf win Is WinPart Then
                CType(win, WinPart).OnCurrentPrincipalChanged(Me, EventArgs.Empty)
            End If
        Next

    End Sub

    Private Sub ApplyAuthorizationRules()
    End Sub
    ''' <summary>
    ''' Any open file is closed first, and a refusal from CloseCurrent ends the command. The new
    ''' file is a copy of Data\NewFileTemplate.xml from the executable's folder, or a template built
    ''' by CreateTemplateFile when that file is absent.
    ''' </summary>
    Private Sub tsmiFileNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiFileNew.Click
        Dim GlobalData As GlobalData

        If GetFormFileNameLength() > 0 Then
            GlobalData = Library.GlobalData.GetGlobalData

            If Not CloseCurrent(GlobalData, "New Formsfile", True) Then
                Exit Sub
            End If
        End If
        Try
            Dim CreateFileName As String = Path.GetDirectoryName(Application.ExecutablePath) & "\Data\NewFileTemplate.xml"

            With sfdFormsFile
                .Filter = "XML files (*.xml)|*.xml|All files|*.*"
                If (.ShowDialog() = DialogResult.OK) Then
                    ' An existing target is deleted because File.Copy without overwrite throws
                    ' when the destination already exists.
                    If File.Exists(.FileName) Then
                        File.Delete(.FileName)
                    End If

                    If Not File.Exists(CreateFileName) Then CreateTemplateFile(.FileName) Else File.Copy(CreateFileName, .FileName)
                    ' NewFile True makes SetUpOpenedFile skip the not-compiled warning and the
                    ' version prompt for this fresh file.
                    OpenFile(.FileName, True)
                End If
            End With
            ' Runs after OpenFile, so the empty argument checks the file that has just become
            ' current. It returns at once when the open failed and no file is current.
            CheckLicenceFile("")
        Catch ex As Exception
            MessageBox.Show(Me, ex.ToString, "New File Error", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)

        End Try
    End Sub

    ''' <summary>
    ''' Same close-then-choose steps as File New. The licence check runs on the chosen path before
    ''' opening, and OpenFile runs whatever that check reports. Exceptions from either step end in
    ''' the message below.
    ''' </summary>
    Private Sub tsmiFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiFileOpen.Click
        Dim GlobalData As GlobalData

        If GetFormFileNameLength() > 0 Then
            GlobalData = Library.GlobalData.GetGlobalData

            If Not CloseCurrent(GlobalData, "Open Formsfile", True) Then
                Exit Sub
            End If
        End If
        Try
            With ofdFormsFile
                .Filter = "XML files (*.xml)|*.xml|All files|*.*"
                If (.ShowDialog() = DialogResult.OK) Then
                    CheckLicenceFile(.FileName)
                    OpenFile(.FileName)
                End If
            End With
        Catch ex As Exception
            MessageBox.Show(Me, "Open of formsfile " & ofdFormsFile.FileName & " failed: " & vbCrLf & ex.Message, "Forms file open error", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)

        End Try
    End Sub
    ''' <summary>
    ''' Handles a path picked from the MRU list, with the same close step and the same licence check
    ''' and open as File Open.
    ''' </summary>
    Private Sub mMruList_OpenFile(ByVal file_name As String) Handles mMRUList.OpenFile
        Dim GlobalData As GlobalData

        If GetFormFileNameLength() > 0 Then
            GlobalData = Library.GlobalData.GetGlobalData

            If Not CloseCurrent(GlobalData, "Open Formsfile", True) Then
                Exit Sub
            End If
        End If

        Try
            ' Makes the file's folder the process current directory before opening. A path with no
            ' parent makes GetParent return Nothing, and the resulting exception is reported by
            ' the Catch.
            Directory.SetCurrentDirectory(Directory.GetParent(file_name).FullName & "\")

            ' A listed file may have been moved or deleted since it was added to the list, so its
            ' existence is checked before anything else.
            If File.Exists(file_name) Then
                CheckLicenceFile(file_name)
                OpenFile(file_name)
            Else
                MessageBox.Show(Me, "File does not exist", "Forms file open error", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            End If


        Catch ex As Exception
            MessageBox.Show(Me, "Open of formsfile " & file_name & " failed: " & vbCrLf & ex.Message, "Forms file open error", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)

        End Try
    End Sub


    ''' <summary>
    ''' Any hosted window, or an open compile or Form Select window, blocks exiting.
    ''' Application.Exit then raises FormClosing, which still asks about an uncompiled file.
    ''' </summary>
    Private Sub tsmiFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiFileExit.Click

        If GlobalOrFormOpen("Close Formsfile", True, True) Then
            Exit Sub
        End If

        Application.Exit()
    End Sub

    ''' <summary>
    ''' The compile window is shown modeless and given the current path. Nothing here waits for it
    ''' to finish.
    ''' </summary>
    Private Sub tsmiFileCompile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiFileCompile.Click
        If GlobalOrFormOpen("Compiling Forms file", True, True) Then
            Exit Sub
        End If

        Dim FileCompile As New FileCompile
        FileCompile.FileName = GetFormFileName()
        FileCompile.Show()
    End Sub

    ''' <summary>
    ''' Converts an Edwin XML forms file into a new BELTEVAN file. The source is opened as the
    ''' "FormsFile" connection. The target starts from template.xml, or from a built template when
    ''' that file is missing, and is opened as "Compile". Each form is copied across in name order.
    ''' The target is then reopened as "FormsFile" and made the current file.
    ''' </summary>
    Private Sub tsmiFileImportEdwin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiFileImportEdwin.Click
        Dim LocalGlobalData As JalreNor.Library.GlobalData
        Dim EdwinFileName As String = String.Empty
        Dim NewFileName As String = String.Empty

        ' The import takes over the FormsFile connection name, so any open file is closed first.
        If GetFormFileNameLength() > 0 Then
            LocalGlobalData = Library.GlobalData.GetGlobalData

            If Not CloseCurrent(LocalGlobalData, "Import Edwin Formsfile", True) Then
                Exit Sub
            End If
        End If

        Try
            With ofdFormsFile
                .Filter = "XML files (*.xml)|*.xml|All files|*.*"
                If (.ShowDialog() = DialogResult.OK) Then
                    ' The source file is opened under the FormsFile name, and _xmlFormsFile is
                    ' read from that connection further down.
                    JalreNor.Library.ConnectionManager.OpenConnection(.FileName, "FormsFile")
                    EdwinFileName = .FileName
                Else
                    Exit Sub
                End If
            End With
            ' CloseCurrent has cleared mCurrentFile by now, so this returns without checking
            ' anything.
            CheckLicenceFile("")
        Catch ex As Exception
            MessageBox.Show(Me, "Open of Edwin formsfile " & ofdFormsFile.FileName & " failed: " & vbCrLf & ex.Message, "Forms file import error", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
            Exit Sub
        End Try

        NewFileName = String.Empty

        With sfdFormsFile
            .Filter = "XML files (*.xml)|*.xml|All files|*.*"

            If (.ShowDialog() = DialogResult.OK) Then
                NewFileName = .FileName

                ' Deleted so that the File.Copy of the template below cannot fail on an existing
                ' target.
                If File.Exists(.FileName) Then
                    File.Delete(.FileName)
                End If
            Else
                Exit Sub
            End If
        End With

        ' lock the screen

        Using StatusBusy As StatusBusy = New StatusBusy("Importing Formsfile " & EdwinFileName)
            ' Lets the busy status paint before the long copy loop starts.
            Windows.Forms.Application.DoEvents()

            Try

                ' open the template file - the initial _xml document that was loaded when the screen opened was the
                'file to be converted

                'open the data - update - to _xml containing the template file.
                Dim TemplateFileName As String = Path.GetDirectoryName(Application.ExecutablePath) & "\Data\template.xml"

                ' The target is written before the source is checked. When template.xml is absent,
                ' CreateTemplateFile builds a fresh one at NewFileName.
                If Not File.Exists(TemplateFileName) Then CreateTemplateFile(NewFileName) Else File.Copy(TemplateFileName, NewFileName)
                JalreNor.Library.ConnectionManager.OpenConnection(NewFileName, "Compile")
                ' clear down the template file global data
                Dim EdwinGlobalData As EdwinGlobalData = EdwinGlobalData.GetEdwinGlobalData()

                ' When the source is not recognised, the import stops here with a message and no
                ' forms are copied.
                If Not EdwinGlobalData.IsEdwinFile() Then
                    MessageBox.Show(EdwinFileName & " is not an Edwin XML forms file", "Import Edwin xml forms files", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
                    Exit Sub
                End If

                ' The source's global settings, copied into a GlobalData. Its counts and version
                ' strings are set from the form list and the config file and saved before any form
                ' is copied.
                Dim HoldGlobalData As GlobalData = EdwinGlobalData.CopyGlobalData(True)

                Dim FormDataList As Library.FormDataList = FormDataList.GetFormDataList
                With HoldGlobalData
                    ' NumSaveFields is the number of entries in the global field list.
                    .NumSaveFields = HoldGlobalData.Globalfieldlist.Count
                    .BELTEVAN2XMLVersion = ConfigurationManager.AppSettings("beltevan2xml_version")
                    .EZVXMLVersion = ConfigurationManager.AppSettings("ezvxml_version")
                    ' Provisional: forms missing from the source are skipped later, so NumForms is
                    ' set again from FormCnt after the loop.
                    .NumForms = FormDataList.Count
                    .Save()
                End With
                Dim FormCnt As Integer = 0
                ' Sorting by name fixes the order in which forms are copied and numbered. With
                ' forms B, A and C, A gets id 1, B id 2 and C id 3.
                Dim formDataInfoCol As Csla.SortedBindingList(Of FormDataInfo) = New Csla.SortedBindingList(Of FormDataInfo)(FormDataList)
                formDataInfoCol.ApplySort("Name", ComponentModel.ListSortDirection.Ascending)
                ' _xmlFormsFile is the source, read from FormsFile, and _xml is the new target,
                ' read from Compile. All form edits below happen on the source in memory before
                ' each form is copied across.
                Dim _xmlFormsFile As New Xml.XmlDocument
                Dim RetVal As Boolean = ConnectionManager.GetConnection(_xmlFormsFile, "FormsFile")
                Dim _xml As New Xml.XmlDocument
                RetVal = ConnectionManager.GetConnection(_xml, "Compile")

                Dim BeltevanNode As Xml.XmlNode = _xml.SelectSingleNode("beltevan")

                ' Built in the target document and attached to the beltevan root only after every
                ' form has been added.
                Dim FormsNode As Xml.XmlNode = _xml.CreateElement("forms")
                Dim InitialForm As String = String.Empty

                For Each formDataInfo In formDataInfoCol

                    StatusBusy.Update("Importing Formsfile " & GetFormFileName() & " Processing Form: " & formDataInfo.Name)
                    ' Takes the first name in sorted order, even if that form is then missing from
                    ' the source.
                    If InitialForm.Length = 0 Then InitialForm = formDataInfo.Name
                    Windows.Forms.Application.DoEvents()

                    ' Forms are looked up by their name attribute under the source's world root.
                    Dim formpath As String = "world/forms/form[@name='" & formDataInfo.Name & "']"

                    Dim formnode As Xml.XmlNode = _xmlFormsFile.SelectSingleNode(formpath)
                    Dim ARBExists As Boolean = False
                    Dim FieldCnt As Integer = 0
                    Dim BufferLength As Integer = 0

                    ' A listed form missing from the source is skipped: it is not copied, counted
                    ' or given an id.
                    If Not formnode Is Nothing Then

                        ' For a form whose fields have lengths 10 and 5, FieldCnt ends at 2 and
                        ' BufferLength at 15. An arb child anywhere under the form stops the empty
                        ' one below from being added.
                        For Each FormChild As Xml.XmlElement In formnode
                            If FormChild.Name = "arb" Then ARBExists = True
                            If FormChild.Name = "field" Then
                                FieldCnt = FieldCnt + 1
                                ' CInt throws on a missing or non-numeric length, and the general
                                ' Catch reports that as a failed import.
                                BufferLength = BufferLength + CInt(FormChild.Attributes("length").Value)

                                ' A field that already has an alias keeps it. Otherwise SetAlias
                                ' picks one that is unique among the aliases already in this form,
                                ' so earlier fields in the form claim names first.
                                If Not FormChild.HasAttribute("alias") Then
                                    Dim EdwinImport As Boolean = True

                                    Dim Success As Boolean = SetAlias(_xmlFormsFile, formnode, FormChild, EdwinImport)
                                    If Not Success Then
                                        ' The whole import stops here. ImportException carries the
                                        ' form name, field id and field name, which the handler
                                        ' below puts in its message.
                                        Throw New ImportException(formDataInfo.Name, XMLFunctions.GetInteger(FormChild, "id"), _
                                                                        XMLFunctions.GetString(FormChild, "name"), "Could not generate alias")
                                    End If

                                End If
                            End If
                            ' The byte-stream spec is dropped; only the ASCII spec is carried
                            ' over.
                            If FormChild.HasAttribute("field_spec_byte_stream") Then
                                FormChild.RemoveAttribute("field_spec_byte_stream")
                            End If

                            If FormChild.HasAttribute("field_spec_ascii") Then
                                ' Non-breaking spaces, Chr(160), become plain spaces before the
                                ' spec is split into process_spec child elements.
                                SplitProcessingSpecs(_xmlFormsFile, FormChild, Replace(FormChild.Attributes("field_spec_ascii").Value, Chr(160), " "))
                                FormChild.RemoveAttribute("field_spec_ascii")
                            End If
                        Next

                        If Not ARBExists Then
                            Dim arb As Xml.XmlNode = _xmlFormsFile.CreateElement("arb")
                            formnode.AppendChild(arb)
                        End If

                        ' ImportNode makes a deep copy of the edited source form in the target
                        ' document. The attributes below are set on that copy, and the source
                        ' document is not saved here.
                        Dim FormsNodeImport As Xml.XmlNode = _xml.ImportNode(formnode, True)
                        ' Only forms found in the source are counted, so FormCnt can be lower
                        ' than the FormDataList.Count saved earlier. NumForms is set again from it
                        ' below.
                        FormCnt = FormCnt + 1
                        ' The id comes from the running count, so the nth form copied gets id n
                        ' whatever id it had in the source.
                        XMLFunctions.SetAttribute(FormsNodeImport, _xml, "id", FormCnt.ToString)
                        XMLFunctions.AddAttribute(FormsNodeImport, _xml, "fields_in_form", FieldCnt.ToString)
                        XMLFunctions.AddAttribute(FormsNodeImport, _xml, "form_buffer_length", BufferLength.ToString)
                        XMLFunctions.AddAttribute(FormsNodeImport, _xml, "field_type_default", "O")
                        XMLFunctions.AddAttribute(FormsNodeImport, _xml, "data_type_default", "CHAR")

                        ' MaxData and MaxFields end as the largest buffer length and field count
                        ' seen over the copied forms. If the values already in HoldGlobalData are
                        ' larger, they are kept.
                        If BufferLength > HoldGlobalData.MaxData Then HoldGlobalData.MaxData = BufferLength
                        If FieldCnt > HoldGlobalData.MaxFields Then HoldGlobalData.MaxFields = FieldCnt

                        FormsNode.AppendChild(FormsNodeImport)

                    End If
                Next

                BeltevanNode.AppendChild(FormsNode)

                ' The target document is written to the Compile connection's own path. The global
                ' settings are saved separately below.
                _xml.Save(ConnectionManager.GetFilePath("Compile"))

                HoldGlobalData.NumForms = FormCnt
                ' globaldata.compiled holds either a 0 - modified but not compiled since last compile
                ' or
                ' the date and time in YYYYMMDDHHMM format that the file was last compiled
                Dim sb As New Text.StringBuilder
                ' The date and time give eight date digits followed by four time digits, for
                ' example ending 1407 for 14:07: twelve digits that are neither empty nor "0", so
                ' the new file counts as compiled.
                sb.Append(Format(Now.Date, "yyyyMMdd"))
                sb.Append(Format(Now.ToLocalTime(), "HHmm"))
                HoldGlobalData.Compiled = sb.ToString
                HoldGlobalData.Save()


                ' Both connections are dropped and the target is reopened as FormsFile, so
                ' GlobalData.GetGlobalData below reads the new file. GC.Collect runs between the
                ' two steps.
                ConnectionManager.RemoveConnection("FormsFile")
                ConnectionManager.RemoveConnection("Compile")
                GC.Collect()
                ConnectionManager.OpenConnection(NewFileName, "FormsFile")
                Dim GlobalData As GlobalData = GlobalData.GetGlobalData


                ' The first form is the alphabetically first name from the form list.
                GlobalData.FirstForm = InitialForm
                GlobalData.Save()

                ' Called without NewFormsFile, so the usual compile and version checks run before
                ' the file becomes current.
                SetUpOpenedFile(NewFileName)

                MessageBox.Show(Me, "Import of " & EdwinFileName & " completed successfully", "BELTEVAN Designer Import", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

                _xmlFormsFile = Nothing
                _xml = Nothing
            Catch ex As Library.ImportException
                MessageBox.Show(Me, "Import of " & EdwinFileName & "failed: " & vbCrLf & ex.Message & vbCrLf & "Form: " & ex.FormName & _
                                " Field ID: " & ex.FieldID & " Field Name: " & ex.FieldName, "BELTEVAN Designer Import", MessageBoxButtons.OK, _
                                MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
            Catch ex As Exception
                MessageBox.Show(Me, "Import of " & EdwinFileName & " failed: " & vbCrLf & ex.Message, "BELTEVAN Designer Import", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
            End Try

            ' Leaving here still disposes StatusBusy through the Using block.
            Exit Sub
        End Using
    End Sub

    ''' <summary>
    ''' Opening the File menu clears the status text set at load time.
    ''' </summary>
    Private Sub tsmiFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiFile.Click
        StatusLabel.Text = String.Empty
    End Sub

    ''' <summary>
    ''' The exporter gets the current file path and the executable's folder. The wait cursor is put
    ''' back after BuildASPFiles returns.
    ''' </summary>
    Private Sub tsmiFileExportASPNet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiFileExportASPNet.Click
        Dim CurrentCursor As Cursor = Me.Cursor()

        Me.Cursor = Cursors.WaitCursor
        Dim ExportToASPNet As ExportToASPNetCO = New ExportToASPNetCO(GetFormFileName(), Path.GetDirectoryName(Application.ExecutablePath))

        ExportToASPNet.BuildASPFiles()

        Me.Cursor = CurrentCursor
    End Sub

    ''' <summary>
    ''' Same pattern as the ASP.NET export, writing the ASCII form through BuildASCIIFile.
    ''' </summary>
    Private Sub tsmiFileExportASCII_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiFileExportASCII.Click
        Dim CurrentCursor As Cursor = Me.Cursor()

        Me.Cursor = Cursors.WaitCursor
        Dim ExportToASCII As ExportToASCII = New ExportToASCII(GetFormFileName(), Path.GetDirectoryName(Application.ExecutablePath))

        ExportToASCII.BuildASCIIFile()

        Me.Cursor = CurrentCursor
    End Sub

    Private Sub tsmiSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiSaveAs.Click

        ' Captured before CloseCurrent, which sets mCurrentFile to String.Empty when it closes the
        ' file; the copy below needs the old path.
        Dim SaveAsThisFile As String = mCurrentFile
        Dim GlobalData As GlobalData

        If GetFormFileNameLength() > 0 Then
            GlobalData = Library.GlobalData.GetGlobalData

            If Not CloseCurrent(GlobalData, "Save As Formsfile", True) Then
                Exit Sub
            End If
        End If
        Try
            With sfdFormsFile
                ' Cleared so the dialog, which File New and Import also use, does not offer a name
                ' left from an earlier use.
                .FileName = String.Empty
                .Filter = "XML files (*.xml)|*.xml|All files|*.*"
                If (.ShowDialog() = DialogResult.OK) Then
                    ' Choosing the open file itself copies nothing; it is opened again as it is.
                    If Not Path.GetFullPath(.FileName).Equals(Path.GetFullPath(SaveAsThisFile), StringComparison.OrdinalIgnoreCase) Then
                        ' Deleted first because File.Copy without overwrite throws when the target
                        ' exists.
                        If File.Exists(.FileName) Then
                            File.Delete(.FileName)
                        End If
                        File.Copy(SaveAsThisFile, .FileName)
                    End If
                    ' The copy becomes the current file and the original stays closed.
                    OpenFile(.FileName)
                End If
            End With
            ' Checks the file just made current; it returns at once if nothing opened.
            CheckLicenceFile("")
        Catch ex As Exception
            MessageBox.Show(Me, ex.ToString, "Save As File Error", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)

        End Try
    End Sub

    ''' <summary>
    ''' Blocked while any hosted window or blocking dialog is open, so at most one editor is on
    ''' screen when a new form starts.
    ''' </summary>
    Private Sub tsmiFormNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiFormNew.Click
        If GlobalOrFormOpen("BELTEVAN Designer", False, True) Then
            Exit Sub
        End If

        Using StatusBusy As StatusBusy = New StatusBusy("Loading Form...")
            Windows.Forms.Application.DoEvents()

            Try
                Dim FormDataEdit As WinPart = New FormDataEdit(FormDataMaintenance.NewFormData)
                AddWinPart(FormDataEdit)
            Catch ex As Csla.DataPortalException
                ' The inner business exception is shown rather than the data portal wrapper.
                MessageBox.Show(ex.BusinessException.ToString, "Error loading", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Catch ex As Exception
                MessageBox.Show(ex.ToString, "New Form Error", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            End Try
        End Using
    End Sub

    Private Sub tsmiFormEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiFormEdit.Click
        Dim FormSelect As New FormSelect
        Dim Result As DialogResult

        If GlobalOrFormOpen("BELTEVAN Designer", False, True) Then
            Exit Sub
        End If
        Try
            FormSelect.Text = "Select Form to Edit"
            ' FormID is read only when the dialog ends with OK. The Finally disposes the dialog on
            ' every path.
            Result = FormSelect.ShowDialog()

            If Result = Windows.Forms.DialogResult.OK Then
                ShowEditFormData(FormSelect.FormID)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Form Edit Error", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
        Finally
            FormSelect.Dispose()
        End Try
    End Sub

    Private Sub tsmiFormDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiFormDelete.Click
        Dim Result As DialogResult

        ' Unlike New and Edit, this also passes CheckGlobal True.
        If GlobalOrFormOpen("Delete Form", True, True) Then
            Exit Sub
        End If
        Dim FormSelect As New FormSelect

        Try
            FormSelect.Text = "Select Form to Delete"

            Result = FormSelect.ShowDialog()

            If Result = DialogResult.OK Then
                Dim FormID As String = FormSelect.FormID.ToString
                Using StatusBusy As StatusBusy = New StatusBusy("Deleting form...")
                    Windows.Forms.Application.DoEvents()

                    Try

                        ' The form is reloaded by the selected id. If nothing comes back, nothing
                        ' is deleted.
                        Dim Form As FormData = Library.FormData.GetFormData(FormSelect.FormID, False, False)

                        If Not Form Is Nothing Then


                            ' This overload disposes an open editor for this form when it has no
                            ' unsaved changes. It refuses when that editor has changes or when
                            ' Global Data is open.
                            If Not GlobalOrFormOpen(Form, "Delete Form " & Form.Name) Then
                                Dim GlobalData As GlobalData = GlobalData.GetGlobalData

                                If Form.Name = GlobalData.FirstForm Then
                                    MessageBox.Show("This form is quoted as the first form in the Global Settings." & vbCrLf & _
                                                    "Change first form to another form before deleting the form.", "Delete Form " & Form.Name, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                                    ' Exit Sub here still runs the Using disposal and the outer
                                    ' Finally that disposes FormSelect.
                                    Exit Sub
                                End If
                                If MessageBox.Show("Are you sure?", "Delete Form " & Form.Name, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                                    ' Deleting means marking Deleted and saving. The children are
                                    ' then found by the parent's name and deleted the same way,
                                    ' each with its own save after the parent's.
                                    Form.Deleted = True
                                    Form = Form.Save
                                    ' if the form was an parent - delete the child
                                    Dim childformdatainfo As FormDataList = FormDataList.GetFormsChildren(Form.Name)

                                    For Each formdatainfo As FormDataInfo In childformdatainfo
                                        Dim childform As FormData = FormData.GetFormData(formdatainfo.Id, False, False)
                                        childform.Deleted = True
                                        childform = childform.Save
                                    Next

                                End If
                            End If
                        End If
                    Catch ex As Csla.DataPortalException
                        MessageBox.Show(ex.BusinessException.ToString, "Delete Form Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString, "Delete Form Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End Try
                End Using
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Form Delete Error", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
        Finally
            FormSelect.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' The chosen file is opened under the CopyForm connection name next to FormsFile, and then the
    ''' CopyForm dialog runs. On OK, its FormID opens that form's editor.
    ''' </summary>
    Private Sub tsmiFormCopyAnotherFF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiFormCopyAnotherFF.Click
        Dim Result As DialogResult

        If GlobalOrFormOpen("Copy Form from another Formsfile", False, True) Then
            Exit Sub
        End If

        Dim ConnectCopyFormsFile As String = "CopyForm"
        Dim _xmlCopyFormsFile As New Xml.XmlDocument


        Try
            With ofdFormsFile
                .Filter = "XML files (*.xml)|*.xml|All files|*.*"
                .Title = "Select Formsfile to copy new form from"
                If (.ShowDialog() = DialogResult.OK) Then
                    ConnectionManager.OpenConnection(.FileName, ConnectCopyFormsFile)
                    ConnectionManager.GetConnection(_xmlCopyFormsFile, ConnectCopyFormsFile)

                    Dim CopyForm As CopyForm = New CopyForm()

                    Result = CopyForm.ShowDialog()
                    If Result = Windows.Forms.DialogResult.OK Then
                        ShowEditFormData(CopyForm.FormID)
                    End If
                End If
            End With
        Catch ex As Exception
            MessageBox.Show(Me, ex.ToString, "Copy Form Error", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        Finally
            _xmlCopyFormsFile = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Same steps as copying from another forms file, but the CopyForm connection is opened on the
    ''' current file itself.
    ''' </summary>
    Private Sub tsmiFormCopyThisFF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiFormCopyThisFF.Click
        Dim Result As DialogResult

        If GlobalOrFormOpen("Copy Form in this Formsfile", False, True) Then
            Exit Sub
        End If

        Dim ConnectCopyFormsFile As String = "CopyForm"
        Dim _xmlCopyFormsFile As New Xml.XmlDocument

        Try
            ConnectionManager.OpenConnection(mCurrentFile, ConnectCopyFormsFile)
            ConnectionManager.GetConnection(_xmlCopyFormsFile, ConnectCopyFormsFile)

            Dim CopyForm As CopyForm = New CopyForm()

            Result = CopyForm.ShowDialog()
            If Result = Windows.Forms.DialogResult.OK Then
                ShowEditFormData(CopyForm.FormID)
            End If
        Catch ex As Exception
            MessageBox.Show(Me, ex.ToString, "Copy Form Error", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        Finally
            _xmlCopyFormsFile = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The FormsFile connection is opened again on the current file before the dialog runs. An OK
    ''' with an empty FormID opens no editor.
    ''' </summary>
    Private Sub tsmiFormRelate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiFormRelate.Click
        Dim Result As DialogResult

        If GlobalOrFormOpen("Relate Parent to Child", False, True) Then
            Exit Sub
        End If
        Dim _xml As New Xml.XmlDocument

        Try
            ConnectionManager.OpenConnection(mCurrentFile, "FormsFile")
            ConnectionManager.GetConnection(_xml, "FormsFile")


            Dim RelateChildToParent As New RelateChildToParent

            Result = RelateChildToParent.ShowDialog()

            If Result = Windows.Forms.DialogResult.OK Then
                If RelateChildToParent.FormID.Length > 0 Then
                    ShowEditFormData(RelateChildToParent.FormID)
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(Me, ex.ToString, "Relate Child to Parent Error", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        Finally
            _xml = Nothing
        End Try
    End Sub

    Private Sub tsmiFormsRenumber_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiFormsRenumber.Click
        Dim Result As DialogResult

        If GlobalOrFormOpen("Renumber Fields in Form", False, True) Then
            Exit Sub
        End If

        Dim FormSelect As New FormSelect

        Try

            FormSelect.Text = "Select Form to Renumber"
            Result = FormSelect.ShowDialog()
            If Result = Windows.Forms.DialogResult.OK Then
                Dim FormData As FormData = FormData.GetFormData(FormSelect.FormID, False, True)


                ' A non-empty ReproducedFrom marks a child form. Only a parent may be renumbered,
                ' and its children are renumbered along with it below.
                If FormData.ReproducedFrom.Length > 0 Then

                    MessageBox.Show(Me, String.Format("This form is related to {0}; you need to renumber the parent form not the child", FormData.ReproducedFrom), "BELTEVAN Designer Renumber Form", _
                             MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Else

                    Result = MessageBox.Show(Me, "Please confirm that you would like to renumber the fields within form " & FormData.Name, "Renumber fields in form", _
                            MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

                    If Result = Windows.Forms.DialogResult.Yes Then
                        ' The parent is renumbered and saved first, then each child found by the
                        ' parent's name is renumbered and saved. The parent's editor is then
                        ' opened, or brought forward if it is already open.
                        FormData.RenumberFields()
                        FormData = FormData.Save

                        Dim FormDataList As FormDataList = FormDataList.GetFormsChildren(FormData.Name)

                        For Each formdatainfo As FormDataInfo In FormDataList
                            Dim ChildFormData As FormData = FormData.GetFormData(formdatainfo.Id, False, True)

                            If Not ChildFormData Is Nothing Then
                                ChildFormData.RenumberFields()
                                ChildFormData = ChildFormData.Save()
                            End If
                        Next

                        FormData = Nothing
                        FormDataList = Nothing

                        ShowEditFormData(FormSelect.FormID)
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, " Renumber Fields in Form", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
        Finally
            FormSelect.Dispose()
        End Try
    End Sub

    Private Sub tsmiGlobalSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiGlobalSettings.Click

        ' An existing Global Data window is brought forward instead of opening a second one.
        For Each win As Control In pnlPicture.Controls
            If TypeOf win Is GlobalDataEdit Then
                Dim GlobalDataEdit As GlobalDataEdit = win
                ShowWinPart(GlobalDataEdit)
                Exit Sub
            End If
        Next

        Using StatusBusy As StatusBusy = New StatusBusy("Loading Global Data...")
            Try
                Dim globaldataform As WinPart = New GlobalDataEdit(GlobalData.GetGlobalData)
                AddWinPart(globaldataform)
            Catch ex As Csla.DataPortalException
                MessageBox.Show(ex.BusinessException.ToString, "Loading Global Data Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Catch ex As Exception
                MessageBox.Show(ex.ToString, "Loading Global Data Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End Using
    End Sub

    Private Sub tsmiDocuments_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiDocuments.DropDownOpening
        Dim docmenu As ToolStripItemCollection = tsmiDocuments.DropDownItems
        ' Handlers are removed before Clear, so the discarded items keep no reference to
        ' DocumentClick.
        For Each item As ToolStripItem In docmenu
            RemoveHandler item.Click, AddressOf DocumentClick
        Next
        docmenu.Clear()

        ' The menu is rebuilt each time it opens, so it always lists exactly the windows hosted at
        ' that moment.
        For Each win As Control In pnlPicture.Controls

            If TypeOf win Is WinPart Then
                Dim item As New ToolStripMenuItem
                ' The item text is the window's ToString, the same text ShowWinPart puts in the
                ' title. Tag holds the window so DocumentClick can show it.
                item.Text = win.ToString
                item.Tag = win
                AddHandler item.Click, AddressOf DocumentClick
                docmenu.Add(item)

            End If
        Next
    End Sub
    Private Sub DocumentClick(ByVal sender As Object, ByVal e As EventArgs)
        ' The clicked item's Tag holds the window it stands for.
        Dim part As WinPart = CType(CType(sender, ToolStripItem).Tag, WinPart)
        ShowWinPart(part)

    End Sub

    Public Sub AddWinPart(ByVal part As WinPart)
        ' The subscription is removed again in CloseWinPart before the window is disposed.
        AddHandler part.CloseWinPart, AddressOf CloseWinPart
        part.BackColor = MenuStrip1.BackColor
        ' Handing the window the binding context binds every control in it, those on tab pages not
        ' yet shown too. Under Mono, once a window has been open the panel keeps the context, and a
        ' later window would pass it on only to the controls that first asked for it.
        part.BindingContext = Me.BindingContext
        pnlPicture.Controls.Add(part)
        ' The Documents menu is enabled once any window is hosted, and CloseWinPart disables it
        ' again.
        tsmiDocuments.Enabled = True
        part.Dock = DockStyle.Fill
        ShowWinPart(part)
    End Sub

    Public Sub ShowWinPart(ByVal part As WinPart)
        part.Dock = DockStyle.Fill
        part.Visible = True
        ' BringToFront puts the window first in the panel's z-order, on top of the other docked
        ' windows.
        part.BringToFront()
        Me.Text = "BELTEVAN Designer - " & part.ToString
    End Sub

    Private Sub CloseWinPart(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim part As WinPart = CType(sender, WinPart)
        ' Unsubscribed before Dispose, so the closed window keeps no delegate to this form.
        RemoveHandler part.CloseWinPart, AddressOf CloseWinPart
        part.Visible = False
        pnlPicture.Controls.Remove(part)
        part.Dispose()
        ' With one control or none left, the Documents menu is disabled and the plain title
        ' restored.
        If pnlPicture.Controls.Count <= 1 Then
            tsmiDocuments.Enabled = False
            Me.Text = "BELTEVAN Designer"
        Else

            Me.Text = "BELTEVAN Designer"
            ' The panel's controls are kept top first, so the title names the remaining window
            ' most recently brought forward. That window is not itself brought forward.
            For Each win As Control In pnlPicture.Controls
                If TypeOf win Is WinPart Then

                    Me.Text = "BELTEVAN Designer - " & win.ToString
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Shared by Permute and Permutate during one alias search. ItemUsed(i) is True while position
    ''' i is uppercased on the current recursion path, and pString holds the candidate built so far.
    ''' Each Permute call resets both, so searches must not overlap.
    ''' </summary>
    Private ItemUsed() As Boolean
    ''' <summary>
    ''' The current candidate alias. Permutate saves and restores it around each recursive step.
    ''' </summary>
    Private pString As String


    ''' <summary>
    ''' Starts a case-permutation search from the lower-cased name. ReDim gives one more slot than
    ''' there are characters, all False. AliasAvailable comes back True only if Permutate set an
    ''' alias on fieldElement.
    ''' </summary>
    Sub Permute(ByVal document As Xml.XmlDocument, ByVal formNode As Xml.XmlNode, ByVal fieldElement As Xml.XmlElement, ByVal fieldName As String, ByRef AliasAvailable As Boolean)
        ' take the string incoming
        pString = fieldName.ToLower

        ReDim ItemUsed(0 To pString.Length)

        For Each used As Boolean In ItemUsed
            used = False
        Next
        ' call permutate function with the length of the string as a parameter
        Permutate(document, formNode, fieldElement, pString.Length, 0, AliasAvailable)

    End Sub

    ''' <summary>
    ''' At each level, Permutate tries every position not yet used: the current string with that one
    ''' character uppercased. The first candidate that no field in the form has as its alias is set
    ''' on the field and ends the whole search. A taken candidate is kept and searched one level
    ''' deeper, then undone. For "ab" the order is Ab, AB, aB, AB.
    ''' </summary>
    Private Sub Permutate(ByVal document As Xml.XmlDocument, ByVal FormNode As Xml.XmlNode, _
                          ByVal fieldElement As Xml.XmlElement, ByVal pStringLength As Integer, ByVal pLevel As Long, ByRef aliasAvailable As Boolean)
        Dim TestString As String = String.Empty
        Dim originalString As String

        originalString = pString

        For i As Integer = 0 To pStringLength - 1
            If Not ItemUsed(i) Then
                ' Replace with start i+1 and count 1 returns the text from one-based position i+1
                ' with its first match uppercased, so adding Substring(0, i) in front rebuilds the
                ' whole string with only character i changed. For example "name" at i = 2 gives
                ' "na" + "Me", which is "naMe".
                pString = originalString.Substring(0, i) + Replace(originalString, originalString.Substring(i, 1), originalString.Substring(i, 1).ToUpper, i + 1, 1)

                ' look up the alias against the form
                TestString = String.Format("field[@alias='{0}']", pString)
                ' Each candidate XPath is written to the console as it is tried.
                Console.Write(TestString)

                Dim FoundItems As Xml.XmlNodeList = FormNode.SelectNodes(TestString)

                If FoundItems.Count <= 0 Then
                    XMLFunctions.SetAttribute(fieldElement, document, "alias", pString)
                    aliasAvailable = True
                    Exit For
                Else
                    ' At the deepest level, a taken candidate ends this level at once and the
                    ' later positions there are not tried.
                    If pLevel = pStringLength - 1 Then
                        Exit Sub
                    End If
                    ItemUsed(i) = True
                    Permutate(document, FormNode, fieldElement, pStringLength, pLevel + 1, aliasAvailable)

                    ' Once a deeper level has set an alias, each level above stops without
                    ' restoring pString.
                    If aliasAvailable Then Exit For
                    ItemUsed(i) = False
                    pString = originalString
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Chooses an alias that is unique within the form. The name is first cut to the field's length
    ''' and tried as it is, then in lower case, then in the case permutations from Permute, then
    ''' with one character replaced. Returns False only when every step fails. For example,
    ''' "CUSTOMER" with length 4 becomes "CUST"; if "CUST" and "cust" are both taken, Permute starts
    ''' from "cust".
    ''' </summary>
    Private Function SetAlias(ByVal document As Xml.XmlDocument, ByVal FormNode As Xml.XmlNode, ByVal FieldElement As Xml.XmlElement, ByVal EdwinImport As Boolean) As Boolean
        Dim AliasAvailable As Boolean
        Dim FieldID As Integer
        Dim FieldName As String
        Dim FieldLength As Short
        Dim AliasName As String

        FieldName = XMLFunctions.GetString(FieldElement, "name")
        FieldLength = XMLFunctions.GetShort(FieldElement, "length")

        Dim Truncated As Boolean = False

        ' A name longer than the field is cut to the field's length. Truncated then makes the cut
        ' name get written as the alias even outside an import.
        If FieldLength < FieldName.Length Then
            FieldName = FieldName.Substring(0, FieldLength)
            Truncated = True
        End If

        Dim TestString As String = String.Format("field[@alias='{0}']", FieldName)

        AliasName = String.Empty
        Dim FoundItems As Xml.XmlNodeList = FormNode.SelectNodes(TestString)
        ' try the full string, uppercase at the start

        AliasAvailable = False

        ' The lower-case form is tried only when the name as it stands is already some field's
        ' alias.
        If FoundItems.Count > 0 Then
            ' try it as lowercase
            TestString = String.Format("field[@alias='{0}']", FieldName.ToLower)

            FoundItems = FormNode.SelectNodes(TestString)

            If FoundItems.Count > 0 Then
                ' permute the incoming word
                ReDim ItemUsed(0 To FieldName.Length)
                Permute(document, FormNode, FieldElement, FieldName, AliasAvailable)
                ' any alias not found at this point needs the buffer fields adjusted for each type

                If Not AliasAvailable Then

                    ' A one-character field gets a single character from tryAdditionalCharacters.
                    ' Longer names try a replacement at each position from 1 to the name's length.
                    If FieldLength = 1 Then
                        ' append a character to the end of the field name
                        Return tryAdditionalCharacters(document, FormNode, FieldElement, FieldName)

                    Else
                        For i As Integer = 1 To FieldName.Length
                            AliasAvailable = insertAdditionalCharacters(document, FormNode, FieldElement, FieldName, i)
                            If AliasAvailable Then Return AliasAvailable
                        Next
                    End If
                End If

            Else
                AliasName = FieldName.ToLower
                XMLFunctions.SetAttribute(FieldElement, document, "alias", AliasName)
                AliasAvailable = True
            End If
        Else
            ' When the name itself is free, a reopened file that is not being imported and whose
            ' name was not cut gets no alias attribute, but the call still counts as a success.
            If EdwinImport Or Truncated Then
                AliasName = FieldName
                XMLFunctions.SetAttribute(FieldElement, document, "alias", AliasName)
                Truncated = False
            End If
            AliasAvailable = True
        End If

        Return AliasAvailable
    End Function

    ''' <summary>
    ''' Used for one-character fields. The FieldName argument plays no part: the first character of
    ''' TestChars that no field in the form has as its alias becomes the alias. The order is capital
    ''' then small letters, then digits, then punctuation. Returns False when all of them are taken.
    ''' </summary>
    Private Function tryAdditionalCharacters(ByVal document As Xml.XmlDocument, ByVal FormNode As Xml.XmlNode, ByVal FieldElement As Xml.XmlElement, ByVal FieldName As String) As Boolean
        Dim TestChars As String = "AaBbCcDdEeFfGgHhIiJjKkLlMmNnOoPpQqRrSsTtUuVvWwXxYyZz0123456789!$%&*-+=|\<>?/@;#]"
        Dim AliasAvailable As Boolean = False
        Dim TestString As String = String.Empty

        For i As Integer = 0 To TestChars.Length - 1
            TestString = String.Format("field[@alias='{0}']", TestChars.Substring(i, 1))

            Dim FoundItems As Xml.XmlNodeList = FormNode.SelectNodes(TestString)

            If FoundItems.Count <= 0 Then
                AliasAvailable = True
                XMLFunctions.SetAttribute(FieldElement, document, "alias", TestChars.Substring(i, 1))
                Exit For
            End If
        Next

        Return AliasAvailable
    End Function

    ''' <summary>
    ''' Replaces the character at one-based CharPos with each character of TestChars in turn,
    ''' keeping the length within the field, and sets the first result that no field in the form
    ''' uses. For "ab" with CharPos 2 the candidates run "aA", "aa", "aB" and so on.
    ''' </summary>
    Private Function insertAdditionalCharacters(ByVal document As Xml.XmlDocument, ByVal FormNode As Xml.XmlNode, ByVal FieldElement As Xml.XmlElement, ByVal FieldName As String, ByVal CharPos As Integer) As Boolean

        Dim TestChars As String = "AaBbCcDdEeFfGgHhIiJjKkLlMmNnOoPpQqRrSsTtUuVvWwXxYyZz0123456789!$%&*-+=|\<>?/@;#]"
        Dim AdjustedField As String = FieldName

        Dim AliasAvailable As Boolean = False
        Dim TestString As String = String.Empty

        For i As Integer = 0 To TestChars.Length - 1
            AdjustedField = FieldName.Substring(0, CharPos - 1) & TestChars.Substring(i, 1) & FieldName.Substring(CharPos)
            TestString = String.Format("field[@alias='{0}']", AdjustedField)
            Dim FoundItems As Xml.XmlNodeList = FormNode.SelectNodes(TestString)

            If FoundItems.Count <= 0 Then
                AliasAvailable = True
                XMLFunctions.SetAttribute(FieldElement, document, "alias", AdjustedField)
                Exit For
            End If
        Next

        Return AliasAvailable

    End Function

    Private Sub SetFormFileName(ByVal FileName As String)
        ' truncate it so that the start is on the first backslash after 10 characters long
        ' a string of 63 long, that means the begining must be 10 + "\" + 52 characters long
        If FileName.Contains("...") Then Exit Sub

        If FileName.Length > 63 Then
            ' remove the characters between the tenth character, inclusive and the name.length - 53th character, inclusive
            Dim x As Integer = FileName.Length - 60

            ' For an 80-character path, x is 20, so zero-based characters 10 to 29 become "...".
            ' That leaves 10 + 3 + 50 = 63 characters. Replace swaps every occurrence of that
            ' slice.
            Dim s As String = FileName.Substring(10, x)

            tslFormFileURI.Text = FileName.Replace(s, "...")

        Else
            tslFormFileURI.Text = FileName

        End If

    End Sub

    Public Function GetFormFileName() As String
        ' return the property of the current file - name of the open file
        Return mCurrentFile
    End Function

    Private Function GetFormFileNameLength() As Integer
        ' returns the length of the forms file name
        If mCurrentFile Is Nothing Then Return 0
        ' Nothing and String.Empty both give 0, which every caller treats as no file open.
        Return mCurrentFile.Length
    End Function


    ''' <summary>
    ''' Opens FileName as the "FormsFile" connection and keeps it only when the root element is beltevan,
    ''' compared without regard to case. An Edwin root named world, any other root, or a read error
    ''' shows a message and closes the connection again.
    ''' </summary>
    Private Sub OpenFile(ByVal FileName As String, Optional ByVal NewFile As Boolean = False)
        Dim RetVal As Boolean 

        ' The connection is opened before the Try, so if it cannot be opened at all, the exception
        ' goes to the caller's handler and not to the message below.
        ConnectionManager.OpenConnection(FileName, "FormsFile")


        RetVal = False
        Try

            ' check that the correct routine has been loaded
            Dim _xml As Xml.XmlDocument = New Xml.XmlDocument()
            ' If the document has no root element, DocumentElement is Nothing and the name check
            ' throws into the Catch.
            RetVal = ConnectionManager.GetConnection(_xml, "FormsFile")

            If Not _xml.DocumentElement.Name.ToUpper.Equals("BELTEVAN") Then

                If _xml.DocumentElement.Name.ToUpper.Equals("WORLD") Then
                    MessageBox.Show("This is not an BELTEVAN file; it is an Edwin file which can be put through our conversion routine.")
                Else
                    MessageBox.Show("This file is neither an BELTEVAN nor an Edwin XML file and cannot be maintained by BELTEVAN Designer.")
                End If

                RetVal = False
            End If

        Catch ex As Exception
            Dim sb As New Text.StringBuilder

            sb.Append("Could not validate file: ")
            sb.Append(FileName)
            sb.Append(vbCrLf)
            sb.Append(vbCrLf)

            sb.Append("Error: ")
            sb.Append(ex.Message)
            MessageBox.Show(Me, sb.ToString, "BELTEVAN Designer", MessageBoxButtons.OK, MessageBoxIcon.Error)

            RetVal = False
        Finally
            ' On any failure the connection opened above is dropped. On success SetUpOpenedFile
            ' makes the file current.
            If Not RetVal Then
                ConnectionManager.RemoveConnection("FormsFile")
            Else
                SetUpOpenedFile(FileName, NewFile)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds a minimal BELTEVAN file: an XML declaration with the configured encoding and standalone
    ''' set to yes, a generation comment, and an beltevan element that holds only the global settings.
    ''' </summary>
    Private Sub CreateTemplateFile(ByVal tempFile As String)
        Dim _xmlDoc As New Xml.XmlDocument
        Dim pi As Xml.XmlNode
        Dim comment As Xml.XmlNode
        Dim beltevan As Xml.XmlNode
        Dim Version As String
        Dim GlobalOptions As Xml.XmlNode
        Dim CreateComment As Text.StringBuilder = New Text.StringBuilder
        Dim RegistryData As RegistryData = RegistryData.GetRegistryData

        With CreateComment
            .Append("Generated by BELTEVAN Designer v ")
            .Append(Application.ProductVersion)
            .Append(" from ")
            .Append(Application.CompanyName)
            .Append(" ")
            .Append(Date.UtcNow.ToLongDateString)
            .Append(" ")
            .Append(Date.UtcNow.ToShortTimeString)
        End With

        ' The encoding comes from the xmlEncoding application setting and is written into the XML
        ' declaration.
        Dim encoding As String = ConfigurationManager.AppSettings.Get("xmlEncoding")

        pi = _xmlDoc.CreateXmlDeclaration("1.0", encoding, "yes")
        _xmlDoc.AppendChild(pi)

        comment = _xmlDoc.CreateComment(CreateComment.ToString)
        _xmlDoc.AppendChild(comment)

        beltevan = _xmlDoc.CreateElement("beltevan")

        ' global element, window line,
        GlobalOptions = _xmlDoc.CreateElement("global")

        ' All the length limits and version strings come from application settings as text and are
        ' written as attributes unchanged.
        Dim WindowLine As String = ConfigurationManager.AppSettings.Get("window_line")
        Dim FormNameLength As String = ConfigurationManager.AppSettings.Get("form_name_length")
        Dim GlobalFieldNameLength As String = ConfigurationManager.AppSettings.Get("global_field_name_length")
        Dim FKeysLabelLength As String = ConfigurationManager.AppSettings.Get("fkeys_label_length")
        Dim FieldNameLength As String = ConfigurationManager.AppSettings.Get("field_name_length")
        Dim EZVXMLVersion As String = ConfigurationManager.AppSettings.Get("ezvxml_version")
        Dim BELTEVAN2XMLVersion As String = ConfigurationManager.AppSettings.Get("beltevan2xml_version")

        Version = My.Application.Info.Version.ToString

        XMLFunctions.SetAttribute(GlobalOptions, _xmlDoc, "window_line", WindowLine)
        XMLFunctions.SetAttribute(GlobalOptions, _xmlDoc, "form_name_length", FormNameLength)
        XMLFunctions.SetAttribute(GlobalOptions, _xmlDoc, "global_field_name_length", GlobalFieldNameLength)
        XMLFunctions.SetAttribute(GlobalOptions, _xmlDoc, "fkeys_label_length", FKeysLabelLength)
        XMLFunctions.SetAttribute(GlobalOptions, _xmlDoc, "field_name_length", FieldNameLength)
        ' "0" marks the file as not compiled, which is the state the close and open warnings test
        ' for.
        XMLFunctions.SetAttribute(GlobalOptions, _xmlDoc, "compiled", "0")
        XMLFunctions.SetAttribute(GlobalOptions, _xmlDoc, "beltevan2xml_version", BELTEVAN2XMLVersion)
        XMLFunctions.SetAttribute(GlobalOptions, _xmlDoc, "ezvxml_version", EZVXMLVersion)
        ' Records the running Designer version; SetUpOpenedFile compares against it when the file
        ' is next opened.
        XMLFunctions.SetAttribute(GlobalOptions, _xmlDoc, "peltador_version", Version)

        Dim arb As Xml.XmlNode = _xmlDoc.CreateElement("arb")
        GlobalOptions.AppendChild(arb)

        Dim functionkeys As Xml.XmlNode = _xmlDoc.CreateElement("functionkeys")
        GlobalOptions.AppendChild(functionkeys)

        Dim global_fields As Xml.XmlNode = _xmlDoc.CreateElement("global_fields")
        GlobalOptions.AppendChild(global_fields)

        ' Only field_attribute carries the extra security flag. Every flag comes from the registry
        ' defaults.
        Dim outfieldattribute As Xml.XmlElement = _xmlDoc.CreateElement("field_attribute")

        XMLFunctions.SetBooleanAttribute(outfieldattribute, _xmlDoc, "blink", RegistryData.Fieldattributes.Blink)
        XMLFunctions.SetBooleanAttribute(outfieldattribute, _xmlDoc, "halfbright", RegistryData.Fieldattributes.Halfbright)
        XMLFunctions.SetBooleanAttribute(outfieldattribute, _xmlDoc, "inverse", RegistryData.Fieldattributes.Inverse)
        XMLFunctions.SetBooleanAttribute(outfieldattribute, _xmlDoc, "underline", RegistryData.Fieldattributes.Underline)
        XMLFunctions.SetBooleanAttribute(outfieldattribute, _xmlDoc, "security", RegistryData.Fieldattributes.Security)

        ' process the window_attribute node

        Dim outwindowattributes As Xml.XmlElement = _xmlDoc.CreateElement("window_attribute")

        XMLFunctions.SetBooleanAttribute(outwindowattributes, _xmlDoc, "blink", RegistryData.Windowattributes.Blink)
        XMLFunctions.SetBooleanAttribute(outwindowattributes, _xmlDoc, "halfbright", RegistryData.Windowattributes.Halfbright)
        XMLFunctions.SetBooleanAttribute(outwindowattributes, _xmlDoc, "inverse", RegistryData.Windowattributes.Inverse)
        XMLFunctions.SetBooleanAttribute(outwindowattributes, _xmlDoc, "underline", RegistryData.Windowattributes.Underline)


        Dim outerrorattribute As Xml.XmlElement = _xmlDoc.CreateElement("error_attribute")

        XMLFunctions.SetBooleanAttribute(outerrorattribute, _xmlDoc, "blink", RegistryData.Errorattributes.Blink)
        XMLFunctions.SetBooleanAttribute(outerrorattribute, _xmlDoc, "halfbright", RegistryData.Errorattributes.Halfbright)
        XMLFunctions.SetBooleanAttribute(outerrorattribute, _xmlDoc, "inverse", RegistryData.Errorattributes.Inverse)
        XMLFunctions.SetBooleanAttribute(outerrorattribute, _xmlDoc, "underline", RegistryData.Errorattributes.Underline)

        ' The attribute elements are appended after arb, functionkeys and global_fields, in the
        ' order error, field, window.
        GlobalOptions.AppendChild(outerrorattribute)
        GlobalOptions.AppendChild(outfieldattribute)
        GlobalOptions.AppendChild(outwindowattributes)
        beltevan.AppendChild(GlobalOptions)

        _xmlDoc.AppendChild(beltevan)

        ' save the document here
        _xmlDoc.Save(tempFile)
    End Sub

    ''' <summary>
    ''' Finishes opening a file. It applies the file's length limits and, unless the file is new,
    ''' warns about a pending compile and offers to upgrade a file saved by another Designer
    ''' version. The file then becomes current, joins the MRU list and enables the menus, unless the
    ''' user declines the upgrade.
    ''' </summary>
    Private Sub SetUpOpenedFile(ByVal FileName As String, Optional ByVal NewFormsFile As Boolean = False)
        Dim GlobalData As GlobalData = GlobalData.GetGlobalData
        ' The field name, form name and function-key label lengths of the file being opened are
        ' applied each time a file is opened.
        Library.BELTEVANDefinitions.SetBELTEVANDefinitions(GlobalData.FieldNameLength, GlobalData.FormNameLength, GlobalData.FKeysLabelLength)

        If Not NewFormsFile Then
            If GlobalData.Compiled.Equals(String.Empty) OrElse GlobalData.Compiled.Equals("0") Then
                MessageBox.Show(Me, "This file has been modified and not compiled", "BELTEVAN Designer", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            End If

            If Not GlobalData.PeltaDorVersion.Equals(My.Application.Info.Version.ToString) Then
                Dim DesignerVersionCheck As String = String.Empty

                ' The versions are compared as strings, so which message is chosen follows
                ' character order.
                If GlobalData.PeltaDorVersion < My.Application.Info.Version.ToString Then
                    DesignerVersionCheck = "This file was created with an earlier version of Designer. " & _
                                           "Click 'Yes' to put the file through the import & compile process."
                Else
                    DesignerVersionCheck = "This file was created with a later version of Designer. " & _
                                           "Click 'Yes' to put the file through the import & compile process."
                End If
                If MessageBox.Show(Me, DesignerVersionCheck, "BELTEVAN Designer", _
                                MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = _
                                Windows.Forms.DialogResult.Yes Then
                    ' The cursor is put back on both the success path and the Catch.
                    Dim SaveCursor As Cursor = Windows.Forms.Cursor.Current
                    Me.Cursor = Cursors.WaitCursor
                    Application.DoEvents()

                    Dim LineCounter As Integer
                    Try

                        Dim FormDataList As FormDataList = Library.FormDataList.GetFormDataList
                        Dim formDataInfoCol As Csla.SortedBindingList(Of FormDataInfo) = New Csla.SortedBindingList(Of FormDataInfo)(FormDataList)
                        formDataInfoCol.ApplySort("Name", ComponentModel.ListSortDirection.Ascending)
                        Dim _xml As New Xml.XmlDocument
                        Dim RetVal As Boolean = ConnectionManager.GetConnection(_xml, "FormsFile")

                        For Each formDataInfo In formDataInfoCol

                            Application.DoEvents()

                            ' //forms/form matches the form anywhere under a forms element. If
                            ' several match, only the last one is updated.
                            Dim formpath As String = "//forms/form[@name='" & formDataInfo.Name & "']"

                            Dim FoundItems As System.Xml.XmlNodeList = _xml.SelectNodes(formpath)

                            ' set default attributes for the form
                            If FoundItems.Count > 0 Then
                                Dim node As Xml.XmlNode = FoundItems(FoundItems.Count - 1)

                                If TypeOf node Is Xml.XmlElement Then
                                    Dim formNode As Xml.XmlElement = node

                                    ' Both defaults are added together, and only when
                                    ' field_type_default is missing.
                                    If Not formNode.HasAttribute("field_type_default") Then
                                        XMLFunctions.SetAttribute(node, _xml, "field_type_default", "O")
                                        XMLFunctions.SetAttribute(node, _xml, "data_type_default", "CHAR")
                                    End If

                                End If

                                For Each Child As Xml.XmlElement In node
                                    If Child.Name = "field" Then
                                        If Not Child.HasAttribute("alias") Then
                                            Dim EdwinImport As Boolean = False
                                            ' With EdwinImport False, a field whose own name is
                                            ' free as an alias keeps no alias attribute and still
                                            ' counts as a success.
                                            Dim Success As Boolean = SetAlias(_xml, node, Child, EdwinImport)
                                            If Not Success Then
                                                DesignerVersionCheck = "Could not generate alias for field: " & formDataInfo.Name & "/" & _
                                                XMLFunctions.GetString(Child, "name")
                                                ' Shown by the Catch below; the file is still made current.
                                                Throw New Exception(DesignerVersionCheck)
                                            End If
                                        End If
                                        ' Every child element of the field is numbered from 01 in
                                        ' document order. Format with "##00" gives "01", "09",
                                        ' "10", and "100" once past 99.
                                        LineCounter = 1

                                        For Each LineNode As Xml.XmlElement In Child
                                            XMLFunctions.SetAttribute(LineNode, _xml, "line", Format(LineCounter, "##00"))
                                            LineCounter = LineCounter + 1
                                        Next
                                    End If
                                    ' process text elements - if graphic exists but text doesn't exist, other text is empty
                                    If Child.Name = "text" Then
                                        RemoveEmptyGraphicElement(node, Child)
                                    End If
                                Next
                            End If
                        Next
                        ' After the pass, the file is stamped with this version, marked not
                        ' compiled, saved, and compiled at once in a FileCompile window that is
                        ' shown.
                        GlobalData.SetPeltaDorVersion()
                        GlobalData.EZVXMLVersion = ConfigurationManager.AppSettings("ezvxml_version")
                        GlobalData.Compiled = "0"
                        GlobalData.Save()

                        Dim CompileForm As New FileCompile
                        CompileForm.FileName = FileName

                        CompileForm.Show()
                        CompileForm.CompileNow()

                        Me.Cursor = SaveCursor

                    Catch ex As Exception
                        Me.Cursor = SaveCursor
                        MessageBox.Show(Me, ex.Message, "Import to Designer Version " & My.Application.Info.Version.ToString, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

                    End Try
                Else
                    ' Declining closes the connection and returns before mCurrentFile, the MRU
                    ' list or the menus change, so no file is current.
                    ConnectionManager.RemoveConnection("FormsFile")
                    Exit Sub
                End If

            End If
        End If
        mCurrentFile = FileName
        mMRUList.Add(FileName)

        EnableMenus(FileName)
    End Sub

    Private Sub EnableMenus(Optional ByVal FileName As String = "")

        ' A non-empty name shows the shortened path and enables the file menus. An empty one
        ' clears the path, disables them, empties the Documents menu and disposes every hosted
        ' window.
        If FileName.Length > 0 Then
            SetFormFileName(FileName)
            tsmiForm.Enabled = True
            tsmiGlobalSettings.Enabled = True
            tsmiFileCompile.Enabled = True
            tsmiFileExportFile.Enabled = True
            tsmiSaveAs.Enabled = True
        Else
            ' close out the open forms and documents
            SetFormFileName(String.Empty)

            tsmiForm.Enabled = False
            tsmiGlobalSettings.Enabled = False
            tsmiFileCompile.Enabled = False
            tsmiSaveAs.Enabled = False

            Dim docmenu As ToolStripItemCollection = tsmiDocuments.DropDownItems

            ' Handlers are removed before Clear, as in tsmiDocuments_DropDownOpening.
            For Each item As ToolStripItem In docmenu
                RemoveHandler item.Click, AddressOf DocumentClick
            Next

            docmenu.Clear()

            ' Every hosted editor of the closed file is disposed, which also takes it out of the
            ' panel.
            For Each win As Control In pnlPicture.Controls
                If TypeOf win Is WinPart Then
                    pnlPicture.Controls(win.Name).Focus()
                    pnlPicture.Controls(win.Name).Dispose()
                End If
            Next

            tsmiDocuments.Enabled = False
            tsmiFileExportFile.Enabled = False
        End If
    End Sub


    Private Sub SplitProcessingSpecs(ByVal xmlDoc As Xml.XmlDocument, ByVal fieldElement As Xml.XmlElement, ByVal ProcessingSpec As String)
        Dim processSpecs() As String
        ' Split uses the two characters backslash and n as its separator, not a line break.
        processSpecs = Split(ProcessingSpec, "\n")

        For i As Integer = 0 To processSpecs.GetUpperBound(0) - 1
            Dim node As Xml.XmlNode = xmlDoc.CreateElement("process_spec")
            XMLFunctions.AddAttribute(node, xmlDoc, "line", Format(i + 1, "##00"))
            XMLFunctions.AddAttribute(node, xmlDoc, "ascii", processSpecs(i))
            fieldElement.AppendChild(node)
        Next
    End Sub
    ''' <summary>
    ''' Removes the graphic attribute from a text element whose text attribute is missing or only
    ''' whitespace. Elements with non-blank text keep it.
    ''' </summary>
    Private Sub RemoveEmptyGraphicElement(ByRef Node As Xml.XmlNode, ByRef Element As Xml.XmlElement)
        If Element.HasAttribute("graphic") Then
            If Not Element.HasAttribute("text") Then
                Element.RemoveAttribute("graphic")
            Else
                If Trim(Element.Attributes("text").Value).Length = 0 Then
                    Element.RemoveAttribute("graphic")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns False and leaves everything as it is when a hosted window or dialog blocks, or when
    ''' the user cancels the not-compiled warning. Otherwise, if a file is open, it drops FormsFile,
    ''' resets the menus, disposes the hosted windows and clears mCurrentFile before returning True.
    ''' With no file open it returns True without reading GlobalData.
    ''' </summary>
    Private Function CloseCurrent(ByVal GlobalData As GlobalData, ByVal MsgBoxCaption As String, ByVal CheckGlobal As Boolean) As Boolean
        If GlobalOrFormOpen(MsgBoxCaption, CheckGlobal, True) Then
            Return False
        End If

        ' The Integer length converts to True whenever it is not zero.
        If GetFormFileNameLength() Then

            If GlobalData.Compiled.Equals(String.Empty) OrElse GlobalData.Compiled.Equals("0") Then
                Dim sb As New Text.StringBuilder

                sb.Append("Warning: This file has been modified and not compiled. ")
                sb.Append(vbCrLf)
                sb.Append(vbCrLf)
                sb.Append("Click OK to continue, or Cancel to edit or compile the open file.")
                If MessageBox.Show(sb.ToString, MsgBoxCaption, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Cancel Then
                    Return False
                End If
            End If
            ConnectionManager.RemoveConnection("FormsFile")
            EnableMenus("")
            mCurrentFile = String.Empty
        End If

        Return True
    End Function

    ''' <summary>
    ''' Runs a check on a forms file through the EZVC open and close calls. An empty argument means
    ''' the current file, and with neither available it returns at once. A failed open shows
    ''' CF.ErrorMessage, writes the comarea to the console and resets the status.
    ''' </summary>
    Private Sub CheckLicenceFile(Optional ByVal fileName As String = "")
        Dim CF As CFunctions
        Dim CanContinue As Boolean = True

        If GetFormFileNameLength() <= 0 AndAlso fileName.Length < 1 Then Exit Sub

        If fileName.Length < 1 Then fileName = GetFormFileName()

        ' The name is passed with a trailing null character.
        fileName = fileName & vbNullChar

        CF = New CFunctions()
        CF.SetFiller9()
        Try
            With CF
                EZVC.VOPENFORMF(.VPlusComarea, fileName)

                If Not CF.GoodCall Then
                    MessageBox.Show(Me, CF.ErrorMessage, "ZendeTec BELTEVAN Designer Licence", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    DisplayVPlusComarea(CF)
                    CF.ResetStatus()
                    Exit Sub
                End If
            End With
        Finally
            ' The close call in Finally runs after every open attempt, including the early Exit
            ' Sub after a failure.
            With CF
                EZVC.VCLOSEFORMF(.VPlusComarea)
                If Not CF.GoodCall Then
                    MessageBox.Show(Me, CF.ErrorMessage, "ZendeTec BELTEVAN Designer Licence - Final", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    CF.ResetStatus()
                    CanContinue = True
                End If
            End With
        End Try

        If CanContinue Then Exit Sub
    End Sub

    ''' <summary>
    ''' Writes each comarea field to the console, one labelled line apiece. It is called after a
    ''' failed open in CheckLicenceFile.
    ''' </summary>
    Sub DisplayVPlusComarea(ByVal CF As CFunctions)
        Dim comarea As BELTEVAN_VPLUS_COMAREA = CF.VPlusComarea
        Console.WriteLine("EVStatus: " & comarea.EVStatus)
        Console.WriteLine("Language: " & comarea.Language)
        Console.WriteLine("Area Len: " & comarea.AreaLen)
        Console.WriteLine("Filler 1: " & comarea.Filler1)
        Console.WriteLine("Mode:     " & comarea.Mode)
        Console.WriteLine("Last Key: " & comarea.LastKey)
        Console.WriteLine("Num Errs: " & comarea.NumErrs)
        Console.WriteLine("WindowEnh: " & comarea.WindowEnh)
        Console.WriteLine("MultiUsage: " & comarea.MultiUsage)
        Console.WriteLine("Label Option: " & comarea.LabelOption)

        Console.WriteLine("CFName:   " & comarea.CFName)
        Console.WriteLine("Filler 2: " & comarea.Filler2)
        Console.WriteLine("NF Name:  " & comarea.NFName)
        Console.WriteLine("Filler 3: " & comarea.Filler3)

        Console.WriteLine("Repeat App: " & comarea.RepeatApp)
        Console.WriteLine("Freeze App: " & comarea.FreezeApp)
        Console.WriteLine("CFNumLines: " & comarea.CFNumLines)
        Console.WriteLine("DBufLen:    " & comarea.DBufLen)

        Console.WriteLine("BELTEVAN Trace Mode: " & comarea.BELTEVANTraceMode)
        Console.WriteLine("Look Ahead: " & comarea.LookAhead)
        Console.WriteLine("Delete Flag: " & comarea.DeleteFlag)
        Console.WriteLine("Show Control: " & comarea.ShowControl)
        Console.WriteLine("Filler 5:   " & comarea.Filler5)

        Console.WriteLine("Print Fil Num: " & comarea.PrintFilNum)
        Console.WriteLine("Err Fil Num: " & comarea.ErrFilNum)
        Console.WriteLine("Form Store Size: " & comarea.FormStoreSize)
        Console.WriteLine("Screen Maintenance: " & comarea.ScreenMaintenance)
        Console.WriteLine("Filler 7: " & comarea.Filler7)

        Console.WriteLine("Filler 8: " & comarea.Filler8)
        Console.WriteLine("Num Recs: " & comarea.NumRecs)
        Console.WriteLine("Rec Num:  " & comarea.RecNum)
        Console.WriteLine("Filler 9: " & comarea.Filler9)
        Console.WriteLine("Filler 10: " & comarea.Filler10)

        Console.WriteLine("Term F Num: " & comarea.TermFNum)
        Console.WriteLine("Filler 11: " & comarea.Filler11)
        Console.WriteLine("Filler 12: " & comarea.Filler12)
        Console.WriteLine("Filler 13: " & comarea.Filler13)
        Console.WriteLine("Filler 14: " & comarea.Filler14)
        Console.WriteLine("Filler 15: " & comarea.Filler15)
        Console.WriteLine("Retries:   " & comarea.Retries)

        Console.WriteLine("Term Options: " & comarea.TermOptions)
        Console.WriteLine("Environ:   " & comarea.Environ)
        Console.WriteLine("Read Timer: " & comarea.ReadTimer)
        Console.WriteLine("Identifier: " & comarea.Identifier)
        Console.WriteLine("Label Info: " & comarea.LabelInfo)

    End Sub

    ''' <summary>
    ''' Returns True, after bringing the window forward and warning, when the editor for FD has
    ''' unsaved changes or Global Data is open. An editor for FD without changes is disposed
    ''' instead. Editors are matched by their ToString, "Form: " followed by the form name.
    ''' </summary>
    Function GlobalOrFormOpen(ByVal FD As FormData, Optional ByVal MsgBoxCaption As String = "BELTEVAN Designer", Optional ByVal CheckGlobal As Boolean = False) As Boolean

        For Each win As Control In pnlPicture.Controls
            If TypeOf win Is WinPart Then
                If win.ToString = "Form: " & FD.Name Then
                    If FD.IsDirty Then
                        ShowWinPart(win)
                        MessageBox.Show(Me, "Please finish editing the current form and/or close it before continuing", MsgBoxCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                        Return True
                    Else
                        win.Dispose()
                    End If
                Else
                    If win.ToString = "Global Data" Then
                        ShowWinPart(win)
                        MessageBox.Show(Me, "Please finish editing Global Data and/or close it before continuing", MsgBoxCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                        Return True
                    End If
                End If
            End If

        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns True, showing the window with a warning, as soon as it meets any hosted window.
    ''' Global Data and Registry Data get their own wording and every other window gets the form
    ''' wording. Only when no WinPart is hosted and CheckForms is set are the open top-level forms
    ''' checked, by ToString, for the compile and Form Select windows.
    ''' </summary>
    Function GlobalOrFormOpen(Optional ByVal MsgBoxCaption As String = "BELTEVAN Designer", Optional ByVal CheckGlobal As Boolean = False, Optional CheckForms As Boolean = False) As Boolean


        For Each win As Control In pnlPicture.Controls
            If TypeOf win Is WinPart Then
                If win.ToString = "Global Data" Then
                    ShowWinPart(win)
                    MessageBox.Show(Me, "Please finish editing Global Data and/or close it before continuing", MsgBoxCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    Return True
                ElseIf win.ToString = "Registry Data" Then
                    ShowWinPart(CType(win, RegistryDataEdit))
                    MessageBox.Show(Me, "Please finish editing the Options and/or close it before continuing", MsgBoxCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    Return True
                Else
                    ShowWinPart(win)
                    MessageBox.Show(Me, "Please finish editing the current form and/or close it before continuing", MsgBoxCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    Return True
                End If

            End If
        Next
        If CheckForms Then
            For Each windowform As Form In My.Application.OpenForms
                If windowform.ToString = "Compile File" Then
                    windowform.BringToFront()
                    MessageBox.Show("Please exit the compile form before continuing", MsgBoxCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    Return True
                ElseIf windowform.ToString = "Form Select" Then
                    windowform.BringToFront()
                    MessageBox.Show("Please cancel the Form Select before continuing", MsgBoxCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    Return True
                End If
            Next
        End If

        Return False

    End Function

    ''' <summary>
    ''' Returns False only when findPort gives up after an empty answer, and the constructor then
    ''' exits the application.
    ''' </summary>
    Function startServer() As Boolean
        Dim port As Integer = 0
        If findPort(port) Then
            gTelnetServer = New JalreNor.Library.TCPServer.TelnetServer(port)
            gTelnetServer.StartServer()

            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Tries ports with a TcpListener on all addresses until one starts, and returns that port
    ''' through the ByRef argument. A stored port of 0 is replaced by 1000 and saved before the
    ''' first try. When the port that worked differs from the stored one, it is saved for the next
    ''' start.
    ''' </summary>
    Private Function findPort(ByRef port As Integer) As Boolean
        Dim ipAddress As System.Net.IPAddress

        Dim registryData As JalreNor.Library.RegistryData = JalreNor.Library.RegistryData.GetRegistryData
        Dim ok As Boolean = False

        Dim returnControl As Boolean = False

        port = registryData.PortNumber
        ipAddress = Net.IPAddress.Any

        If port = 0 Then
            port = 1000
            registryData.PortNumber = port
            registryData.Save()
        End If

        Do

            ' The listener is constructed outside the Try, so an out-of-range port throws from
            ' here straight to the constructor's handler.
            Dim socket As Net.Sockets.TcpListener = New Net.Sockets.TcpListener(ipAddress, port)

            Try
                socket.Start()
                ok = True
            Catch ex As System.Net.Sockets.SocketException
                Select Case ex.ErrorCode

                    ' Socket errors AccessDenied and AddressAlreadyInUse ask the user for another
                    ' port. Every other socket error is rethrown to the constructor, which shows it.
                    Case Net.Sockets.SocketError.AccessDenied, Net.Sockets.SocketError.AddressAlreadyInUse
                        Dim portNumber As String = String.Empty

                        portNumber = InputBox("Please input a port number that can be used to" & vbCrLf & _
                                    "communicate between the design screen and BELTEVAN" & vbCrLf & _
                                    "Designer server", "TCP Server Port", port.ToString)

                        ' A numeric answer becomes the next port tried. An empty answer, which
                        ' InputBox also returns on Cancel, ends the loop with False. Any other
                        ' text tries the same port again.
                        If IsNumeric(portNumber) Then
                            port = CInt(portNumber)
                        ElseIf portNumber.Length = 0 Then
                            returnControl = True
                        End If

                    Case Else
                        Throw
                End Select
            Finally
                ' The test listener is always stopped, so the port is free again when TelnetServer
                ' binds it in startServer.
                socket.Stop()
            End Try
        Loop Until ok Or returnControl

        If returnControl Then
            Return False
        End If

        If ok Then
            If Not registryData.PortNumber.Equals(port) Then
                registryData.PortNumber = port
                registryData.Save()
            End If
        End If

        Return True

    End Function

    Sub stopServer()

        ' Stopping twice, or before the server was started, does nothing.
        If gTelnetServer Is Nothing Then

        Else
            gTelnetServer.StopServer()
            gTelnetServer = Nothing
        End If

    End Sub

    Sub ShowEditFormData(ByVal FormID As String)

        ' An editor already open for this form id is brought forward instead of loading the form a
        ' second time.
        For Each win As Control In pnlPicture.Controls
            If TypeOf win Is FormDataEdit Then

                Dim formdataedit As FormDataEdit = CType(win, FormDataEdit)

                ' check a forms fields against the form id
                If formdataedit.FormDataMaintenance.Id.Equals(FormID) Then
                    ShowWinPart(formdataedit)
                    Exit Sub
                End If
            End If
        Next

        Using StatusBusy As StatusBusy = New StatusBusy("Loading Form...")
            Windows.Forms.Application.DoEvents()

            Try
                Dim WinPart As WinPart = New FormDataEdit(FormDataMaintenance.GetFormData(FormID))
                AddWinPart(WinPart)

            Catch ex As Csla.DataPortalException
                MessageBox.Show(ex.BusinessException.ToString, "Loading Edit Form Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Catch ex As Exception
                MessageBox.Show(ex.ToString, "Loading Edit Form Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Using

    End Sub
    Sub ShowEditField(ByVal FormData As FormDataMaintenance, ByVal FormField As FormField, ByVal ParentForm As FormDataEdit, Optional ByVal LineNumber As Integer = 0, Optional ByVal Offset As Integer = 0, Optional ByVal ErrorMessage As String = "")

        ' An editor already open for this field of this form is brought forward instead of opening
        ' a second one.
        If CheckWinPart(FormData, FormField) Then
            Exit Sub
        End If

        Using StatusBusy As StatusBusy = New StatusBusy("Loading Form...")
            Try
                ' The field editor gets the current file path and the optional line, offset and
                ' error message as passed in.
                Dim WinPart As WinPart = New FieldDataEdit(FormData, FormField, ParentForm, mCurrentFile, LineNumber, Offset, ErrorMessage)
                AddWinPart(WinPart)
            Catch ex As Csla.DataPortalException
                MessageBox.Show(ex.BusinessException.ToString, "Loading Edit Field Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Catch ex As Exception
                MessageBox.Show(ex.ToString, "Loading Edit Field Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End Try
        End Using

    End Sub
    ''' <summary>
    ''' A field editor matches only when both its field id and its form id equal the ones given.
    ''' </summary>
    Function CheckWinPart(ByVal FormData As FormDataMaintenance, ByVal formfield As FormField) As Boolean

        For Each win As Control In pnlPicture.Controls
            If TypeOf win Is FieldDataEdit Then

                Dim fielddataedit As FieldDataEdit = CType(win, FieldDataEdit)
                Dim id As Short = fielddataedit.FormField.Id

                ' check a forms fields against the form id
                If id.Equals(formfield.Id) And fielddataedit.FormDataMaintenance.Id.Equals(FormData.Id) Then
                    ShowWinPart(fielddataedit)
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Looks only at form editors and matches them by FormDataMaintenance id.
    ''' </summary>
    Function CheckWinPart(ByVal FormDataMaint As FormDataMaintenance) As Boolean

        For Each win As Control In pnlPicture.Controls
            If TypeOf win Is FormDataEdit Then

                Dim formdataedit As FormDataEdit = CType(win, FormDataEdit)
                ' check a forms fields against the form id
                If formdataedit.FormDataMaintenance.Id.Equals(FormDataMaint.Id) Then
                    ShowWinPart(formdataedit)
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    Private Sub tsmiToolsProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiToolsProperties.Click

        ' An open options window is brought forward rather than duplicated.
        For Each win As Control In pnlPicture.Controls
            If TypeOf win Is RegistryDataEdit Then
                Dim RegistryDataEdit As RegistryDataEdit = CType(win, RegistryDataEdit)
                ShowWinPart(RegistryDataEdit)
                Exit Sub
            End If
        Next

        Using StatusBusy As StatusBusy = New StatusBusy("Loading Options...")
            Try
                Dim WinPart As WinPart = New RegistryDataEdit(RegistryData.GetRegistryData)
                AddWinPart(WinPart)
            Catch ex As Csla.DataPortalException
                MessageBox.Show(ex.BusinessException.ToString, "Loading Options Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Catch ex As Exception
                MessageBox.Show(ex.ToString, "Loading Options Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End Using
    End Sub

    Private Sub tsmiHelpAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiHelpAbout.Click
        Dim AboutBox As AboutPeltaDor = New AboutPeltaDor
        AboutBox.ShowDialog()

    End Sub

    Private Sub tsmiHelpContents_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiHelpContents.Click
        ' Both help entries open the same help file, at the contents and at the index.
        Help.ShowHelp(Me, hpPeltaDor.HelpNamespace, HelpNavigator.TableOfContents)

    End Sub

    Private Sub tsmiHelpIndex_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiHelpIndex.Click
        Help.ShowHelp(Me, hpPeltaDor.HelpNamespace, HelpNavigator.AssociateIndex)
    End Sub

    Private Sub tsmiHelpHPVPlusManual_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiHelpHPVPlusManual.Click
        Dim local_path As String = Path.GetDirectoryName(Application.ExecutablePath)
        Dim filePath As String = local_path & "\Help\32209-90024.pdf"

        Try
            Dim p As New Process
            Dim psi As New ProcessStartInfo(filePath)

            ' Shell execution opens the file with whatever viewer is associated with it. Any
            ' failure, not only a missing file, shows the not-found message.
            psi.UseShellExecute = True
            psi.WindowStyle = ProcessWindowStyle.Normal
            p.StartInfo = psi
            p.Start()

        Catch ex As Exception

            MessageBox.Show("File " & filePath & " couldnt be found!", "Open HP VPlus Manual", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

End Class
