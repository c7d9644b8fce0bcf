' Validation rule handlers for CSLA business objects. Each one reads the checked property
' late-bound with CallByName and e.PropertyName, and returns True when the value is acceptable. On
' failure it sets e.Description to the broken-rule message and returns False. Most checks use the
' regular expressions in RegExConsts or the length limits in BELTEVANDefinitions. Some also read
' other properties of the same target (Conversion, Convert, NumForms, IsNew), so those properties
' must exist on any object the rule is attached to.
Imports System.Text.RegularExpressions
Imports Csla

Friend Module CustomRules
  ''' <summary>
  ''' Patterns are case-sensitive, and the ones anchored with ^ and $ must match the whole value; \d
  ''' is a single digit, so NUM5 passes ARBAppTo but NUM12 fails.
  ''' </summary>
  Public Class RegExConsts
    Public Const RepeatOption As String = "N|A|R"
    Public Const NextOption As String = "C|A|F"
    Public Const ARBAppTo As String = "^(CHAR|DIG|DMY|MDY|YMD|NUM|NUM\d|IMP\d)$"
    Public Const ARBScrTo As String = "^(CHAR|INT|DINT|REAL|LONG|YYMMDD|SPACK\d|PACK\d|ZONE\d)$"
    Public Const FieldType As String = "^(CHAR|DIG|DMY|MDY|YMD|NUM|NUM\d|IMP\d)$"
    ''' <summary>
    ''' One upper-case letter, then up to 14 more letters, digits or underlines, for 15 characters
    ''' at most: FIELD_1 passes, while 1FIELD and field fail.
    ''' </summary>
    Public Const NameChars As String = "^[A-Z][A-Z0-9_]{0,14}$"
    ''' <summary>
    ''' Either empty or 1 to 15 of A-Z, 0-9 and underline, so unlike NameChars a form name may start
    ''' with a digit and an empty value passes.
    ''' </summary>
    Public Const FormChars As String = "^$|^[A-Z0-9_]{1,15}$"
    ''' <summary>
    ''' Not anchored: it matches when any one character of the set, digits included, appears
    ''' anywhere in the text.
    ''' </summary>
    Public Const PunctuationChars As String = "[_!$%&*\-+=|\\<>?/@;#0-9]"
  End Class
  ''' <summary>
  ''' The target's Conversion value picks the list: AppToScreen checks against ARBAppTo, and any
  ''' other value checks against ARBScrTo.
  ''' </summary>
  Public Function GlobalARBToType(ByVal target As Object, ByVal e As Csla.Validation.RuleArgs) As Boolean
    ' The Conversion value is converted to Integer so it can be compared with the enum member as a
    ' number.
    Dim targettype As Integer = CallByName(target, "Conversion", CallType.Get)
    If targettype.Equals(CInt(GlobalARB.ConvType.AppToScreen)) Then
      Return ArbAppTypeTo(target, e)
    Else
      Return ArbScrTypeTo(target, e)
    End If
  End Function
  ''' <summary>
  ''' Accepts only the exact codes in ARBAppTo, which is the same pattern as FieldType but comes
  ''' with its own message.
  ''' </summary>
  Public Function ArbAppTypeTo(ByVal target As Object, ByVal e As Csla.Validation.RuleArgs) As Boolean
    Dim ReturnValue As String = CallByName(target, e.PropertyName, CallType.Get)
    If Regex.IsMatch(ReturnValue, RegExConsts.ARBAppTo) Then
      Return True
    Else
      e.Description = "Valid values are 'CHAR', 'DIG', 'DMY', 'MDY', 'YMD', 'NUM', 'NUMn' and 'IMPn'"
      Return False
    End If
  End Function
  ''' <summary>
  ''' Screen-side counterpart of ArbAppTypeTo; SPACK, PACK and ZONE each need exactly one trailing
  ''' digit.
  ''' </summary>
  Public Function ArbScrTypeTo(ByVal target As Object, ByVal e As Csla.Validation.RuleArgs) As Boolean
    Dim ReturnValue As String = CallByName(target, e.PropertyName, CallType.Get)
    If Regex.IsMatch(ReturnValue, RegExConsts.ARBScrTo) Then
      Return True
    Else
      e.Description = "Valid values are 'CHAR', 'INT', 'DINT', 'REAL', 'LONG', 'YYMMDD', 'SPACKn', 'PACKn' and 'ZONEn', where 'n' is 0-9"
      Return False
    End If
  End Function
  ''' <summary>
  ''' Checks a length against the target's Convert value: fixed-size conversions demand an exact
  ''' length, and any other value only needs a positive length.
  ''' </summary>
  Public Function CheckARBLength(ByVal target As Object, ByVal e As Csla.Validation.RuleArgs) As Boolean
    Dim ConvTo As String
    Dim LengthReq As Short
    Dim Caught As Boolean = False
    LengthReq = 0
    ConvTo = CallByName(target, "Convert", CallType.Get)
    Dim ReturnValue As Short = CallByName(target, e.PropertyName, CallType.Get)
    ' Caught records that ConvTo named a fixed-size type. With Convert = DINT and length 3 the
    ' message reads "For conversion to DINT, length must be 4", while Convert = CHAR with length 3
    ' passes.
    Select Case ConvTo
      Case "INT"
        Caught = True
        LengthReq = 2
      Case "DINT", "REAL"
        Caught = True
        LengthReq = 4
      Case "YYMMDD"
        Caught = True
        LengthReq = 6
      Case "LONG"
        Caught = True
        LengthReq = 8
    End Select
    ' Zero or negative lengths fail for every conversion outside the list above.
    If Caught = False Then
      If ReturnValue > 0 Then
        Return True
      Else
        e.Description = "Length must be greater than zero"
        Return False
      End If
    Else
      If ReturnValue = LengthReq Then
        Return True
      Else
        e.Description = "For conversion to " & ConvTo & ", length must be " & LengthReq.ToString
        Return False
      End If
    End If
  End Function
  Function FieldType(ByVal target As Object, ByVal e As Csla.Validation.RuleArgs) As Boolean
    Dim ReturnValue As String = CallByName(target, e.PropertyName, CallType.Get)
    If Regex.IsMatch(ReturnValue, RegExConsts.FieldType) Then
      Return True
    Else
      e.Description = "Valid values are 'CHAR', 'DIG', 'YMD', 'DMY', 'NUM[n]' and 'IMPn', where 'n' is 0-9"
      Return False
    End If
  End Function
  ''' <summary>
  ''' Enforced only when the target has forms; with NumForms at 0 any value passes, including an
  ''' empty one.
  ''' </summary>
  Function CheckFirstForm(ByVal target As Object, ByVal e As Csla.Validation.RuleArgs) As Boolean
    Dim ReturnValue As String = CallByName(target, e.PropertyName, CallType.Get)
    Dim NumForms As Short = CallByName(target, "NumForms", CallType.Get)
    If NumForms > 0 Then
      If ReturnValue.Length = 0 Then
        e.Description = "First Form must be specified"
        Return False
      ElseIf FormDataCO.FormExists(ReturnValue) = False Then
        e.Description = "First Form does not exist"
        Return False
      End If
    End If

    Return True
  End Function
  ''' <summary>
  ''' A length equal to the limit passes, and only longer values fail; the same holds for the two
  ''' checks below.
  ''' </summary>
  Function CheckFieldNameLength(ByVal target As Object, ByVal e As Csla.Validation.RuleArgs) As Boolean
    Dim ReturnValue As String = CallByName(target, e.PropertyName, CallType.Get)
    If ReturnValue.Length > BELTEVANDefinitions.FieldNameLength Then
      e.Description = "Field Name cannot be longer than " & BELTEVANDefinitions.FieldNameLength.ToString
      Return False
    Else
      Return True
    End If
  End Function
  ''' <summary>
  ''' Builds the message from the property's friendly name, so one rule can serve several label
  ''' properties.
  ''' </summary>
  Function CheckFKeyLabelLength(ByVal target As Object, ByVal e As Csla.Validation.RuleArgs) As Boolean
    Dim ReturnValue As String = CallByName(target, e.PropertyName, CallType.Get)
    If ReturnValue.Length > BELTEVANDefinitions.FKeyLabelLength Then
      e.Description = e.PropertyFriendlyName & " cannot be longer than " & BELTEVANDefinitions.FKeyLabelLength.ToString
      Return False
    Else
      Return True
    End If
  End Function
  Function CheckFormNameLength(ByVal target As Object, ByVal e As Csla.Validation.RuleArgs) As Boolean
    Dim ReturnValue As String = CallByName(target, e.PropertyName, CallType.Get)
    If ReturnValue.Length > BELTEVANDefinitions.FormNameLength Then
      e.Description = "Form Name cannot be longer than " & BELTEVANDefinitions.FormNameLength.ToString
      Return False
    Else
      Return True
    End If
  End Function
  Function CheckValidName(ByVal target As Object, ByVal e As Csla.Validation.RuleArgs) As Boolean
    Dim ReturnValue As String = CallByName(target, e.PropertyName, CallType.Get)
    ' Navigation targets may be one of the four $ keywords, which would otherwise fail the name
    ' pattern because of the leading $.
    If e.PropertyName = "NextForm" OrElse e.PropertyName = "FirstForm" Then
      Select Case ReturnValue
        Case "$HEAD", "$END", "$REFRESH", "$RETURN"
          Return True
      End Select
    End If
    ' A design-mode FormField whose Alias contains any punctuation or digit character may leave
    ' Name empty; only in that case is the pattern check skipped.
    If e.PropertyName = "Name" AndAlso TypeOf target Is FormField Then
      Dim Target2 As FormField = CType(target, FormField)
      If Target2.DesignMode AndAlso Regex.IsMatch(Target2.Alias, RegExConsts.PunctuationChars) AndAlso ReturnValue.Length = 0 Then
        Return True
      End If
    End If
    If Regex.IsMatch(ReturnValue, RegExConsts.NameChars) = False Then
      e.Description = "Names must start with an alpha character, " & vbCrLf & _
      "can only contain characters A-Z, 0-9 and underline, " & vbCrLf & _
      "and be no more than 15 characters in length"
      Return False
    Else
      Return True
    End If
  End Function
  Function CheckFormName(ByVal target As Object, ByVal e As Csla.Validation.RuleArgs) As Boolean
    Dim ReturnValue As String = CallByName(target, e.PropertyName, CallType.Get)
    ' The same navigation keywords are accepted here before the pattern test.
    If e.PropertyName = "NextForm" OrElse e.PropertyName = "FirstForm" Then
      Select Case ReturnValue
        Case "$HEAD", "$END", "$REFRESH", "$RETURN"
          Return True
      End Select
    End If
    If Regex.IsMatch(ReturnValue, RegExConsts.FormChars) = False Then
      e.Description = "Form Names can only contain characters A-Z, 0-9 and underline"
      Return False
    End If
    ' Existence is checked only for new objects, so a saved form isn't reported as a duplicate of
    ' itself.
    Dim IsNew As Boolean = CallByName(target, "IsNew", CallType.Get)
    If IsNew = True Then
      Dim isDeleted As Boolean = False
      ' isDeleted is read after the call to choose between the deleted-form and the plain
      ' duplicate message.
      If FormDataCO.DeletedFormExists(ReturnValue, isDeleted) = True Then
        If isDeleted = True Then
          e.Description = "Form already exists but has been deleted. " & vbCrLf & _
          "Compile forms file to remove deleted forms."
        Else
          e.Description = "Form already exists"
        End If
        Return False
      End If
    End If
    Return True
  End Function
  ' Field Names cannot be reserved words
  Function ReservedWords(ByVal target As Object, ByVal e As Csla.Validation.RuleArgs) As Boolean
    Dim ReturnValue As String = CallByName(target, e.PropertyName, CallType.Get)
    ' Load all reserved words only once
    Static ReservedWordList As New Xml.XmlDocument
    If ReservedWordList.DocumentElement Is Nothing Then _
      ReservedWordList.Load(My.Application.Info.DirectoryPath & "\ReservedWords.xml")
    ' Read all reserved words with this text
    Dim ReservedWordNodeList As Xml.XmlNodeList
    Dim ReservedNode As String
    ' XPath string literals can't escape a quote, so a value holding ' is split into concat
    ' pieces: O'BRIEN becomes concat('O',"'",'BRIEN').
    If InStr(ReturnValue, "'") > 0 Then
      ReservedNode = "//reserved_word[text()=concat('" & Replace(ReturnValue, "'", "',""'"",'") & "')]"
    Else
      ReservedNode = "//reserved_word[text()='" & ReturnValue & "']"
    End If
    ReservedWordNodeList = ReservedWordList.SelectNodes(ReservedNode)
    ' Any node whose text exactly equals the value counts, so the match is case-sensitive.
    If ReservedWordNodeList.Count > 0 Then
      e.Description = "Field Name cannot be a reserved word"
      Return False
    Else
      Return True
    End If
  End Function

End Module
