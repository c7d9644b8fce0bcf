Imports Microsoft.Win32

''' <summary>
''' Typed wrappers around the VB GetSetting, SaveSetting and DeleteSetting functions, which store
''' strings per user under Application, Section and Key. When Application is omitted, each helper
''' uses the product name from the assembly info.
''' </summary>
Public Module RegistryFunctions
    'Setting
    Public Function GetString(ByVal Section As String, ByVal Key As String, _
            Optional ByVal Application As String = "") As String

        If Application.Length = 0 Then
            Application = My.Application.Info.ProductName
        End If

        ' A missing key returns an empty string.
        GetString = GetSetting(Application, Section, Key, "")

    End Function

    Public Function GetBoolean(ByVal Section As String, ByVal Key As String, _
            Optional ByVal Application As String = "") As Boolean

        Dim lValue As String

        If Application.Length = 0 Then
            Application = My.Application.Info.ProductName
        End If

        ' A missing key reads as "False", which gives False.
        lValue = GetSetting(Application, Section, Key, "False")

        ' Only the exact text "False" gives False. Any other stored text, such as "false", "0" or
        ' "", returns True.
        Select Case lValue
            Case "False"
                Return False
            Case Else
                Return True
        End Select

    End Function
    Public Function GetShort(ByVal Section As String, ByVal Key As String, _
            Optional ByVal Application As String = "") As Short

        Dim lValue As String

        If Application.Length = 0 Then
            Application = My.Application.Info.ProductName
        End If

        lValue = GetSetting(Application, Section, Key, "0")

        ' A missing key reads as "0", and non-numeric text also returns 0. Numeric text outside
        ' the Short range makes CShort throw an OverflowException.
        If Not IsNumeric(lValue) Then
            Return 0
        Else
            Return CShort(lValue)
        End If

    End Function

    Public Function GetInteger(ByVal Section As String, ByVal key As String, _
            Optional ByVal Application As String = "") As Integer

        Dim lValue As String

        If Application.Length = 0 Then
            Application = My.Application.Info.ProductName
        End If

        lValue = GetSetting(Application, Section, key, "0")

        If Not IsNumeric(lValue) Then
            Return 0
        Else
            ' The same pattern as GetShort. Numeric text beyond the Integer range makes CInt throw
            ' an OverflowException.
            Return CInt(lValue)
        End If

    End Function
    Public Function GetByte(ByVal Section As String, ByVal Key As String, _
            Optional ByVal Application As String = "") As Byte

        Dim lValue As String

        If Application.Length = 0 Then
            Application = My.Application.Info.ProductName
        End If

        lValue = GetSetting(Application, Section, Key, "0")

        If Not IsNumeric(lValue) Then
            Return 0
        Else
            ' Values outside 0 to 255, for example "300" or "-1", make CByte throw an
            ' OverflowException.
            Return CByte(lValue)
        End If

    End Function
    Public Sub SetStringAttribute(ByVal Section As String, ByVal Key As String, _
            ByVal Value As String, Optional ByVal Application As String = "")

        If Application.Length = 0 Then
            Application = My.Application.Info.ProductName
        End If

        ' An empty value removes the key instead of storing "". Readers then get their own
        ' defaults back.
        If Value.Length > 0 Then
            SaveSetting(Application, Section, Key, Value)
        Else
            Try
                ' Any exception from DeleteSetting, for instance when the key or section does not
                ' exist yet, is ignored. Clearing an absent value therefore succeeds quietly.
                DeleteSetting(Application, Section, Key)
            Catch ex As Exception
            End Try
        End If

    End Sub

    Public Sub SetBooleanAttribute(ByVal Section As String, ByVal Key As String, _
            ByVal Value As Boolean, Optional ByVal Application As String = "")

        If Application.Length = 0 Then
            Application = My.Application.Info.ProductName
        End If

        ' True is saved as the text "True", which GetBoolean reads back as True. False deletes the
        ' key, and a missing key also reads as False.
        If Value = True Then
            SaveSetting(Application, Section, Key, Value.ToString)
        Else
            Try
                DeleteSetting(Application, Section, Key)
            Catch ex As Exception
            End Try
        End If

    End Sub
    Public Sub SetShortAttribute(ByVal Section As String, ByVal Key As String, _
            ByVal Value As Short, Optional ByVal Application As String = "")

        If Application.Length = 0 Then
            Application = My.Application.Info.ProductName
        End If

        ' A value of 0 is never stored. Deleting the key gives the same result, because GetShort
        ' returns 0 for a missing key.
        If Value <> 0 Then
            SaveSetting(Application, Section, Key, Value.ToString)
        Else
            Try
                DeleteSetting(Application, Section, Key)
            Catch ex As Exception
            End Try
        End If

    End Sub
    Public Sub SetIntegerAttribute(ByVal Section As String, ByVal Key As String, _
            ByVal Value As Integer, Optional ByVal Application As String = "")

        If Application.Length = 0 Then
            Application = My.Application.Info.ProductName
        End If

        If Value <> 0 Then
            SaveSetting(Application, Section, Key, Value.ToString)
        Else
            Try
                DeleteSetting(Application, Section, Key)
            Catch ex As Exception
            End Try
        End If

    End Sub
    Public Sub SetByteAttribute(ByVal Section As String, ByVal Key As String, _
            ByVal Value As Byte, Optional ByVal Application As String = "")

        If Application.Length = 0 Then
            Application = My.Application.Info.ProductName
        End If

        ' Byte is unsigned, so > 0 is the same as <> 0 in the Short and Integer versions.
        If Value > 0 Then
            SaveSetting(Application, Section, Key, Value.ToString)
        Else
            Try
                DeleteSetting(Application, Section, Key)
            Catch ex As Exception
            End Try
        End If

    End Sub
End Module
