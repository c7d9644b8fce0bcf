' Part of the stand-in for the Reflection terminal emulator's session (a host program this machine
' lacks): its window. The screen is shown as text a person can read and edit, in a fixed-width
' font; the codes kept in it are shown as characters outside code page 28591, so they can be seen
' and go back unchanged: ESC as a left arrow (U+2190), SO, SI and the like as their control
' pictures (U+2400 + code). Enter transmits the screen in block mode ended by
' Chr(30); Exit sends the host's close command, ESC "w".
Imports System.Drawing
Imports System.Windows.Forms

Namespace Reflection1

    Friend Class SessionWindow
        Inherits Form

        Private mSession As Session
        Private mScreen As New TerminalScreen
        Private mText As TextBox
        Private mStatus As Label
        Private WithEvents mEnter As Button
        Private WithEvents mExit As Button

        Public Sub New(ByVal session As Session)
            mSession = session
            Dim fixedFont As New Font(FontFamily.GenericMonospace, 10.0F)
            mText = New TextBox
            With mText
                .Multiline = True
                .WordWrap = False
                .AcceptsReturn = True
                .ScrollBars = ScrollBars.Both
                .Font = fixedFont
                .Dock = DockStyle.Fill
            End With
            mEnter = New Button With {.Text = "Enter", .Dock = DockStyle.Right}
            mExit = New Button With {.Text = "Exit", .Dock = DockStyle.Right}
            mStatus = New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft}
            Dim bar As New Panel With {.Dock = DockStyle.Bottom, .Height = mEnter.Height + 6}
            bar.Controls.Add(mStatus)
            bar.Controls.Add(mEnter)
            bar.Controls.Add(mExit)
            Controls.Add(mText)
            Controls.Add(bar)
            ' Room for 80 columns and the codes kept among them.
            Dim line As Size = TextRenderer.MeasureText(New String("M"c, 90), fixedFont)
            ClientSize = New Size(line.Width + 30, fixedFont.Height * 24 + 30 + bar.Height)
            ' The handle is made now, so what the host sends can be handed over before the window
            ' shows.
            CreateHandle()
        End Sub

        Public Property Status() As String
            Get
                Return mStatus.Text
            End Get
            Set(ByVal value As String)
                mStatus.Text = value
            End Set
        End Property

        ''' <summary>Lays data from the host on the screen, over what the person has edited.</summary>
        Public Sub ShowData(ByVal data As String)
            If mText.Modified Then mScreen.Rows = FromDisplay(mText.Lines)
            mScreen.Receive(data)
            Render()
            ' The cursor the host placed shows in the screen, whichever button was pressed last.
            ActiveControl = mText
        End Sub

        Public Sub ClearScreen()
            mScreen.Clear()
            Render()
        End Sub

        Private Sub Render()
            Dim rows As String() = mScreen.Rows
            Dim lines(rows.Length - 1) As String
            For index As Integer = 0 To rows.Length - 1
                lines(index) = ToDisplay(rows(index))
            Next
            mText.Lines = lines
            mText.Modified = False
            Dim caret As Integer = mText.TextLength
            If mScreen.Row < rows.Length Then
                Dim cells As Integer
                caret = mText.GetFirstCharIndexFromLine(mScreen.Row) + TerminalScreen.CellIndex(rows(mScreen.Row), mScreen.Column, False, cells)
            End If
            mText.Select(caret, 0)
        End Sub

        Private Sub mEnter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mEnter.Click
            mScreen.Rows = FromDisplay(mText.Lines)
            mSession.Send(mScreen.BlockText & ChrW(30))
        End Sub

        Private Sub mExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mExit.Click
            mSession.Send(ChrW(27) & "w")
        End Sub

        ''' <summary>Closing the window ends the session, as the host sees it; the window only hides.</summary>
        Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
            MyBase.OnFormClosing(e)
            If e.CloseReason = CloseReason.UserClosing Then
                e.Cancel = True
                Hide()
                mSession.CloseConnection()
            End If
        End Sub

        Private Shared Function ToDisplay(ByVal row As String) As String
            Dim sb As New System.Text.StringBuilder(row.Length)
            For Each c As Char In row
                If c = ChrW(27) Then
                    sb.Append(ChrW(&H2190))
                ElseIf AscW(c) < 32 Then
                    sb.Append(ChrW(&H2400 + AscW(c)))
                ElseIf AscW(c) = 127 Then
                    sb.Append(ChrW(&H2421))
                Else
                    sb.Append(c)
                End If
            Next
            Return sb.ToString
        End Function

        Private Shared Function FromDisplay(ByVal lines As String()) As String()
            Dim rows(lines.Length - 1) As String
            For index As Integer = 0 To lines.Length - 1
                Dim sb As New System.Text.StringBuilder(lines(index).Length)
                For Each c As Char In lines(index)
                    If AscW(c) = &H2190 Then
                        sb.Append(ChrW(27))
                    ElseIf AscW(c) >= &H2400 AndAlso AscW(c) < &H2420 Then
                        sb.Append(ChrW(AscW(c) - &H2400))
                    ElseIf AscW(c) = &H2421 Then
                        sb.Append(ChrW(127))
                    Else
                        sb.Append(c)
                    End If
                Next
                rows(index) = sb.ToString
            Next
            Return rows
        End Function

    End Class

End Namespace
