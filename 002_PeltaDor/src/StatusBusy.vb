''' <summary>
''' Shows a status message and wait cursor on the main form until disposed. Wrap work in a Using
''' block so Dispose restores the previous text and cursor.
''' </summary>
Public Class StatusBusy
    Implements IDisposable   ' this class implements the IDispose Interface

    Private mOldStatus As String
    Private mOldCursor As System.Windows.Forms.Cursor

    ''' <summary>
    ''' The old values are saved before being replaced. Nested instances restore correctly only when
    ''' disposed in reverse order.
    ''' </summary>
    Public Sub New(ByVal statusText As String)   ' a constructor that takes the status message string as an argument

        mOldStatus = My.Forms.MainForm.StatusLabel.Text      ' save the old status message text
        My.Forms.MainForm.StatusLabel.Text = statusText      ' set the new status message

        mOldCursor = My.Forms.MainForm.Cursor        ' save the old cursor
        My.Forms.MainForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
    End Sub

    ''' <summary>
    ''' Dispose still restores the text saved by the constructor, not this one.
    ''' </summary>
    Public Sub Update(ByVal statusText As String)     'method to update the status bar message
        My.Forms.MainForm.StatusLabel.Text = statusText      ' set the new status message
    End Sub


    'IDispose Interface stuff
    Private disposedValue As Boolean = False        ' To detect redundant calls

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' A second Dispose does nothing. With disposing False, nothing is restored.
        If Not Me.disposedValue Then
            If disposing Then
                'restore old status bar text and cursor
                My.Forms.MainForm.StatusLabel.Text = mOldStatus      ' set the text back
                My.Forms.MainForm.Cursor = mOldCursor                ' set the cursor back
            End If
        End If
        Me.disposedValue = True
    End Sub


    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
