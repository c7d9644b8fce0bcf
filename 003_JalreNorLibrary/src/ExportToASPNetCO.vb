' Turns each form in a form-definition XML file into an ASP.NET page pair under
' ./ASPNetFileExport/ followed by the file's base name. BuildASPFiles sends the object through
' Csla.DataPortal.Execute, which runs DataPortal_Execute between the BeforeServer and AfterServer
' hooks. DataPortal_Execute clears or creates the output folder and copies two stylesheets from
' the application path. It then reads the XML with DTDs ignored and, for each form, applies two
' XSLT files from the application path, one for the .aspx.vb code-behind and one for the .aspx
' markup. Only the file name and application path given to the constructor feed the run.
Imports System.ComponentModel

#Region " ExportToASPNetCO (Command) "
''' <summary>ExportToASPNetCO</summary>
<Serializable()> _
<DefaultEvent("ErrorDetected")> _
Public Class ExportToASPNetCO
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

    'Run on the Server, States of this Object will always be ReadOnly
    Private mStatus As Integer

    ''' <summary>
    ''' Always returns True, so no permission check gates BuildASPFiles.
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
            ' Equals is called on the current value, which stays non-Nothing unless the
            ' constructor was given Nothing. Assigning equal text changes nothing.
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

    ''' <summary>
    ''' Order is fixed: hook, data portal, hook. An exception from DataPortal_Execute propagates out
    ''' of Execute, so AfterServer is then skipped.
    ''' </summary>
    Public Sub BuildASPFiles()
        BeforeServer()
        Csla.DataPortal.Execute(Me)
        AfterServer()
    End Sub

#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' FileName serves twice: as the XML path that is read, and reduced to its base name, as the
    ''' output folder name.
    ''' </summary>
    Public Sub New(ByVal FileName As String, ByVal AppExecutablePath As String)
        mFileName = FileName
        mAppExecutablePath = AppExecutablePath
    End Sub

#End Region

#Region " Methods that are called (Mostly) on the Server "

    'All of the members in this region DO NOT touch properties of this object
    'This object should NOT have member references designed to interact with the UI 
    Protected Overrides Sub DataPortal_Execute()

        ' This is only a starting capacity: 30 covers the 19-character "./ASPNetFileExport/"
        ' prefix and the slash. "Main.beltevan" gives 38, and the builder grows if the path is
        ' longer.
        Dim sbASPXDirectoryLength As Integer = 30 + System.IO.Path.GetFileName(mFileName).Length
        Dim sbASPXDirectory As New Text.StringBuilder(sbASPXDirectoryLength)
        With sbASPXDirectory
            .Append("./ASPNetFileExport/")
            .Append(System.IO.Path.GetFileNameWithoutExtension(mFileName))
            .Append("/")
        End With
        ' With "forms\Main.beltevan" this gives "./ASPNetFileExport/Main/". That path is relative
        ' to the process's current directory, not to the application path used for the
        ' stylesheets.
        Dim ASPXDirectory As String = sbASPXDirectory.ToString
        Dim x As Integer

        ' If the folder exists, only its top-level files are deleted and subfolders are kept. If
        ' it is missing, CreateDirectory also creates any missing parent folders.
        If IO.Directory.Exists(ASPXDirectory) Then
            Dim files() As String = IO.Directory.GetFiles(ASPXDirectory)
            ' For an empty folder UBound is -1, so the loop body never runs.
            For x = 0 To UBound(files)
                IO.File.Delete(files(x))
            Next
        Else
            IO.Directory.CreateDirectory(ASPXDirectory)
        End If

        ' File.Copy without overwrite throws if the target exists. The deletion above keeps a
        ' rerun into the same folder from failing here.
        IO.File.Copy(mAppExecutablePath & "\HPForms.css", ASPXDirectory & "\" & "HPForms.css")
        IO.File.Copy(mAppExecutablePath & "\ieHPForms.css", ASPXDirectory & "\" & "ieHPForms.css")

        'BUG#586 Form name should be case sensitive.
        Dim beltevanReaderSettings As New System.Xml.XmlReaderSettings
        ' Ignoring DTDs and clearing the resolver keep the reader from fetching or expanding
        ' external content named in the file.
        beltevanReaderSettings.DtdProcessing = System.Xml.DtdProcessing.Ignore
        beltevanReaderSettings.XmlResolver = Nothing
        Dim beltevanXPath As System.Xml.XPath.XPathDocument
        ' The XPathDocument loads the whole file into memory, so the reader can be closed before
        ' the navigator is used.
        Using beltevanReader As System.Xml.XmlReader = System.Xml.XmlReader.Create(mFileName, beltevanReaderSettings)
            beltevanXPath = New System.Xml.XPath.XPathDocument(beltevanReader)
        End Using
        Dim beltevanNavigator As System.Xml.XPath.XPathNavigator = beltevanXPath.CreateNavigator
        ' The path is relative to the document root, so only a beltevan root element yields forms.
        ' Any other root gives no pages, and the folder holds just the two copied stylesheets.
        Dim beltevanXPathExpression As System.Xml.XPath.XPathExpression = beltevanNavigator.Compile("beltevan/forms/form")
        ' Forms are visited in ascending text order of the "name" attribute. XmlCaseOrder.None
        ' leaves upper/lower ordering to the default.
        beltevanXPathExpression.AddSort("@name", System.Xml.XPath.XmlSortOrder.Ascending, System.Xml.XPath.XmlCaseOrder.None, "", System.Xml.XPath.XmlDataType.Text)
        Dim beltevanXPathNodeIterator As System.Xml.XPath.XPathNodeIterator = beltevanNavigator.Select(beltevanXPathExpression)
        Dim SearchNav As System.Xml.XPath.XPathNavigator

        Dim ASPXCodeBehindFileName As String
        Dim ASPXFileName As String
        While beltevanXPathNodeIterator.MoveNext
            SearchNav = beltevanXPathNodeIterator.Current
            ' The name attribute is used verbatim as the file name: form "Main" gives Main.aspx.vb
            ' and Main.aspx. A missing name gives the empty string. A second form with the same
            ' name overwrites the first form's files, because StreamWriter replaces an existing
            ' file.
            ASPXCodeBehindFileName = ASPXDirectory & beltevanXPathNodeIterator.Current.GetAttribute("name", "") & ".aspx.vb"
            ASPXFileName = ASPXDirectory & beltevanXPathNodeIterator.Current.GetAttribute("name", "") & ".aspx"
            Const CodeBehindStyleSheet As String = "ASPCodeBehind.xslt"
            Const ASPFileStyleSheet As String = "ASPX.xslt"

            ' A fresh transform object is made for each form. The code-behind stylesheet is loaded
            ' and applied first, then the same object is reloaded with the page stylesheet.
            Dim ASPXTrans As New System.Xml.Xsl.XslCompiledTransform
            Dim ASPXParams As New System.Xml.Xsl.XsltArgumentList
            Dim ASPXStream As IO.TextWriter
            Dim vbStream As IO.TextWriter
            Dim ASPX As String
            ASPXTrans.Load(mAppExecutablePath & "\" & CodeBehindStyleSheet)
            vbStream = New IO.StreamWriter(ASPXCodeBehindFileName)
            Try
                ' SearchNav is positioned on the current form element, so each stylesheet sees
                ' that form as its context node. The argument list passes no parameters.
                ASPXTrans.Transform(SearchNav, ASPXParams, vbStream)
                vbStream.Flush()
            Finally
                vbStream.Close()
            End Try
            vbStream = Nothing
            ASPXTrans.Load(mAppExecutablePath & "\" & ASPFileStyleSheet)
            ASPXStream = New IO.StreamWriter(ASPXFileName)
            Try
                ASPXTrans.Transform(SearchNav, ASPXParams, ASPXStream)
                ASPX = ASPXStream.ToString.Replace("&lt;", "<").Replace("&gt;", ">")
                ASPXStream.Flush()
            Finally
                ASPXStream.Close()
            End Try
            ASPXStream = Nothing
        End While
    End Sub

    ''' <summary>
    ''' Builds NoOfLines CR-LF pairs followed by NoOfTabs tabs. For example (2, 1) gives CR LF CR LF
    ''' TAB, and zero or negative counts add nothing.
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

    ''' <summary>
    ''' Overridable so a subclass can act before or instead of raising the event. The sender passed
    ''' is always this object.
    ''' </summary>
    Protected Overridable Sub OnErrorDetected(ByVal e As ErrorEventArgs)
        RaiseEvent ErrorDetected(Me, e)
    End Sub

    Protected Overridable Sub OnProgressNotice(ByVal e As ProgressEventArgs)
        RaiseEvent ProgressNotice(Me, e)
    End Sub

#End Region

End Class

#End Region
