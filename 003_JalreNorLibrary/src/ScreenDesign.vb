Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Represents a form in the system.Two main process are executed:
''' GenerateDesign and DeconstructScreens.
''' GenerateDesign expects a form object and generates the BELTEVAN text file.
''' DeconstructScreen expects a text file and generates a form object. 
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class ScreenDesign

    ''' <summary>
    ''' ScreenDesign converts in both directions. GenerateDesign writes mOldFormDesign as screen
    ''' text with escape sequences, and DeconstructScreen parses that text back into a FormData. The
    ''' overlap and enhancement flags below are instance state shared between calls, so one instance
    ''' should not run both directions at the same time.
    ''' </summary>
    Private mOldFormDesign As FormData
    Private mPreviewMode As Boolean = False

    ''' <summary>
    ''' Kept so that a boxed field's pending "]" can close that field's preview enhancement when it
    ''' is finally written before the next item.
    ''' </summary>
    Private mHoldFieldToGenerate As FormField

    'constants for formatting pattern.
    Private mCarriageReturn As Short = 13
    Private mLineFeed As Short = 10
    Private mEscape As Short = 27
    Private mAmpersand As Short = 38
    Private mFieldStart As Short = 91
    Private mFieldEnd As Short = 93
    Private mUpperCaseR As Short = 82
    Private mLowerCaseA As Short = 97
    Private mLowerCaseC As Short = 99
    Private mLowerCaseD As Short = 100
    ''' <summary>
    ''' Display attribute bits. Their sum is added to mAt (64, '@') to form the attribute letter after
    ''' ESC &amp;d. For example, inverse + underline = 6 gives Chr(70), and all four give 15, which
    ''' is Chr(79).
    ''' </summary>
    Private mBlinkStart As Short = 1
    Private mInverseStart As Short = 2
    Private mUnderlineStart As Short = 4
    Private mHalfbrightStart As Short = 8
    Private mClosingParenthesis As Short = 41
    Private mUpperCaseB As Short = 66
    Private mShiftOut As Short = 14
    Private mShiftIn As Short = 15
    Private mAt As Short = 64
    Private mFullStop As Short = 46
    Private mSpace As Short = 32
    Private mNull As Short = 0
    ''' <summary>
    ''' '{' opens a transmit-only field, where '[' opens a normal one. Both the writer and the
    ''' reader accept either.
    ''' </summary>
    Private mXmitFieldStart As Short = 123

    'standard text used for formatting.
    Private mEscapeChar As String = Chr(mEscape)
    Private mFormatModeOff As String = mEscapeChar & "X"
    Private mCursorHomeUp As String = mEscapeChar & "H"
    Private mClearDisplay As String = mEscapeChar & "J"
    Private mUnlockKeyboard As String = mEscapeChar & "b"
    Private mEnableUserKeys As String = mEscapeChar & "&jR"


    'flags for Overlapping of text with fields.
    Private mSaveOldForm As Boolean = False
    ''' <summary>
    ''' Shared by both directions. While writing, it means a text item lies under the field being
    ''' written. While reading, it means a field or enhancement interrupted a text and the read
    ''' position must be rewound.
    ''' </summary>
    Private mOverlap As Boolean = False
    Private mProcessingOverlap As Boolean = False
    Private mOverlapRow As Integer = 0
    Private mOverlapColumn As Integer = 0
    Private mOverlapCurrPosition As Integer = 0
    Private mEndFieldBoxRequired As Boolean = False
    ''' <summary>
    ''' Holds the text found under a field while that field is parsed. It is emptied after each
    ''' field and at the end of DeconstructScreen.
    ''' </summary>
    Private mOverlappingTextTable As New Dictionary(Of TextKey, TextEntry)
    Private mMultiCharPattern As String = "\b[a-zA-Z][a-zA-Z0-9_]{0,14}$"
    Private mOneCharPattern As String = "[\d\w_!$%&*\-+=|\\<>?/@;#]"
    Private mPunctuation As String = "[!$%&*\-+=|\\<>?/@;#]"
    Private mMatch As Match
    Private mrxAlpha As New Regex("[\w]")
    Private mrxFiller As New Regex("[^ .]")
    ''' <summary>
    ''' Starts as '.', and GenerateDesign switches it to a space when the registry setting turns
    ''' dots off. It is never switched back on this instance.
    ''' </summary>
    Private mFieldFiller As Short = mFullStop

    Private mGlobalData As GlobalData

    'Enhancement attributes
    Private mEnhancedText As Boolean = False
    Private mHalfbright As Boolean = False
    Private mBlink As Boolean = False
    Private mUnderline As Boolean = False
    Private mInverse As Boolean = False

    'structures for handling overlap fields
    Protected Structure TextEntry
        Dim Y As Short
        Dim X As Short
        Dim Blink As Boolean
        Dim Halfbright As Boolean
        Dim Inverse As Boolean
        Dim Underline As Boolean
        Dim Graphic As Boolean
        Dim Text As String
    End Structure

    'key for text entries held in an dictionary controls ordering
    Protected Structure TextKey
        Dim FirstLetter As String
        Dim SecondLetter As String
    End Structure

    'used to track text entries with a key.  
    Private mEntryCount As Integer = 0

    ''' <summary>
    ''' This overload is used to create the object with the data
    ''' of an existing form.
    ''' It is needed to include the DataTypeDefault in the new fields.
    ''' </summary>
    ''' <param name="ID">Id of the form being updated.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal ID As Short)
        ' GenerateDesign reads mOldFormDesign, so only this constructor prepares an instance for
        ' generation.
        mOldFormDesign = FormData.GetFormData(ID, False, True)
        mGlobalData = GlobalData.GetGlobalData()
    End Sub

    ''' <summary>
    ''' Standard no parameters constructor.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        mGlobalData = GlobalData.GetGlobalData()
    End Sub

    ''' <summary>
    ''' Takes a form object and creates the BELTEVAN text file.
    ''' </summary>
    ''' <param name="PreviewMode">specifies if field attributes are to be displayed or not.</param>
    ''' <returns>The BELTEVAN text file.</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function GenerateDesign(Optional ByVal PreviewMode As Boolean = False) As String
        ' Preview mode wraps each field in its own display attributes, so the screen shows them.
        ' Without it, fields carry no enhancement sequences.
        mPreviewMode = PreviewMode
        Dim R As JalreNor.Library.RegistryData = RegistryData.GetRegistryData
        ' The reader accepts both '.' and space as fillers, so either setting round-trips.
        If R.FieldFillerDots = False Then
            mFieldFiller = mSpace
        End If
        Dim sb As New Text.StringBuilder(2400) 'pre-allocate enough memory for a full screen
        Dim X As Integer = 0
        Dim Y As Integer = 0
        Dim maxItems As Integer
        Dim controlItemCounter As Integer
        Dim nextControlItem As FormItem
        Dim currentItem As FormItem
        With sb 'StringBuilder for string manipulation
            .Append(mFormatModeOff)
            .Append(mCursorHomeUp)
            .Append(mClearDisplay)
            maxItems = 1
            controlItemCounter = 0
            nextControlItem = Nothing

            For Each currentItem In mOldFormDesign.ScreenItems
                ' Items are emitted only when the counter catches up with maxItems. GenerateField
                ' receives maxItems by reference and advances it past the text items it wrote
                ' under the field, so those items are skipped here instead of being written twice.
                If controlItemCounter + 1 = maxItems Then
                    If currentItem.ItemType = "F" Then
                        ' Logically deleted fields stay in the form data but are not put on the
                        ' screen. DeconstructScreen restores them afterwards.
                        If currentItem.FormField.LogicallyDeleted = False Then
                            .Append(GenerateField(mOldFormDesign, currentItem.FormField, X, Y, maxItems, sb))
                        End If
                    Else
                        .Append(GenerateText(currentItem.FormText, X, Y))
                    End If
                    maxItems += 1
                End If
                controlItemCounter += 1
            Next
            ' A boxed field that ends the screen still owes its "]". After that, the last row is
            ' padded out to column 80.
            .Append(CheckFieldEndRequired(X))
            .Append(XSpaceFill(X, 80))
            .Append(vbCrLf)
            .Append(mCursorHomeUp)
            .Append(mUnlockKeyboard)
            .Append(mEnableUserKeys)
        End With
        Return sb.ToString
    End Function

    ''' <summary>
    ''' This sub processes the formfield and converts it into text for the screen.
    ''' </summary>
    ''' <param name="FormToGenerate">The form to be generated.</param>
    ''' <param name="FieldToGenerate">The field currently being processed.</param>
    ''' <param name="X">This is used to keep track of the current position in the line.</param>
    ''' <param name="Y">This is used to keep track of the current line.</param>
    ''' <param name="index">This is used as a pointer to the ScreenDesign to figure out 
    ''' if the field is overlapping text. </param>
    ''' <returns>The text it generates for this particular field.</returns>
    ''' <remarks>Overlapping text needs to be taken into consideration.</remarks>
    Private Function GenerateField(ByVal FormToGenerate As FormData, ByVal FieldToGenerate As FormField, ByRef X As Integer, ByRef Y As Integer, ByRef index As Integer, ByRef sb As System.Text.StringBuilder) As String

        Dim sbFieldText As New System.Text.StringBuilder
        Dim fieldLengthRemaining As Integer
        Dim appendNumBlanks As Integer
        Dim aliasPos As Integer
        Dim fieldLengthProcessed As Boolean
        Dim firstLineNumber As Integer
        Dim firstCursorPosition As Integer

        appendNumBlanks = 0

        sbFieldText.Append(CheckFieldEndRequired(X))
        Dim startX As Integer = FieldToGenerate.X
        ' A boxed field's opening bracket is a visible character in the column before the field's
        ' X. The cursor therefore starts one column left.
        If FieldToGenerate.Box Then
            startX -= 1
        End If
        sbFieldText.Append(PositionCursor(FieldToGenerate.Y, startX))
        X = startX
        Y = FieldToGenerate.Y
        Dim nextItem As FormItem = Nothing
        ' index points at the item after this field. nextItem is Nothing when the field is the
        ' last item.
        If index < FormToGenerate.ScreenItems.Count Then
            nextItem = FormToGenerate.ScreenItems.Item(index)
        End If
        firstLineNumber = FieldToGenerate.Y
        firstCursorPosition = FieldToGenerate.X

        'on start of each field the line number and end column number of the field
        'is calculated before the field is generated.
        If FieldToGenerate.Length + X > 80 Then
            firstCursorPosition = (X + FieldToGenerate.Length) Mod 80
            firstLineNumber = CInt(Y + System.Math.Floor((X + FieldToGenerate.Length) / 80))
        Else
            firstCursorPosition += FieldToGenerate.Length
        End If


        'check if there is any text stored under the current area of the screen.
        'if so, therefore means that the field is overlapping text
        'the x position must be advanced with the field length in mind.
        mOverlap = Me.CheckOverlappingText(nextItem, index, firstLineNumber, firstCursorPosition)

        With sbFieldText
            If mPreviewMode = True Then
                .Append(StartFieldEnhancement(FieldToGenerate))
            End If
            ' An unboxed field prefixes the bracket with ESC, so the bracket is a control sequence
            ' and takes no screen column. A boxed field writes a bare bracket that does take one.
            If FieldToGenerate.Box = False Then
                .Append(mEscapeChar)
            End If

            If FieldToGenerate.TransmitOnly Then
                .Append("{")
            Else
                .Append("[")
            End If

            ' Past the visible bracket, so X is now the field's own column.
            If FieldToGenerate.Box Then
                X += 1
            End If

            'keep track of the remaining characters in the field
            'holding area if the field is overlapping text.
            Dim aliasOverlapRemaining As Integer = 0
            'number of field cells up to the end of the current line.
            Dim lineRemaining As Integer
            If mOverlap Then
                .Append(ConsumeAliasOverlap(X, Y, aliasOverlapRemaining, firstCursorPosition, firstLineNumber,
                                             FieldToGenerate, nextItem, FormToGenerate, index))
                'end field writing at end of the text.
            Else
                .Append(FieldToGenerate.Alias)
                ' Only the alias advances X. The ESC bracket occupies no column.
                X += FieldToGenerate.Alias.Length
            End If


            aliasPos = X
            If mOverlap AndAlso aliasOverlapRemaining = 0 Then
                'ConsumeAliasOverlap has already advanced index to the next text
                nextItem = FormToGenerate.ScreenItems.Item(index)
                mOverlap = Me.CheckOverlappingText(nextItem, index, firstLineNumber, firstCursorPosition)
                If mOverlap Then aliasOverlapRemaining = nextItem.FormText.Text.Length
            End If

            ' The alias already fills part of the field. Only the rest gets filler characters.
            fieldLengthRemaining = FieldToGenerate.Length - FieldToGenerate.Alias.Length
            fieldLengthProcessed = True

            'start filling from the next character in the screen
            Do
                Do While fieldLengthRemaining >= 1
                    ' Each row after the first reopens the field with ESC [, always '[' even for
                    ' transmit-only fields. The reader treats ESC [ followed by a filler at the
                    ' start of a row as a continuation of the same field.
                    If fieldLengthProcessed = False Then
                        If mPreviewMode Then .Append(StartFieldEnhancement(FieldToGenerate))
                        .Append(mEscapeChar)
                        .Append("[")
                    End If

                    ' On the first row aliasPos is the column after the alias. On later rows it is
                    ' 0. For example, a field at column 70 with alias "AB" and 20 cells gives 72 +
                    ' 18 = 90, which is more than 80: 8 fillers go on this row and 10 on the next.
                    If aliasPos + fieldLengthRemaining > 80 Then

                        'the field will overlap to next line
                        lineRemaining = 80 - aliasPos
                        appendNumBlanks = lineRemaining
                        If Me.mOverlap Then
                            .Append(ConsumeFieldOverlap(X, Y, aliasOverlapRemaining, firstCursorPosition, firstLineNumber,
                                                appendNumBlanks, lineRemaining, FieldToGenerate, nextItem, FormToGenerate, index))
                        ElseIf lineRemaining > 0 Then
                            .Append(Chr(mFieldFiller), appendNumBlanks)
                        End If
                        ' Two NUL bytes follow the part of the field on this row. ProcessText
                        ' treats a NUL pair as the end of a text.
                        .Append(Chr(mNull), 2)
                        fieldLengthRemaining = fieldLengthRemaining - lineRemaining
                        ' The continuation of the field starts at column 0 of the following row.
                        X = 0
                        Y += 1
                        appendNumBlanks = 0
                    Else
                        'field is contained in the current line
                        If mOverlap Then
                            appendNumBlanks = fieldLengthRemaining
                            .Append(ConsumeFieldOverlap(X, Y, aliasOverlapRemaining, firstCursorPosition, firstLineNumber,
                                                appendNumBlanks, fieldLengthRemaining, FieldToGenerate, nextItem, FormToGenerate, index))
                        Else
                            appendNumBlanks = fieldLengthRemaining
                            'append blanks to complete the field length.
                            .Append(Chr(mFieldFiller), appendNumBlanks)
                            X += appendNumBlanks

                        End If
                        fieldLengthRemaining = 0
                        appendNumBlanks = 0
                    End If
                    fieldLengthRemaining -= appendNumBlanks
                    aliasPos = 0
                    fieldLengthProcessed = False
                Loop
            Loop While mOverlap AndAlso fieldLengthRemaining > 0

            If mOverlap Then mOverlap = False

            mHoldFieldToGenerate = FieldToGenerate
            'close field box if the form attribute is not set.
            'end overlap and return to original text attributes.
            'the sequence ESC &d @ returns the text enhancement to the original form text.
            If FieldToGenerate.Box = False Then
                .Append(mEscapeChar)
                .Append("]")
                mEndFieldBoxRequired = False
                If mPreviewMode = True Then .Append(EndFieldEnhancement(FieldToGenerate))
            Else
                mEndFieldBoxRequired = True
            End If
        End With

        X += appendNumBlanks

        Return sbFieldText.ToString

    End Function

    ''' <summary>
    ''' This function checks if there is a bracket field end required
    ''' </summary>
    ''' <param name="X">Current position in current line.</param>
    ''' <returns>An empty string if no bracket is required or the bracket close
    ''' character with the necessary reset if the form is in preview mode.</returns>
    ''' <remarks>This function is used to handle the bracket in combination with 
    ''' overlapping text.</remarks>
    Private Function CheckFieldEndRequired(ByRef X As Integer) As String
        ' The "]" is a visible character, so X moves one column. The flag is cleared so the
        ' bracket is written only once.
        Dim sb As New Text.StringBuilder
        If mEndFieldBoxRequired Then
            X += 1
            mEndFieldBoxRequired = False
            sb.Append("]")
            'return field to preview mode
            If mPreviewMode = True Then sb.Append(EndFieldEnhancement(mHoldFieldToGenerate))
        End If
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Writes the alias. If a text item starts inside the alias, the remaining alias characters are
    ''' wrapped in that text's attributes and counted against its length. When the text is used up,
    ''' Index moves past it and the next item is checked for further overlap.
    ''' </summary>
    Private Function ConsumeAliasOverlap(ByRef X As Integer, ByRef Y As Integer, ByRef overlapToConsume As Integer, _
                                        ByVal endColumn As Integer, ByVal EndRow As Integer, _
                                        ByVal FieldToGenerate As FormField, ByVal nextItem As FormItem, _
                                        ByVal FormToGenerate As FormData, ByRef Index As Integer) As String

        Dim sbAliasOverlap As New System.Text.StringBuilder
        Dim aliasPos As Integer = 0
        overlapToConsume = nextItem.FormText.Text.Length
        Do
            ' Alias characters are plain until the cursor reaches the column where the text item
            ' starts.
            While (nextItem.Y <> Y Or nextItem.X <> X) And aliasPos <= FieldToGenerate.Alias.Length - 1
                sbAliasOverlap.Append(FieldToGenerate.Alias.Substring(aliasPos, 1))
                X += 1
                aliasPos += 1
            End While
            If nextItem.Y = Y And nextItem.X = X Then
                'text needs to be consumed.
                sbAliasOverlap.Append(Me.StartTextEnhancement(nextItem.FormText))
                While aliasPos <= FieldToGenerate.Alias.Length - 1
                    sbAliasOverlap.Append(FieldToGenerate.Alias.Substring(aliasPos, 1))
                    aliasPos += 1
                    X += 1
                    overlapToConsume -= 1
                    If overlapToConsume = 0 Then
                        sbAliasOverlap.Append(Me.EndTextEnhancement(nextItem.FormText))
                        Index += 1
                        If Index < FormToGenerate.ScreenItems.Count Then
                            'check if there is another text overlap with the field
                            nextItem = FormToGenerate.ScreenItems.Item(Index)
                            mOverlap = Me.CheckOverlappingText(nextItem, Index, EndRow, endColumn)
                        Else
                            'last item detected, turn off Overlap detection.
                            mOverlap = False
                        End If
                    End If
                End While
            End If
        Loop Until nextItem.Y = Y And nextItem.X = X Or aliasPos > FieldToGenerate.Alias.Length - 1
        Return sbAliasOverlap.ToString
    End Function

    ''' <summary>
    ''' This function appends the characters of the field mixing them with the hidden text on 
    ''' the screen's buffer.
    ''' </summary>
    ''' <param name="X">The current position on the screen.</param>
    ''' <param name="Y">The current line on the screen.</param>
    ''' <param name="overlapToConsume">The number of characters remaining on the text buffer
    ''' that is being overwritten</param>
    ''' <param name="endColumn">Last column of the field.</param>
    ''' <param name="EndRow">Last line number of the Field.</param>
    ''' <param name="appendChars">Number of characters to be added to the output text.</param>
    ''' <param name="charsToConsume">The number of characters that need to be consumed overriding existing text.</param>
    ''' <param name="FieldToGenerate">The field currently being processed.</param>
    ''' <param name="nextItem">The text found under the current area in the screen.</param>
    ''' <param name="FormToGenerate">The active screen design.</param>
    ''' <param name="Index">A pointer used to advance to the position on the screen currently being processed.</param>
    ''' <returns>String with spaces and the text enhancement sequences to re-enforce they attributes 
    ''' of the text buffer.</returns>
    ''' <remarks>overlapToConsume, appendChars and charsToConsume could be passed as Integers but ByRef
    ''' is required to modify the original variable values on the calling routine.</remarks>
    Private Function ConsumeFieldOverlap(ByRef X As Integer, ByRef Y As Integer, ByRef overlapToConsume As Integer, _
                                        ByVal endColumn As Integer, ByVal EndRow As Integer, ByRef appendChars As Integer, _
                                        ByRef charsToConsume As Integer, ByVal FieldToGenerate As FormField, _
                                        ByVal nextItem As FormItem, ByVal FormToGenerate As FormData, _
                                        ByRef Index As Integer) As String

        ' A count below the full text length means the alias already began consuming this text.
        ' The fillers must keep counting it down from the first cell.
        Dim consumeOverlap As Boolean = False
        If overlapToConsume < nextItem.FormText.Text.Length Then consumeOverlap = True
        Dim sbFieldOverlap As New System.Text.StringBuilder
        While appendChars >= 1
            ' The text's attributes start at the exact cell where the text began, so the fillers
            ' under it show with the text's enhancement.
            If nextItem.Y = Y AndAlso nextItem.X = X Then
                'apply text enhancement
                sbFieldOverlap.Append(Me.StartTextEnhancement(nextItem.FormText))
                consumeOverlap = True
            End If
            'add field character
            sbFieldOverlap.Append(Chr(mFieldFiller))

            X += 1
            appendChars -= 1

            If consumeOverlap Then overlapToConsume -= 1
            'if end of text is detected disable overlap handling
            If overlapToConsume < 1 And mOverlap Then
                'the end of text is reached.
                sbFieldOverlap.Append(Me.EndTextEnhancement(nextItem.FormText))
                consumeOverlap = False
                Index += 1
                'verify bounds for previous code.
                If Index < FormToGenerate.ScreenItems.Count Then
                    nextItem = FormToGenerate.ScreenItems.Item(Index)
                    mOverlap = Me.CheckOverlappingText(nextItem, Index, EndRow, endColumn)
                    If mOverlap Then overlapToConsume = nextItem.FormText.Text.Length
                Else
                    mOverlap = False
                End If
            End If
        End While
        Return sbFieldOverlap.ToString
    End Function

    ''' <summary>
    ''' This function checks if there is text under the current area of the screen that is being processed.
    ''' </summary>
    ''' <param name="nextItem">The item found under the active screen area.</param>
    ''' <param name="Index">A pointer used to advance to the position on the screen currently being processed.</param>
    ''' <param name="endRow">Indicates the current row being processed.</param>
    ''' <param name="endColumn">Indicates the current column being processed.</param>
    ''' <returns>True if there is a current text item that needs to be processed before or with 
    ''' a field.</returns>
    ''' <remarks>Modifies reference values of Index.</remarks>
    Private Function CheckOverlappingText(ByVal nextItem As FormItem, ByRef Index As Integer, ByVal endRow As Integer, _
                                          ByVal endColumn As Integer) As Boolean
        'Don't process if fields are overlapping
        'overlapping fields and text is processed in order and it only allows
        'text overlapping with the first field or text on the line following the last
        'column of the last field.
        If (nextItem IsNot Nothing) AndAlso (nextItem.ItemType = "T") Then
            Dim fieldOverlap As Boolean = False
            ' Only a lone bracket or blank text can count as lying under a field. Any other
            ' non-blank text returns False.
            If nextItem.FormText.Text <> "]" AndAlso nextItem.FormText.Text <> "[" Then
                'this text overlaps fields, don't process it.
                If Trim(nextItem.FormText.Text).Length > 0 Then fieldOverlap = True
            End If
            If fieldOverlap Then
                Return False
            End If
            'check if Y of current field is equal or greater than the text above.
            'if text is located at the beginning of the next line or the last column of the next line. 
            If endRow > nextItem.Y OrElse endRow = nextItem.Y AndAlso endColumn > nextItem.X Then
                Return True
            End If

        End If
        Return False
    End Function

    ''' <summary>
    ''' This function processes the text line or the text found in an overlapping field.
    ''' </summary>
    ''' <param name="TextToGenerate">The text to be converted to BELTEVAN text file format.</param>
    ''' <param name="X">The number of characters processed in the current line.</param>
    ''' <param name="Y">The line number located at the top of the screen or field.</param>
    ''' <returns>The text for the screen or field to be inserted before the field is generated.</returns>
    ''' <remarks></remarks>
    Private Function GenerateText(ByVal TextToGenerate As FormText, ByRef X As Integer, _
                                  ByRef Y As Integer) As String
        Dim retVal As String
        Dim sb As New Text.StringBuilder
        retVal = String.Empty
        With sb
            Dim posX As Integer = TextToGenerate.X
            ' The text starts on a later row, or to the right of the cursor on the same row. A
            ' pending box close can be written before moving there.
            If TextToGenerate.Y > Y _
            OrElse TextToGenerate.Y = Y AndAlso X < posX Then
                'text doesn't appear in the current line
                'check if a field end is required before position cursor.
                .Append(CheckFieldEndRequired(X))
            End If
            .Append(PositionCursor(TextToGenerate.Y, posX))
            Y = TextToGenerate.Y
            X = posX

            'deal with enhanced text
            .Append(StartTextEnhancement(TextToGenerate))

            ' Reached only when the text starts at the cursor while a box close is pending. The
            ' "]" replaces the text's first character. X -= 1 cancels the extra column added by
            ' CheckFieldEndRequired, so X still ends at posX + Text.Length.
            If mEndFieldBoxRequired Then
                .Append(CheckFieldEndRequired(X))
                .Append(TextToGenerate.Text.Substring(1))
                X -= 1
            Else
                .Append(TextToGenerate.Text)
            End If


            .Append(Me.EndTextEnhancement(TextToGenerate))
            X += TextToGenerate.Text.Length
            retVal = sb.ToString
        End With
        Return retVal
    End Function


    ''' <summary>
    ''' Returns ESC &amp;d plus the attribute letter for the field's display attributes. It returns
    ''' an empty string when the field has none.
    ''' </summary>
    Private Function StartFieldEnhancement(ByVal FieldToGenerate As FormField) As String
        Dim sb As New Text.StringBuilder
        Dim numToAdd As Integer
        With sb
            If FieldToGenerate.Blink OrElse FieldToGenerate.Halfbright _
                OrElse FieldToGenerate.Inverse OrElse FieldToGenerate.Underline Then
                .Append(mEscapeChar & "&d")
                numToAdd = 0
                If FieldToGenerate.Blink Then numToAdd += mBlinkStart
                If FieldToGenerate.Inverse Then numToAdd += mInverseStart
                If FieldToGenerate.Underline Then numToAdd += mUnderlineStart
                If FieldToGenerate.Halfbright Then numToAdd += mHalfbrightStart
                .Append(Chr(mAt + numToAdd))
            End If
        End With
        Return sb.ToString
    End Function


    ''' <summary>
    ''' ESC &amp;d@ is the zero-attribute code. It resets the display to plain text after an
    ''' enhanced field.
    ''' </summary>
    Private Function EndFieldEnhancement(ByVal FieldToGenerate As FormField) As String
        Dim sb As New Text.StringBuilder
        With sb
            If FieldToGenerate.Halfbright OrElse FieldToGenerate.Inverse _
                OrElse FieldToGenerate.Blink OrElse FieldToGenerate.Underline Then
                .Append(mEscapeChar & "&d@")
            End If
        End With
        Return sb.ToString
    End Function

    ''' <summary>
    ''' This function generates the sequence to enable the text attributes.
    ''' </summary>
    ''' <param name="TextToGenerate"></param>
    ''' <returns>The text string.</returns>
    ''' <remarks>Cannot be used to process form title or “[“ character.</remarks>
    Private Function StartTextEnhancement(ByVal TextToGenerate As FormText) As String
        ' Bracket texts are box characters written by the field logic. They never carry their own
        ' enhancement.
        If TextToGenerate.Text = "[" OrElse TextToGenerate.Text = "]" _
            Then Return String.Empty
        Dim sb As New Text.StringBuilder
        Dim numToAdd As Integer
        With sb
            ' Graphic text is wrapped in ESC ) B (the line drawing set) and shift-out here, the
            ' sequence the reader takes as a graphic start, and shift-in in EndTextEnhancement.
            ' The reader ends a graphic text at that shift-in.
            If TextToGenerate.Graphic Then .Append(mEscapeChar & Chr(mClosingParenthesis) & Chr(mUpperCaseB) & Chr(mShiftOut))
            If TextToGenerate.Blink OrElse TextToGenerate.Halfbright _
            OrElse TextToGenerate.Inverse OrElse TextToGenerate.Underline Then
                .Append(mEscapeChar & "&d")
                numToAdd = 0
                If TextToGenerate.Blink Then numToAdd += mBlinkStart
                If TextToGenerate.Inverse Then numToAdd += mInverseStart
                If TextToGenerate.Underline Then numToAdd += mUnderlineStart
                If TextToGenerate.Halfbright Then numToAdd += mHalfbrightStart
                .Append(Chr(mAt + numToAdd))
            End If
        End With
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Turns off the text attributes.
    ''' </summary>
    ''' <param name="TextToGenerate">The text object.</param>
    ''' <returns>A string containing the turn off sequence.</returns>
    ''' <remarks>The text object cannot be a "]" or a "["</remarks>
    Private Function EndTextEnhancement(ByVal TextToGenerate As FormText) As String
        Dim sb As New Text.StringBuilder
        Dim enhanceText As String
        enhanceText = String.Empty
        If TextToGenerate.Text = "[" OrElse TextToGenerate.Text = "]" Then
            Return enhanceText
        End If
        With sb
            If TextToGenerate.Halfbright OrElse TextToGenerate.Inverse OrElse _
                TextToGenerate.Blink OrElse TextToGenerate.Underline Then
                .Append(mEscapeChar & "&d@")
            End If
            If TextToGenerate.Graphic Then .Append(Chr(mShiftIn))
        End With
        enhanceText = sb.ToString
        Return enhanceText
    End Function


    ''' <summary>
    ''' Builds ESC &amp;a &lt;column&gt; c &lt;row&gt; R with both numbers in decimal, column first.
    ''' For example, row 3, column 10 gives ESC&amp;a10c3R.
    ''' </summary>
    Private Function PositionCursor(ByVal Row As Short, ByVal Column As Integer) As String
        Dim sb As New System.Text.StringBuilder
        With sb
            .Append(mEscapeChar)
            .Append(Chr(mAmpersand))
            .Append(Chr(mLowerCaseA))
            .Append(Column)
            .Append(Chr(mLowerCaseC))
            .Append(Row)
            .Append(Chr(mUpperCaseR))
        End With
        Return sb.ToString
    End Function


    ''' <summary>
    ''' Pads with spaces from FromX up to ToX and leaves FromX at ToX.
    ''' </summary>
    Private Function XSpaceFill(ByRef FromX As Integer, ByVal ToX As Integer) As String
        Dim temp As Integer = FromX
        FromX = ToX
        Return Space(ToX - temp)
    End Function

    ''' <summary>
    ''' This function processes the BELTEVAN text file and converts it to a form object.
    ''' It calls ProcessText and ProcessField to separate the text section of the screen
    ''' and the field section, and add these elements to the screen.
    ''' </summary>
    ''' <param name="Data">The BELTEVAN text file.</param>
    ''' <param name="NewForm">The form object that is going to be saved.</param>
    ''' <param name="OldForm">The form object currently saved in the positional file.</param>
    ''' <remarks></remarks>
    Public Sub DeconstructScreen(ByVal Data As Text.StringBuilder, ByVal NewForm As FormData, ByVal OldForm As FormData)

        ' Parses the screen text row by row into NewForm. Settings of fields whose alias also
        ' appears in OldForm are copied over. Old fields missing from the screen are added back as
        ' logically deleted.
        Dim maxData As Integer = 0
        Dim maxFields As Integer = 0
        Dim currentColumn As Integer = 0
        Dim currentRow As Integer = 0
        Dim endOfScreen As Boolean = False
        Dim encoder As System.Text.Encoding
        Dim dataArray As Byte()
        Dim currentPosition As Integer = 0
        ' Code page 28591 (ISO-8859-1) gives one byte per character, so byte positions line up
        ' with character positions in the screen text.
        encoder = Text.Encoding.GetEncoding(28591)

        dataArray = encoder.GetBytes(Data.ToString)

        'save memory by deleting Data contents as they are no longer necessary,
        'later add the text controls to the form design.
        Data.Remove(0, Data.Length)

        'goes through the entire array with the data
        While Not endOfScreen
            'goes through the entire row
            Dim endOfLine As Boolean = False
            While Not endOfLine
                'skip entire String if blanks are detected
                If dataArray(currentPosition) = mSpace Then
                    If Me.mEnhancedText = True Then
                        'test for overlap scenarios to support field over enhanced text.
                        If Not ProcessText(currentPosition, currentRow, currentColumn, dataArray, NewForm) Then
                            Return
                        End If
                    Else
                        currentPosition += 1
                        currentColumn += 1
                    End If

                ElseIf dataArray(currentPosition) = mCarriageReturn OrElse _
                   dataArray(currentPosition) = mLineFeed Then
                    ' A CR is assumed to be followed by LF, and both are skipped. A lone LF also
                    ' ends the row.
                    If dataArray(currentPosition) = mCarriageReturn Then
                        currentPosition += 1
                    End If
                    currentPosition += 1
                    'End of Line
                    endOfLine = True
                ElseIf dataArray(currentPosition) = mFieldEnd OrElse _
                    (dataArray(currentPosition) = mEscape AndAlso dataArray(currentPosition + 1) = mFieldEnd) Then
                    ' ESC ] with no open field is an error. A bare ] is ordinary text.
                    If dataArray(currentPosition) = mEscape OrElse dataArray(currentPosition - 1) = mEscape Then
                        Throw New ScreenDesignException(currentRow, currentColumn, "A Field End must have a matching Field Start")
                    Else
                        'a field end without a field start is processed as text
                        If Not ProcessText(currentPosition, currentRow, currentColumn, dataArray, NewForm) Then
                            Return
                        End If
                    End If

                Else
                    ' A field starts at a bare '[' or '{' (boxed), at ESC [ or ESC {, or at a
                    ' shift-out followed within two bytes by '[' or '{'.
                    If dataArray(currentPosition) = mFieldStart OrElse dataArray(currentPosition) = mXmitFieldStart OrElse _
                       (dataArray(currentPosition) = mEscape AndAlso (dataArray(currentPosition + 1) = mFieldStart OrElse _
                       dataArray(currentPosition + 1) = mXmitFieldStart)) OrElse _
                       (dataArray(currentPosition) = mShiftOut AndAlso (dataArray(currentPosition + 1) = mFieldStart OrElse _
                       dataArray(currentPosition + 1) = mXmitFieldStart OrElse dataArray(currentPosition + 2) = mFieldStart OrElse _
                       dataArray(currentPosition + 2) = mXmitFieldStart)) Then
                        'there are 3 possible combinations, field start on current position, escape sequence begins the field
                        'or escape sequence begins the field and the field type is transmit only.
                        If Not ProcessField(currentPosition, currentRow, currentColumn, dataArray, _
                                            NewForm, OldForm, maxData, maxFields) Then
                            Return
                        End If

                    ElseIf dataArray(currentPosition) = mEscape AndAlso dataArray(currentPosition + 1) = mAmpersand _
                        AndAlso dataArray(currentPosition + 2) = mLowerCaseD _
                        AndAlso (dataArray(currentPosition + 4) = mFieldStart OrElse _
                        dataArray(currentPosition + 4) = mXmitFieldStart OrElse (dataArray(currentPosition + 4) = mEscape AndAlso _
                        (dataArray(currentPosition + 5) = mFieldStart OrElse dataArray(currentPosition + 5) = mXmitFieldStart))) Then
                        If Not ProcessField(currentPosition, currentRow, currentColumn, dataArray, _
                                            NewForm, OldForm, maxData, maxFields) Then
                            Return
                        End If

                    ElseIf dataArray(currentPosition) = mEscape AndAlso dataArray(currentPosition + 1) = mClosingParenthesis AndAlso _
                        dataArray(currentPosition + 2) = mUpperCaseB AndAlso dataArray(currentPosition + 3) = mShiftOut AndAlso _
                        dataArray(currentPosition + 4) = mEscape AndAlso (dataArray(currentPosition + 5) = mFieldStart OrElse _
                        dataArray(currentPosition + 5) = mXmitFieldStart) Then
                        currentPosition += 3
                        If Not ProcessField(currentPosition, currentRow, currentColumn, dataArray, _
                                            NewForm, OldForm, maxData, maxFields) Then
                            Return
                        End If
                    Else
                        'process text
                        If Not ProcessText(currentPosition, currentRow, currentColumn, dataArray, NewForm) Then
                            Return
                        End If
                    End If

                    ' ProcessText stopped at an escape and recorded its position, row and column.
                    ' Rewinding to that point makes the main loop dispatch that escape itself,
                    ' rather than losing the bytes ProcessText skipped past.
                    If mOverlap Then
                        'reset currentposition after overlap text has been consumed by the fields.
                        currentPosition = mOverlapCurrPosition
                        'reset current row and column in the screen for proper text processing.
                        currentRow = mOverlapRow
                        currentColumn = mOverlapColumn
                        mOverlap = False
                        mOverlapCurrPosition = 0
                        mOverlapRow = 0
                        mOverlapColumn = 0
                    End If
                End If

                'final test for end of array condition
                If currentPosition > dataArray.Length - 1 Then
                    endOfLine = True
                    endOfScreen = True
                End If
            End While

            ' Every row ending advances the row, and columns restart at 0.
            currentRow += 1
            currentColumn = 0

        End While
        ' FieldsInForm is the number of fields read. FormBufferLength is the sum of their lengths
        ' in cells.
        NewForm.FieldsInForm = CType(maxFields, Short)
        NewForm.FormBufferLength = CType(maxData, Short)
        If NewForm.ScreenItems.Count > 0 Then
            ' Rows are zero-based, so the height is one more than the row of the last item in
            ' ScreenItems.
            NewForm.Height = CType(NewForm.ScreenItems.Item(NewForm.ScreenItems.Count - 1).Y + 1, Short)
        End If


        'now find the fields that were logically deleted and add them back to restore the form
        For Each item As FormItem In OldForm.ScreenItems
            If item.ItemType = "F" AndAlso item.FormField.InNewForm = False Then
                Try
                    currentPosition = NewForm.ScreenItems.AssignField(item.X, item.Y, item.FormField.Alias, False, True, True)
                    With NewForm.ScreenItems.Item(currentPosition).FormField
                        .Name = item.FormField.Name
                        .Blink = item.FormField.Blink
                        .Box = item.FormField.Box
                        .Display = item.FormField.Display
                        .FieldOptional = item.FormField.FieldOptional
                        .Halfbright = item.FormField.Halfbright
                        .Id = item.FormField.Id
                        .Init = item.FormField.Init
                        .Inverse = item.FormField.Inverse
                        .Length = item.FormField.Length
                        .Process = item.FormField.Process
                        .ProcessSpecField = item.FormField.ProcessSpecField
                        .ProcessSpecFinish = item.FormField.ProcessSpecFinish
                        .ProcessSpecInit = item.FormField.ProcessSpecInit
                        For i As Integer = 0 To item.FormField.Procspeclist.Count - 1
                            .Procspeclist.Assign(item.FormField.Procspeclist.Item(i).LineNumber)
                            .Procspeclist.Item(i).Ascii = item.FormField.Procspeclist.Item(i).Ascii
                        Next
                        .Required = item.FormField.Required
                        .Security = item.FormField.Security
                        .Type = item.FormField.Type
                        .Underline = item.FormField.Underline
                        ' A restored field keeps all its settings but is marked deleted, so
                        ' GenerateDesign leaves it off the screen.
                        .LogicallyDeleted = True
                        ' The deleted field's ARB entry becomes a CHAR filler with Id 0. Its old
                        ' name is kept in OldName.
                        If NewForm.ARBItems.Count > 0 Then
                            Dim arb As FormARB = NewForm.ARBItems.GetItem(.Id)
                            If arb IsNot Nothing Then
                                arb.Name = "FILLER"
                                arb.OldName = .Name
                                arb.Convert = "CHAR"
                                arb.Id = 0
                            End If
                        End If
                    End With
                Catch ex As Exception
                End Try
            End If
        Next
        mOverlappingTextTable.Clear()
        Array.Clear(dataArray, 0, dataArray.Length - 1)
    End Sub

    ''' <summary>	
    ''' This function processes the BELTEVAN file fields definitions.	
    ''' </summary>	
    ''' <param name="currPosition">The array position that contains the current character.</param>
    ''' <param name="Row">The line number that is being processed.</param>	
    ''' <param name="Column">The current character column in the row being processed.</param>	
    ''' <param name="dataArray">The array containing the BELTEVAN file definitions.</param>	
    ''' <param name="NewForm">The form object that is being saved.</param>	
    ''' <param name="OldForm">The initial form object being modified.</param>	
    ''' <param name="MaxData">Maximum amount of data of the form.</param>	
    ''' <param name="MaxFields">Maximum amount of fields that the form has.</param>	
    ''' <returns>True if processing was successful and false if there is a failure.</returns>	
    ''' <remarks>If there is a duplicate field name an error is thrown.</remarks>	
    Private Function ProcessField(ByRef currPosition As Integer, ByRef Row As Integer, ByRef Column As Integer, ByRef dataArray() As Byte, ByVal NewForm As FormData, _
                                  ByVal OldForm As FormData, ByRef MaxData As Integer, ByRef MaxFields As Integer) As Boolean

        Dim validName As Boolean
        Dim fieldOnOldForm As Boolean

        Dim fieldColumn As Integer = Column
        Dim fieldRow As Integer = Row
        Dim fieldLength As Integer = 0
        Dim isFieldBoxed As Boolean = False
        Dim fieldTransmitOnly As Boolean = False
        'builds the data field name    
        Dim nameBuild As New System.Text.StringBuilder
        Dim aliasStarted As Boolean = True
        Dim startTextOverlapPosX As Integer = 0
        Dim startTextOverlapPosY As Integer = 0
        Dim fieldAttrholdhalfbright As Boolean = False
        Dim fieldAttrholdinverse As Boolean = False
        Dim fieldAttrholdunderline As Boolean = False
        Dim fieldAttrholdblink As Boolean = False
        Dim fieldAttrGraphics As Boolean = False
        Dim textOverlap As New System.Text.StringBuilder
        Dim fieldAttributeEnhancement As Boolean = True
        Dim fieldStartBox As Boolean = False
        Dim fieldStartPosX As Integer = 0
        Dim fieldStartPosY As Integer = 0
        Dim fieldEndBox As Boolean = False
        Dim fieldEndPosX As Integer = 0
        Dim fieldEndPosY As Integer = 0
        'validate if the field begins with the escape sequence e.g. ESC [ causing the Column
        'to advance by two notches.
        Dim fieldStartEscape As Integer

        'verify if field follows a text enhancement field e.g AT{alias}
        If dataArray(currPosition) = mShiftOut Then currPosition += 1
        If dataArray(currPosition) = mShiftOut Then
            mOverlap = True
            fieldAttributeEnhancement = False
            fieldAttrGraphics = True
            startTextOverlapPosX = Column
            startTextOverlapPosY = Row
        End If

        'skip the field start
        fieldStartEscape = 0
        ' ESC [ and ESC { take no screen column, so the field column stays where the escape began.
        ' ESC &d is left for the loop below to handle.
        If dataArray(currPosition) = mEscape Then
            If dataArray(currPosition + 1) <> mAmpersand Then
                If dataArray(currPosition + 1) = mXmitFieldStart Then
                    fieldTransmitOnly = True
                End If
                currPosition += 2 'skip field start
            End If
        Else
            If dataArray(currPosition) = mFieldStart OrElse dataArray(currPosition) = mXmitFieldStart Then
                fieldStartEscape = 1
            Else
                fieldStartEscape = 2
            End If
            ' A bare bracket is a visible column, so the field's column is the one after it. This
            ' matches GenerateField placing the bracket at X - 1.
            isFieldBoxed = True
            If dataArray(currPosition) = mXmitFieldStart Then
                fieldTransmitOnly = True
            End If
            currPosition += fieldStartEscape
            fieldColumn += fieldStartEscape
            'advance the column past the field start.
            Column += fieldStartEscape

        End If

        If PositionOutOfBounds(currPosition, dataArray.Length) Then
            Return False
        End If

        'Loop through the array until the end of the field is encountered
        While dataArray(currPosition) <> mFieldEnd
            'check if end of line is reached and the field was being processed.
            Dim endColumn As Integer = (fieldColumn + fieldLength) Mod 80
            If fieldLength > 0 AndAlso endColumn = 0 Then
                'if end of line is reached then verify if the field continues on the next line.
                Dim nextPosition As Integer = 0
                If (dataArray(currPosition) = mCarriageReturn) Then
                    nextPosition = currPosition + 2
                ElseIf (dataArray(currPosition) = mLineFeed) Then
                    nextPosition = currPosition + 1
                End If
                'verify that next character is an escape otherwise part of the text is being read.
                If dataArray(nextPosition) = mEscape Then
                    'field being processed , verify that is a field start or transmit only
                    If dataArray(nextPosition + 1) = mFieldStart OrElse dataArray(nextPosition + 1) = mXmitFieldStart Then
                        If dataArray(nextPosition + 2) = mFullStop OrElse dataArray(nextPosition + 2) = mSpace Then
                            'the field continues on the next line with fillers.
                            Row += 1
                            Column = 0
                            currPosition = nextPosition + 2
                            aliasStarted = False
                        End If
                    ElseIf dataArray(nextPosition + 1) = mFieldEnd Then
                        currPosition = nextPosition + 1
                        Row += 1
                        Column = 0
                        Exit While 'read Field Name
                    End If
                End If
            End If

            If dataArray(currPosition) = mFieldStart OrElse dataArray(currPosition) = mXmitFieldStart Then
                If Column <> fieldColumn AndAlso Row <> fieldRow Then
                    Throw New ScreenDesignException(Row, CursorPosition(fieldColumn, isFieldBoxed), "A field start must have a matching field end: " & dataArray(currPosition).ToString & " " & currPosition.ToString())
                End If
            End If

            If dataArray(currPosition) = mEscape Then
                'first options is to be an Escape Sequence
                If dataArray(currPosition + 1) = mAmpersand AndAlso _
                    dataArray(currPosition + 2) = mLowerCaseD Then
                    ' ESC &d@ inside a field ends the text lying under it. That text is kept only
                    ' as blanks, one per covered cell, with the attributes that were in force.
                    If dataArray(currPosition + 3) = mAt Then
                        'we are done with the overlap
                        fieldAttributeEnhancement = True
                        mOverlap = False
                        TurnEnhancementOff()
                        currPosition += 3
                        'add a field or field text
                        Me.AddTextStructure(startTextOverlapPosX, startTextOverlapPosY, fieldAttrholdblink, fieldAttrholdhalfbright, _
                            fieldAttrholdinverse, fieldAttrholdunderline, fieldAttrGraphics, textOverlap.ToString)
                        textOverlap.Remove(0, textOverlap.Length)
                    Else
                        'text overlap that continues until reason
                        mOverlap = True
                        fieldAttributeEnhancement = False
                        startTextOverlapPosX = Column
                        startTextOverlapPosY = Row
                        Me.CheckEscapeSequence(currPosition, fieldAttrholdhalfbright, fieldAttrholdinverse, _
                                                fieldAttrholdunderline, fieldAttrholdblink, fieldAttrGraphics, dataArray, _
                                                fieldAttributeEnhancement)
                        ' CheckEscapeSequence has already moved past the sequence. This offsets
                        ' the increment at the end of the loop.
                        currPosition -= 1
                        'then start a new string that would be added to the screen
                    End If
                ElseIf (dataArray(currPosition + 1) = mFieldStart OrElse dataArray(currPosition + 1) = mXmitFieldStart) Then
                    'screen incorrectly prepared, field may be a \[ or [ character with no text entry.
                    If dataArray(currPosition + 1) = mFieldEnd AndAlso isFieldBoxed Then
                        'end of box content has been reached
                        'store the field start bracket as text and reset the box.
                        fieldStartBox = True
                        fieldStartPosX = fieldColumn - fieldStartEscape
                        fieldStartPosY = fieldRow
                        AddText(fieldStartPosX, fieldStartPosY, "[", NewForm, False, False, False, False, False)
                        isFieldBoxed = False
                        If dataArray(currPosition + 1) = mFieldStart OrElse dataArray(currPosition + 1) = mXmitFieldStart Then
                            currPosition += 1
                        End If
                    ElseIf Column = fieldColumn Then
                        'start of the field is valid otherwise [ character would be ignored and [[ would result
                        'in the [ being lost.
                        currPosition += 1
                    End If
                Else
                    'this is a blunder a text o regular character print
                    'record  the field name up to this point and cancel the field acquisition phase
                    aliasStarted = False
                End If
            Else 'not mEscape
                'on second iteration field starts as the position of the overlap.
                If fieldColumn = Column AndAlso fieldRow = Row AndAlso _
                    (dataArray(currPosition) = mFieldStart OrElse dataArray(currPosition) = mXmitFieldStart) Then
                    fieldStartEscape = 1
                    isFieldBoxed = True
                    If dataArray(currPosition) = mXmitFieldStart Then
                        fieldTransmitOnly = True
                    End If
                    fieldColumn += fieldStartEscape
                    Column += fieldStartEscape
                Else
                    'acquire the field name until the first filler is found.
                    If aliasStarted Then
                        'the first character of the name should be stored as well, that's why if is placed first.
                        If dataArray(currPosition) <> mFullStop AndAlso dataArray(currPosition) <> mSpace Then
                            If nameBuild.Length < BELTEVANDefinitions.FieldNameLength Then
                                nameBuild.Append(Chr(dataArray(currPosition)))
                            Else
                                Throw New ScreenDesignException(Row, fieldColumn, "Field name length cannot be longer than " & _
                                                            BELTEVANDefinitions.FieldNameLength.ToString())
                            End If
                        Else
                            'stop alias processing
                            aliasStarted = False
                        End If
                    End If

                    If aliasStarted = False AndAlso mrxFiller.IsMatch(Chr(dataArray(currPosition))) Then
                        Throw New ScreenDesignException(Row, Column, "Only space or '.' are valid fillers")
                    End If

                    ' Every non-escape byte inside the field is one cell, including the alias
                    ' characters.
                    Column += 1
                    fieldLength += 1

                    'check which array or list to add the character
                    If mOverlap Then
                        ' A text under the field is recorded as one blank per covered cell.
                        textOverlap.Append(" ")
                    End If
                End If
            End If

            currPosition += 1

            'before the loop starts again check for out of bounds condition
            If PositionOutOfBounds(currPosition, dataArray.Length) Then
                ' Running off the data inside a field means its closing ESC ] was never found.
                Throw New ScreenDesignException(Row, CursorPosition(fieldColumn, isFieldBoxed), "A field start must have a matching field end:  " & CType(currPosition, String))
            End If
        End While

        If nameBuild.Length = 0 Then
            Throw New ScreenDesignException(Row, fieldColumn, "Field must have a name")
        End If

        'Validate field name for:
        'One character names
        'length between 1 and fieldnamelength (15) characters
        'only letters, digits or _ are valid
        'first character is a letter

        If fieldLength = 1 Then
            validName = System.Text.RegularExpressions.Regex.IsMatch(nameBuild.ToString, mOneCharPattern)
        Else

            ' The pattern anchors only at the end. The leading \b keeps a digit or '_' from being
            ' skipped over, and the punctuation test rejects names whose match began after a
            ' punctuation character. For example, "9AB" fails the pattern, and "-AB" matches it
            ' but fails the punctuation test.
            validName = System.Text.RegularExpressions.Regex.IsMatch(nameBuild.ToString, mMultiCharPattern)
            If validName Then
                'prevent ABCD_ from being accepted.
                validName = Not System.Text.RegularExpressions.Regex.IsMatch(nameBuild.ToString, mPunctuation)
            End If
        End If

        If validName = False Then
            Throw New ScreenDesignException(Row, fieldColumn, "Field names can only contain letters of the USASCII alphabet and some punctuation characters" & vbCrLf & _
        "(A-Z), digits (0-9) or _. One character fields can also use !, $, %, &, *, -, +, =, |, \, <, >, ?, /, @, ; or #")

        End If

        'On a valid field name, continue processing the field definitions.

        currPosition += 1

        'find out if the next field startloc is a fieldend to determine if this is a one character field.
        If dataArray(currPosition) = mFieldEnd Then
            'if the field is a boxed field, store the end bracket if present on the next array location at arrival at]
            'on such case add the ] character to preserve the box when the field is converted
            ' to fixed field text.
            fieldEndBox = True
            fieldEndPosX = Column
            fieldEndPosY = Row
            Column += 1
            currPosition += 1
        Else
            If dataArray(currPosition) = mEscape AndAlso dataArray(currPosition + 1) = mFieldEnd Then
                Throw New ScreenDesignException(Row, CursorPosition(Column, isFieldBoxed), "An END FIELD must have a matching START FIELD")
            ElseIf dataArray(currPosition - 1) = mFieldEnd AndAlso dataArray(currPosition - 2) <> mEscape AndAlso _
                Not isFieldBoxed Then
                'case where ] is the previous char and it is not preceded by an escape meaning the field is terminated
                'with a closing bracket.
                fieldEndBox = True
                fieldEndPosX = Column
                fieldEndPosY = Row
                Column += 1
            End If
        End If

        ' A boxed field's closing bracket is also a visible column.
        If isFieldBoxed Then
            Column += 1
        End If

        'this section of code handles field names that overlap texts.
        'the screen is checked for overlapping text when the XY position is
        'updated when calling ProcessText.  if a field definition overlaps
        'multiline text with the name of the field, the text found must be
        'replaced by the new field.
        '
        'the field name is extracted and used as the search key for the field.
        'all other options like field length, type and attributes will be extracted then
        'the regular procedure will be followed.
        'the only difference is that text overlapping the field found will be erased from
        'the screen and it will have to be redefined when the field is added to the screen
        'object.

        If mOverlap Then 'mOverlap codes always means text colliding with field name
            'Validate if the text collided with the field name has the same X,X
            'If field collides with the same text for multien, do not add the text again.
            'if position contains the field on different lines, then we must add it.
            If startTextOverlapPosX <> fieldColumn AndAlso startTextOverlapPosY <> fieldRow _
                OrElse (isFieldBoxed AndAlso startTextOverlapPosX <> fieldColumn - 1 AndAlso startTextOverlapPosY <> fieldRow) Then

                Me.AddTextStructure(startTextOverlapPosX, startTextOverlapPosY, fieldAttrholdblink, fieldAttrholdhalfbright, _
                fieldAttrholdinverse, fieldAttrholdunderline, fieldAttrGraphics, textOverlap.ToString)
            End If

            mOverlap = False
            textOverlap.Remove(0, textOverlap.Length)
            'validate if there are escapes in current position, if so advance
            If dataArray(currPosition) = mEscape AndAlso dataArray(currPosition + 1) = mAmpersand AndAlso dataArray(currPosition + 3) = mAt Then
                currPosition += 4
            End If

        End If

        'check if field name already exists.
        If NewForm.ScreenItems.Contains(nameBuild.ToString) Then
            Throw New ScreenDesignException(fieldRow, fieldColumn, "Alias " & nameBuild.ToString & " already exists")
        End If


        Dim newFormItemIndex As Integer = 0
        ' The field is placed at the parsed column. For a boxed field, that is the column after
        ' its opening bracket.
        newFormItemIndex = NewForm.ScreenItems.AssignField(CType(fieldColumn, Short), CType(fieldRow, Short), nameBuild.ToString, False, False, True)
        fieldOnOldForm = False

        With NewForm.ScreenItems.Item(newFormItemIndex).FormField
            ' Length, Box and TransmitOnly always come from the screen. The loop below does not
            ' overwrite them with the old field's values.
            .Length = CType(fieldLength, Short)
            .Box = isFieldBoxed
            .TransmitOnly = fieldTransmitOnly

            ' Running totals that DeconstructScreen stores in FieldsInForm and FormBufferLength.
            MaxFields += 1
            MaxData += fieldLength

            'if the field is found on the original screen, copy
            'all the attributes of the original field to the new field
            'if not, then copy the field attributes of the screen.

            For Each item As FormItem In OldForm.ScreenItems
                'valide if this is the original field
                If item.ItemType = "F" AndAlso item.FormField.Alias = .Alias Then
                    fieldOnOldForm = True
                    .Name = item.FormField.Name
                    .Id = item.FormField.Id
                    .Type = item.FormField.Type
                    .Init = item.FormField.Init
                    .Security = item.FormField.Security
                    .Underline = item.FormField.Underline
                    .Inverse = item.FormField.Inverse
                    .Halfbright = item.FormField.Halfbright
                    .Blink = item.FormField.Blink
                    .Display = item.FormField.Display
                    .FieldOptional = item.FormField.FieldOptional
                    .Required = item.FormField.Required
                    .Process = item.FormField.Process
                    .ProcessSpecInit = item.FormField.ProcessSpecInit
                    .ProcessSpecField = item.FormField.ProcessSpecField
                    .ProcessSpecFinish = item.FormField.ProcessSpecFinish
                    For Each line As ProcessingSpecification In item.FormField.Procspeclist
                        .Procspeclist.Assign(line.LineNumber, line.Ascii)
                    Next
                    ' Marks the old field as present, so DeconstructScreen does not restore it as
                    ' deleted.
                    item.FormField.InNewForm = True
                    Exit For
                End If
            Next

            If fieldOnOldForm = False Then
                'else means a new field added to this screen
                'add default values.
                NewForm.MaxFieldId += 1
                .Id = CType(NewForm.MaxFieldId, Short)

                .Type = OldForm.DataTypeDefault

                .Blink = Me.mGlobalData.Fieldattributes.Blink
                .Halfbright = Me.mGlobalData.Fieldattributes.Halfbright
                .Inverse = Me.mGlobalData.Fieldattributes.Inverse
                .Security = Me.mGlobalData.Fieldattributes.Security
                .Underline = Me.mGlobalData.Fieldattributes.Underline

                ' Exactly one of Display, FieldOptional, Required or Process is set, according to
                ' the form's FieldTypeDefault. Any other value leaves all four False.
                .Display = False
                .FieldOptional = False
                .Required = False
                .Process = False
                Select Case OldForm.FieldTypeDefault
                    Case "D"
                        .Display = True
                    Case "O"
                        .FieldOptional = True
                    Case "R"
                        .Required = True
                    Case "P"
                        .Process = True
                End Select

            End If
        End With ' end WITH NewForm.ScreenItems.Item(newFormItemIndex).FormField

        ' Text found under this field is added only after the field item exists. The table and
        ' counter are then reset, so keys for the next field start again at "AB".
        For Each de As System.Collections.Generic.KeyValuePair(Of TextKey, TextEntry) In Me.mOverlappingTextTable
            With de.Value
                AddText(.X, .Y, .Text, NewForm, .Halfbright, .Inverse, .Underline, .Blink, .Graphic)
            End With
        Next
        mOverlappingTextTable.Clear()
        mEntryCount = 0

        'add the field end bracket as text.
        If fieldEndBox Then AddText(fieldEndPosX, fieldEndPosY, "]", NewForm, NewForm.ScreenItems.Item(newFormItemIndex).FormField.Halfbright, _
                                    NewForm.ScreenItems.Item(newFormItemIndex).FormField.Inverse, _
                                    NewForm.ScreenItems.Item(newFormItemIndex).FormField.Underline, _
                                    NewForm.ScreenItems.Item(newFormItemIndex).FormField.Blink, False)
        'Handles an BELTEVAN process error for fields that begin with [], []abc.
        'Here we patch the attributes with the ones of the field.        
        If fieldStartBox Then
            With NewForm.ScreenItems.Item(newFormItemIndex - 1).FormText
                .Halfbright = NewForm.ScreenItems.Item(newFormItemIndex).FormField.Halfbright
                .Inverse = NewForm.ScreenItems.Item(newFormItemIndex).FormField.Inverse
                .Underline = NewForm.ScreenItems.Item(newFormItemIndex).FormField.Underline
                .Blink = NewForm.ScreenItems.Item(newFormItemIndex).FormField.Blink
            End With
        End If
        Return True
    End Function

    ''' <summary>
    ''' Checks if the currPosition is within bounds.
    ''' </summary>
    ''' <param name="currPosition">The current array position.</param>
    ''' <param name="dataLength">Length of the array.</param>
    ''' <returns>True if the position is gretaer or equal to the array length and false otherwise.</returns>
    ''' <remarks></remarks>
    Private Function PositionOutOfBounds(ByVal currPosition As Integer, ByVal dataLength As Integer) As Boolean
        If currPosition <= dataLength - 1 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Calculates the X position for the field escape sequence and returns 
    ''' the value to compute that posistion.
    ''' </summary>
    ''' <param name="startColumn">The X position of the filed start.</param>
    ''' <param name="box">Value indicating if the field is in a box or not.</param>
    ''' <returns>Returns the box column if the filed is in a box.</returns>
    ''' <remarks></remarks>
    Private Function CursorPosition(ByVal startColumn As Integer, ByVal box As Boolean) As Integer
        If box Then Return startColumn - 1
        Return startColumn
    End Function

    Private Sub AddTextStructure(ByVal startColumn As Integer, ByVal startRow As Integer, ByVal Blink As Boolean, _
                                 ByVal Halfbright As Boolean, ByVal Inverse As Boolean, ByVal Underline As Boolean, _
                                 ByVal Graphic As Boolean, ByVal Text As String)

        ' An empty overlap is stored as one space, so the text item is never empty.
        If Text.Length = 0 Then Text &= " "
        Dim te As New TextEntry
        With te
            .X = CType(startColumn, Short)
            .Y = CType(startRow, Short)
            .Blink = Blink
            .Halfbright = Halfbright
            .Inverse = Inverse
            .Underline = Underline
            .Graphic = Graphic
            .Text = Text

        End With

        Dim tk As TextKey

        ' The count is raised before the key is built, so the first key is "AB". Count 25 gives
        ' "AZ" and count 26 gives "BA". The keys stay unique while the count grows, and
        ' Dictionary.Add throws on a duplicate key.
        mEntryCount += 1
        'build an AA, AB, AC... variable based on the entry number to handle duplicate keys for dictionary
        Dim firstLetterOrdinal As Integer = 0
        Dim secondLetterOrdinal As Integer = 0
        firstLetterOrdinal = CInt(System.Math.Floor(mEntryCount / 26))
        secondLetterOrdinal = mEntryCount Mod 26
        tk.FirstLetter = Chr(firstLetterOrdinal + 65)
        tk.SecondLetter = Chr(secondLetterOrdinal + 65)

        mOverlappingTextTable.Add(tk, te)

    End Sub

    ''' <summary>
    ''' Handles the check where the input text begins with a fixed text,
    ''' the text could have attributes or not, check if it has, then
    ''' follows the enhancement.   At the end of the text if there are 
    ''' attributes assigned they are turned off.  
    ''' </summary>
    ''' <param name="currPosition">The array position that contains the current character.</param>
    ''' <param name="Row">The line number that is being processed.</param>
    ''' <param name="Column">The current character column in the row being processed.</param>
    ''' <param name="dataArray">The array containing the BELTEVAN file definitions.</param>
    ''' <param name="NewForm">The form object that is being saved.</param>
    ''' <returns>Always returns true.</returns>
    ''' <remarks></remarks>
    Private Function ProcessText(ByRef currPosition As Integer, ByRef Row As Integer, ByRef Column As Integer, _
                                 ByVal dataArray As Byte(), ByVal NewForm As FormData) As Boolean
        Dim textColumn As Integer = Column
        Dim textRow As Integer = Row
        Dim attrGraphics As Boolean = False
        Dim enhancedTextMode As Boolean = False
        Dim attrhalfBright As Boolean = False
        Dim attrInverse As Boolean = False
        Dim attrBlink As Boolean = False
        Dim attrUnderline As Boolean = False
        Dim endOfText As Boolean = False
        Dim sb As New Text.StringBuilder(80)

        ' Attributes from an earlier ESC &d carry over into this text, for example across a row
        ' break, until ESC &d@ ends them.
        If mEnhancedText Then
            'In case we are in the middle of enhanced text, restore the attributes to be able
            'to process ESC(B^[-&d@] sequences. Overlap textrestoration is not handled and
            'ignored.
            enhancedTextMode = True
            attrhalfBright = mHalfbright
            attrInverse = mInverse
            attrBlink = mBlink
            attrUnderline = mUnderline
        End If

        ' Leading escape sequences set the attributes before the first character. An escape that
        ' opens a field ends the text at once.
        While dataArray(currPosition) = mEscape And endOfText = False
            enhancedTextMode = CheckEscapeSequence(currPosition, attrhalfBright, attrInverse, attrUnderline, attrBlink, attrGraphics, _
                                            dataArray, endOfText)
        End While

        ' A field right at the start leaves an empty text item carrying the attributes read so
        ' far.
        If endOfText Then
            AddText(textColumn, Row, sb.ToString, NewForm, attrhalfBright, attrInverse, attrUnderline, attrBlink, attrGraphics)
            Return True
        End If

        While True
            If dataArray(currPosition) = mEscape Then 'handle text amidst enhancement sequence.
                If enhancedTextMode AndAlso dataArray(currPosition + 1) = mAmpersand _
                    AndAlso dataArray(currPosition + 2) = mLowerCaseD _
                    AndAlso dataArray(currPosition + 3) = mAt Then
                    'end of text formatting, return to single overlap processing
                    TurnEnhancementOff()
                    currPosition += 4
                    'we are done with the overlap
                    endOfText = True

                ElseIf dataArray(currPosition + 1) = mAmpersand AndAlso dataArray(currPosition + 2) = mLowerCaseD Then
                    'we have an overlapping action to be processed
                    mOverlap = True
                    mOverlapCurrPosition = currPosition
                    mOverlapRow = Row
                    mOverlapColumn = Column
                    currPosition += 4
                ElseIf dataArray(currPosition + 1) = mFieldStart OrElse dataArray(currPosition + 1) = mXmitFieldStart Then
                    mOverlap = True
                    mOverlapCurrPosition = currPosition
                    mOverlapRow = Row
                    mOverlapColumn = Column
                    currPosition += 2
                ElseIf dataArray(currPosition + 1) = mFieldEnd Then
                    mOverlap = True
                    mOverlapCurrPosition = currPosition
                    mOverlapRow = Row
                    mOverlapColumn = Column
                    currPosition += 2
                End If
                'an escape sequence always ends the text.
                Exit While
            Else 'not a mEscape character.  begin processing character codes
                'reads the text and looks for the end of it.

                If dataArray(currPosition) = mCarriageReturn OrElse (dataArray(currPosition) = mNull AndAlso dataArray(currPosition + 1) = mNull) Then
                    endOfText = True
                    TurnEnhancementOff()
                End If
                'the text ends on a shift in when it is a graphic.
                If attrGraphics AndAlso dataArray(currPosition) = mShiftIn Then
                    endOfText = True
                End If
                If dataArray(currPosition) = mFieldStart OrElse dataArray(currPosition) = mXmitFieldStart Then
                    endOfText = True
                    TurnEnhancementOff()
                End If
                'Cover the text ends with 3 spaces in a row case.
                'text without enhancement will stop when 3 or more spaces are found.
                If enhancedTextMode = False AndAlso _
                    dataArray(currPosition) = mSpace AndAlso _
                    dataArray(currPosition + 1) = mSpace AndAlso _
                    dataArray(currPosition + 2) = mSpace _
                Then
                    'stop processing if more than 2 consecutive spaces found
                    endOfText = True
                End If

                If endOfText = False Then
                    'shift in characters are not added to the text.
                    If dataArray(currPosition) <> mShiftIn Then
                        sb.Append(Chr(dataArray(currPosition)))
                        Column += 1
                    End If
                    currPosition += 1
                End If
            End If

            'exit enhanced text processing if the end of text is detected. and return flow to the next character in
            'the text line or for step to the field processing.
            If endOfText Then Exit While
        End While

        'finish processing the enhanceable buffer content.

        'skip the closing shift in of a graphic text.
        If attrGraphics Then currPosition += 1

        Dim cleanupText As String = sb.ToString
        ' Trailing blanks are dropped from plain text. They are kept for enhanced text and for
        ' text that ends at a CR, so an enhanced blank area keeps its width.
        If dataArray(currPosition) <> mCarriageReturn AndAlso enhancedTextMode = False Then
            cleanupText = cleanupText.TrimEnd(" "c)
        End If

        Me.AddText(textColumn, textRow, cleanupText, NewForm, attrhalfBright, attrInverse, attrUnderline, _
                         attrBlink, attrGraphics)
        Return True

    End Function

    ''' <summary>
    ''' Clears the enhancement state that carries from one text to the next.
    ''' </summary>
    Private Sub TurnEnhancementOff()
        mUnderline = False
        mBlink = False
        mHalfbright = False
        mInverse = False
        mEnhancedText = False
    End Sub
    ''' <summary>
    ''' Adds one text item at the given column and row with its attributes.
    ''' </summary>
    Private Sub AddText(ByVal Column As Integer, ByVal Row As Integer, ByVal text As String, ByVal NewForm As FormData, _
                        ByVal Halfbright As Boolean, ByVal Inverse As Boolean, ByVal Underline As Boolean, _
                        ByVal Blink As Boolean, ByVal Graphic As Boolean)
        ' A blank graphic text is stored as plain text, and it is dropped when it has no
        ' attributes either.
        If Graphic AndAlso Trim(text).Length = 0 Then
            Graphic = False
            'a blank graphic text without attributes is not added to the screen.
            If Not (Halfbright OrElse Inverse OrElse Underline OrElse Blink) Then
                Return
            End If
        End If

        Dim newFormItemIndex As Integer = NewForm.ScreenItems.AssignText(CType(Column, Short), CType(Row, Short))
        With NewForm.ScreenItems.Item(newFormItemIndex).FormText
            .Text = text
            .Inverse = Inverse
            .Underline = Underline
            .Halfbright = Halfbright
            .Blink = Blink
            .Graphic = Graphic
        End With
    End Sub

    ''' <summary>
    ''' This function checks escape sequences to identify the beginning or end of enhanced text.
    ''' </summary>
    ''' <param name="currPosition">The current character array position.</param>
    ''' <param name="Halfbright">Identifies if the current text is hilighted.</param>
    ''' <param name="Inverse">Identifies is the current text is inversed.</param>
    ''' <param name="Underline">Identifies if the text is underlined.</param>
    ''' <param name="Blink">Indicates if the text is blinking.</param>
    ''' <param name="Graphic">Determines if the text is a graphic object.</param>
    ''' <param name="dataArray">Contains an array of all the information in the screen.</param>
    ''' <param name="endOfText">Determines if the escape sequence finished the current text being read.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckEscapeSequence(ByRef currPosition As Integer, ByRef Halfbright As Boolean,
                                         ByRef Inverse As Boolean, ByRef Underline As Boolean, _
                                         ByRef Blink As Boolean, ByRef Graphic As Boolean,
                                         ByRef dataArray As Byte(), ByRef endOfText As Boolean) As Boolean

        ' Returns whether enhanced text mode is on after this sequence. Attributes are written
        ' both to the ByRef flags and to the member flags, so they persist into later texts.
        Dim holdEnhancedTextMode As Boolean = Me.mEnhancedText
        If dataArray(currPosition) = mEscape Then
            'if style is begin text enhancement period, 
            'else if close
            If dataArray(currPosition + 1) = mAmpersand AndAlso dataArray(currPosition + 2) = mLowerCaseD Then
                currPosition += 3
                ' This decodes the attribute letter from the highest bit down, mirroring
                ' StartFieldEnhancement. For example, 'F' (70) gives 6, which is underline plus
                ' inverse.
                Dim attrNumber As Integer = dataArray(currPosition) - mAt
                ' A new ESC &d replaces the earlier attributes rather than adding to them.
                TurnEnhancementOff()
                Halfbright = False
                Underline = False
                Inverse = False
                Blink = False
                holdEnhancedTextMode = True
                mEnhancedText = True
                If attrNumber >= mHalfbrightStart Then
                    Halfbright = True
                    mHalfbright = True
                    attrNumber -= mHalfbrightStart
                End If

                If attrNumber >= mUnderlineStart Then
                    Underline = True
                    mUnderline = True
                    attrNumber -= mUnderlineStart
                End If

                If attrNumber >= mInverseStart Then
                    Inverse = True
                    mInverse = True
                    attrNumber -= mInverseStart
                End If

                If attrNumber >= mBlinkStart Then
                    Blink = True
                    mBlink = True
                    attrNumber -= mBlinkStart
                End If
                currPosition += 1
            ElseIf dataArray(currPosition + 1) = mClosingParenthesis AndAlso dataArray(currPosition + 2) = mUpperCaseB AndAlso _
                dataArray(currPosition + 3) = mShiftOut OrElse dataArray(currPosition + 1) = mShiftOut Then
                Graphic = True
                Underline = Me.mUnderline
                Halfbright = Me.mHalfbright
                Inverse = Me.mInverse
                Blink = Me.mBlink
                If dataArray(currPosition + 1) = mShiftOut Then
                    currPosition += 2
                Else
                    currPosition += 4
                End If
            ElseIf dataArray(currPosition + 1) = mFieldStart OrElse dataArray(currPosition + 1) = mXmitFieldStart _
                OrElse dataArray(currPosition + 1) = mFieldEnd Then
                ' Not consumed, so the caller reads the field, or refuses the field end, from this escape.
                endOfText = True
            Else
                ' Any other sequence takes no column and is passed over.
                currPosition += 1
            End If
        End If

        Return holdEnhancedTextMode

    End Function

End Class
