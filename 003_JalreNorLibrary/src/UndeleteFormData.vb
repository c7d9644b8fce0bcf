' Runs a CSLA command that clears the logically_deleted flag on every form element with the given
' name in the FormsFile document, then returns the id of the first match. ReinstateForm builds the
' command, calls the BeforeServer hook and sends the command through DataPortal.Execute, which
' runs DataPortal_Execute. It then calls AfterServer and reads ID from the object the portal
' returned. When no form matches, nothing is saved and ID stays 0.
Imports System.Xml
<Serializable()> _
Public Class UndeleteFormData
    Inherits Csla.CommandBase


#Region " Business Methods "

    Private mName As String
    Private mID As Int16
    Public Shared Function CanExecuteCommand() As Boolean

        Return True

    End Function

    Public ReadOnly Property ID() As Int16
        Get
            Return mID
        End Get
    End Property


#End Region

#Region " Business Method Partials "

    Private Sub BeforeServer()
    End Sub

    Private Sub AfterServer()
    End Sub

#End Region

#Region " Factory Methods "

    Public Shared Function ReinstateForm( _
        ByVal Name As String) As Int16

        Dim cmd As UndeleteFormData
        cmd = New UndeleteFormData(Name)

        cmd.BeforeServer()

        ' The portal returns the executed command, which can be a separate copy when it runs
        ' remotely, so ID must be read from this returned object.
        cmd = Csla.DataPortal.Execute(cmd)

        cmd.AfterServer()

        Return cmd.ID

    End Function

    Private Sub New(ByVal Name As String)
        mName = Name
    End Sub

#End Region

#Region " Data Access "

    Protected Overrides Sub DataPortal_Execute()
        Dim doc As New XmlDocument

        Try
            Dim ok As Boolean

            ' Load graph
            ok = ConnectionManager.GetConnection(doc, "FormsFile")
            Dim nodes As XmlNodeList
            Dim node As XmlElement

            ' The name goes through FormDataList.XPathLiteral before it is spliced into the
            ' predicate.
            nodes = doc.SelectNodes("beltevan/design/forms/form[@name=" & FormDataList.XPathLiteral(mName) & "]")
            If nodes.Count > 0 Then

                ' The id comes only from the first match; GetShort returns 0 when that element has
                ' no id attribute.
                mID = XMLFunctions.GetShort(nodes.Item(0), "id")
                ' Passing False makes SetBooleanAttribute remove the attribute rather than write
                ' 0.
                For Each node In nodes
                    ' reinstate the form
                    XMLFunctions.SetBooleanAttribute(node, doc, "logically_deleted", False)
                Next
                ' The document is saved only when at least one node matched.
                ConnectionManager.SaveDocument("FormsFile")
            End If

        Catch ex As Exception
            Throw
        Finally
            doc = Nothing
        End Try
    End Sub

#End Region

End Class
