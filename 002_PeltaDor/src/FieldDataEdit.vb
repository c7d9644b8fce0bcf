' Edits one field of a form definition, including its processing-spec text, which is edited in an
' external terminal session rather than in the window itself. DisplayProcessingSpecifications
' builds an escape-coded screen from Procspeclist and subscribes to MainForm.gTelnetServer. It
' opens the mReflectionHP session, and ClientConnected sends that screen to the first client.
' DataReceived collects text until a ChrW(30) terminator, then UpdateProcSpec validates it through
' EZVC on the UI thread and, on success, rewrites Procspeclist and closes the connection. The
' disconnect runs CloseReflection and RemoveHandlers, so handlers are added and removed once per
' session, while mInEdit and SetPrevNext keep navigation locked until Apply or Save.
Imports System.ComponentModel
Imports JalreNor.Library
Imports JalreNor.Library.TCPServer
Imports System.Runtime.InteropServices
Imports Csla
Imports System.Threading
Imports System.Text


Public Class FieldDataEdit
    Inherits WinPart

#Region "Private Variables"
    Private WithEvents mFormData As JalreNor.Library.FormDataMaintenance
    Private WithEvents mFormField As JalreNor.Library.FormField
    Private mParentForm As FormDataEdit
    ''' <summary>
    ''' Shared between the server's receive callbacks and the UI thread; holds the partial text of
    ''' the client being tracked, and is cleared on connect, disconnect and session open.
    ''' </summary>
    Private mDataReceived As New System.Text.StringBuilder
    ''' <summary>
    ''' Screen prepared by DisplayProcessingSpecifications and sent once by ClientConnected.
    ''' </summary>
    Private mOutToReflection As String = String.Empty
    ''' <summary>
    ''' Filled lazily from MainForm.GetFormFileName the first time specs are validated, then reused.
    ''' </summary>
    Private mFormsFileName As String = String.Empty
    Private CodePage28591 As System.Text.Encoding = Encoding.GetEncoding(28591)

    Private mRemoveHandlers As RemoveHandlersDelegate
    Private mUpdateProcSpec As UpdateProcSpecDelegate

    ''' <summary>
    ''' Thread name of the one accepted client; empty means no client is tracked yet, so the next
    ''' connection is taken.
    ''' </summary>
    Private mClientThreadName As String = String.Empty
    ''' <summary>
    ''' True once the bound field has unapplied changes; SetPrevNext and SetReflectionButtons keep
    ''' Prev/Next off while it is set.
    ''' </summary>
    Private mInEdit As Boolean = False
    ''' <summary>
    ''' Set only while SetRadioButtons forces the Optional default, so FieldType_CheckedChanged does
    ''' not write that choice back to the field.
    ''' </summary>
    Private mSetDefault As Boolean = False
    Private mEscapeChar As String = Chr(&H1B)
    Private mFormatModeOff As String = mEscapeChar + "X"
    Private mCursorHomeUp As String = mEscapeChar + "H"
    Private mClearDisplay As String = mEscapeChar + "J"
    Private mUnlockKeyboard As String = mEscapeChar + "b"
    Private mEnableUserKeys As String = mEscapeChar + "&jR"
    Private WithEvents mReflectionHP As Reflection1.Session
    Private mCloseReflection As CloseReflectionDelegate

#End Region

#Region "Public Properties"
    Public ReadOnly Property FormDataMaintenance() As JalreNor.Library.FormDataMaintenance
        Get
            Return mFormData
        End Get
    End Property

    Public ReadOnly Property FormField() As JalreNor.Library.FormField
        Get
            Return mFormField
        End Get
    End Property
#End Region

