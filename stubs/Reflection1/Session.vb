' PLACEHOLDER, replaced by the Reflection terminal session stand-in (issue 4): the members the
' program calls, doing nothing yet, so that the program builds meanwhile.
Namespace Reflection1
    Public Class Session
        Public Caption, StatusBar As String
        Public BlockMode, LocalEcho, FormatMode, InhibitHandshake, InhibitDC2, Visible As Boolean
        Public Sub OpenSettings(ByVal f As String, ByVal c As Constants)
        End Sub
        Public Sub Clear(Optional ByVal o As Object = Nothing)
        End Sub
        Public Sub Activate()
        End Sub
        Public Sub Disconnect()
        End Sub
        Public Function MsgBox(ByVal a As Object, Optional ByVal b As Object = Nothing, Optional ByVal c As Object = Nothing) As Integer
            Return 0
        End Function
    End Class
    Public Class SessionClass
        Inherits Session
    End Class
End Namespace
