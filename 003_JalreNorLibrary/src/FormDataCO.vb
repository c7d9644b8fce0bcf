' Answers, through the CSLA data portal, whether a form with a given name is present in the forms
' XML and whether a matching design entry is marked logically deleted. A shared entry point builds
' a command holding the name and sends it through DataPortal.Execute. DataPortal_Execute runs the
' XPath lookups during that round trip, and the caller reads the flags off the instance that comes
' back. The name goes into each query through XPathLiteral, so quotes inside it cannot end the
' literal.
Imports System.Xml
Imports Csla

<Serializable()> _
Public Class FormDataCO
    Inherits CommandBase
#Region " Business Methods "

    Private mName As String
    ''' <summary>
    ''' Set by DataPortal_Execute, and carried back to the caller inside the command object returned
    ''' by the portal.
    ''' </summary>
    Private mExists As Boolean
    Private mDeleted As Boolean
#End Region ' Business Methods

#Region " Authorization Rules "

    Public Shared Function CanExecuteCommand() As Boolean
        Return True
    End Function

#End Region

#Region " Properties "

    Public ReadOnly Property Exists() As Boolean
        Get
            Return mExists
        End Get
    End Property

    Public ReadOnly Property Deleted() As Boolean
        Get
            Return mDeleted
        End Get
    End Property
#End Region

#Region " Methods "

    Private Sub BeforeServer()
    End Sub

    Private Sub AfterServer()
    End Sub

    Public Shared Function FormExists(ByVal Name As String) As Boolean
        Dim cmd As New FormDataCO(Name)
        cmd.BeforeServer()
        ' The portal returns the executed instance, which may be a separate copy when it runs
        ' remotely, so cmd must be reassigned before its flags are read.
        cmd = DataPortal.Execute(Of FormDataCO)(cmd)
        cmd.AfterServer()
        Return cmd.Exists
    End Function

    ''' <summary>
    ''' Deleted is written through ByRef only after the lookup, and it stays False unless a matching
    ''' design entry carries logically_deleted.
    ''' </summary>
    Public Shared Function DeletedFormExists(ByVal Name As String, ByRef Deleted As Boolean) As Boolean
        Dim cmd As New FormDataCO(Name)
        cmd.BeforeServer()
        cmd = DataPortal.Execute(Of FormDataCO)(cmd)
        cmd.AfterServer()
        Deleted = cmd.Deleted
        Return cmd.Exists
    End Function

    Private Sub New(ByVal Name As String)
        mName = Name
    End Sub

#End Region

#Region " Data Access "

    ''' <summary>
    ''' Quotes a value as an XPath string literal. It uses single quotes if the value has none,
    ''' otherwise double quotes if it has none, otherwise concat() with each apostrophe spliced in
    ''' as a double-quoted piece; e.g. a'b"c becomes concat('a', "'", 'b"c').
    ''' </summary>
    Private Shared Function XPathLiteral(ByVal value As String) As String
        If value Is Nothing Then value = String.Empty
        If Not value.Contains("'") Then Return "'" & value & "'"
        If Not value.Contains("""") Then Return """" & value & """"
        Return "concat('" & value.Replace("'", "', ""'"", '") & "')"
    End Function

    Protected Overrides Sub DataPortal_Execute()
        Dim doc As XmlDocument = New XmlDocument
        Try
            ' Open the Library and get a connection
            Dim result As Boolean
            result = ConnectionManager.GetConnection(doc, "FormsFile")

            Dim nodes As XmlNodeList
            Dim element As XmlElement

            ' Run the form lookup query in the Library
            nodes = doc.SelectNodes("beltevan/forms/form[@name=" & XPathLiteral(mName) & "]")
            mExists = False
            If nodes.Count > 0 Then
                For Each node As XmlNode In nodes
                    Dim sName As String = XMLFunctions.GetString(node, "name")

                    If sName = mName Then
                        mExists = True
                        nodes = doc.SelectNodes("beltevan/design/forms/form[@name=" & XPathLiteral(mName) & "]")
                        If nodes.Count > 0 Then
                            For Each element In nodes
                                sName = XMLFunctions.GetString(node, "name")

                                If sName = mName AndAlso element.HasAttribute("logically_deleted") Then
                                    mDeleted = True
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ' Throw with no argument rethrows the original exception and keeps its stack trace.
            Throw
        Finally
            doc = Nothing
        End Try
    End Sub

#End Region

End Class
