' Part of the stand-in for the Reflection terminal emulator's session (a host program this machine
' lacks): the display memory of its 80-column screen. What the host sends is laid out here: the
' screen-control sequences (home, clear, cursor address, format mode, keyboard and user keys) are
' acted on or dropped; text, line ends, field brackets (ESC [ ESC { ESC ]), enhancements (ESC &d),
' character sets (ESC ( ESC ), SO, SI) stay in the rows, taking no column, so that a row sent back
' reads as the host wrote it.

Namespace Reflection1

    Friend Class TerminalScreen

        Private Const Width As Integer = 80
        Private Const Esc As Char = ChrW(27)
        Private Const ShiftOut As Char = ChrW(14)
        Private Const ShiftIn As Char = ChrW(15)

        Private mRows As New List(Of String)
        Private mRow As Integer
        Private mColumn As Integer
        ''' <summary>The start of a sequence that the next chunk of data completes.</summary>
        Private mPending As String = String.Empty

        Public ReadOnly Property Row() As Integer
            Get
                Return mRow
            End Get
        End Property

        Public ReadOnly Property Column() As Integer
            Get
                Return mColumn
            End Get
        End Property

        Public Property Rows() As String()
            Get
                Return mRows.ToArray
            End Get
            Set(ByVal value As String())
                mRows = New List(Of String)(value)
            End Set
        End Property

        Public Sub Clear()
            mRows.Clear()
            mRow = 0
            mColumn = 0
        End Sub

        ''' <summary>
        ''' What Enter transmits in block mode: every row up to the last one that holds anything,
        ''' each ended by CR LF.
        ''' </summary>
        Public Function BlockText() As String
            Dim last As Integer = mRows.Count - 1
            While last > 0 AndAlso mRows(last).Length = 0
                last -= 1
            End While
            Dim sb As New System.Text.StringBuilder
            For index As Integer = 0 To last
                sb.Append(mRows(index))
                sb.Append(vbCrLf)
            Next
            If sb.Length = 0 Then sb.Append(vbCrLf)
            Return sb.ToString
        End Function

        ''' <summary>
        ''' The index in a row where the cell at a column starts, after the sequences in front of it
        ''' (before them when beforeMarks is set); the row's length when the row is shorter, with
        ''' the columns it has in cells.
        ''' </summary>
        Public Shared Function CellIndex(ByVal row As String, ByVal column As Integer, ByVal beforeMarks As Boolean, ByRef cells As Integer) As Integer
            Dim index As Integer = 0
            cells = 0
            Do While index < row.Length
                Dim mark As Integer = MarkLength(row, index)
                If mark = 0 Then
                    If cells = column Then Return index
                    cells += 1
                    index += 1
                ElseIf beforeMarks AndAlso cells = column Then
                    Return index
                Else
                    index += mark
                End If
            Loop
            Return index
        End Function

        Public Sub Receive(ByVal data As String)
            data = mPending & data
            mPending = String.Empty
            Dim index As Integer = 0
            Do While index < data.Length
                Dim c As Char = data.Chars(index)
                Select Case c
                    Case Esc
                        Dim length As Integer = SequenceLength(data, index)
                        If length = 0 Then
                            mPending = data.Substring(index)
                            Exit Do
                        End If
                        Execute(data.Substring(index, length))
                        index += length
                        Continue Do
                    Case ChrW(13)
                        mColumn = 0
                    Case ChrW(10)
                        mRow += 1
                    Case ShiftOut, ShiftIn
                        Mark(c)
                    Case Else
                        ' NUL is padding; other controls have no place on this screen.
                        If AscW(c) >= 32 AndAlso AscW(c) <> 127 Then Put(c)
                End Select
                index += 1
            Loop
        End Sub

        ''' <summary>
        ''' The length of the escape sequence at index: ESC &amp; group, parameters (digits, signs,
        ''' lower-case letters) and an upper-case or '@' terminator; ESC ( or ESC ) and a set; else
        ''' ESC and one character. 0 when the data ends inside it.
        ''' </summary>
        Private Shared Function SequenceLength(ByVal data As String, ByVal index As Integer) As Integer
            If index + 1 >= data.Length Then Return 0
            Select Case data.Chars(index + 1)
                Case "&"c
                    Dim position As Integer = index + 3
                    Do While position < data.Length
                        Dim c As Char = data.Chars(position)
                        If c >= "@"c AndAlso c <= "Z"c Then Return position - index + 1
                        If Not (Char.IsDigit(c) OrElse c = "+"c OrElse c = "-"c OrElse (c >= "a"c AndAlso c <= "z"c)) Then
                            Return position - index
                        End If
                        position += 1
                    Loop
                    Return 0
                Case "("c, ")"c
                    If index + 2 >= data.Length Then Return 0
                    Return 3
                Case Else
                    Return 2
            End Select
        End Function

        ''' <summary>The length of a sequence kept in a row at index, which takes no column; 0 for a character.</summary>
        Private Shared Function MarkLength(ByVal row As String, ByVal index As Integer) As Integer
            Select Case row.Chars(index)
                Case Esc
                    Return Math.Max(SequenceLength(row, index), 1)
                Case ShiftOut, ShiftIn
                    Return 1
                Case Else
                    Return 0
            End Select
        End Function

        Private Sub Execute(ByVal sequence As String)
            Select Case sequence.Chars(1)
                Case "&"c
                    If sequence.Length > 2 Then
                        Select Case sequence.Chars(2)
                            Case "d"c
                                Mark(sequence)
                            Case "a"c
                                AddressCursor(sequence)
                        End Select
                    End If
                Case "["c, "{"c, "]"c, "("c, ")"c
                    Mark(sequence)
                Case "H"c
                    mRow = 0
                    mColumn = 0
                Case "J"c
                    ClearToEnd()
            End Select
        End Sub

        ''' <summary>
        ''' ESC &amp;a with numbers each followed by c (column), r or y (row); a signed number moves
        ''' from where the cursor is.
        ''' </summary>
        Private Sub AddressCursor(ByVal sequence As String)
            Dim number As String = String.Empty
            For index As Integer = 3 To sequence.Length - 1
                Dim c As Char = Char.ToLowerInvariant(sequence.Chars(index))
                If Char.IsDigit(c) OrElse c = "+"c OrElse c = "-"c Then
                    number &= c
                Else
                    Dim value As Integer
                    If Integer.TryParse(number, value) Then
                        Dim relative As Boolean = number.StartsWith("+") OrElse number.StartsWith("-")
                        Select Case c
                            Case "c"c
                                mColumn = Math.Min(Math.Max(If(relative, mColumn + value, value), 0), Width - 1)
                            Case "r"c, "y"c
                                mRow = Math.Max(If(relative, mRow + value, value), 0)
                        End Select
                    End If
                    number = String.Empty
                End If
            Next
        End Sub

        Private Sub Put(ByVal c As Char)
            Dim row As String = CurrentRow()
            Dim cells As Integer
            Dim index As Integer = CellIndex(row, mColumn, False, cells)
            If index < row.Length Then
                row = row.Remove(index, 1).Insert(index, c)
            Else
                row &= Space(mColumn - cells) & c
            End If
            mRows(mRow) = row
            ' The cursor wraps as soon as the last column is written, so what follows (a field
            ' continued, its end) begins the next row.
            mColumn += 1
            If mColumn = Width Then
                mColumn = 0
                mRow += 1
            End If
        End Sub

        Private Sub Mark(ByVal sequence As String)
            Dim row As String = CurrentRow()
            Dim cells As Integer
            Dim index As Integer = CellIndex(row, mColumn, False, cells)
            If index < row.Length Then
                row = row.Insert(index, sequence)
            Else
                row &= Space(mColumn - cells) & sequence
            End If
            mRows(mRow) = row
        End Sub

        Private Sub ClearToEnd()
            If mRow < mRows.Count Then
                Dim cells As Integer
                mRows(mRow) = mRows(mRow).Substring(0, CellIndex(mRows(mRow), mColumn, True, cells))
                mRows.RemoveRange(mRow + 1, mRows.Count - mRow - 1)
            End If
        End Sub

        Private Function CurrentRow() As String
            While mRows.Count <= mRow
                mRows.Add(String.Empty)
            End While
            Return mRows(mRow)
        End Function

    End Class

End Namespace
