' Compiles a forms file as a CSLA command. The caller builds it with the file name and options,
' calls CompileFile, then reads Status and ErrorMessage and listens to ProgressNotice and
' ErrorDetected. DataPortal_Execute first checks every form's business rules. It then opens the
' file through EZVC and validates it in one call, falling back to CompileFormsIndividually when
' that call fails or IndividualCompile is set. RebuildFormsfile writes a renumbered copy of the
' forms into a temporary file and swaps it in for the original, but only when no step flagged an
' error. Status stays 0 on success and is set to -1 whenever an error is flagged.
Option Explicit On 

''' -----------------------------------------------------------------------------
' Project	 : BELTEVANCore_Business
' Class	 : FileCompileCO
'
''' -----------------------------------------------------------------------------
''' <summary>
''' FileCompileCO object.
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
<Serializable()> _
<System.ComponentModel.DefaultEvent("ErrorDetected")> _
Public Class FileCompileCO
    Inherits Csla.CommandBase

    ''' <summary>
    ''' Raised once for each failing form, both for broken business rules during the precompile pass
    ''' and for each EZVALIDATEFORM failure in the per-form pass. An open failure is not raised
    ''' here; it goes only to ErrorMessage.
    ''' </summary>
    Public Event ErrorDetected(ByVal sender As Object, ByVal e As ErrorEventArgs)
    ''' <summary>
    ''' The precompile and per-form passes report 0 to 100 based on form Id. The fast pass reports
    ''' 1, and the rebuild reports 50 to 100.
    ''' </summary>
    Public Event ProgressNotice(ByVal Sender As Object, ByVal e As ProgressEventArgs)

    Private mFileName As String = String.Empty
    Private mErrorMessage As String = String.Empty
    ''' <summary>
    ''' Left at 0 on success. A status copied from CFunctions after an open or close failure does
    ''' not last, because ErrorDetected is set with it and the Finally block then overwrites it with
    ''' -1.
    ''' </summary>
    Private mStatus As Integer

    ''' <summary>
    ''' Always permits the command; no rights check is made.
    ''' </summary>
    Public Shared Function CanExecuteCommand() As Boolean
        Return True
    End Function
    '----- attributes ------------------------------------------
    Public ReadOnly Property Status() As Integer
        Get
            Return mStatus
        End Get
    End Property
    Public ReadOnly Property ErrorMessage() As String
        Get
            Return mErrorMessage
        End Get
    End Property
    '----- end of attributes ------------------------------------

    '----- options ----------------------------------------------
    Private mAppExecutablePath As String = String.Empty
    ''' <summary>
    ''' Only the directory part is used, to locate Data\template.xml and the Backup folder during
    ''' the rebuild.
    ''' </summary>
    Public Property AppExecutablePath() As String
        Get
            Return mAppExecutablePath
        End Get
        Set(ByVal Value As String)
            If Not mAppExecutablePath.Equals(Value) Then
                mAppExecutablePath = Value
            End If
        End Set
    End Property
    Private mAppCompanyName As String = String.Empty
    ''' <summary>
    ''' Passed with AppProductVersion to CreateXMLFile.BuildFile, but only when no template file
    ''' exists.
    ''' </summary>
    Public Property AppCompanyName() As String
        Get
            Return mAppCompanyName
        End Get
        Set(ByVal Value As String)
            If Not mAppCompanyName.Equals(Value) Then
                mAppCompanyName = Value
            End If
        End Set
    End Property
    Private mAppProductVersion As String = String.Empty
    Public Property AppProductVersion() As String
        Get
            Return mAppProductVersion
        End Get
        Set(ByVal Value As String)
            If Not mAppProductVersion.Equals(Value) Then
                mAppProductVersion = Value
            End If
        End Set
    End Property
    Private mIndividualCompile As Boolean = False
    ''' <summary>
    ''' When True, the whole-file EZVALIDATEFORM call is skipped and each form is validated on its
    ''' own.
    ''' </summary>
    Public Property IndividualCompile() As Boolean
        Get
            Return mIndividualCompile
        End Get
        Set(ByVal Value As Boolean)
            If Not mIndividualCompile.Equals(Value) Then
                mIndividualCompile = Value
            End If
        End Set
    End Property
    Private mReportFirstErrorOnly As Boolean = False
    ''' <summary>
    ''' Stops the per-form pass after the first failing form, so later forms are neither validated
    ''' nor reported.
    ''' </summary>
    Public Property ReportFirstErrorOnly() As Boolean
        Get
            Return mReportFirstErrorOnly
        End Get
        Set(ByVal Value As Boolean)
            If Not mReportFirstErrorOnly.Equals(Value) Then
                mReportFirstErrorOnly = Value
            End If
        End Set
    End Property
    '----- end of options ---------------------------------------

    Private Sub BeforeServer()
        '' remember that other threads cannot modify this object after it is passed to the server.
        '' if necessary you can copy references to local variables here

    End Sub

    Private Sub AfterServer()
        '' you can now clean up or close local objects after
        '' the server-side code has run

        '' you can access data in the this object here that
        '' came back from the server

    End Sub

    Public Sub CompileFile()
        ' dataportal:no business object methods before or after server call
        BeforeServer()
        ' Runs DataPortal_Execute through the CSLA data portal; all validation, events and file
        ' replacement happen inside this call.
        Csla.DataPortal.Execute(Me)
        AfterServer()
    End Sub

    ''' <summary>
    ''' Sets the fields directly rather than through the property setters. The file name has no
    ''' public property, so it is fixed from here on.
    ''' </summary>
    Sub New(ByVal FileName As String, ByVal AppExecutablePath As String, ByVal AppCompanyName As String, ByVal AppProductVersion As String, ByVal IndividualCompile As Boolean, ByVal ReportFirstErrorOnly As Boolean)

        '' Put code here to handle this constructor

        mFileName = FileName
        mAppExecutablePath = AppExecutablePath
        mAppCompanyName = AppCompanyName
        mAppProductVersion = AppProductVersion
        mIndividualCompile = IndividualCompile
        mReportFirstErrorOnly = ReportFirstErrorOnly

    End Sub

    '-----------------------------------------------------------------------
    Protected Overrides Sub DataPortal_Execute()
        Dim ErrorDetected As Boolean = False
        Dim FileOpened As Boolean = False
        Dim msg As String
        Dim FormNum As Integer
        Dim FieldNum As Integer
        Dim ErrLine As Integer
        Dim ErrPosition As Integer
        Dim CF As New CFunctions
        GlobalData.GetGlobalData()
        Dim sb As New System.Text.StringBuilder
        Dim p As Short

        sb.Append(mFileName)
        If sb.Length < 200 Then
            sb.Append(" "c, 200 - sb.Length)
        End If

        ' Loads every form from FormDataList into a sortable view. An empty list ends the command
        ' before the file is opened, leaving Status at -1 and a message.
        Dim FormsToCompile As New Csla.SortedBindingList(Of FormDataInfo)(FormDataList.GetFormDataList)
        If FormsToCompile.Count = 0 Then
            mErrorMessage = "You cannot compile an empty forms file"
            mStatus = -1
            Return
        End If
        ' Name order governs every later pass, including the new ids handed out in
        ' RebuildFormsfile.
        FormsToCompile.ApplySort("Name", System.ComponentModel.ListSortDirection.Ascending)

        For Each datainfo As FormDataInfo In FormsToCompile
            ' Progress comes from the form's Id, not its position in the list. For example, Id 3
            ' of 4 forms gives Round(0.75*100) = 75, while Id 6 of 4 gives 150 and is clamped to
            ' 100.
            p = CType(Math.Round((datainfo.Id / FormsToCompile.Count) * 100), Short)
            If p > 100 Then
                p = 100
            End If
            OnProgressNotice(New ProgressEventArgs(p, "Precompiling formsfile ... " & datainfo.Name))

            ' Each form is loaded only to run its business rules. A form with broken rules is
            ' reported with field 0 and the rule text, and the loop goes on so every rule failure
            ' is listed.
            Dim fd As FormData = FormData.GetFormData(datainfo.Id, False, False)

            If Not fd.IsValid Then
                OnErrorDetected(New ErrorEventArgs(datainfo.Id, 0, datainfo.Name, String.Empty, fd.GetBrokenRules, 0, 0))
                ' Rule failures do not stop the EZVC open and validation below, but they keep the
                ' Finally block from rebuilding the file.
                ErrorDetected = True
                mStatus = -1
            End If
        Next

        FormNum = 0
        FieldNum = 0
        ErrLine = 0
        ErrPosition = 0
        ' The file name is passed to VOPENFORMF terminated by a null character.
        msg = mFileName & vbNullChar
        Try
            EZVC.VOPENFORMF(CF.VPlusComarea, msg)

            ' Finally still runs after Exit Sub. FileOpened is still False, so the close is
            ' skipped, and ErrorDetected stops the rebuild.
            If Not CF.GoodCall() Then
                mErrorMessage = CF.ErrorMessage
                mStatus = CF.BELTEVANStatus
                ErrorDetected = True
                CF.ResetStatus()
                Exit Sub
            End If
            ' FileOpened is set only after the open succeeds. Finally uses it to decide
            ' whether VCLOSEFORMF must be called.
            FileOpened = True
            OnProgressNotice(New ProgressEventArgs(1, "Fast compiling formsfile..."))

            ' The fast path validates the whole open file in one EZVALIDATEFORM call with FormNum
            ' 0. Only if that call fails does it fall back to the per-form pass, which receives
            ' FormNum as it stands after the call.
            If Not mIndividualCompile Then
                FormNum = 0
                EZVC.EZVALIDATEFORM(CF.VPlusComarea, FormNum, FieldNum, ErrLine, ErrPosition)
                If Not CF.GoodCall() Then
                    CF.ResetStatus()
                    ' The Or keeps an earlier rules failure flagged even if every form now
                    ' compiles. Exit Sub still runs the Finally block, which closes the file.
                    ErrorDetected = CompileFormsIndividually(CF, FormsToCompile, FormNum, FieldNum, ErrLine, ErrPosition) Or ErrorDetected
                    Exit Sub
                End If
            Else
                ' FormNum is still 0 here, so every form with a non-negative Id is compiled.
                ErrorDetected = CompileFormsIndividually(CF, FormsToCompile, FormNum, FieldNum, ErrLine, ErrPosition) Or ErrorDetected
                Exit Sub
            End If

        Catch ex As Exception
            ' Any exception raised after the open is turned into ErrorMessage. The Finally block
            ' still closes the file and, because ErrorDetected is set, skips the rebuild.
            ErrorDetected = True
            mErrorMessage = ex.ToString
        Finally
            If FileOpened Then
                EZVC.VCLOSEFORMF(CF.VPlusComarea)

                ' A close failure is flagged as well, so a file that could not be closed is never
                ' rebuilt.
                If Not CF.GoodCall() Then
                    mErrorMessage = CF.ErrorMessage
                    mStatus = CF.BELTEVANStatus
                    ErrorDetected = True
                    CF.ResetStatus()
                End If
            End If

            ' Running the rebuild inside Finally means it happens only after the close and only
            ' when no earlier step flagged an error.
            If Not ErrorDetected Then
                RebuildFormsfile(FormsToCompile)
            End If

            If ErrorDetected Then
                mStatus = -1
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Validates forms one EZVALIDATEFORM call at a time, in name order, and reports each failure
    ''' with the field, line and position EZVC returned. The counters are ByVal copies, so the
    ''' caller's values stay unchanged. Returns True if at least one form failed.
    ''' </summary>
    Private Function CompileFormsIndividually(ByVal CF As CFunctions, ByVal FormsToCompile As Csla.SortedBindingList(Of FormDataInfo),
                                              ByVal FormNum As Integer, ByVal FieldNum As Integer,
                                              ByVal ErrLine As Integer, ByVal ErrPosition As Integer) As Boolean
        Dim AnyFormFailed As Boolean = False
        Dim p As Short = 0
        Dim FirstFormNum As Integer = FormNum

        For Each datainfo As FormDataInfo In FormsToCompile
            p = CType(Math.Round((datainfo.Id / FormsToCompile.Count) * 100), Short)
            If p > 100 Then
                p = 100
            End If
            OnProgressNotice(New ProgressEventArgs(p, "Compiling formsfile ... " & datainfo.Name))

            ' Only forms whose Id is at least the caller's FormNum are compiled. FormNum is set
            ' to each compiled form's Id.
            If datainfo.Id >= FirstFormNum Then
                FormNum = datainfo.Id
                EZVC.EZVALIDATEFORM(CF.VPlusComarea, FormNum, FieldNum, ErrLine, ErrPosition)
                If Not CF.GoodCall() Then
                    CF.ResetStatus()
                    AnyFormFailed = True

                    ' The form is reloaded only to turn the failing FieldNum into a field name; a
                    ' FieldNum of 0 leaves the name empty.
                    Dim fd As FormData = FormData.GetFormData(datainfo.Id, False, False)

                    Dim fieldname As String = String.Empty
                    If FieldNum > 0 Then
                        fieldname = fd.ScreenItems.GetItem(FieldNum).FormField.Name
                    End If

                    OnErrorDetected(New ErrorEventArgs(FormNum, FieldNum, fd.Name, fieldname, CF.ErrorMessage, ErrLine, ErrPosition))

                    If mReportFirstErrorOnly Then
                        Exit For
                    End If
                End If
            End If
        Next

        Return AnyFormFailed

    End Function

    ''' <summary>
    ''' Builds a new forms file at a temporary path, either from the template or from CreateXMLFile.
    ''' It copies the current design copy of each form into it, renumbered in name order, and
    ''' records the largest buffer length and field count. It then stamps the compile time, backs up
    ''' the original when required and replaces the original with the new file.
    ''' </summary>
    Private Sub RebuildFormsfile(ByVal FormsToCompile As Csla.SortedBindingList(Of FormDataInfo))
        Dim BackupNeeded As Boolean
        Dim sb As System.Text.StringBuilder
        Dim gdata As GlobalData

        Dim SessionNode As Xml.XmlNode, SessionForms As Xml.XmlNode
        Dim GDataSession As GlobalData
        Dim p As Short = 50
        OnProgressNotice(New ProgressEventArgs(50, "Rebuilding formsfile ..."))
        Dim FormsListCopy As Csla.SortedBindingList(Of FormDataInfo)

        ' GetTempFileName creates an empty file. It is deleted so that File.Copy, which does not
        ' overwrite, can write the template to that path.
        Dim TempFormsfile As String = System.IO.Path.GetTempFileName
        Dim TemplateFile As String = System.IO.Path.GetDirectoryName(mAppExecutablePath) & "\Data\template.xml"
        System.IO.File.Delete(TempFormsfile)

        If Not System.IO.File.Exists(TemplateFile) Then
            CreateXMLFile.BuildFile(TempFormsfile, mAppProductVersion, mAppCompanyName)
        Else
            System.IO.File.Copy(TemplateFile, TempFormsfile)
        End If
        ConnectionManager.OpenConnection(TempFormsfile, "Compile")

        ' Copy those objects needed to rebuild the formsfile.
        gdata = GlobalData.GetGlobalData()
        ' The copied global settings are saved once with the counts of the full list. NumForms is
        ' saved again further down with the number of forms actually copied.
        GDataSession = gdata.CopyGlobalData(True)
        GDataSession.NumSaveFields = CType(GDataSession.Globalfieldlist.Count, Short)
        GDataSession.NumForms = CType(FormsToCompile.Count, Short)
        GDataSession = GDataSession.Save

        Dim numformsindesign As Integer = 0

        ' Copy all of the forms from the original file to the Compile Connection
        FormsListCopy = New Csla.SortedBindingList(Of FormDataInfo)(FormsToCompile)
        FormsListCopy.ApplySort("Name", System.ComponentModel.ListSortDirection.Ascending)

        Dim xDocSystem As New Xml.XmlDocument
        ConnectionManager.GetConnection(xDocSystem, "FormsFile")
        Dim xDocSession As New Xml.XmlDocument
        ConnectionManager.GetConnection(xDocSession, "Compile")
        SessionNode = xDocSession.SelectSingleNode("beltevan")
        SessionForms = xDocSession.CreateElement("forms")
        For Each f As FormDataInfo In FormsListCopy
            ' Rebuild progress runs from 50 to 100; for example, Id 2 of 4 forms gives 2/4*50+50 =
            ' 75.
            p = CType(Math.Round((f.Id / FormsToCompile.Count) * 50 + 50), Short)
            If p > 100 Then
                p = 100
            End If
            OnProgressNotice(New ProgressEventArgs(p, "Rebuilding formsfile ... " & f.Name))
            Dim NodeString As String
            ' The same id can appear several times under design/forms. The first copy without a
            ' change_pointer attribute is taken as the current one.
            NodeString = "beltevan/design/forms/form[@id=" & f.Id.ToString & "]"
            Dim FormNodes As Xml.XmlNodeList = xDocSystem.SelectNodes(NodeString)
            Dim FormNode As Xml.XmlNode = Nothing
            If FormNodes.Count = 0 Then
                'This should never happen but just in case
                NodeString = "beltevan/forms/form[@id=" & f.Id.ToString & "]"
                ' With no design copy, the form is looked up under beltevan/forms. If that finds
                ' nothing too, the form is left out of the new file.
                FormNode = xDocSystem.SelectSingleNode(NodeString)
            Else
                ' Find the latest copy of this form
                Dim xElement As Xml.XmlElement
                For Each FormNode In FormNodes
                    xElement = CType(FormNode, Xml.XmlElement)
                    If Not xElement.HasAttribute("change_pointer") Then
                        Exit For
                    End If
                Next
            End If
            If Not FormNode Is Nothing Then
                Dim AgainFlag As Boolean
                ' Removing a child while enumerating its parent's children can cut the pass short.
                ' The pass therefore repeats until it removes nothing, so every child marked
                ' logically_deleted=1 is gone before cloning.
                Do
                    AgainFlag = False
                    For Each Node As Xml.XmlElement In FormNode
                        If Node.HasAttribute("logically_deleted") AndAlso Node.Attributes("logically_deleted").Value = "1" Then
                            FormNode.RemoveChild(Node)
                            AgainFlag = True
                        End If
                    Next
                Loop While AgainFlag = True

                Dim FormClone As Xml.XmlNode
                Dim FormDataLength As Int16
                Dim MaxFields As Int16
                ' Clone the form
                FormClone = xDocSession.ImportNode(FormNode, True)
                FormDataLength = XMLFunctions.GetShort(FormClone, "form_buffer_length")
                MaxFields = XMLFunctions.GetShort(FormClone, "fields_in_form")
                ' MaxData and MaxFields end up as the largest form_buffer_length and
                ' fields_in_form over all copied forms.
                If FormDataLength > GDataSession.MaxData Then
                    GDataSession.MaxData = FormDataLength
                End If
                If MaxFields > GDataSession.MaxFields Then
                    GDataSession.MaxFields = MaxFields
                End If
                ' Ids are reassigned by name order. For example, forms B (id 7) and A (id 2)
                ' become A = 1 and B = 2, and forms skipped above leave no gap.
                numformsindesign += 1
                XMLFunctions.SetAttribute(FormClone, xDocSession, "id", numformsindesign)
                ' Clean up the attributes
                XMLFunctions.SetAttribute(FormClone, xDocSession, "change_alias", String.Empty)
                SessionForms.AppendChild(FormClone)
            End If
        Next
        SessionNode.AppendChild(SessionForms)
        ' Save the formsdata object
        GDataSession.NumForms = CType(numformsindesign, Short)
        sb = New System.Text.StringBuilder
        ' The compile stamp is a 12-digit local date and time: yyyyMMdd followed by HHmm.
        sb.Append(Format(Now.ToLocalTime.Date, "yyyyMMdd"))
        sb.Append(Format(Now.ToLocalTime, "HHmm"))
        GDataSession.Compiled = sb.ToString
        GDataSession = GDataSession.Save

        ' Does there exist a backup of the original forms file?
        BackupNeeded = ConnectionManager.BackupRequired("FormsFile")

        ' Close the data files
        ConnectionManager.RemoveConnection("FormsFile")
        ConnectionManager.RemoveConnection("Compile")

        ' BackupRequired is asked before the connections are removed. The backup goes under Backup
        ' next to the executable, named with the file name and a stamp to the second. It must be
        ' copied before the original is deleted below.
        If BackupNeeded Then
            sb = New System.Text.StringBuilder(System.IO.Path.GetDirectoryName(mAppExecutablePath))
            With sb
                .Append("\Backup\")
                .Append(System.IO.Path.GetFileNameWithoutExtension(mFileName))
                .Append("_")
                .Append(Format(Now.ToLocalTime.Date, "yyyyMMdd"))
                .Append(Format(Now.ToLocalTime, "HHmmss"))
                .Append(".xml")
            End With
            System.IO.File.Copy(mFileName, sb.ToString)
        End If
        ' File.Copy does not overwrite, so the original is deleted first, then the temp file is
        ' copied into its place and removed.
        System.IO.File.Delete(mFileName)
        System.IO.File.Copy(TempFormsfile, mFileName)
        System.IO.File.Delete(TempFormsfile)

        xDocSystem = Nothing
        xDocSession = Nothing

    End Sub

    ''' <summary>
    ''' Overridable, so a subclass can act on a reported error before or instead of raising the
    ''' event.
    ''' </summary>
    Protected Overridable Sub OnErrorDetected(ByVal e As ErrorEventArgs)
        RaiseEvent ErrorDetected(Me, e)
    End Sub

    Protected Overridable Sub OnProgressNotice(ByVal e As ProgressEventArgs)
        RaiseEvent ProgressNotice(Me, e)
    End Sub

End Class
