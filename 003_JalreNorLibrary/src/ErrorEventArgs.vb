''' <summary>
''' Defines two immutable event-argument classes. ProgressEventArgs carries a percentage and a
''' status text. ErrorEventArgs carries form and field ids and names, a message, and a line and
''' offset position. Each class takes all its values in its constructor and exposes them only
''' through read-only properties, so a handler cannot change what the raiser set.
''' </summary>
<Serializable()> _
Public Class ProgressEventArgs
    Inherits EventArgs

    Private mPercentage As Short = 0
    Private mStatusNotice As String = String.Empty

    ''' <summary>
    ''' The percentage is stored as given, with no check that holds it to 0..100. Passing Nothing as
    ''' the notice replaces the String.Empty default, so handlers should allow for Nothing.
    ''' </summary>
    Public Sub New(ByVal Percentage As Short, ByVal StatusNotice As String)
        mPercentage = Percentage
        mStatusNotice = StatusNotice
    End Sub

    Public ReadOnly Property Percentage() As Short
        Get
            Return mPercentage
        End Get
    End Property

    Public ReadOnly Property StatusNotice() As String
        Get
            Return mStatusNotice
        End Get
    End Property

End Class

<Serializable()> _
Public Class ErrorEventArgs
    Inherits EventArgs

    Private mFormID As Integer = 0
    Private mFieldID As Integer = 0
    Private mFormName As String = String.Empty
    Private mFieldName As String = String.Empty
    Private mErrorMessage As String = String.Empty
    Private mLineNumber As Integer = 0
    Private mOffset As Integer = 0

    ''' <summary>
    ''' Every value is stored exactly as passed. A Nothing name or message overrides its
    ''' String.Empty default, and zero for the ids, line or offset is indistinguishable from the
    ''' defaults.
    ''' </summary>
    Public Sub New(ByVal FormID As Integer, ByVal FieldID As Integer, ByVal FormName As String, ByVal FieldName As String, _
                    ByVal ErrorMessage As String, ByVal LineNumber As Integer, ByVal Offset As Integer)
        mFormID = FormID
        mFieldID = FieldID
        mFormName = FormName
        mFieldName = FieldName
        mErrorMessage = ErrorMessage
        mLineNumber = LineNumber
        mOffset = Offset
    End Sub

    Public ReadOnly Property FormID() As Integer
        Get
            Return mFormID
        End Get
    End Property

    Public ReadOnly Property FieldID() As Integer
        Get
            Return mFieldID
        End Get
    End Property

    Public ReadOnly Property FormName() As String
        Get
            Return mFormName
        End Get
    End Property

    Public ReadOnly Property FieldName() As String
        Get
            Return mFieldName
        End Get
    End Property

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return mErrorMessage
        End Get
    End Property

    Public ReadOnly Property LineNumber() As Integer
        Get
            Return mLineNumber
        End Get
    End Property

    Public ReadOnly Property Offset() As Integer
        Get
            Return mOffset
        End Get
    End Property

End Class
