' Edits one form definition, held in a FormDataMaintenance object, in a docked window. The window
' binds the object to its controls, saves or cancels it through RebindUI, and steps through the
' other forms in name order. It also maintains the form's function keys and ARB items, and opens
' design and preview terminal Sessions that connect back through the events of
' MainForm.gTelnetServer. Server events arrive on client threads, and Control.Invoke passes them
' to the UI thread. For a design, the received screen text is parsed into a new saved FormData,
' pushed to child forms, and reread into the editor. While either client thread name is set,
' saving, closing and navigation are refused or disabled.
Imports System.IO
Imports System.Text
Imports System.Threading
Imports JalreNor.Library
Imports JalreNor.Library.TCPServer
Imports Reflection1
Imports Csla

Public Class FormDataEdit
  Inherits WinPart

#Region " private data declarations "

  ''' <summary>
  ''' WithEvents lets DeletedFormExists follow whichever object is assigned here. Saves, rereads and
  ''' Prev/Next navigation all replace it, and the PropertyChanged handler moves to the new object.
  ''' </summary>
  Private WithEvents mFormDataMaint As FormDataMaintenance
  Private mComboFormdata As ComboFormDataList
  ''' <summary>
  ''' Nothing whenever no design session is open. CloseReflection and OpenReflection both test or
  ''' use this.
  ''' </summary>
  Private mDesignRefl As Session
  Private mPreviewRefl As Session
  ''' <summary>
  ''' Receive buffer for design input, filled on server threads and consumed on the UI thread by
  ''' ProcessScreenInput. Design connect and disconnect clear it, and so does a preview disconnect.
  ''' </summary>
  Private mDataReceived As New StringBuilder
  ''' <summary>
  ''' Last screen text generated by ShowDesignFormData or ShowPreviewFormData. It is sent to the
  ''' next client that claims a session, so opening one session overwrites what the other sends.
  ''' </summary>
  Private mOutToReflection As String = String.Empty
  Private mFileOut As String = String.Empty
  ''' <summary>
  ''' Path of the file that holds the last design input. It stays empty until ProcessScreenInput
  ''' first runs, and the unknown-command message names it.
  ''' </summary>
  Private mBackFromReflection As String = String.Empty
  ''' <summary>
  ''' Empty means no client is attached. The first connecting client thread claims the name, and
  ''' every handler ignores events from threads with any other name.
  ''' </summary>
  Private mClientThreadName As String = String.Empty
  Private mClientPreviewThreadName As String = String.Empty
  ''' <summary>
  ''' True while SetUpNewForm or RebindUI resets bindings and radio buttons, so FormDataUpdated does
  ''' not treat those programmatic changes as edits.
  ''' </summary>
  Private mInDatabind As Boolean = False
  ''' <summary>
  ''' Cleared while a design session is open. dgvFields_CellContentClick then refuses to open the
  ''' field editor.
  ''' </summary>
  Private mEnableFieldEditing As Boolean = True
  ''' <summary>
  ''' Set by any edit reported through FormDataUpdated and cleared only by a full save in RebindUI.
  ''' While set, Prev/Next stay disabled and btnDesign asks to save first.
  ''' </summary>
  Private mFieldEdits As Boolean = False
  Private mFormRedesigned As Boolean = False
  ''' <summary>
  ''' Loaded once here and reloaded in RebindUI after a new form is first saved. Contains(name,
  ''' "Unchanged") is used as a row index into it, and a negative result means the form is not
  ''' listed.
  ''' </summary>
  Private mFormDataList As FormDataList = FormDataList.GetFormDataList
  ''' <summary>
  ''' Sorted view over mFormDataList, ordered by Name in SetUpNewForm. Prev/Next positions are
  ''' indexes into this view, not into the unsorted list.
  ''' </summary>
  Private mSortedList As New SortedBindingList(Of FormDataInfo)(mFormDataList)
  ''' <summary>
  ''' Row last entered in the ARB grid, set by dgvARBFields_RowEnter and read by the move up and
  ''' move down buttons.
  ''' </summary>
  Private mcurrentRow As Integer = 0
  ''' <summary>
  ''' ChangeAlias at load or at the last full save. CancelButton_Click deletes every change that
  ''' follows this alias in the change list.
  ''' </summary>
  Private mLastSavedChangeAlias As String = String.Empty

#End Region

#Region " Property & Widget methods "
  Public ReadOnly Property FormDataMaintenance() As FormDataMaintenance
    Get
      Return mFormDataMaint
    End Get
  End Property

  ''' <summary>
  ''' The edited object itself is returned as this part's identity value.
  ''' </summary>
  Protected Overrides Function GetIDValue() As Object
    Return mFormDataMaint
  End Function

  Public Overrides Function ToString() As String
    Return "Form: " & mFormDataMaint.Name
  End Function
#End Region

#Region " New Class methods "

  Public Sub New()
    InitializeComponent()
  End Sub

  Public Sub New(ByVal FDM As FormDataMaintenance)
    InitializeComponent()
    SetUpNewForm(FDM)
  End Sub

  ''' <summary>
  ''' Opens the editor and then the field editor for FieldID at the given line, offset and error
  ''' message. If the form has no field with that Id, only the form editor opens.
  ''' </summary>
  Public Sub New(ByVal FDM As FormDataMaintenance, ByVal FieldID As Int16, ByVal LineNumber As Integer, ByVal Offset As Integer, ByVal ErrorMessage As String)
    InitializeComponent()
    SetUpNewForm(FDM)
    Dim field As FormField = mFormDataMaint.Fields.GetItem(FieldID)
    If field IsNot Nothing Then
      MainForm.ShowEditField(mFormDataMaint, field, Me, LineNumber, Offset, ErrorMessage)
    End If
  End Sub

  ''' <summary>
  ''' Saves as a field save, so the validity check is skipped and the change-tracking flags are
  ''' kept. Then rebinds without touching the preview button. FormDataUpdated(True) afterwards marks
  ''' the window as edited, so Cancel reads "Cancel &amp; Exit" and Prev/Next are disabled. The
  ''' returned object is the one produced by the save.
  ''' </summary>
  Public Function FormDataEditRebind(ByVal saveObject As Boolean, ByVal rebind As Boolean, ByVal reread As Boolean) As FormDataMaintenance
    RebindUI(saveObject, rebind, reread, 0, False, True)
    FormDataUpdated(True)
    Return mFormDataMaint
  End Function

  ''' <summary>
  ''' These delegate types wrap the UI-thread methods that server-thread handlers pass to Me.Invoke.
  ''' AddDesignHandlers and AddPreviewHandlers create the instances, and the remove methods set them
  ''' back to Nothing.
  ''' </summary>
  Private Delegate Sub ProcessScreenInputDelegate(ByVal sender As ThreadedClient, ByVal Data As System.Text.StringBuilder)
  Private Delegate Sub ProcessPreviewInputDelegate(ByVal sender As ThreadedClient)
  Private Delegate Sub CloseReflectionDelegate(ByVal DesignMode As Boolean)
  Private Delegate Sub RemoveDesignHandlersDelegate()
  Private Delegate Sub RemovePreviewHandlersDelegate()
  Private Delegate Sub DesignMessageDelegate(ByVal message As String)
  Private Delegate Sub PreviewMessageDelegate(ByVal message As String)
  Private mProcessScreenInput As ProcessScreenInputDelegate
  Private mRemoveDesignHandlers As RemoveDesignHandlersDelegate
  Private mCloseDesignReflection As CloseReflectionDelegate
  Private mDesignMessage As DesignMessageDelegate
  Private mProcessPreviewInput As ProcessPreviewInputDelegate
  Private mRemovePreviewHandlers As RemovePreviewHandlersDelegate
  Private mClosePreviewReflection As CloseReflectionDelegate
  Private mPreviewMessage As PreviewMessageDelegate

  ''' <summary>
  ''' Only the first client to connect while no design thread is recorded is claimed. After a 500 ms
  ''' pause it receives the generated screen. The receive buffer is cleared for every connecting
  ''' client, claimed or not.
  ''' </summary>
  Private Sub DesignClientConnected(ByVal sender As ThreadedClient)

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
  ''' Acts only for the claimed client. Clearing the thread name re-allows a later claim. Closing
  ''' the Session and removing the handlers must run on the UI thread, so it is invoked when called
  ''' from a server thread.
  ''' </summary>
  Private Sub DesignClientDisConnected(ByVal sender As ThreadedClient)

    If Not sender.ClientThread.Name.Equals(mClientThreadName) Then
      Exit Sub
    End If
    mDataReceived.Remove(0, mDataReceived.Length)
    mClientThreadName = String.Empty
    If Not mDesignRefl Is Nothing Then
      If Me.InvokeRequired Then
        Me.Invoke(mCloseDesignReflection, New Object() {True})
      Else
        CloseReflection(True)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Status text from the server is accepted here and ignored.
  ''' </summary>
  Private Sub DesignStatusUpdate(ByVal sStatus As String)
  End Sub

  ''' <summary>
  ''' Chunks are appended until the buffer ends with character code 30, which marks a complete
  ''' transmission. For example, chunks "AB" and then "C" followed by code 30 trigger processing
  ''' only on the second chunk. The shared StringBuilder itself is passed on, and ProcessScreenInput
  ''' strips the marker and later empties it.
  ''' </summary>
  Private Sub DesignDataReceived(ByVal sender As ThreadedClient, ByVal Data As String)
    If Not sender.ClientThread.Name.Equals(mClientThreadName) Then
      Exit Sub
    End If
    mDataReceived.Append(Data)
    If mDataReceived.Chars(mDataReceived.Length - 1) = Chr(30) Then
      If Me.InvokeRequired Then
        Me.Invoke(mProcessScreenInput, New Object() {sender, mDataReceived})
      Else
        ProcessScreenInput(sender, mDataReceived)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Commands from the claimed design client. The close-screen sequence closes the connection,
  ''' which raises ClientDisConnected and so closes the Session. The Redraw sequence is ignored.
  ''' Anything else is reported on the UI thread together with the path of the last input file.
  ''' </summary>
  Private Sub DesignCommandReceived(ByVal sender As ThreadedClient, ByVal Data As String)

    If Not sender.ClientThread.Name.Equals(mClientThreadName) Then
      Exit Sub
    End If
    Dim Redraw As String = Chr(255) & Chr(251) & ChrW(3)
    Dim closeScreen As String = ChrW(27) & "w"
    If Data.Contains(closeScreen) Then
      sender.CloseClientConnection()
    ElseIf Data.Contains(Redraw) Then
      Exit Sub
    Else
      Dim message As String = "Command not understood; see file " & mBackFromReflection
      If Me.InvokeRequired Then
        Me.Invoke(mDesignMessage, New Object() {message})
      Else
        DesignMessage(message)
      End If

    End If
  End Sub

  Private Sub DesignMessage(ByVal Message As String)
    MessageBox.Show(Me, Message)
  End Sub

#End Region

#Region " Preview EVENT HANDLERS "

  ''' <summary>
  ''' Claims the first preview client and, after a 500 ms pause, sends it the generated preview.
  ''' Unlike the design handler, it does not clear the receive buffer.
  ''' </summary>
  Private Sub PreviewClientConnected(ByVal sender As ThreadedClient)

    If mClientPreviewThreadName.Equals(String.Empty) Then
      mClientPreviewThreadName = sender.ClientThread.Name
      Thread.Sleep(500)
      sender.SendData(mOutToReflection)
    End If
  End Sub
  ''' <summary>
  ''' Also clears mDataReceived, the buffer the design side uses.
  ''' </summary>
  Private Sub PreviewClientDisConnected(ByVal sender As ThreadedClient)

    If Not sender.ClientThread.Name.Equals(mClientPreviewThreadName) Then
      Exit Sub
    End If
    mDataReceived.Remove(0, mDataReceived.Length)
    mClientPreviewThreadName = String.Empty
    If Not mPreviewRefl Is Nothing Then
      If Me.InvokeRequired Then
        Me.Invoke(mClosePreviewReflection, New Object() {False})
      Else
        CloseReflection(False)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Preview data is not buffered. Only the chunk's last character is checked, and when it is code
  ''' 30 ProcessPreviewInput closes the connection, so any completed transmission ends the preview.
  ''' </summary>
  Private Sub PreviewDataReceived(ByVal sender As ThreadedClient, ByVal Data As String)
    If Not sender.ClientThread.Name.Equals(mClientPreviewThreadName) Then
      Exit Sub
    End If
    If Data.Chars(Data.Length - 1) = Chr(30) Then
      If Me.InvokeRequired Then
        Me.Invoke(mProcessPreviewInput, New Object() {sender})
      Else
        ProcessPreviewInput(sender)
      End If
    End If
  End Sub

  Private Sub PreviewStatusUpdate(ByVal sStatus As String)
  End Sub

  ''' <summary>
  ''' Same command handling as the design side, except that the message names no file.
  ''' </summary>
  Private Sub PreviewCommandReceived(ByVal sender As ThreadedClient, ByVal Data As String)

    If Not sender.ClientThread.Name.Equals(mClientPreviewThreadName) Then
      Exit Sub
    End If
    Dim Redraw As String = Chr(255) & Chr(251) & ChrW(3)
    Dim closeScreen As String = ChrW(27) & "w"
    If Data.Contains(closeScreen) Then
      sender.CloseClientConnection()
    ElseIf Data.Contains(Redraw) Then
      Exit Sub
    Else
      Dim message As String = "Command not understood"
      If Me.InvokeRequired Then
        Me.Invoke(mPreviewMessage, New Object() {message})
      Else
        PreviewMessage(message)
      End If

    End If
  End Sub

  Private Sub PreviewMessage(ByVal Message As String)
    MessageBox.Show(Me, Message)
  End Sub


#End Region

#Region " form data maintenance, save and change methods"


  ''' <summary>
  ''' Programmatic changes made during binding are ignored. An edit changes Cancel to "Cancel
  ''' &amp;&amp; Exit", where the doubled ampersand shows as one, disables Prev/Next and records
  ''' mFieldEdits. A clean state only resets the button text.
  ''' </summary>
  Private Sub FormDataUpdated(ByVal IsDirty As Boolean)
    If mInDatabind Then
      Exit Sub
    End If
    If IsDirty Then
      CancelButton.Text = "Cancel && Exit"
      SetPrevNext()
      mFieldEdits = True
    Else
      CancelButton.Text = "Exit"
    End If
  End Sub

  ''' <summary>
  ''' Central save, cancel and rebind step. With saveObject it validates (skipped for FieldSave),
  ''' saves a clone and keeps the result. Without it, the object is reread by ID when Reread is set,
  ''' or its edits are cancelled. With rebind, the sources, radio buttons, captions and button
  ''' states are rebuilt from the current object. A full save, meaning saveObject without FieldSave,
  ''' records the new ChangeAlias and clears the edit and redesign flags.
  ''' </summary>
  Public Sub RebindUI(ByVal saveObject As Boolean, ByVal rebind As Boolean, Optional ByVal Reread As Boolean = False, Optional ByVal ID As Int16 = 0, Optional ByVal SetPreviewbtn As Boolean = True, Optional ByVal FieldSave As Boolean = False)
    ' Read before the save, because the saved object no longer reports IsNew. The list reload at
    ' the end depends on the original state.
    Dim isNew As Boolean = mFormDataMaint.IsNew
    ' Lets pending UI messages run first, so any edit still in progress in a bound control reaches
    ' the object before it is unbound.
    Application.DoEvents()
    Try
      If saveObject AndAlso Not FieldSave AndAlso Not mFormDataMaint.IsValid Then
        MessageBox.Show("Form is not valid: " & vbCrLf & mFormDataMaint.BrokenRulesCollection.ToString(), "BELTEVAN Designer Save Form",
                      MessageBoxButtons.OK, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button1)
        ' Exit Sub inside Try still runs the Finally block, so with rebind set the controls are
        ' refreshed and the duplicate check runs even for an invalid form.
        Exit Sub
      End If

      ' unbind everything
      mInDatabind = True
      ' List-change events stay off while sources are detached, so controls do not react to a
      ' half-unbound object.
      FormDataBindingSource.RaiseListChangedEvents = False
      FunctionKeysBindingSource.RaiseListChangedEvents = False
      ARBFieldsBindingSource.RaiseListChangedEvents = False
      FieldsBindingSource.RaiseListChangedEvents = False
      ComboFormDataListBindingSource.RaiseListChangedEvents = False

      ' Child binding sources are unbound before FormDataBindingSource, because their DataSource
      ' is that parent source.
      UnbindBindingSource(FunctionKeysBindingSource, saveObject, False)
      UnbindBindingSource(ARBFieldsBindingSource, saveObject, False)
      UnbindBindingSource(FieldsBindingSource, saveObject, False)
      UnbindBindingSource(ComboFormDataListBindingSource, saveObject, False)
      UnbindBindingSource(FormDataBindingSource, saveObject, True)

      If saveObject Then
        ' ApplyEdit commits the bound edit level before saving.
        mFormDataMaint.ApplyEdit()
        Try
          ' save the object
          Dim oldFDM As FormDataMaintenance = mFormDataMaint.Clone()
          ' Save runs on a clone, and mFormDataMaint is replaced only when Save returns. After an
          ' exception the original object stays in place, still dirty, and the error is shown
          ' instead of being rethrown.
          mFormDataMaint = oldFDM.Save
        Catch ex As Csla.DataPortalException
          MessageBox.Show(Me, ex.BusinessException.ToString(), "BELTEVAN Designer Error saving", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Catch ex As Exception
          MessageBox.Show(Me, ex.ToString(), "BELTEVAN Designer Error saving", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        ' After the first successful save of a new form, its name can no longer be edited.
        NameTextBox.ReadOnly = Not mFormDataMaint.IsNew
      Else
        ' Reread fetches a fresh copy by ID, whose default is 0. Otherwise CancelEdit reverts the
        ' object to its last committed state.
        If Reread Then
          mFormDataMaint = FormDataMaintenance.GetFormData(ID)
        Else
          mFormDataMaint.CancelEdit()
        End If
      End If
    Finally
      ' Runs after saves, cancels and invalid exits alike, whenever rebind is requested.
      If rebind Then
        FormDataBindingSource.DataSource = mFormDataMaint
        ComboFormDataListBindingSource.DataSource = mComboFormdata
        FormDataBindingSource.RaiseListChangedEvents = True
        FunctionKeysBindingSource.RaiseListChangedEvents = True
        ARBFieldsBindingSource.RaiseListChangedEvents = True
        FieldsBindingSource.RaiseListChangedEvents = True
        ComboFormDataListBindingSource.RaiseListChangedEvents = True
        ' The next form list first: resetting it after the form leaves its combo box blank.
        ComboFormDataListBindingSource.ResetBindings(False)
        FormDataBindingSource.ResetBindings(False)
        FunctionKeysBindingSource.ResetBindings(False)
        ARBFieldsBindingSource.ResetBindings(False)
        FieldsBindingSource.ResetBindings(False)

        ' Setting Checked raises CheckedChanged, but mInDatabind is still True, so no edit is
        ' recorded. An unexpected Repeat value is shown as it stands and no Repeat radio is
        ' changed.
        Select Case mFormDataMaint.Repeat.ToUpper
          Case "N"
            rdoNoRepeat.Checked = True
          Case "A"
            rdoRepeatAppending.Checked = True
          Case "R"
            rdoRepeatOverlaying.Checked = True
          Case Else
            MessageBox.Show(Me, mFormDataMaint.Repeat, "BELTEVAN Designer", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End Select
        ' Values outside C, A and F leave the current radio selection as it is. The same holds for
        ' the field type default below.
        Select Case mFormDataMaint.NextOption.ToUpper
          Case "C"
            rdoClearNextForm.Checked = True
          Case "A"
            rdoAppendNextForm.Checked = True
          Case "F"
            rdoFreezeNextForm.Checked = True
        End Select

        Select Case mFormDataMaint.FieldTypeDefault.ToUpper
          Case "D"
            rdoFTDisplay.Checked = True
          Case "O"
            rdoFTOptional.Checked = True
          Case "P"
            rdoFTProcess.Checked = True
          Case "R"
            rdoFTRequired.Checked = True
        End Select

        MainForm.Text = "BELTEVAN Designer - " & mFormDataMaint.ToString
        SetDesignButton(True)
        If SetPreviewbtn Then
          SetPreviewButton(True)
        End If
        ApplyButton.Text = "Save"
        ' Reads mFormRedesigned before a full save clears it further down.
        If Not mFormRedesigned Then
          CancelButton.Text = "Exit"
        Else
          CancelButton.Text = "Cancel && Exit"
        End If
        ' Only a full save moves the Cancel cut-off. A field save keeps the older alias, so Cancel
        ' still deletes changes made since the last full save.
        If saveObject AndAlso Not FieldSave Then
          mLastSavedChangeAlias = mFormDataMaint.ChangeAlias
          mFieldEdits = False
          mFormRedesigned = False
        End If

        ' Navigation is offered only when the current form appears in mFormDataList under this
        ' name. An unsaved new form gets disabled buttons.
        Dim rowIndex As Integer = mFormDataList.Contains(mFormDataMaint.Name, "Unchanged")
        If rowIndex >= 0 Then
          SetPrevNext(True, -1)
        Else
          SetPrevNext(False, 0)
        End If
        ' Reloads and re-sorts the list after a new form's first save, so Prev/Next can include it
        ' from now on.
        If isNew Then
          mFormDataList = FormDataList.GetFormDataList
          mSortedList = New SortedBindingList(Of FormDataInfo)(mFormDataList)
          mSortedList.ApplySort("Name", System.ComponentModel.ListSortDirection.Ascending)
        End If
      End If
      ' Editing is reported again from here on, whether or not a rebind took place.
      mInDatabind = False
      ' Runs after every call that has a non-empty name, including cancels and rejected saves.
      If mFormDataMaint.Name.Length > 0 AndAlso FormDataDuplicate.Exists(mFormDataMaint.Name) Then
        MessageBox.Show("A duplicate of this form has been detected." & vbCrLf & vbCrLf & "We have been trying to detect & diagnose this problem. " & vbCrLf & _
                        "Please could you document what you have been doing and " & vbCrLf & _
                        "send us the xml document so we can correct the file for you.", "Duplicate Form Bug",
        MessageBoxButtons.OK, MessageBoxIcon.Stop)
      End If
    End Try
  End Sub

  ''' <summary>
  ''' Refuses while a design or preview client is connected and while the form is invalid. It then
  ''' saves without rebinding and closes only if the save left the object clean.
  ''' </summary>
  Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click
    Dim message As String = String.Empty
    If mClientThreadName.Length > 0 Then
      If mClientPreviewThreadName.Length > 0 Then
        message = "Close your Reflection Design & Preview Sessions before saving and closing this form"
      Else
        message = "Close your Reflection Design session before saving and closing this form"
      End If
    Else
      If mClientPreviewThreadName.Length > 0 Then
        message = "Close your Reflection Preview session before saving and closing this form"
      End If
    End If
    If message.Length > 0 Then
      MessageBox.Show(Me, message, "BELTEVAN Save & Close Form", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
      Exit Sub
    End If
    If Not mFormDataMaint.IsValid Then
      MessageBox.Show("Form is not valid: " & vbCrLf & mFormDataMaint.GetBrokenRules(), "BELTEVAN Designer Save Form",
                      MessageBoxButtons.OK, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button1)
      Exit Sub
    End If
    ' No rebind is needed because the screen closes straight after the save; a save that failed
    ' leaves the form dirty and the screen open.
    Using New StatusBusy("Saving...")
      RebindUI(True, False)
    End Using
    ' A save that failed leaves IsDirty set, so the window stays open for another attempt.
    If Not mFormDataMaint.IsDirty Then Close()
  End Sub

  ''' <summary>
  ''' Saves and rebinds so editing can continue, and the window stays open.
  ''' </summary>
  Private Sub ApplyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyButton.Click
    If Not mFormDataMaint.IsValid Then
      MessageBox.Show("Form is not valid: " & vbCrLf & mFormDataMaint.GetBrokenRules(), "BELTEVAN Designer Save Form",
                      MessageBoxButtons.OK, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button1)
      Exit Sub
    End If
    Using New StatusBusy("Saving...")
      RebindUI(True, True)
    End Using
  End Sub


  ''' <summary>
  ''' Refuses to close while any session client is connected. Otherwise it cancels uncommitted
  ''' edits, removes the stored changes newer than the last full save, and closes.
  ''' </summary>
  Private Sub CancelButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancelButton.Click
    Dim message As String = String.Empty
    If mClientThreadName.Length > 0 Then
      If mClientPreviewThreadName.Length > 0 Then
        message = "Close your Reflection Design & Preview Sessions before closing this form"
      Else
        message = "Close your Reflection Design session before closing this form"
      End If
    Else
      If mClientPreviewThreadName.Length > 0 Then
        message = "Close your Reflection Preview session before closing this form"
      End If
    End If
    If message.Length > 0 Then
      MessageBox.Show(Me, message, "BELTEVAN Close Form", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
      Exit Sub
    End If
    ' Neither saves nor rebinds, so the object's edits are cancelled and the controls are left
    ' detached just before the window closes.
    RebindUI(False, False)
    ' The loop deletes every entry that comes after the one matching mLastSavedChangeAlias. For
    ' example, with entries A, B, C, D and last saved alias B, C and D are deleted. If no entry
    ' matches, nothing is deleted.
    Dim changeList As FormChangeList = FormChangeList.GetChangeList(mFormDataMaint.Name)
    Dim isnewSave As Boolean = False
    For Each changeItem As FormDataInfo In changeList
      If isnewSave Then
        FormData.DeleteChanges(changeItem.ChangeAlias)
      End If
      If mLastSavedChangeAlias = changeItem.ChangeAlias Then
        isnewSave = True
      End If
    Next
    ' The pointer removed is the one for the form name and its last fully saved alias.
    FormDataRPCO.RemovePointer(mFormDataMaint.Name, mLastSavedChangeAlias)
    Close()
  End Sub

#End Region

#Region " Function Keys EVENT HANDLERS "

  ''' <summary>
  ''' Assigns each of keys 1 to 8 that the form does not yet have, so existing keys keep their data.
  ''' </summary>
  Private Sub btnAddFunctionKeys_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddFunctionKeys.Click
    Dim counter As Byte
    For counter = 1 To 8
      If Not mFormDataMaint.FunctionKeys.Contains(counter) Then
        mFormDataMaint.FunctionKeys.Assign(counter)
      End If
    Next
    SetFunctionKeyButtons()
  End Sub
  ''' <summary>
  ''' Removes keys 1 to 8 whether or not each one exists.
  ''' </summary>
  Private Sub btnRemoveFunctionKeys_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveFunctionKeys.Click
    Dim counter As Byte
    For counter = 1 To 8
      mFormDataMaint.FunctionKeys.Remove(counter)
    Next
    SetFunctionKeyButtons()
  End Sub

#End Region

#Region " Designer & Preview EVENT HANDLERS "

  ''' <summary>
  ''' A form with unsaved edits must be saved before a design session opens. After OK it is saved
  ''' and rebound with the preview button left unchanged.
  ''' </summary>
  Private Sub btnDesign_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDesign.Click
    If mFormDataMaint.IsDirty OrElse mFieldEdits Then
      Dim result As DialogResult = MessageBox.Show(Me, "To save your changes and continue to the Design mode, click 'OK'. " & vbCrLf &
          "To return to the form without saving your changes click 'Cancel'", "BELTEVAN save changes",
          MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
      If result <> DialogResult.OK Then
        Exit Sub
      End If
      ' SetPreviewbtn is False, so the preview button is left as it is. A form that is still dirty
      ' was not saved (invalid, or the save failed), so the design does not open.
      RebindUI(True, True, False, 0, False)
      If mFormDataMaint.IsDirty Then Exit Sub
    End If
    ' ShowDesignFormData is given the Id as text, but the design is generated from
    ' mFormDataMaint.Id directly.
    ShowDesignFormData(mFormDataMaint.Id.ToString)
  End Sub

  Private Sub btnPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPreviewLayout.Click
    ShowPreviewFormData(mFormDataMaint.Id)
  End Sub

  ''' <summary>
  ''' Maps the current form from its unsorted list row to its position in the sorted view, then
  ''' loads the form one position earlier. An index outside the view throws, and the Catch shows the
  ''' exception text.
  ''' </summary>
  Private Sub btnPrev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrev.Click
    Dim rowIndex As Integer = mFormDataList.Contains(mFormDataMaint.Name, "Unchanged")
    Dim listItem As FormDataInfo = mFormDataList.Item(rowIndex)
    Dim currentRow As Integer = mSortedList.IndexOf(listItem)
    Try
      currentRow -= 1
      Dim newFDM As FormDataMaintenance = FormDataMaintenance.GetFormData(mSortedList(currentRow).Id)
      ' When MainForm.CheckWinPart returns True for the new form, Exit Try leaves this window on
      ' its current form.
      If MainForm.CheckWinPart(newFDM) Then
        Exit Try
      End If
      ' The sorted position is passed so the buttons are set for the form being moved to. RebindUI
      ' then sets them again.
      SetPrevNext(True, currentRow)
      If currentRow >= 0 Then
        mFormDataMaint = newFDM
        RebindUI(False, True, False, newFDM.Id)
      End If
    Catch ex As Exception
      MessageBox.Show(Me, ex.ToString)
    End Try
  End Sub

  ''' <summary>
  ''' Same mapping as btnPrev_Click, one position later in the sorted view. Reading past the end of
  ''' the view throws before the Count test, and the Catch shows the exception text.
  ''' </summary>
  Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click
    Dim rowIndex As Integer = mFormDataList.Contains(mFormDataMaint.Name, "Unchanged")
    Dim listItem As FormDataInfo = mFormDataList.Item(rowIndex)
    Dim currentRow As Integer = mSortedList.IndexOf(listItem)
    Try
      currentRow += 1
      Dim newFDM As FormDataMaintenance = FormDataMaintenance.GetFormData(mSortedList(currentRow).Id)
      If MainForm.CheckWinPart(newFDM) Then
        Exit Try
      End If
      If currentRow < mFormDataList.Count Then
        mFormDataMaint = newFDM
        RebindUI(False, True, False, newFDM.Id)
      Else
        SetPrevNext(True, currentRow)
      End If
    Catch ex As Exception
      MessageBox.Show(Me, ex.ToString)
    End Try
  End Sub


#End Region

#Region " Center Labels button method "

  Private Sub btnCenterLabels_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCenterLabels.Click
    mFormDataMaint.FunctionKeys.CenterLabels()
  End Sub

#End Region

#Region " Remove parent - child from form"

  ''' <summary>
  ''' Once ReproducedFrom is cleared, SetDesignButton can enable Design for a saved form.
  ''' </summary>
  Private Sub btnRemoveParentChild_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveParentChild.Click
    mFormDataMaint.ReproducedFrom = String.Empty
    btnRemoveParentChild.Enabled = False
    SetDesignButton(True)
  End Sub
#End Region

#Region " set up the create ARB "

  Private Sub tabARB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabARB.Click
    setARBButtons()
  End Sub

  ''' <summary>
  ''' Generation needs the global ARB conversion list. When the form already has ARB items, the user
  ''' must confirm before GenerateARB runs, and any error it raises is shown as a message.
  ''' </summary>
  Private Sub btnGenARB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGenARB.Click
    Dim gObject As GlobalData = GlobalData.GetGlobalData
    If gObject.Globalarblist.Count = 0 Then
      MessageBox.Show("You need to generate the default ARB conversions before setting up the ARB for a form", "Generate ARB Error",
                      MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
      Exit Sub
    End If
    If mFormDataMaint.ARBItems.Count > 0 Then
      If MessageBox.Show("Generating the Application Ready Buffer (ARB) will delete all the existing fields." & vbCrLf &
                        "Click OK to generate the ARB, or cancel to return to the form without generating the ARB.", "Generate ARB",
                        MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Cancel Then
        Exit Sub
      End If
    End If
    Try
      mFormDataMaint.GenerateARB()
      setARBButtons()
    Catch ex As Exception
      MessageBox.Show(ex.Message, "Generate ARB Error",
                                      MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try

  End Sub

  ''' <summary>
  ''' Removing from the last index to the first keeps the indexes of the items not yet visited
  ''' valid.
  ''' </summary>
  Private Sub btnDelARB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelARB.Click
    Dim counter As Integer
    For counter = mFormDataMaint.ARBItems.Count - 1 To 0 Step -1
      mFormDataMaint.ARBItems.Remove(mFormDataMaint.ARBItems(counter))
    Next
    setARBButtons()
  End Sub

  ''' <summary>
  ''' Without global conversions, every ARB button but Delete is disabled. Otherwise Generate is
  ''' enabled only while the form has no items, and Delete only while it has some. Moving needs at
  ''' least two items, judged at the given or current row. With 4 items, row 0 enables only Down,
  ''' row 3 only Up, and rows 1 and 2 both.
  ''' </summary>
  Private Sub setARBButtons(Optional ByVal SelectedIndexSet As Boolean = False, Optional ByVal SelectedIndex As Integer = 0)
    Dim gObject As GlobalData = GlobalData.GetGlobalData
    If gObject.Globalarblist.Count <= 0 Then
      btnGenARB.Enabled = False
      btnMoveDownARB.Enabled = False
      btnMoveUpARB.Enabled = False
      btnAddARBField.Enabled = False
      btnAddARBFiller.Enabled = False
      btnDelARB.Enabled = True
      Exit Sub
    End If
    btnGenARB.Enabled = mFormDataMaint.ARBItems.Count = 0
    btnDelARB.Enabled = mFormDataMaint.ARBItems.Count > 0

    btnMoveDownARB.Enabled = False
    btnMoveUpARB.Enabled = False
    If mFormDataMaint.ARBItems.Count > 1 Then
      If Not SelectedIndexSet AndAlso dgvARBFields.CurrentRow IsNot Nothing Then
        SelectedIndex = dgvARBFields.CurrentRow.Index
      End If
      btnMoveUpARB.Enabled = Not SelectedIndex = 0
      btnMoveDownARB.Enabled = Not SelectedIndex = mFormDataMaint.ARBItems.Count - 1
    End If
  End Sub


  ''' <summary>
  ''' The row index comes from the event arguments, and mcurrentRow keeps it for the move buttons.
  ''' </summary>
  Private Sub dgvARBFields_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvARBFields.RowEnter
    setARBButtons(True, e.RowIndex)
    mcurrentRow = e.RowIndex
  End Sub

  ''' <summary>
  ''' Swaps with the row above, then moves the current cell there. That raises RowEnter, which
  ''' updates mcurrentRow and the buttons.
  ''' </summary>
  Private Sub btnMoveUpARB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMoveUpARB.Click
    SwopARBLines(mcurrentRow, mcurrentRow - 1)
    dgvARBFields.CurrentCell = dgvARBFields.Item(0, mcurrentRow - 1)
  End Sub

  Private Sub btnMoveDownARB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMoveDownARB.Click
    SwopARBLines(mcurrentRow + 1, mcurrentRow)
    dgvARBFields.CurrentCell = dgvARBFields.Item(0, mcurrentRow + 1)
  End Sub

  ''' <summary>
  ''' The items stay where they are in the list. Only their Id, Name, Convert, Length and OldName
  ''' values are exchanged, so the order of the two arguments does not affect the result.
  ''' </summary>
  Private Sub SwopARBLines(ByVal UpIndex As Integer, ByVal DownIndex As Integer)

    Dim item1 As FormARB = mFormDataMaint.ARBItems(UpIndex)
    Dim item2 As FormARB = mFormDataMaint.ARBItems(DownIndex)

    Dim holdId As Int16 = item1.Id
    Dim holdName As String = item1.Name
    Dim holdConvert As String = item1.Convert
    Dim holdLength As Int16 = item1.Length
    Dim holdOldname As String = item1.OldName

    With item1
      .Id = item2.Id
      .Name = item2.Name
      .Convert = item2.Convert
      .Length = item2.Length
      .OldName = item2.OldName
    End With
    With item2
      .Id = holdId
      .Name = holdName
      .Convert = holdConvert
      .Length = holdLength
      .OldName = holdOldname
    End With
    ' Lets queued UI messages run before the buttons are recomputed and the grid is repainted with
    ' the swapped values.
    System.Windows.Forms.Application.DoEvents()
    setARBButtons()
    dgvARBFields.Invalidate()
  End Sub

  ''' <summary>
  ''' A click in the delete column removes the ARB item at the grid's current row.
  ''' </summary>
  Private Sub dgvARBFields_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvARBFields.CellContentClick
    If dgvARBFields.Columns(e.ColumnIndex).Name = "dgvARBFieldDelete" Then
      Dim curIndex As Integer = dgvARBFields.CurrentRow.Index
      mFormDataMaint.ARBItems.RemoveAt(curIndex)
    End If

  End Sub

  ''' <summary>
  ''' Shows FieldSelect. On OK the chosen field is added as an ARB item, and the item's Convert and
  ''' Length are taken from the global conversions and the field. The dialog is disposed in the
  ''' Finally block whatever the outcome.
  ''' </summary>
  Private Sub btnAddARBField_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddARBField.Click
    Dim pSelect As New FieldSelect(mFormDataMaint)
    Dim gObject As GlobalData = GlobalData.GetGlobalData
    Dim assignedfield As Int32
    Dim convert As String
    Try
      If pSelect.ShowDialog = DialogResult.OK Then
        ' AssignField returns the index of the new item, which the With block below uses.
        assignedfield = mFormDataMaint.ARBItems.AssignField(pSelect.Field.Id, pSelect.Field.Name, False, False)
        With mFormDataMaint.ARBItems(assignedfield)
          convert = "CHAR"
          For Each gItem As GlobalARB In gObject.Globalarblist
            ' Convert defaults to CHAR. The first global entry with ConversionWay ScreenToApp whose
            ' ConversionFrom equals the field's type supplies ConversionTo. If no entry matches,
            ' CHAR stays.
            If gItem.ConversionWay = GlobalARB.ConvType.ScreenToApp Then
              If pSelect.Field.Type = gItem.ConversionFrom Then
                convert = gItem.ConversionTo
                Exit For
              End If
            End If
          Next
          .Convert = convert
          .Length = pSelect.Field.Length
        End With
      End If
    Catch ex As Exception
      MessageBox.Show(ex.Message, "Add ARB Field",
                                      MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
    Finally
      pSelect.Dispose()
    End Try

  End Sub

  ''' <summary>
  ''' Adds a filler ARB item, with 0 passed as the argument.
  ''' </summary>
  Private Sub btnAddARBFiller_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddARBFiller.Click
    mFormDataMaint.ARBItems.AssignFiller(0)
  End Sub

#End Region

#Region " util methods to handle reflection "

  ''' <summary>
  ''' The Invoke delegates are created before the handlers are attached, so they exist when the
  ''' first server event arrives. The design and preview handler sets can both be attached at the
  ''' same time, each filtering on its own thread name.
  ''' </summary>
  Private Sub AddDesignHandlers()
    mProcessScreenInput = New ProcessScreenInputDelegate(AddressOf ProcessScreenInput)
    mRemoveDesignHandlers = New RemoveDesignHandlersDelegate(AddressOf RemoveDesignHandlers)
    mCloseDesignReflection = New CloseReflectionDelegate(AddressOf CloseReflection)
    mDesignMessage = New DesignMessageDelegate(AddressOf DesignMessage)

    AddHandler MainForm.gTelnetServer.ClientConnected, AddressOf DesignClientConnected
    AddHandler MainForm.gTelnetServer.ClientDisConnected, AddressOf DesignClientDisConnected
    AddHandler MainForm.gTelnetServer.DataReceived, AddressOf DesignDataReceived
    AddHandler MainForm.gTelnetServer.CommandReceived, AddressOf DesignCommandReceived
    AddHandler MainForm.gTelnetServer.StatusUpdate, AddressOf DesignStatusUpdate

  End Sub

  ''' <summary>
  ''' Called when the design session closes or fails to open. Clearing the delegates after detaching
  ''' ends the design wiring until AddDesignHandlers runs again.
  ''' </summary>
  Private Sub RemoveDesignHandlers()

    RemoveHandler MainForm.gTelnetServer.ClientConnected, AddressOf DesignClientConnected
    RemoveHandler MainForm.gTelnetServer.ClientDisConnected, AddressOf DesignClientDisConnected
    RemoveHandler MainForm.gTelnetServer.DataReceived, AddressOf DesignDataReceived
    RemoveHandler MainForm.gTelnetServer.CommandReceived, AddressOf DesignCommandReceived
    RemoveHandler MainForm.gTelnetServer.StatusUpdate, AddressOf DesignStatusUpdate

    mProcessScreenInput = Nothing
    mRemoveDesignHandlers = Nothing
    mCloseDesignReflection = Nothing
    mDesignMessage = Nothing
  End Sub

  ''' <summary>
  ''' Preview counterpart of AddDesignHandlers. Both Close delegates point to CloseReflection, and
  ''' the argument passed through Invoke chooses the mode.
  ''' </summary>
  Private Sub AddPreviewHandlers()
    mRemovePreviewHandlers = New RemovePreviewHandlersDelegate(AddressOf RemovePreviewHandlers)
    mProcessPreviewInput = New ProcessPreviewInputDelegate(AddressOf ProcessPreviewInput)
    mClosePreviewReflection = New CloseReflectionDelegate(AddressOf CloseReflection)
    mPreviewMessage = New PreviewMessageDelegate(AddressOf PreviewMessage)

    AddHandler MainForm.gTelnetServer.ClientConnected, AddressOf PreviewClientConnected
    AddHandler MainForm.gTelnetServer.ClientDisConnected, AddressOf PreviewClientDisConnected
    AddHandler MainForm.gTelnetServer.DataReceived, AddressOf PreviewDataReceived
    AddHandler MainForm.gTelnetServer.CommandReceived, AddressOf PreviewCommandReceived
    AddHandler MainForm.gTelnetServer.StatusUpdate, AddressOf PreviewStatusUpdate

  End Sub
  ''' <summary>
  ''' Preview counterpart of RemoveDesignHandlers, called from CloseReflection and when the preview
  ''' fails to open.
  ''' </summary>
  Private Sub RemovePreviewHandlers()

    RemoveHandler MainForm.gTelnetServer.ClientConnected, AddressOf PreviewClientConnected
    RemoveHandler MainForm.gTelnetServer.ClientDisConnected, AddressOf PreviewClientDisConnected
    RemoveHandler MainForm.gTelnetServer.DataReceived, AddressOf PreviewDataReceived
    RemoveHandler MainForm.gTelnetServer.CommandReceived, AddressOf PreviewCommandReceived
    RemoveHandler MainForm.gTelnetServer.StatusUpdate, AddressOf PreviewStatusUpdate

    mProcessPreviewInput = Nothing
    mRemovePreviewHandlers = Nothing
    mClosePreviewReflection = Nothing
    mPreviewMessage = Nothing
  End Sub

  ''' <summary>
  ''' 'ShowFormData
  ''' </summary>
  ''' <param name="ID">the form id to be designed</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function ShowDesignFormData(ByVal ID As String) As Boolean
    ' The handlers are attached first so the session's connection is caught. On any exception the
    ' handlers are removed again and False is returned. On success the screen text waits in
    ' mOutToReflection until the client connects.
    AddDesignHandlers()
    Dim p As ScreenDesign
    Dim counter As Integer
    Try
      p = New ScreenDesign(mFormDataMaint.Id)
      ' Generates design output, as opposed to the True used for the preview.
      mOutToReflection = p.GenerateDesign(False)
      p = Nothing

      ' A copy of the text sent to the session is kept in Data\OutToScreen.txt beside the
      ' executable.
      mFileOut = Path.GetDirectoryName(Application.ExecutablePath) & "\Data\OutToScreen.txt"
      Dim fileStream As FileStream
      ' An existing file is truncated so that no text from an earlier, longer design remains.
      If File.Exists(mFileOut) Then
        fileStream = New FileStream(mFileOut, FileMode.Truncate, FileAccess.Write)
      Else
        fileStream = New FileStream(mFileOut, FileMode.OpenOrCreate, FileAccess.Write)
      End If
      ' Every character is written through a BinaryWriter that uses code page 28591 encoding.
      Dim bWriter As New BinaryWriter(fileStream, System.Text.Encoding.GetEncoding(28591))
      For counter = 0 To mOutToReflection.Length - 1
        bWriter.Write(mOutToReflection.Chars(counter))
      Next
      bWriter.Flush()
      bWriter.Close()
      fileStream.Close()
      fileStream.Dispose()

      ' Both sessions are set up the same way from the shared settings file in the Data folder.
      ' Only the caption and status text differ.
      mDesignRefl = New Session
      With mDesignRefl
        .OpenSettings(Path.GetDirectoryName(Application.ExecutablePath) & "\Data\BELTEVANSettings.r1w", Reflection1.Constants.rcSettings)
        .Caption = "BELTEVAN Designer - " & mFormDataMaint.Name
        .BlockMode = True
        .LocalEcho = False
        .FormatMode = False
        .InhibitHandshake = True
        .InhibitDC2 = True
        .Clear(64)
        .StatusBar = "Press Enter to save changes or Exit to discard changes"
        OpenReflection(True, .Caption)
      End With
    Catch ex As Exception
      MessageBox.Show(Me, ex.Message, "BELTEVAN Designer", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
      RemoveDesignHandlers()
      Return False
    End Try
    Return True
  End Function

  ''' <summary>
  ''' Any completed preview transmission closes the connection, and ClientDisConnected then closes
  ''' the preview Session.
  ''' </summary>
  Private Sub ProcessPreviewInput(ByVal sender As ThreadedClient)
    sender.CloseClientConnection()
  End Sub

  ''' <summary>
  ''' Runs on the UI thread once a complete design transmission has arrived. It strips the trailing
  ''' marker, saves a copy of the text to BackFromScreen.txt, and rebuilds the form's screen from
  ''' the text as a new saved FormData. It then updates child forms, rereads the editor and closes
  ''' the connection. A failed file write only warns and does not stop processing.
  ''' </summary>
  Private Sub ProcessScreenInput(ByVal sender As ThreadedClient, ByVal Data As StringBuilder)

    Me.Cursor = Cursors.WaitCursor
    If Data.Length > 0 Then
      ' Drops the code 30 end marker. A transmission made only of the marker leaves nothing to
      ' process.
      Data.Remove(Data.Length - 1, 1)
      If Data.Length > 0 Then

        Dim counter As Integer
        Try
          ' The path is stored in the field before writing, so an unknown-command message can name
          ' it.
          mBackFromReflection = Path.GetDirectoryName(Application.ExecutablePath) & "\Data\BackFromScreen.txt"
          Dim fileStream As FileStream
          If File.Exists(mBackFromReflection) Then
            fileStream = New FileStream(mBackFromReflection, FileMode.Truncate, FileAccess.Write)
          Else
            fileStream = New FileStream(mBackFromReflection, FileMode.Create, FileAccess.Write)
          End If
          Dim bWriter As New BinaryWriter(fileStream, System.Text.Encoding.GetEncoding(28591))
          For counter = 0 To Data.Length - 1
            bWriter.Write(Data.Chars(counter))
          Next
          bWriter.Flush()
          bWriter.Close()
          fileStream.Close()
          fileStream.Dispose()
        Catch
          MessageBox.Show(Me, "Could not write Reflection output to " & mBackFromReflection, "BELTEVAN Designer",
                                     MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End Try
        ' The busy status and cursor cover parsing, saving and child updates. The Finally block
        ' below restores the cursor on every path, including Exit Sub.
        Using status As New StatusBusy("Processing Screen Design...")
          Application.DoEvents()
          Try
            Dim newForm As FormData
            ' Loaded fresh from storage rather than taken from the edited object. Clearing the
            ' clone's screen items lets DeconstructScreen rebuild them from the received text,
            ' with oldForm as reference.
            Dim oldForm As FormData = FormData.GetFormData(mFormDataMaint.Id, False, True)

            newForm = oldForm.Clone
            newForm.LayoutChanging = True
            newForm.ScreenItems.Clear()
            ' Gives the rebuilt form a new change alias, so it is stored as a new change. Cancel
            ' can then delete it if it follows the last saved alias.
            newForm.SetChangeAlias()
            Dim parseObject As ScreenDesign = New ScreenDesign
            parseObject.DeconstructScreen(Data, newForm, oldForm)
            parseObject = Nothing
            If newForm IsNot Nothing Then
              If newForm.IsValid Then
                newForm = newForm.Save
              Else
                MessageBox.Show(newForm.GetBrokenRules, "BELTEVAN Design change",
                                        MessageBoxButtons.OK, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button1, MessageBoxOptions.ServiceNotification)
                ' An invalid rebuild is not saved. The connection stays open, and the buffer is
                ' not cleared here.
                Exit Sub
              End If
              Application.DoEvents()
              UpdateChildren()
              mFormRedesigned = True
              ' Sets the redesign flag, then rereads the saved form by Id into the editor. The
              ' preview button is left unchanged.
              RebindUI(False, True, True, newForm.Id, False)

              ' Closing the connection raises ClientDisConnected, which closes the design Session
              ' and removes its handlers.
              sender.CloseClientConnection()
            End If
          Catch ex As ScreenDesignException
            ' A parse error is shown inside the terminal session, and the connection stays open so
            ' the screen can be corrected and sent again.
            mDesignRefl.MsgBox(ex.Message, MsgBoxStyle.Exclamation, "BELTEVAN Designer")
            Dim sb As New System.Text.StringBuilder
            Dim Esc As Int16 = 27
            Dim Ampersand As Int16 = 38

            sb.Append(Chr(Esc) & "H")
            sb.Append(Chr(Esc) & Chr(Ampersand))
            sb.Append("a")
            sb.Append(ex.Position.ToString)
            sb.Append("c")
            sb.Append(ex.Line.ToString)
            sb.Append("Y")
            sender.SendData(sb.ToString)
          Catch ex As Exception
            ' Any other error is shown in the session without a reply sequence.
            mDesignRefl.MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "BELTEVAN Designer")
          Finally
            Me.Cursor = Cursors.Default
          End Try
        End Using
        ' Empties the shared buffer so the next transmission starts clean.
        Data.Remove(0, Data.Length)
      End If
    End If
  End Sub

  ''' <summary>
  ''' Children are looked up by the parent's name and are processed only if any exist.
  ''' </summary>
  Private Sub UpdateChildren()
    Dim children As FormDataList = FormDataList.GetFormsChildren(mFormDataMaint.Name)
    If children.Count > 0 Then
      ProcessChildForms(children)
    End If
  End Sub

  ''' <summary>
  ''' Rebuilds each child's screen from the freshly saved parent. Text comes from the parent, and
  ''' each field keeps the child's own settings when the child has a field with the same alias.
  ''' Fields found only in the child are kept but marked logically deleted, and ARB items whose
  ''' field is gone or logically deleted become FILLER. Each child is saved if valid, and its broken
  ''' rules are shown otherwise.
  ''' </summary>
  Private Sub ProcessChildForms(ByVal children As FormDataList)
    Dim parentForm As FormData = FormData.GetFormData(mFormDataMaint.Id, False, False)
    For Each child As FormDataInfo In children
      Using status As New StatusBusy("Processing child " & child.Name)
        Application.DoEvents()
        ' newChild is cleared and refilled, while cloneChild keeps the child's original screen
        ' items for matching.
        Dim newChild As FormData = FormData.GetFormData(child.Id, False, True)
        Dim cloneChild As FormData = newChild.Clone

        If newChild IsNot Nothing Then
          ' Field Id ceiling, buffer length and height follow the parent.
          newChild.MaxFieldId = parentForm.MaxFieldId
          newChild.FormBufferLength = parentForm.FormBufferLength
          newChild.Height = parentForm.Height
          newChild.ScreenItems.Clear()
          For Each parentItem As FormItem In parentForm.ScreenItems
            ' Items of type "T" are text, and every other type is copied as a field.
            If parentItem.ItemType = "T" Then
              AddTextItem(parentItem, newChild, cloneChild)
            Else
              AddFieldItem(parentItem, newChild, cloneChild, False)
            End If
          Next
          ' After the parent's items are copied, a child field whose Id is not among them is
          ' re-added from the child's clone as logically deleted.
          For Each childItem As FormItem In cloneChild.ScreenItems
            If childItem.ItemType = "F" Then
              Dim parentField As FormItem = newChild.ScreenItems.GetItem(childItem.FormField.Id)
              If parentField Is Nothing Then
                AddFieldItem(childItem, newChild, cloneChild, True)
              End If
            End If
          Next
          ' check the arbitems vs the screenitems
          ' if the screen item is not there then set to filler 
          For Each arbItem As FormARB In newChild.ARBItems
            If arbItem.Name = "FILLER" Then
              Continue For
            End If
            ' Each named ARB item is matched to a screen field by its Id.
            Dim screenField As FormItem = newChild.ScreenItems.GetItem(arbItem.Id)
            ' previousName uses the screen field's name when the field still exists but is
            ' logically deleted, and otherwise the ARB item's own name.
            If screenField Is Nothing OrElse screenField.FormField.LogicallyDeleted Then
              Dim previousName As String = arbItem.Name
              If screenField IsNot Nothing Then
                previousName = screenField.FormField.Name
              End If
              ' Turning the item into a filler keeps its place in the buffer while releasing the
              ' field. Its old name is kept in OldName.
              arbItem.Name = "FILLER"
              arbItem.OldName = previousName
              arbItem.Convert = "CHAR"
              arbItem.Id = 0
            End If
          Next
        End If
        ' Each child is validated and saved separately, so one invalid child does not stop the
        ' others.
        If Not newChild.IsValid Then
          MessageBox.Show(newChild.BrokenRulesCollection.ToString())
        Else
          newChild = newChild.Save
        End If
      End Using
    Next

  End Sub

  ''' <summary>
  ''' Adds a text item to the child at the parent text's position and copies its text and display
  ''' attributes.
  ''' </summary>
  Private Sub AddTextItem(ByVal ParentItem As FormItem, ByVal childForm As FormData, ByVal cloneForm As FormData)
    Dim fi As Integer = childForm.ScreenItems.AssignText(ParentItem.FormText.X, ParentItem.FormText.Y)
    With childForm.ScreenItems(fi).FormText
      .Text = ParentItem.FormText.Text
      .Inverse = ParentItem.FormText.Inverse
      .Underline = ParentItem.FormText.Underline
      .Halfbright = ParentItem.FormText.Halfbright
      .Blink = ParentItem.FormText.Blink
      .Graphic = ParentItem.FormText.Graphic
    End With

  End Sub

  ''' <summary>
  ''' Adds a field at the parent field's position under the parent's alias. Name is first set from
  ''' the parent and then set again in whichever branch applies.
  ''' </summary>
  Private Sub AddFieldItem(ByVal ParentItem As FormItem, ByVal childForm As FormData, ByVal cloneForm As FormData, ByVal LogicallyDeleted As Boolean)
    Dim ls As Integer
    Dim fi As Integer = childForm.ScreenItems.AssignField(ParentItem.FormField.X, ParentItem.FormField.Y, ParentItem.FormField.Alias, _
                                                           False, False, False)
    ' Matching against the child's own field is by alias, not by Id. Id, Box, TransmitOnly and
    ' Length always come from the parent, even when a match is found.
    Dim cloneField As FormItem = cloneForm.ScreenItems.GetItem(ParentItem.FormField.Alias)
    With childForm.ScreenItems(fi).FormField
      .Id = ParentItem.FormField.Id
      .Name = ParentItem.FormField.Name
      .Box = ParentItem.FormField.Box
      .TransmitOnly = ParentItem.FormField.TransmitOnly
      .Length = ParentItem.FormField.Length
      .LogicallyDeleted = LogicallyDeleted
      ' With a matching child field, the child's name, attributes, type, security, process
      ' settings and process-spec lines are kept. Otherwise they come from the parent.
      If cloneField IsNot Nothing Then
        .Name = cloneField.FormField.Name
        .ProcessSpecField = cloneField.FormField.ProcessSpecField
        .ProcessSpecFinish = cloneField.FormField.ProcessSpecFinish
        .ProcessSpecInit = cloneField.FormField.ProcessSpecInit
        .Blink = cloneField.FormField.Blink
        .Display = cloneField.FormField.Display
        .FieldOptional = cloneField.FormField.FieldOptional
        .Halfbright = cloneField.FormField.Halfbright
        .Init = cloneField.FormField.Init
        .Required = cloneField.FormField.Required
        .Security = cloneField.FormField.Security
        .Type = cloneField.FormField.Type
        .Underline = cloneField.FormField.Underline
        .Inverse = cloneField.FormField.Inverse
        .Process = cloneField.FormField.Process
        ' Each process-spec line is assigned by its LineNumber, and its Ascii is copied at the
        ' same index ls.
        For ls = 0 To cloneField.FormField.Procspeclist.Count - 1
          .Procspeclist.Assign(cloneField.FormField.Procspeclist(ls).LineNumber)
          .Procspeclist(ls).Ascii = cloneField.FormField.Procspeclist(ls).Ascii
        Next
      Else
        .Name = ParentItem.FormField.Name
        .ProcessSpecField = ParentItem.FormField.ProcessSpecField
        .ProcessSpecFinish = ParentItem.FormField.ProcessSpecFinish
        .ProcessSpecInit = ParentItem.FormField.ProcessSpecInit
        .Blink = ParentItem.FormField.Blink
        .Display = ParentItem.FormField.Display
        .FieldOptional = ParentItem.FormField.FieldOptional
        .Halfbright = ParentItem.FormField.Halfbright
        .Init = ParentItem.FormField.Init
        .Required = ParentItem.FormField.Required
        .Security = ParentItem.FormField.Security
        .Type = ParentItem.FormField.Type
        .Underline = ParentItem.FormField.Underline
        .Inverse = ParentItem.FormField.Inverse
        .Process = ParentItem.FormField.Process
        For ls = 0 To ParentItem.FormField.Procspeclist.Count - 1
          .Procspeclist.Assign(ParentItem.FormField.Procspeclist(ls).LineNumber)
          .Procspeclist(ls).Ascii = ParentItem.FormField.Procspeclist(ls).Ascii
        Next
      End If
    End With
  End Sub

  Private Sub FunctionKeysDataGridView_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
  End Sub

  ''' <summary>
  ''' Acts only for a grid whose Name matches this literal and for a row in range. In columns 1 and
  ''' 2, a value longer than 8 characters is shown and marked with an error.
  ''' </summary>
  Private Sub dgv_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvFunctionKeys.DataError
    Dim dgv As DataGridView = CType(sender, DataGridView)
    If dgv.Name = "FunctionKeysDataGridView" AndAlso e.RowIndex >= 0 AndAlso e.RowIndex < dgv.Rows.Count Then
      Select Case e.ColumnIndex
        Case 1, 2
          If dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString().Length > 8 Then
            MessageBox.Show(Me, dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString(), "BELTEVAN Designer", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = "Label cannot be more than 8 characters"
          End If
      End Select
    End If
  End Sub

  ''' <summary>
  ''' Column 0 of the fields grid opens the field editor for the field number in that row. The
  ''' header row, index -1, is ignored, and nothing opens while a design session has field editing
  ''' disabled.
  ''' </summary>
  Private Sub dgvFields_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvFields.CellContentClick
    If e.ColumnIndex = 0 Then
      If Not mEnableFieldEditing Then
        MessageBox.Show("Please close the Design Screen before viewing the fields", "Field Editing", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Exit Sub
      End If
      If e.RowIndex > -1 Then
        Dim fieldNo As Int16 = dgvFields.Rows(e.RowIndex).Cells(0).Value
        Dim field As FormField = mFormDataMaint.Fields.GetItem(fieldNo)
        If field IsNot Nothing Then
          MainForm.ShowEditField(mFormDataMaint, field, Me, 0, 0, "")
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' 'ShowFormData
  ''' </summary>
  ''' <param name="ID">the form id to be previewed</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function ShowPreviewFormData(ByVal ID As String) As Boolean
    ' Same sequence as ShowDesignFormData but with preview output and no file copy. The ID
    ' argument is not used, as the Id is read from mFormDataMaint.
    AddPreviewHandlers()
    Try
      Dim p As New ScreenDesign(mFormDataMaint.Id)
      mOutToReflection = p.GenerateDesign(True)
      mPreviewRefl = New Session
      With mPreviewRefl
        .OpenSettings(Path.GetDirectoryName(Application.ExecutablePath) & "\Data\BELTEVANSettings.r1w", Reflection1.Constants.rcSettings)
        .Caption = "BELTEVAN Previewer - " & mFormDataMaint.Name
        .BlockMode = True
        .LocalEcho = False
        .FormatMode = False
        .InhibitHandshake = True
        .InhibitDC2 = True
        .Clear(64)
        .StatusBar = "Press Exit to close Reflection session"
        OpenReflection(False, .Caption)
      End With
    Catch ex As Exception
      MessageBox.Show(Me, ex.Message, "BELTEVAN Designer", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
      RemovePreviewHandlers()
      Return False
    End Try
    Return True
  End Function

  ''' <summary>
  ''' DesignMode chooses which session closes. Save, Apply, Cancel and navigation are enabled again
  ''' only when the other session is also closed. The Session reference is cleared even if
  ''' Disconnect throws, and the handlers are always removed in the Finally block.
  ''' </summary>
  Private Sub CloseReflection(ByVal DesignMode As Boolean)
    If DesignMode Then
      Try
        SetDesignButton(True)
        setFormFieldEditable(True)
        ' Design close re-enables field editing itself above, so here DesignMode True also
        ' restores it through SetReflectionButtons.
        If mPreviewRefl Is Nothing Then
          SetReflectionButtons(True, True)
        End If
        If Not mDesignRefl Is Nothing Then
          Try
            mDesignRefl.Visible = False
            mDesignRefl.Disconnect()
          Finally
            ' Clearing the reference here keeps later checks of mDesignRefl Is Nothing accurate
            ' even after a failed disconnect.
            mDesignRefl = Nothing
          End Try
        End If
      Finally
        RemoveDesignHandlers()
      End Try
    Else
      Try
        SetPreviewButton(True)
        If mDesignRefl Is Nothing Then
          SetReflectionButtons(True, False)
        End If
        If Not mPreviewRefl Is Nothing Then
          Try
            mPreviewRefl.Visible = False
            mPreviewRefl.Disconnect()
          Finally
            mPreviewRefl = Nothing
          End Try
        End If
      Finally
        RemovePreviewHandlers()
      End Try

    End If
  End Sub

  ''' <summary>
  ''' Locks the editor's save, close and navigation buttons, and for a design also field editing and
  ''' the Design button. Then the Session is shown and its window is raised by caption.
  ''' </summary>
  Private Sub OpenReflection(ByVal DesignMode As Boolean, ByVal WindowCaption As String)
    SetReflectionButtons(False, DesignMode)
    If DesignMode Then
      SetDesignButton(False)
      mDesignRefl.Visible = True
      mDesignRefl.Activate()
    Else
      SetPreviewButton(False)
      mPreviewRefl.Visible = True
      mPreviewRefl.Activate()
    End If
    WinAPI.SetWindowToTop(WindowCaption)
  End Sub

  ''' <summary>
  ''' Save, Apply and Cancel follow Enabled directly. Navigation goes through SetPrevNext, which can
  ''' still keep it disabled.
  ''' </summary>
  Private Sub SetReflectionButtons(ByVal Enabled As Boolean, ByVal DesignMode As Boolean)
    SaveButton.Enabled = Enabled
    ApplyButton.Enabled = Enabled
    CancelButton.Enabled = Enabled
    If DesignMode Then
      setFormFieldEditable(Enabled)
    End If
    SetPrevNext(Enabled, -1)
  End Sub

  ''' <summary>
  ''' Also sets mEnableFieldEditing, which the fields grid checks before opening the field editor.
  ''' </summary>
  Private Sub setFormFieldEditable(ByVal Enabled As Boolean)
    grpDefaults.Enabled = Enabled
    grpNextOption.Enabled = Enabled
    grpRepeatOption.Enabled = Enabled
    NameTextBox.Enabled = Enabled
    mEnableFieldEditing = Enabled
    tabFormData.Enabled = Enabled
  End Sub

#End Region

#Region " set up the screen data "
  ''' <summary>
  ''' Disables both navigation buttons without any further checks, and is used when an edit is
  ''' recorded.
  ''' </summary>
  Private Sub SetPrevNext()
    btnNext.Enabled = False
    btnPrev.Enabled = False
  End Sub
  ''' <summary>
  ''' Navigation stays disabled while any session client is attached or the form has unsaved, edited
  ''' or redesigned state, and the reason is written to the console. Otherwise index -1 means "look
  ''' up the current form's sorted position". For 5 forms, index 4 disables Next, index 0 disables
  ''' Prev, and index 2 leaves both enabled.
  ''' </summary>
  Private Sub SetPrevNext(ByVal Enabled As Boolean, ByVal index As Integer)
    If mClientPreviewThreadName.Length > 0 OrElse mClientThreadName.Length > 0 OrElse
    mFormDataMaint.IsDirty OrElse mFieldEdits OrElse mFormRedesigned Then
      Console.WriteLine("mClientPreviewThreadName.Length: " & mClientPreviewThreadName.Length)
      Console.WriteLine("mClientThreadName.Length: " & mClientThreadName.Length)
      Console.WriteLine("mFormDataMaint.IsDirty: " & mFormDataMaint.IsDirty)
      Console.WriteLine("mFieldEdits:" & mFieldEdits)
      Console.WriteLine("mFormRedesigned: " & mFormRedesigned)
      btnNext.Enabled = False
      btnPrev.Enabled = False
      Exit Sub
    End If
    btnNext.Enabled = Enabled
    btnPrev.Enabled = Enabled

    If Enabled Then
      If index = -1 Then
        Dim rowIndex As Integer = mFormDataList.Contains(mFormDataMaint.Name, "Unchanged")
        Dim listItem As FormDataInfo = mFormDataList.Item(rowIndex)
        index = mSortedList.IndexOf(listItem)
      End If
      ' The sorted view wraps mFormDataList, so both share the same Count.
      If index >= mFormDataList.Count - 1 Then
        btnNext.Enabled = False
      End If
      If index <= 0 Then
        btnPrev.Enabled = False
      End If
    End If
  End Sub

  ''' <summary>
  ''' Clicking one radio raises CheckedChanged for the radio unchecked and for the one checked. Only
  ''' the checked one sets the group's Tag, but each call records an edit unless binding is in
  ''' progress.
  ''' </summary>
  Private Sub FieldTypeDefaultCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoFTDisplay.CheckedChanged, rdoFTOptional.CheckedChanged, rdoFTProcess.CheckedChanged, rdoFTRequired.CheckedChanged
    Dim RadioButton As RadioButton = CType(sender, RadioButton)
    If RadioButton.Checked Then
      grpDefaults.Tag = RadioButton.Tag
    End If
    FormDataUpdated(True)
  End Sub
  Private Sub NextFormCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoClearNextForm.CheckedChanged, rdoAppendNextForm.CheckedChanged, rdoFreezeNextForm.CheckedChanged
    Dim RadioButton As RadioButton = CType(sender, RadioButton)
    If RadioButton.Checked Then
      grpNextOption.Tag = RadioButton.Tag
    End If
    FormDataUpdated(True)
  End Sub
  Private Sub RepeatCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoNoRepeat.CheckedChanged, rdoRepeatAppending.CheckedChanged, rdoRepeatOverlaying.CheckedChanged
    Dim RadioButton As RadioButton = CType(sender, RadioButton)
    If RadioButton.Checked Then
      grpRepeatOption.Tag = RadioButton.Tag
    End If
    FormDataUpdated(True)
  End Sub
#End Region

#Region " windows form data & events "

  ''' <summary>
  ''' Edit permission is checked again whenever the current principal changes.
  ''' </summary>
  Private Sub FormDataEdit_CurrentPrincipalChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.CurrentPrincipalChanged
    ApplyAuthorizationRules()
  End Sub

  ''' <summary>
  ''' SetReflectionButtons also sets these three buttons, so opening or closing a session replaces
  ''' what this sets.
  ''' </summary>
  Private Sub ApplyAuthorizationRules()
    ' get data from business layer
    Dim CanEdit As Boolean = FormData.CanEditObject
    ' set edit state
    SaveButton.Enabled = CanEdit
    ApplyButton.Enabled = CanEdit
    CancelButton.Enabled = CanEdit
  End Sub

  Private Sub FormDataEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    ' Under Mono the combo box can select its first entry when MainForm places this window, after
    ' the binding has shown the next form, so the binding reads the value again.
    ComboFormDataListComboBox.DataBindings("SelectedValue").ReadValue()
  End Sub

  ''' <summary>
  ''' Drops references to the binding sources and business objects when the window is disposed.
  ''' </summary>
  Private Sub FormDataEdit_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
    FormDataBindingSource = Nothing
    ComboFormDataListBindingSource = Nothing
    mComboFormdata = Nothing
    mFormDataMaint = Nothing
  End Sub

#End Region

#Region " set up a new form "

  ''' <summary>
  ''' Add is offered only when the form has no function keys. Remove and Center Labels are offered
  ''' only when it has some.
  ''' </summary>
  Private Sub SetFunctionKeyButtons()
    Dim funkeyenabled As Boolean = mFormDataMaint.FunctionKeys.Count > 0
    btnAddFunctionKeys.Enabled = Not funkeyenabled
    btnRemoveFunctionKeys.Enabled = funkeyenabled
    btnCenterLabels.Enabled = funkeyenabled
  End Sub

  ''' <summary>
  ''' Design can open only for a saved form that is not reproduced from another. The button is
  ''' disabled first, so Enabled can only switch it on under those conditions.
  ''' </summary>
  Private Sub SetDesignButton(ByVal Enabled As Boolean)
    btnDesign.Enabled = False
    If Not mFormDataMaint.IsNew AndAlso mFormDataMaint.ReproducedFrom.Length = 0 Then
      btnDesign.Enabled = Enabled
    End If
  End Sub

  ''' <summary>
  ''' Preview needs a saved form. New forms keep the button disabled.
  ''' </summary>
  Private Sub SetPreviewButton(ByVal Enabled As Boolean)
    btnPreviewLayout.Enabled = False
    If Not mFormDataMaint.IsNew Then
      btnPreviewLayout.Enabled = Enabled
    End If
  End Sub

  ''' <summary>
  ''' Shared setup for the constructors that receive an object. It binds the object, sets the radios
  ''' and buttons, and records the starting ChangeAlias as Cancel's cut-off.
  ''' </summary>
  Private Sub SetUpNewForm(ByVal FDM As FormDataMaintenance)
    ' Kept True until the end, so the radio changes below are not recorded as edits.
    mInDatabind = True
    mFormDataMaint = FDM
    ' Sorted here rather than at field initialisation. Prev/Next depend on this name order.
    mSortedList.ApplySort("Name", System.ComponentModel.ListSortDirection.Ascending)
    mComboFormdata = ComboFormDataList.GetFormDataList

    mLastSavedChangeAlias = mFormDataMaint.ChangeAlias
    FormDataBindingSource.DataSource = mFormDataMaint
    ' Mono drops a child source's member while the form has no object yet, so it is named here.
    FieldsBindingSource.DataMember = "Fields"
    FunctionKeysBindingSource.DataMember = "FunctionKeys"
    ARBFieldsBindingSource.DataMember = "ARBItems"
    ComboFormDataListBindingSource.DataSource = mComboFormdata
    ' Only a new form can have its name edited. Its Apply button reads "Add Form" until RebindUI
    ' renames it "Save".
    NameTextBox.ReadOnly = Not mFormDataMaint.IsNew
    If mFormDataMaint.IsNew Then

      ApplyButton.Text = "Add Form"
    End If
    ' An unknown Repeat value is shown and no Repeat radio is set. Unknown next option and field
    ' type values leave their radios unchanged.
    Select Case mFormDataMaint.Repeat.ToUpper
      Case "N"
        rdoNoRepeat.Checked = True
      Case "A"
        rdoRepeatAppending.Checked = True
      Case "R"
        rdoRepeatOverlaying.Checked = True
      Case Else
        MessageBox.Show(Me, mFormDataMaint.Repeat, "BELTEVAN Designer", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
    End Select
    Select Case mFormDataMaint.NextOption.ToUpper
      Case "C"
        rdoClearNextForm.Checked = True
      Case "A"
        rdoAppendNextForm.Checked = True
      Case "F"
        rdoFreezeNextForm.Checked = True
    End Select
    Select Case mFormDataMaint.FieldTypeDefault.ToUpper
      Case "D"
        rdoFTDisplay.Checked = True
      Case "O"
        rdoFTOptional.Checked = True
      Case "P"
        rdoFTProcess.Checked = True
      Case "R"
        rdoFTRequired.Checked = True
    End Select

    SetFunctionKeyButtons()
    SetDesignButton(True)
    SetPreviewButton(True)
    setARBButtons()
    ' The remove button is enabled only when the form records a ReproducedFrom value.
    btnRemoveParentChild.Enabled = Not mFormDataMaint.ReproducedFrom.Length = 0
    ApplyAuthorizationRules()
    ' As in RebindUI, navigation is offered only when the form is found in the list by name.
    Dim rowIndex As Integer = mFormDataList.Contains(mFormDataMaint.Name, "Unchanged")
    If rowIndex >= 0 Then
      SetPrevNext(True, -1)
    Else
      SetPrevNext(False, 0)
    End If
    mInDatabind = False
  End Sub


#End Region

#Region " Additional form methods "

  ''' <summary>
  ''' Runs whenever the edited object's Name changes, and only acts when the lookup reports an
  ''' existing form that is logically deleted. OK reinstates that form and closes this window
  ''' without saving. Cancel runs the full Cancel path, which reverts edits, deletes later changes
  ''' and closes.
  ''' </summary>
  Private Sub DeletedFormExists(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles mFormDataMaint.PropertyChanged
    If e.PropertyName = "Name" Then
      Dim isDeleted As Boolean = False
      ' DeletedFormExists reports through its ByRef isDeleted argument whether the existing form
      ' is logically deleted.
      If FormDataCO.DeletedFormExists(mFormDataMaint.Name, isDeleted) Then
        If isDeleted Then
          If MessageBox.Show(Me, "Form exists but has been deleted. " & vbCrLf & vbCrLf & "Click OK to reinstate existing form and then select edit form, or " & vbCrLf & _
                        "click cancel and compile forms file to remove logically deleted forms", "BELTEVAN Designer New Form Name",
                        MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.OK Then
            UndeleteForm()
            Me.Close()
          Else
            ' The Cancel path still refuses to close while a session client is connected.
            CancelButton_Click(sender, e)
          End If
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' The form is reinstated under the name shown in NameTextBox, not the name stored on the object.
  ''' </summary>
  Private Sub UndeleteForm()
    UndeleteFormData.ReinstateForm(NameTextBox.Text)
  End Sub

#End Region

End Class
