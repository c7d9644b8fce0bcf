' Exception for screen-design errors that carries, besides the message, the line and position
' where the error was found; both are fixed at construction and read back through read-only
' properties.
#Region " Class Code "
Public Class ScreenDesignException
    Inherits ApplicationException

    Private mLine As Integer = 0
    Private mPosition As Integer = 0

#Region " Properties "

Public ReadOnly Property Line() As Integer
    Get
        Return mLine
    End Get
End Property

Public ReadOnly Property Position() As Integer
    Get
        Return mPosition
    End Get
End Property

#End Region

#Region " Constructors "

Public Sub New(ByVal Line As Integer, ByVal Position As Integer, ByVal Message As String)
    MyBase.New(Message)
    mLine = Line
    mPosition = Position
End Sub

''' <summary>
''' The Short arguments widen into the Integer fields.
''' </summary>
Public Sub New(ByVal Line As Short, ByVal Position As Short, ByVal Message As String, ByVal InnerException As Exception)
    MyBase.New(Message, InnerException)

    mLine = Line
    mPosition = Position
End Sub

#End Region

End Class
#End Region
