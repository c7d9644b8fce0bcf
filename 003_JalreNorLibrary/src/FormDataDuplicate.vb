' Reports whether more than one active form record in the forms XML carries exactly a given name.
' Exists runs the command through the CSLA data portal. DataPortal_Execute picks candidates by
' name prefix and keeps those that have no change_pointer and either no logically_deleted flag or
' one set to 0. It counts exact name matches among them and sets DuplicateExists when the count is
' greater than one.
Imports System.Xml
Imports Csla

<Serializable()> _
Public Class FormDataDuplicate
    Inherits CommandBase

#Region " Business Methods "
    Private mName As String = String.Empty
    Private mDuplicateExists As Boolean
    ''' <summary>
    ''' Starts at 0 for every call, because Exists builds a new command each time.
    ''' </summary>
    Private mCount As Integer = 0
#End Region ' Business Methods

#Region " Authorization Rules "

    Public Shared Function CanExecuteCommand() As Boolean

        Return True

    End Function

#End Region

#Region " Properties "

    Public ReadOnly Property DuplicateExists() As Boolean
        Get
            Return mDuplicateExists
        End Get
    End Property
#End Region

#Region " Methods "

    Private Sub BeforeServer()
    End Sub

    Private Sub AfterServer()
    End Sub

    Public Shared Function Exists(ByVal Name As String) As Boolean
        Dim cmd As New FormDataDuplicate(Name)
        cmd.BeforeServer()
        cmd = DataPortal.Execute(Of FormDataDuplicate)(cmd)
        cmd.AfterServer()
        Return cmd.DuplicateExists
    End Function

    Private Sub New(ByVal Name As String)
        mName = Name
    End Sub

#End Region

#Region " Data Access "

    Private Shared Function XPathLiteral(ByVal value As String) As String
        If value Is Nothing Then value = String.Empty
        If Not value.Contains("'") Then Return "'" & value & "'"
        If Not value.Contains("""") Then Return """" & value & """"
        Return "concat('" & value.Replace("'", "', ""'"", '") & "')"
    End Function

    Protected Overrides Sub DataPortal_Execute()
        Dim DataSource As String = "FormsFile"
        Dim doc As XmlDocument = New XmlDocument
        Dim result As Boolean = ConnectionManager.GetConnection(doc, DataSource)

        Dim nodes As XmlNodeList
        Dim sXPath As String = String.Empty

        ' An empty name returns before any query runs, so DuplicateExists stays False.
        If mName.Length > 0 Then
            sXPath = "//forms/form[starts-with(@name, " & XPathLiteral(mName) & ")]"
        Else
            Return
        End If

        nodes = doc.SelectNodes(sXPath)
        Dim element As XmlElement
        Dim node As XmlNode
        For Each node In nodes
            element = CType(node, XmlElement)
            If Not element.HasAttribute("logically_deleted") OrElse element.Attributes("logically_deleted").Value = "0" Then
                If Not element.HasAttribute("change_pointer") Then
                    ' starts-with only narrows the candidates; this ordinal, case-sensitive
                    ' comparison decides. For the name Tax with records Tax, Tax and Tax2, three
                    ' are selected and two match, so mCount is 2 and a duplicate is reported.
                    If element.Attributes("name").Value.Equals(mName) Then
                        mCount = mCount + 1
                    End If
                End If
            End If
        Next
        doc = Nothing

        ' A count of exactly one is a single record and is not reported.
        If mCount > 1 Then
            mDuplicateExists = True
        End If
    End Sub

#End Region

End Class
