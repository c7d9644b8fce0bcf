Imports System.ComponentModel

#Region " ExportToASCII (Command) "
''' <summary>ExportToASCII</summary>
<Serializable()> _
<DefaultEvent("ErrorDetected")> _
Public Class ExportToASCII
    Inherits Csla.CommandBase

#Region " Events "

    Public Event ErrorDetected(ByVal sender As Object, ByVal e As ErrorEventArgs)
    Public Event ProgressNotice(ByVal Sender As Object, ByVal e As ProgressEventArgs)

#End Region

#Region " Enums "
    Public Enum Result
        Successful
        Failure1
        Failure2
        Failure3
        Failure4
        Failure5
    End Enum

#End Region

#Region " Business Methods "

    'This private member reference is used to gain access to those properties that 
    'define this Command Object's internal state during its life as a stateful object
    'and/or are needed to be transferred between client and server 
    Private mFileName As String = String.Empty
    Private mErrorMessage As String = String.Empty
    Private mAppExecutablePath As String = String.Empty
    Private mAppProductVersion As String = String.Empty
    Private mAppCompanyName As String = String.Empty
    Private cQT As String = Chr(34)

    'Run on the Server, States of this Object will always be ReadOnly
    Private mStatus As Integer

    ''' <summary>
    ''' No authorization check is made here; this always returns True.
    ''' </summary>
    Public Shared Function CanExecuteCommand() As Boolean
        Return True
    End Function

    Public ReadOnly Property Status() As Integer
        Get
            Return mStatus
        End Get
    End Property

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return mErrorMessage
        End Get
    End Property

    Public Property AppExecutablePath() As String
        Get
            Return mAppExecutablePath
        End Get
        Set(ByVal Value As String)
            If Not mAppExecutablePath.Equals(Value) Then
                mAppExecutablePath = Value
            End If
        End Set
    End Property

#End Region

#Region " Methods that may have Multiple Overloads "

    Private Sub BeforeServer()
    End Sub

    Private Sub AfterServer()
    End Sub

    Public Sub BuildASCIIFile()
        BeforeServer()
        ' DataPortal_Execute runs through the CSLA data portal, which may be on another
        ' machine depending on configuration. The fields go with this object because it is
        ' serializable.
        Csla.DataPortal.Execute(Me)
        AfterServer()
    End Sub

#End Region

#Region " Factory Methods "

    Public Sub New(ByVal FileName As String, ByVal AppExecutablePath As String)
        mFileName = FileName
        mAppExecutablePath = AppExecutablePath
    End Sub

#End Region

