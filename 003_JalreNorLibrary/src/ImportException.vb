''' <summary>
''' Exception for Lordabex Import
''' </summary>
Public Class ImportException
    Inherits System.ApplicationException

#Region "Properties"

    ''' <summary>
    ''' These fields default to an empty string and 0 and are set only by the constructors, so their
    ''' values cannot change after creation.
    ''' </summary>
    Private mFormName As String = String.Empty

    Public ReadOnly Property FormName() As String
        Get
            Return Me.mFormName
        End Get
    End Property

    Private mFieldName As String = String.Empty

    Public ReadOnly Property FieldName() As String
        Get
            Return Me.mFieldName
        End Get
    End Property

    Private mFieldID As Integer = 0

    Public ReadOnly Property FieldID() As Integer
        Get
            Return Me.mFieldID
        End Get
    End Property

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Stores the form name, field ID and field name next to the message, so a handler can tell
    ''' which form and field the error concerns.
    ''' </summary>
    Public Sub New(ByVal FormName As String, ByVal FieldID As Integer, ByVal FieldName As String, ByVal Message As String)
        MyBase.New(Message)
        Me.mFormName = FormName
        Me.mFieldID = FieldID
        Me.mFieldName = FieldName
    End Sub

    ''' <summary>
    ''' Same as the constructor above, but also keeps the underlying exception as InnerException.
    ''' </summary>
    Public Sub New(ByVal FormName As String, ByVal FieldID As Integer, ByVal FieldName As String, ByVal Message As String, ByVal InnerException As Exception)
        MyBase.New(Message, InnerException)
        Me.mFormName = FormName
        Me.mFieldID = FieldID
        Me.mFieldName = FieldName
    End Sub

#End Region

End Class
