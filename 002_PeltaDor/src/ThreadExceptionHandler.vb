' Shows unhandled exceptions from the UI thread in a dialog and lets the user decide whether the
' application ends. Application_ThreadException has the signature of a ThreadException handler.
Imports System.Windows.Forms
Imports System.Threading

'Catches application exceptions that are occur in the GUI thread
Friend Class ThreadExceptionHandler
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Only Abort ends the application. Retry and Ignore both return, and the application keeps
    ''' running.
    ''' </summary>
    Public Sub Application_ThreadException(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
        Try
            'Exit the program if the user clicks Abort.
            Dim Result As DialogResult = Me.ShowThreadExceptionDialog(e.Exception)
            If Result = DialogResult.Abort Then
                Application.Exit()
            End If
        Catch
            ' If building or showing the detailed dialog throws, a bare fatal message is tried
            ' instead. Finally exits the application even if that message also fails.
            Try
                MessageBox.Show("Fatal Error", "Fatal Error", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Finally
                Application.Exit()
            End Try
        End Try

    End Sub

    'Creates and displays the error message
    Private Function ShowThreadExceptionDialog(ByVal ex As Exception) As DialogResult
        Dim errorMsg As String
        ' The message is built as the exception message, then its type name, then its stack trace,
        ' with blank lines between them.
        errorMsg = "Unhandled Exception:" & ControlChars.NewLine & ControlChars.NewLine & ex.Message & ControlChars.NewLine & ControlChars.NewLine & ex.GetType().ToString & ControlChars.NewLine & ControlChars.NewLine & _
                "Stack Trace:" & ControlChars.NewLine & ex.StackTrace
        Return MessageBox.Show(errorMsg, "Application Error", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Stop)
    End Function

End Class