#Region "Overrides"
    ''' <summary>
    ''' The field object itself serves as the ID value of this part.
    ''' </summary>
    Protected Overrides Function GetIDValue() As Object
        Return mFormField
    End Function

    Protected Function GetFormName() As String
        Return mFormData.Name
    End Function

    ''' <summary>
    ''' Also used as the main window caption after Apply and after moving to another field.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return "Form: " & mFormData.Name & " Field: " & mFormField.Name
    End Function
#End Region

    ''' <summary>
    ''' Binds the given field and sets buttons from authorization and the field's flags;
    ''' FormsFilePath is accepted but not stored here.
    ''' </summary>
    Public Sub New(ByRef FormData As JalreNor.Library.FormDataMaintenance, ByRef FormField As JalreNor.Library.FormField, ByVal ParentForm As FormDataEdit, ByVal FormsFilePath As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mFormData = FormData
        mFormField = FormField
        mParentForm = ParentForm
        Me.FormFieldBindingSource.DataSource = mFormField
        ' Mono drops the member while the field source has no object yet, so it is named here.
        Me.ProcspeclistBindingSource.DataMember = "Procspeclist"
        Me.lblFormID.Text = mFormData.Id.ToString
        ApplyAuthorizationRules()
        SetRadioButtons()
    End Sub

    ''' <summary>
    ''' Used after a compile error: with a positive line and offset the spec screen opens with the
    ''' cursor on the error; otherwise only the message is shown. An empty ErrorMessage opens
    ''' nothing.
    ''' </summary>
    Public Sub New(ByRef FormData As JalreNor.Library.FormDataMaintenance, ByRef FormField As JalreNor.Library.FormField, ByVal ParentForm As FormDataEdit, ByVal FormsFilePath As String, ByVal LineNumber As Integer, ByVal Offset As Integer, ByVal ErrorMessage As String)
        Me.New(FormData, FormField, ParentForm, FormsFilePath)
        If ErrorMessage.Length > 0 Then
            If LineNumber > 0 AndAlso Offset > 0 Then
                DisplayProcessingSpecifications(LineNumber, Offset, ErrorMessage)
            Else
                MessageBox.Show(ErrorMessage, "BELTEVAN Compile Error")
            End If
        End If
    End Sub

#Region "Application Authorization Rules"
    Private Sub FieldDataEdit_CurrentPrincipalChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.CurrentPrincipalChanged
        ApplyAuthorizationRules()
    End Sub

    Private Sub ApplyAuthorizationRules()
        ' Editability comes from the shared FormData check, not from this field or form instance.
        Dim Editable As Boolean = JalreNor.Library.FormData.CanEditObject()
        Me.SaveButton.Enabled = Editable
        Me.ApplyButton.Enabled = Editable
        Me.CancelButton.Enabled = Editable
    End Sub
#End Region

