Imports System.IO
Imports JalreNor.Library

''' <summary>
''' Shared set-up of the tests: a HOME of their own (Mono keeps the registry under it) and forms
''' files made for them.
''' </summary>
Public Module TestEnvironment

    Private mHome As String

    Public ReadOnly Property TestHome() As String
        Get
            If mHome Is Nothing Then
                mHome = Path.Combine(Path.GetTempPath(), "beltevan-tests-" & Guid.NewGuid.ToString("N"))
                Directory.CreateDirectory(mHome)
                Environment.SetEnvironmentVariable("HOME", mHome)
            End If
            Return mHome
        End Get
    End Property

    ''' <summary>
    ''' Writes a forms file with the global settings of a new file and the given XML (forms etc.)
    ''' after them, and opens it as "FormsFile", as the program does.
    ''' </summary>
    Public Function OpenFormsFile(Optional ByVal content As String = "") As String
        Dim fileName As String = Path.Combine(TestHome, Guid.NewGuid.ToString("N") & ".xml")
        File.WriteAllText(fileName, "<?xml version=""1.0"" encoding=""utf-8"" standalone=""yes""?><beltevan>" &
            "<global window_line=""1"" form_name_length=""15"" global_field_name_length=""15"" fkeys_label_length=""8"" " &
            "field_name_length=""15"" compiled=""0"" beltevan2xml_version=""1.0"" ezvxml_version=""1.0"" peltador_version=""1.0.0.0"">" &
            "<arb /><functionkeys /><global_fields /><error_attribute /><field_attribute /><window_attribute /></global>" &
            content & "</beltevan>")
        ConnectionManager.RemoveAllConnections()
        ConnectionManager.OpenConnection(fileName)
        Return fileName
    End Function

End Module