#Region " Methods that are called (Mostly) on the Server "

    'All of the members in this region DO NOT touch properties of this object
    'This object should NOT have member references designed to interact with the UI 
    Protected Overrides Sub DataPortal_Execute()

        ' The export folder always sits beside the executable, whatever folder the source file
        ' came from, and it is created on first use.
        Dim path As String = mAppExecutablePath & "\ASCIIFileExport\"
        If Not IO.Directory.Exists(path) Then IO.Directory.CreateDirectory(path)
        Dim sampleOutputStream As IO.StreamWriter
        ' The listing takes the source file's base name, so "C:\App" with "forms\Main.beltevan"
        ' gives "C:\App\ASCIIFileExport\Main.txt".
        Dim asciiFileName As String = path & System.IO.Path.GetFileNameWithoutExtension(mFileName) & ".txt"

        ' Passing False overwrites an existing listing instead of appending to it.
        sampleOutputStream = My.Computer.FileSystem.OpenTextFileWriter(asciiFileName, False)
        Try
            sampleOutputStream.WriteLine("#<forms>")

            Dim frmdl As FormDataList = FormDataList.GetFormDataList
            Dim frmd As FormData
            Dim labelCounter As Integer

            For Each frmdi As FormDataInfo In frmdl
                ' Each form is loaded in full by its id, because the list entries only give the
                ' id.
                frmd = FormData.GetFormData(frmdi.Id, False, False)
                sampleOutputStream.WriteLine("#<form>")
                sampleOutputStream.WriteLine("form name=" & cQT & frmd.Name & cQT)
                sampleOutputStream.WriteLine("#<functionkeys>")
                For Each pf As FunctionKey In frmd.FunctionKeys
                    ' Key names are "FK" plus the key number, so key 3 is written as "FK3".
                    sampleOutputStream.WriteLine("functionkey name=" & cQT & "FK" & pf.FKeyNum & cQT & " label1=" & cQT & pf.Label1 & cQT & " label2=" & cQT & pf.Label2 & cQT)
                Next
                sampleOutputStream.WriteLine("#</functionkeys>")

                ' Label numbering restarts for each form, so the first label of every form is
                ' "L001".
                labelCounter = 0
                For Each fitm As FormItem In frmd.ScreenItems
                    ' Any item type other than "F" is written as a label.
                    If fitm.ItemType = "F" Then
                        sampleOutputStream.WriteLine("field" & " x=" & cQT & fitm.FormField.X & cQT & _
                                                     " y=" & cQT & fitm.FormField.Y & cQT & _
                                                     " type=" & cQT & fitm.FormField.Type & cQT & _
                                                     " length=" & cQT & fitm.FormField.Length & cQT & _
                                                     " name=" & cQT & fitm.FormField.Name & cQT)
                        'Replace quotes, bracket chars with escape sequence
                    Else
                        labelCounter = labelCounter + 1
                        Dim lbltext As String = fitm.FormText.Text
                        ' Ampersands must be escaped first, or the "&" in the later escapes would
                        ' be escaped again ("<" would become "&amp;lt;").
                        lbltext = lbltext.Replace("&", "&amp;")
                        lbltext = lbltext.Replace(cQT, "&quot;")
                        lbltext = lbltext.Replace("'", "&apos;")
                        lbltext = lbltext.Replace("<", "&lt;")
                        lbltext = lbltext.Replace(">", "&gt;")
                        ' Length counts the unescaped text, so "a<b" gives length 3 although
                        ' "a&lt;b" is written. "D3" pads to three digits (7 gives "L007"), and
                        ' counts above 999 just use more digits.
                        sampleOutputStream.WriteLine("label" & " x=" & cQT & fitm.FormText.X & cQT & _
                                                     " y=" & cQT & fitm.FormText.Y & cQT & _
                                                     " text=" & cQT & lbltext & cQT & _
                                                     " length=" & cQT & Len(fitm.FormText.Text).ToString & cQT & _
                                                     " name=" & cQT & "L" & labelCounter.ToString("D3") & cQT)
                    End If
                Next
                sampleOutputStream.WriteLine("#</form>")
            Next
            sampleOutputStream.WriteLine("#</forms>")
        Finally
            ' Closing the writer flushes the buffered lines to the file.
            sampleOutputStream.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the CR/LF pairs first and then the tabs, so (2, 1) gives CR LF CR LF TAB. A
    ''' count of zero or less adds nothing.
    ''' </summary>
    Private Function GenerateNewLine(ByVal NoOfLines As Integer, ByVal NoOfTabs As Integer) As String
        Dim x As Integer
        Dim y As Integer
        Dim sb As New System.Text.StringBuilder
        With sb
            For x = 0 To NoOfLines - 1
                .Append(vbCrLf)
            Next
            For y = 0 To NoOfTabs - 1
                .Append(vbTab)
            Next
        End With
        Return sb.ToString
    End Function

#End Region

#Region " Standard Hooks "

    Protected Overridable Sub OnErrorDetected(ByVal e As ErrorEventArgs)
        RaiseEvent ErrorDetected(Me, e)
    End Sub

    Protected Overridable Sub OnProgressNotice(ByVal e As ProgressEventArgs)
        RaiseEvent ProgressNotice(Me, e)
    End Sub

#End Region

End Class

#End Region