#Region "Button Click Event Handlers"

    Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click
        If SaveField(False) Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Apply keeps the window open, so edit state is reset and Prev/Next come back.
    ''' </summary>
    Private Sub ApplyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyButton.Click
        If SaveField(True) Then
            mInEdit = False
            Me.CancelButton.Text = "Exit"
            SetPrevNext(True)
        End If
    End Sub

    ''' <summary>
    ''' Returns False without saving when the field has broken rules or the parent rebind throws.
    ''' The Id is read before the rebind because mFormData is replaced by what the parent returns;
    ''' with Rebind the field is then fetched again by that Id, so the editor binds to the field
    ''' inside the returned object. Without Rebind the sources stay unbound, which is only suitable
    ''' when the window closes next.
    ''' </summary>
    Private Function SaveField(ByVal Rebind As Boolean) As Boolean
        Dim ID As Int16
        Dim reply As String

        If Not mFormField.IsValid Then
            reply = mFormField.GetBrokenRules
            MessageBox.Show(reply, "Save Field error", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Return False
        End If

        Application.DoEvents()

        Try
            ' List-change events are off during unbinding so the grid and controls do not react to
            ' half-detached data.
            FormFieldBindingSource.RaiseListChangedEvents = False
            ProcspeclistBindingSource.RaiseListChangedEvents = False
            UnbindBindingSource(FormFieldBindingSource, True, False)
            UnbindBindingSource(ProcspeclistBindingSource, True, False)
            ID = mFormField.Id
            If mFormData.IsValid Then
                mFormData = mParentForm.FormDataEditRebind(True, True, True)
            Else
                mFormData = mParentForm.FormDataEditRebind(False, True, False)
            End If
            If Rebind Then
                mFormField = mFormData.Fields.GetItem(ID)
                Me.FormFieldBindingSource.DataSource = mFormField
                FormFieldBindingSource.RaiseListChangedEvents = True
                ProcspeclistBindingSource.RaiseListChangedEvents = True
                FormFieldBindingSource.ResetBindings(False)
                ProcspeclistBindingSource.ResetBindings(False)
                SetRadioButtons()
                MainForm.Text = ToString()
            End If
        Catch ex As Exception
            MessageBox.Show(Me, ex.ToString, "Rebind User Interface", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' CancelEdit rolls back to the BeginEdit taken in FormFieldBindingSource_CurrentChanged.
    ''' </summary>
    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        mFormField.CancelEdit()
        Me.Close()
    End Sub

    Private Sub FieldDataEdit_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Mono's BindingSource keeps its list when it is disposed, so the grid of a closed editor
        ' would still take the changes of the field's processing specs made in the next one.
        ProcspeclistBindingSource.DataSource = Nothing
    End Sub

#End Region

#Region "Processing Specifications"
    Private Sub btnDisplayProcessingSpecs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDisplayProcessingSpecs.Click
        DisplayProcessingSpecifications()
    End Sub

    ''' <summary>
    ''' LineNumber and Offset are 1-based; the defaults of 0 with an empty message place the cursor
    ''' at home instead of on an error.
    ''' </summary>
    Private Sub DisplayProcessingSpecifications(Optional ByVal LineNumber As Integer = 0, _
                                                Optional ByVal Offset As Integer = 0, _
                                                Optional ByVal ErrorMessage As String = "")
        Dim cmdString As StringBuilder = New StringBuilder
        Dim Ampersand As Int16 = 38
        Dim index As Int32

        AddHandlers()
        ' Navigation is off while the terminal session is open.
        SetPrevNext(False)
        mOutToReflection = String.Empty

        With cmdString
            .Append(mFormatModeOff)
            .Append(mCursorHomeUp)
            .Append(mClearDisplay)
            Try
                ' A line break is written before each item only when the previous item is shorter
                ' than 80 characters, so an item of 80 or more runs on into the next. Example:
                ' items of lengths 5, 80 and 10 give item1, CRLF, item2 and item3 joined.
                For index = 0 To (mFormField.Procspeclist.Count - 1)
                    ' Adds the line breaks back in
                    If index > 0 Then
                        If index < mFormField.Procspeclist.Count Then
                            If mFormField.Procspeclist.Item(index - 1).Ascii.Length < 80 Then
                                .Append(vbCrLf)
                            End If
                        End If
                    End If
                    .Append(mFormField.Procspeclist.Item(index).Ascii)
                Next
            Catch ex As Exception
                MessageBox.Show(Me, ex.ToString, "BELTEVAN Designer", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            End Try
            If ErrorMessage.Length > 0 Then
                ' Position Cursor to beginning of error message position (x,y)
                Ampersand = 38
                .Append(mEscapeChar)
                .Append(Chr(Ampersand))
                .Append("a")
                ' Converts to zero-based column and row; Offset 12 and LineNumber 3 give ESC
                ' &a11c2Y.
                .Append((Offset - 1).ToString)
                .Append("c")
                .Append((LineNumber - 1).ToString)
                .Append("Y")
            Else
                .Append(mCursorHomeUp)
            End If
            .Append(mUnlockKeyboard)
            .Append(mEnableUserKeys)
            mOutToReflection = cmdString.ToString
        End With

        ' A new session is made for each display; CloseReflection releases it again.
        mReflectionHP = New Reflection1.SessionClass
        Dim RegData As RegistryData = RegistryData.GetRegistryData
        With Me.mReflectionHP
            ' This loads the Reflection for Windows Profile settings
            .OpenSettings(IO.Path.GetDirectoryName(Application.ExecutablePath) & "\Data\BELTEVANSettings.r1w", Reflection1.Constants.rcSettings)
            .Caption = "BELTEVAN Processing Specs - " & mFormField.Name
            .BlockMode = True
            .LocalEcho = False
            .FormatMode = False
            .InhibitHandshake = True
            .InhibitDC2 = True
            .Clear(64)
            .StatusBar = "Press Enter to save changes or Exit to discard changes"
            OpenReflection(.Caption)
        End With

        If ErrorMessage.Length > 0 Then
            ' Let the REFLECTION Screen Pop-Up
            Application.DoEvents()
            Thread.Sleep(1500)
            Dim ErrorDisplay As New StringBuilder
            With ErrorDisplay
                .Append("Position: ")
                .Append(Offset.ToString)
                .Append(" Line: ")
                .Append(LineNumber.ToString)
                .Append(vbNewLine)
                .Append(ErrorMessage)
            End With
            ' The message appears in the session window, which is in front, not over this form.
            mReflectionHP.MsgBox(ErrorDisplay.ToString, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "BELTEVAN Designer")

        End If

    End Sub

#End Region

#Region "Radio Button Handlers Section"
    ''' <summary>
    ''' Every button in the group raises this, both the one that clears and the one that becomes
    ''' checked, so the old flag is set False and the new one True.
    ''' </summary>
    Private Sub FieldType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoDisplay.CheckedChanged, rdoOptional.CheckedChanged, _
    rdoProcess.CheckedChanged, rdoRequired.CheckedChanged

        Dim rb As RadioButton
        rb = CType(sender, RadioButton)
        If Not mSetDefault Then
            With mFormField
                Select Case rb.Name
                    Case "rdoProcess"
                        .Process = rb.Checked
                    Case "rdoDisplay"
                        .Display = rb.Checked
                    Case "rdoOptional"
                        .FieldOptional = rb.Checked
                    Case "rdoRequired"
                        .Required = rb.Checked
                End Select
            End With
        End If

        If mInEdit Then
            SetPrevNext(False)
        Else
            SetPrevNext(True)
        End If
    End Sub
#End Region

#Region "TCPServer Client Connection Section"

    ''' <summary>
    ''' Only the first client is served: its thread name becomes the identity checked by the other
    ''' handlers, and it gets the prepared screen after a 500 ms pause. Later connections receive
    ''' nothing, yet still clear the buffer.
    ''' </summary>
    Private Sub ClientConnected(ByVal sender As JalreNor.Library.TCPServer.ThreadedClient)
        If mClientThreadName.Equals(String.Empty) Then
            mClientThreadName = sender.ClientThread.Name
            Thread.Sleep(500)
            sender.SendData(mOutToReflection)
        End If

        If mDataReceived.Length > 0 Then
            mDataReceived.Remove(0, mDataReceived.Length)
        End If

    End Sub

    ''' <summary>
    ''' Disconnects of other clients are ignored. Server events may arrive off the UI thread, so the
    ''' close goes through Invoke with the delegate stored by AddHandlers.
    ''' </summary>
    Private Sub ClientDisConnected(ByVal sender As JalreNor.Library.TCPServer.ThreadedClient)
        If sender.ClientThread.Name.Equals(mClientThreadName) Then
            If mDataReceived.Length > 0 Then
                mDataReceived.Remove(0, mDataReceived.Length)
            End If

            ' Cleared so a later session's client is accepted by ClientConnected.
            mClientThreadName = String.Empty
            If Me.InvokeRequired Then
                Invoke(mCloseReflection)
            Else
                CloseReflection()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Server status messages are ignored.
    ''' </summary>
    Private Sub StatusUpdate(ByVal sStatus As String)
    End Sub

    ''' <summary>
    ''' Chunks are appended until the buffer ends in ChrW(30); that terminator is removed and the
    ''' whole buffer, the same StringBuilder and not a copy, goes to UpdateProcSpec on the UI
    ''' thread.
    ''' </summary>
    Private Sub DataReceived(ByVal sender As JalreNor.Library.TCPServer.ThreadedClient, ByVal Data As String)
        If sender.ClientThread.Name.Equals(mClientThreadName) Then
            mDataReceived.Append(Data)
            If (Me.mDataReceived.Length > 0 AndAlso Me.mDataReceived.Chars(Me.mDataReceived.Length - 1) = ChrW(30)) Then
                Me.mDataReceived.Remove(Me.mDataReceived.Length - 1, 1)
                Dim args As Object()
                If Me.InvokeRequired Then
                    args = New Object() {Me.mDataReceived, sender}
                    Invoke(mUpdateProcSpec, args)
                Else
                    UpdateProcSpec(Me.mDataReceived, sender)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A reset request closes the client connection; the other checked sequence is silently
    ''' accepted; anything else shows a message through Invoke on the UI thread.
    ''' </summary>
    Private Sub CommandReceived(ByVal sender As JalreNor.Library.TCPServer.ThreadedClient, ByVal Data As String)
        Dim reply As StringBuilder
        If sender.ClientThread.Name.Equals(mClientThreadName) Then

            Dim CheckHPResetRequest As String
            Dim CheckHPWatControlTest As String
            CheckHPWatControlTest = Chr(255) & Chr(251) & ChrW(&H3)
            CheckHPResetRequest = mEscapeChar & "w"

            If Data.Contains(CheckHPResetRequest) Then
                sender.CloseClientConnection()
            ElseIf Data.Contains(CheckHPWatControlTest) Then
            Else
                reply = New StringBuilder
                reply.Append("Command not understood")
                Invoke(New MethodInvoker(Sub() MessageBox.Show(Me, reply.ToString)))
            End If
        End If
    End Sub
#End Region

#Region "Previous and Next Button Handlers"
    ''' <summary>
    ''' If MainForm.CheckWinPart returns True for the neighbouring field, the move is dropped. Any
    ''' index error lands in the catch; SetPrevNext normally keeps Prev disabled on the first field.
    ''' </summary>
    Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrev.Click
        Dim Index As Integer = 0

        Try
            Index = mFormData.Fields.IndexOf(mFormField)
            Index -= 1
            If MainForm.CheckWinPart(mFormData, mFormData.Fields(Index)) Then Exit Sub
            ' Called before mFormField changes, so the new index is passed in rather than looked
            ' up.
            SetPrevNext(True, Index)
            If Index >= 0 Then
                mFormField = mFormData.Fields(Index)
                Me.FormFieldBindingSource.DataSource = mFormField
                MainForm.Text = ToString()
                SetRadioButtons()
            End If
        Catch ex As Exception
            MessageBox.Show(Me, ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of btnPrev_Click; SetPrevNext normally keeps Next disabled on the last field.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Dim Index As Integer = 0

        Try
            Index = mFormData.Fields.IndexOf(mFormField)
            Index += 1
            If MainForm.CheckWinPart(mFormData, mFormData.Fields(Index)) Then Exit Sub
            SetPrevNext(True, Index)
            If Index <= mFormData.Fields.Count Then
                mFormField = mFormData.Fields(Index)
                Me.FormFieldBindingSource.DataSource = mFormField
                MainForm.Text = ToString()
                SetRadioButtons()
            End If
        Catch ex As Exception
            MessageBox.Show(Me, ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' With index -1 the current field's position is used. Example with 5 fields: index 4 disables
    ''' Next, index 0 disables Prev. When disabled, the caption reads "Cancel &amp; Exit", since
    ''' &amp;&amp; shows a single ampersand.
    ''' </summary>
    Private Sub SetPrevNext(ByVal Enabled As Boolean, Optional ByVal index As Integer = -1)
        If index = -1 Then
            index = mFormData.Fields.IndexOf(mFormField)
        End If
        Me.btnNext.Enabled = Enabled
        Me.btnPrev.Enabled = Enabled
        If Enabled Then
            If index >= (mFormData.Fields.Count - 1) Then
                btnNext.Enabled = False
            End If
            If index <= 0 Then
                btnPrev.Enabled = False
            End If
            Me.CancelButton.Text = "Exit"
        Else
            Me.CancelButton.Text = "Cancel && Exit"
        End If
    End Sub

    ''' <summary>
    ''' Any property change of the bound field, including radio button writes, locks navigation
    ''' until Apply or Save.
    ''' </summary>
    Private Sub FormFieldIsDirty(ByVal Sender As Object, ByVal e As PropertyChangedEventArgs) Handles mFormField.PropertyChanged
        mInEdit = True
        SetPrevNext(False)
    End Sub

    ''' <summary>
    ''' Each field bound here is put into edit, so Cancel undoes back to it; Mono's data binding
    ''' does this only for the first field the source shows.
    ''' </summary>
    Private Sub FormFieldBindingSource_CurrentChanged(ByVal sender As Object, ByVal e As EventArgs) Handles FormFieldBindingSource.CurrentChanged
        Dim current As IEditableObject = TryCast(FormFieldBindingSource.Current, IEditableObject)
        If current IsNot Nothing Then current.BeginEdit()
    End Sub
#End Region

#Region "Other Methods"
    ''' <summary>
    ''' The delegates are kept in fields so the server callbacks can pass them to Invoke.
    ''' OpenReflection disables the display button, so each subscription is paired with one
    ''' RemoveHandlers call from CloseReflection.
    ''' </summary>
    Private Sub AddHandlers()

        mUpdateProcSpec = AddressOf UpdateProcSpec
        mRemoveHandlers = AddressOf RemoveHandlers
        mCloseReflection = AddressOf CloseReflection
        With MainForm.gTelnetServer
            AddHandler .ClientConnected, AddressOf ClientConnected
            AddHandler .ClientDisConnected, AddressOf ClientDisConnected
            AddHandler .DataReceived, AddressOf DataReceived
            AddHandler .CommandReceived, AddressOf CommandReceived
            AddHandler .StatusUpdate, AddressOf StatusUpdate
        End With
    End Sub

    Private Sub RemoveHandlers()
        With MainForm.gTelnetServer
            RemoveHandler .ClientConnected, AddressOf ClientConnected
            RemoveHandler .ClientDisConnected, AddressOf ClientDisConnected
            RemoveHandler .DataReceived, AddressOf DataReceived
            RemoveHandler .CommandReceived, AddressOf CommandReceived
            RemoveHandler .StatusUpdate, AddressOf StatusUpdate
        End With
        mUpdateProcSpec = Nothing
        mRemoveHandlers = Nothing
        mCloseReflection = Nothing
    End Sub

    ''' <summary>
    ''' DataReceived is the shared mDataReceived buffer and is changed in place. The last two
    ''' characters are dropped first, so it must hold at least two. Line breaks become the literal
    ''' two-character text \n before validation and splitting.
    ''' </summary>
    Private Sub UpdateProcSpec(ByVal DataReceived As StringBuilder, ByVal sender As JalreNor.Library.TCPServer.ThreadedClient)
        Dim cFunc As New CFunctions
        Dim Error_Line As Integer = 0
        Dim Error_Offset As Integer = 0
        Dim Data As String

        Dim Ampersand As Int16
        Dim IsError As Boolean
        Dim j As Integer
        Dim location As Integer

        DataReceived = DataReceived.Remove(DataReceived.Length - 2, 2)

        Dim findBlank As String = " " & "\n"

        Data = DataReceived.Replace(vbCrLf, "\n").ToString
        Data = RTrim(Data)
        If Data.Contains(findBlank) Then
            ' Removes spaces before each line end one at a time: "ab  \ncd" becomes "ab \ncd",
            ' then "ab\ncd".
            Do
                DataReceived.Replace(findBlank, "\n")
                Data = DataReceived.ToString
                Data = RTrim(Data)
            Loop While Data.Contains(findBlank)
        End If

        ' Adds a closing line end and passes the length to the validator; "ab\ncd" (6 characters)
        ' becomes 8.
        If Data.Length > 0 Then
            Data += "\n"
        End If
        location = Data.Length

        IsError = False
        ' Empty text skips validation; Split then gives one blank item, j ends at -1 and
        ' Procspeclist is simply cleared.
        If location > 0 Then
            DataReceived.Remove(0, DataReceived.Length)


            Error_Line = 0
            Error_Offset = 0
            Dim FormName As New StringBuilder
            If mFormsFileName.Length <= 0 Then
                mFormsFileName = MainForm.GetFormFileName
            End If

            FormName.Append(mFormsFileName)
            ' Pads the name to 29 characters before the NUL, making 30 in all; a 10-character name
            ' gets 19 spaces. Names of 30 or more are not padded.
            If FormName.Length < 30 Then
                FormName.Append(" "c, 29 - FormName.Length)
            End If
            FormName.Append(vbNullChar)
            Dim FormOpen As Boolean = False
            Try


                With cFunc

                    ' If the form file does not open, the method returns with Procspeclist
                    ' unchanged and the connection still open; the buffer was already cleared.
                    EZVC.VOPENFORMF(.VPlusComarea, FormName.ToString)

                    If Not (.GoodCall) Then
                        BringToFront()
                        mReflectionHP.MsgBox(cFunc.ErrorMessage, MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel, "BELTEVAN Designer")
                        .ResetStatus()
                        Exit Sub
                    End If

                    FormOpen = True
                    ' The error line and offset shown below are read from Error_Line and
                    ' Error_Offset after this call.
                    EZVC.EZVALIDATEFIELD(.VPlusComarea, Data, location, Error_Line, Error_Offset)
                    If Not (.GoodCall) Then
                        Dim ErrorMessage As New StringBuilder
                        Dim reply As StringBuilder
                        IsError = True
                        With ErrorMessage
                            .Append("Position: ")
                            .Append(Error_Offset.ToString)
                            .Append(" Line: ")
                            .Append(Error_Line.ToString)
                            .Append(vbNewLine)
                            .Append(cFunc.ErrorMessage)
                        End With
                        mReflectionHP.MsgBox(ErrorMessage.ToString, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "BELTEVAN Designer")
                        ' Position Cursor to beginning of error message position (x,y)
                        Ampersand = 38
                        reply = New StringBuilder
                        With reply
                            .Append(mEscapeChar & Chr(Ampersand))
                            .Append("a")
                            .Append((Error_Offset - 1).ToString)
                            .Append("c")
                            .Append((Error_Line - 1).ToString)
                            .Append("Y")
                        End With
                        ' Moves the terminal cursor to the error, zero-based, as in
                        ' DisplayProcessingSpecifications; the connection stays open so the user
                        ' can correct and resend.
                        sender.SendData(reply.ToString)

                        .ResetStatus()

                    End If
                End With
            Catch ex As Exception
                mReflectionHP.MsgBox(ex.Message, Type.Missing, "Error in Field Processing Specs")
                IsError = True
            Finally
                ' The form is closed only if it was opened, even when validation throws.
                If FormOpen Then
                    With cFunc
                        EZVC.VCLOSEFORMF(.VPlusComarea)
                    End With
                End If
            End Try
        End If
        ' On any error Procspeclist is left untouched.
        If IsError Then
            Exit Sub
        End If
        Dim SplitArray() As String = Split(Data, "\n")
        j = 0

        ' Trim all the blank lines at the end
        j = SplitArray.GetUpperBound(0)
        ' Walks back from the last item to the last non-blank one; the trailing \n always leaves
        ' one empty item to skip. If every item is blank, j ends at -1 and nothing is added.
        For j = SplitArray.GetUpperBound(0) To 0 Step -1
            If SplitArray.GetValue(j).ToString.Trim.Equals(String.Empty) Then
                Continue For
            Else
                Exit For
            End If
        Next
        mFormField.Procspeclist.Clear()
        Dim i As Integer = 0
        Dim buffer As String = String.Empty
        For i = 0 To j
            location = i + 1

            ' Entries are numbered from 1; CByte throws OverflowException past 255 lines, after
            ' the list was already cleared.
            mFormField.Procspeclist.Assign(CByte(location))
            buffer = CStr(SplitArray.GetValue(i))
            mFormField.Procspeclist.Item(i).Ascii = buffer
        Next
        ' Closing the connection leads to ClientDisConnected, which closes the session and removes
        ' the handlers; the new text counts as an unapplied edit.
        sender.CloseClientConnection()
        mInEdit = True
        SetPrevNext(False)
    End Sub

    Private Delegate Sub UpdateProcSpecDelegate(ByVal DataReceived As StringBuilder, ByVal sender As JalreNor.Library.TCPServer.ThreadedClient)
    Private Delegate Sub RemoveHandlersDelegate()

    ''' <summary>
    ''' Optional is set last. A field with no flag set shows Optional without marking the field
    ''' optional, which is why mSetDefault is used.
    ''' </summary>
    Private Sub SetRadioButtons()
        With mFormField
            rdoDisplay.Checked = .Display
            rdoProcess.Checked = .Process
            rdoRequired.Checked = .Required
            If Not .Display AndAlso _
             Not .Process AndAlso _
             Not .Required AndAlso _
             Not .FieldOptional Then
                ' No fields are checked
                mSetDefault = True
                rdoOptional.Checked = True
                mSetDefault = False
            Else
                rdoOptional.Checked = .FieldOptional
            End If
        End With
    End Sub

    ''' <summary>
    ''' Re-enables the buttons first. The session reference is dropped even if hiding or
    ''' disconnecting throws, and the server handlers are removed in every case.
    ''' </summary>
    Private Sub CloseReflection()
        SetReflectionButtons(True)
        Try
            If mReflectionHP IsNot Nothing Then

                With mReflectionHP
                    Try
                        .Visible = False
                        .Disconnect()
                    Finally
                        mReflectionHP = Nothing
                    End Try
                End With
            End If
        Finally
            RemoveHandlers()
        End Try
    End Sub

    ''' <summary>
    ''' Disables the buttons so no second session can be started. Leftover text from an earlier
    ''' client is discarded, and the window is found by its caption to bring it forward.
    ''' </summary>
    Private Sub OpenReflection(ByVal WindowCaption As String)
        SetReflectionButtons(False)
        With mReflectionHP

            .Visible = True
            .Activate()
            If mDataReceived.Length > 0 Then
                mDataReceived.Remove(0, mDataReceived.Length)
            End If
            WinAPI.SetWindowToTop(WindowCaption)
        End With
    End Sub

    Private Sub SetReflectionButtons(ByVal Enabled As Boolean)
        SaveButton.Enabled = Enabled
        ApplyButton.Enabled = Enabled
        CancelButton.Enabled = Enabled
        btnDisplayProcessingSpecs.Enabled = Enabled
        ' Prev/Next return only when the buttons are enabled and no edit is pending.
        SetPrevNext(Enabled AndAlso Not mInEdit)
    End Sub

    Private Delegate Sub CloseReflectionDelegate()

#End Region

End Class
