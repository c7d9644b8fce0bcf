''' <summary>
''' Holds the comarea structure that is handed ByRef to the BELTEVAN.dll entry points declared in
''' EZVC, together with the error text read back from the library. The constructor gives every
''' comarea field a starting value. VPlusComarea exposes the structure so those routines can be
''' called with it and write EVStatus into it. GoodCall then tests that status and, on failure,
''' fills ErrorMessage through VERRMSG. ResetStatus puts the status back to good before the next
''' call.
''' </summary>
Public Class CFunctions
    ' Length of the error message buffer read from the library
    Public Const ErrorMessageLen As Integer = 86
    ''' <summary>
    ''' Shared state: BELTEVANStatus, GoodCall and ResetStatus all read or write its EVStatus.
    ''' </summary>
    Private mEZVC As BELTEVAN_VPLUS_COMAREA
    ''' <summary>
    ''' Cleared and refilled in place rather than replaced, so one builder serves every message.
    ''' </summary>
    Private mErrorMessage As New System.Text.StringBuilder
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=15)> _
    Private mBELTEVANLibraryVersion As String = String.Empty
    Public Property VPlusComarea() As BELTEVAN_VPLUS_COMAREA
        Get
            Return mEZVC
        End Get
        Set(ByVal Value As BELTEVAN_VPLUS_COMAREA)
            ' Assigns only when Equals reports a different value.
            If Not mEZVC.Equals(Value) Then
                mEZVC = Value
            End If
        End Set
    End Property

    Public Property ErrorMessage() As String
        Get
            Return mErrorMessage.ToString
        End Get
        Set(ByVal Value As String)
            If Not mErrorMessage.Equals(Value) Then
                ' Empties the builder first so it holds only the new text, not the old text with
                ' the new appended.
                mErrorMessage.Remove(0, mErrorMessage.Length)
                mErrorMessage.Append(Value)
            End If
        End Set
    End Property

    Public ReadOnly Property BELTEVANStatus() As Short
        Get
            Return CShort(mEZVC.EVStatus)
        End Get
    End Property

    Public Sub New()
        mEZVC.EVStatus = Status.GoodVStatus
        mEZVC.Language = 0
        mEZVC.AreaLen = 60
        mEZVC.Filler1 = 0
        mEZVC.Mode = 0
        mEZVC.LastKey = LastKey.EnterKey
        mEZVC.NumErrs = 0
        mEZVC.WindowEnh = 0
        mEZVC.MultiUsage = 0
        mEZVC.LabelOption = 0
        ' Fixed-length name fields start as 15 spaces rather than empty strings.
        mEZVC.CFName = Space(15)
        mEZVC.Filler2 = Space(1)
        mEZVC.NFName = Space(15)
        mEZVC.Filler3 = Space(1)
        mEZVC.RepeatApp = 0
        mEZVC.FreezeApp = 0
        mEZVC.CFNumLines = 0
        mEZVC.DBufLen = 0
        ' The only field not set to a constant; the trace level comes from the registry value
        ' BELTEVAN_Trace_Level.
        mEZVC.BELTEVANTraceMode = RegistryFunctions.GetShort("RegistryData", "BELTEVAN_Trace_Level", "")
        mEZVC.LookAhead = 0
        mEZVC.DeleteFlag = 0
        mEZVC.ShowControl = 0
        mEZVC.Filler5 = 0
        mEZVC.PrintFilNum = 0
        mEZVC.FilErrNum = 0
        mEZVC.ErrFilNum = 0
        mEZVC.FormStoreSize = 4
        mEZVC.ScreenMaintenance = 2
        mEZVC.Filler7 = 0
        mEZVC.Filler8 = 0
        mEZVC.NumRecs = 0
        mEZVC.RecNum = 0
        mEZVC.Filler10 = 0
        mEZVC.TermFNum = 0
        mEZVC.Filler11 = 0
        mEZVC.Filler12 = 0
        mEZVC.Filler13 = 0
        mEZVC.Filler14 = 0
        mEZVC.Retries = 0
        mEZVC.TermOptions = 0
        mEZVC.Environ = 0
        mEZVC.ReadTimer = 0
        mEZVC.Identifier = 0
        mEZVC.LabelInfo = 0
    End Sub
    ' Sets Filler9 to 0 without strict type conversion
    Public Sub SetFiller9()
        mEZVC.Filler9 = 0
    End Sub

    Public Function GetLibraryVersion() As String
        Dim Version As Byte()
        Dim VerLen As Integer = 15
        ReDim Version(VerLen)
        Dim sb As New System.Text.StringBuilder
        Try
            ' Zeroes the buffer so any byte the library leaves unwritten becomes Chr(0) in the
            ' result.
            For i As Integer = 0 To VerLen - 1
                Version(i) = 0
            Next i

            ' VerLen is passed ByRef, so the library can change it, and the loop below reads the
            ' length it leaves; format 0 is requested.
            EZVC.library_version(0, Version, VerLen)
            With sb
                For i As Integer = 0 To VerLen - 1
                    ' Each byte maps to one character, so 15 bytes yield a 15-character string,
                    ' including any zero bytes.
                    .Append(Chr(Version(i)))
                Next
            End With
            Return sb.ToString
        Catch ex As Exception
            Throw
        End Try

    End Function

    ' Collects the error message from the library when the call failed.
    Public Function GoodCall() As Boolean
        ' A good status returns early and leaves ErrorMessage untouched, so text from an earlier
        ' failure stays readable.
        If mEZVC.EVStatus = Status.GoodVStatus Then
            Return True
        End If
        Dim actualLen As Integer = 0
        Dim bytes(ErrorMessageLen) As Byte
        For i As Integer = 0 To ErrorMessageLen - 1
            bytes(i) = 0
        Next
        If mErrorMessage.Length > 0 Then
            mErrorMessage.Remove(0, mErrorMessage.Length)
        End If
        ' The comarea is passed so the library can choose the message for its status; actualLen
        ' says how many bytes were written, e.g. 20 means only bytes 0 to 19 are appended.
        EZVC.VERRMSG(mEZVC, bytes, ErrorMessageLen, actualLen)
        For i As Integer = 0 To actualLen - 1
            mErrorMessage.Append(Chr(bytes(i)))
        Next i
        Return False
    End Function

    Public Sub ResetStatus()
        ' After this, GoodCall returns True until a library call writes a new status.
        mEZVC.EVStatus = Status.GoodVStatus
    End Sub
End Class
