Imports System.Runtime.InteropServices
Imports JalreNor.Library.RegistryFunctions

''' <summary>
''' Wraps one communication area for BELTEVAN.dll calls and keeps the last error text read from the
''' library.
''' </summary>
Public Class CFunctions
    Inherits Object

    ''' <summary>
    ''' Buffer capacity passed to VERRMSG; GoodCall clears this many bytes before each call.
    ''' </summary>
    Public Const ErrorMessageLen As Integer = 86

    Private mEZVC As BELTEVAN_VPLUS_COMAREA
    Private mErrorMessage As New Text.StringBuilder
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=15)> _
    Private mBELTEVANLibraryVersion As String = String.Empty

    Public Property VPlusComarea() As BELTEVAN_VPLUS_COMAREA
        Get
            Return mEZVC
        End Get
        Set(ByVal Value As BELTEVAN_VPLUS_COMAREA)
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
                mErrorMessage.Remove(0, mErrorMessage.Length)
                mErrorMessage.Append(Value)
            End If
        End Set
    End Property

    Public ReadOnly Property BELTEVANStatus() As Short
        Get
            Return CType(mEZVC.EVStatus, Short)
        End Get
    End Property

    ''' <summary>
    ''' Every field gets an explicit value before the area reaches the library. Only the trace level
    ''' comes from outside, read from registry data.
    ''' </summary>
    Sub New()
        '************************
        ' define Vplus COMAREA, these are some standard recommendations
        '************************
        mEZVC.EVStatus = Status.GoodVStatus   'validation status
        mEZVC.Language = 0          'set user language
        mEZVC.AreaLen = 60          'length of comm area
        mEZVC.Filler1 = 0           'reserved - must be 0
        mEZVC.Mode = 0              'program mode
        mEZVC.LastKey = LastKey.EnterKey
        mEZVC.NumErrs = 0           'number of error messages
        mEZVC.WindowEnh = 0         'no feedback()nor underscores

        mEZVC.MultiUsage = 0        'sub functions
        mEZVC.LabelOption = 0
        ' Form names are blank-padded to 15 characters rather than left empty.
        mEZVC.CFName = Space(15)
        mEZVC.Filler2 = Space(1)
        mEZVC.NFName = Space(15)
        mEZVC.Filler3 = Space(1)
        mEZVC.RepeatApp = 0
        mEZVC.FreezeApp = 0
        mEZVC.CFNumLines = 0
        mEZVC.DBufLen = 0   'size in chars of data buffer contains the length of user buffer
        mEZVC.BELTEVANTraceMode = GetShort("RegistryData", "BELTEVAN_Trace_Level", "")    'BELTEVAN trace level
        mEZVC.LookAhead = 0           'reserved field
        mEZVC.DeleteFlag = 0
        mEZVC.ShowControl = 0
        mEZVC.Filler5 = 0
        mEZVC.PrintFilNum = 0     ' four reserved fields are not needed for validation
        mEZVC.FilErrNum = 0
        mEZVC.ErrFilNum = 0
        mEZVC.FormStoreSize = 4  'number of forms for this application
        mEZVC.ScreenMaintenance = 2
        mEZVC.Filler7 = 0            'reserved field - must be 0
        mEZVC.Filler8 = 0           'reserved field - must be 0
        mEZVC.NumRecs = 0
        mEZVC.RecNum = 0
        mEZVC.Filler10 = 0          ' five reserved fields are not needed for validation
        mEZVC.TermFNum = 0
        mEZVC.Filler11 = 0
        mEZVC.Filler12 = 0
        mEZVC.Filler13 = 0
        mEZVC.Filler14 = 0
        mEZVC.Retries = 0           'number of IVFS retries
        mEZVC.TermOptions = 0       'reserved field
        mEZVC.Environ = 0        'not important to validation
        mEZVC.ReadTimer = 0
        mEZVC.Identifier = 0         'not needed-used for mutlithread apps
        mEZVC.LabelInfo = 0            'label/text messages
    End Sub

    ''' <summary>
    ''' The constructor does not set Filler9, so callers reset it here.
    ''' </summary>
    Public Sub SetFiller9()
        mEZVC.Filler9 = 0             'reserved field - must be 0
    End Sub

    Public Function GetLibraryVersion() As String
        Dim version_format As Integer = 0 'this program returns version only
        ' Passed by reference, so the read loop below uses whatever length the library leaves
        ' here.
        Dim version_length As Integer = 15 'max len of returned version string
        Dim version(version_length) As Byte
        Dim i As Integer
        Dim temp As New Text.StringBuilder

        ' Zero the buffer so unused bytes do not carry stale data.
        Try
            For i = 0 To version_length - 1
                version(i) = 0
            Next

            'Call EZVC Function to get Library version
            EZVC.library_version(version_format, version, version_length)

            'Form the version string
            For i = 0 To version_length - 1
                ' Chr maps each byte through the current ANSI code page, so non-ASCII bytes depend
                ' on system locale.
                temp.Append(Chr(version(i)))
            Next

            Return temp.ToString

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns True at once on good status and leaves the stored message unchanged. Otherwise it
    ''' rebuilds the message from VERRMSG and returns False. Status is not reset here, so later
    ''' calls keep failing until ResetStatus runs.
    ''' </summary>
    Public Function GoodCall() As Boolean
        Dim i As Integer
        Dim MessageLength As Integer
        Dim MessageBuffer(ErrorMessageLen) As Byte

        If mEZVC.EVStatus = Status.GoodVStatus Then
            Return True
        End If

        MessageLength = 0
        For i = 0 To ErrorMessageLen - 1
            MessageBuffer(i) = 0
        Next 'initialize the msg

        If (mErrorMessage.Length > 0) Then
            mErrorMessage.Remove(0, mErrorMessage.Length)
        End If

        EZVC.VERRMSG(mEZVC, MessageBuffer, ErrorMessageLen, MessageLength) 'get the message
        ' Only the length reported by VERRMSG is copied, so trailing buffer bytes are ignored.
        For i = 0 To MessageLength - 1
            mErrorMessage.Append(Chr(MessageBuffer(i)))
        Next 'form the msg
        Return False
    End Function

    Public Sub ResetStatus()
        mEZVC.EVStatus = Status.GoodVStatus
    End Sub
End Class

''' <summary>
''' BELTEVAN.dll entry points, all cdecl. The comm area is passed by reference so status and counters
''' written by the library come back to the caller.
''' </summary>
Public Class EZVC
    <DllImport("BELTEVAN.dll", EntryPoint:="EZVALIDATEFORM", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub EZVALIDATEFORM(ByRef EVComarea As BELTEVAN_VPLUS_COMAREA, ByRef FormNum As Integer, ByRef FieldNum As Integer, ByRef ErrLine As Integer, ByRef ErrPosition As Integer)
    End Sub

    <DllImport("BELTEVAN.dll", EntryPoint:="EZVALIDATEFIELD", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub EZVALIDATEFIELD(ByRef EVComarea As BELTEVAN_VPLUS_COMAREA, ByVal ProcessingSpec As String, ByVal ProcessingSpecLen As Integer, ByRef ErrLine As Integer, ByRef ErrPosition As Integer)
    End Sub

    <DllImport("BELTEVAN.dll", EntryPoint:="library_version", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub library_version(ByVal VersionFormat As Integer, ByVal [Version] As Byte(), ByRef VersionLength As Integer)
    End Sub

    <DllImport("BELTEVAN.dll", EntryPoint:="VCLOSEFORMF", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub VCLOSEFORMF(ByRef EVComarea As BELTEVAN_VPLUS_COMAREA)
    End Sub

    'Gets the ErrorMessage from BELTEVAN
    <DllImport("BELTEVAN.dll", EntryPoint:="VERRMSG", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub VERRMSG(ByRef EVComarea As BELTEVAN_VPLUS_COMAREA, ByVal ByteErrorMessage As Byte(), ByRef ErrorMessageLen As Integer, ByRef ErrorMessageActualLen As Integer)
    End Sub

    ''' <summary>
    ''' The form file name is marshalled as an ANSI C string.
    ''' </summary>
    <DllImport("BELTEVAN.dll", EntryPoint:="VOPENFORMF", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub VOPENFORMF(ByRef EVComarea As BELTEVAN_VPLUS_COMAREA, <MarshalAs(UnmanagedType.LPStr)> ByVal formfile As String)
    End Sub
End Class
