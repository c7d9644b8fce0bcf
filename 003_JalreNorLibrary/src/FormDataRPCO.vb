' Clears the change_pointer attribute of one form element in the XML forms file, packaged as a
' CSLA command object. RemovePointer builds the command and the data portal runs
' DataPortal_Execute. That method loads the "FormsFile" document, finds the first matching form
' element, clears the attribute and saves the document. Successful then reports whether a match
' was found and saved.
Imports Csla
Imports System.Xml

<Serializable()> _
Public Class FormDataRPCO
    Inherits CommandBase

#Region " Business Properties and Methods "

    Private mName As String
    Private mChangeAlias As String

    Public Shared Function CanExecuteCommand() As Boolean
        ' check to see if user can run method
        Return True
    End Function


    Private mSuccessful As Boolean
    Public ReadOnly Property Successful() As Boolean
        Get
            Return mSuccessful
        End Get
    End Property
#End Region

    Private Sub BeforeServer()

    End Sub

    Private Sub AfterServer()

    End Sub


#Region "Factory Methods"
    ''' <summary>
    ''' Successful is read from the object that Execute returns, because that object carries the
    ''' value set in DataPortal_Execute; this is why cmd is reassigned.
    ''' </summary>
    Public Shared Function RemovePointer(ByVal Name As String, ByVal ChangeAlias As String) As Boolean
        Dim cmd As New FormDataRPCO(Name, ChangeAlias)
        cmd.BeforeServer()
        cmd = Csla.DataPortal.Execute(Of FormDataRPCO)(cmd)
        cmd.AfterServer()
        Return cmd.Successful
    End Function

    Private Sub New(ByVal Name As String, ByVal ChangeAlias As String)
        mName = Name
        mChangeAlias = ChangeAlias
    End Sub
#End Region


#Region " Data Access - Update Stored Procedure "

    Protected Overrides Sub DataPortal_Execute()
        Dim formdom As New XmlDocument

        Try
            ConnectionManager.GetConnection(formdom, "FormsFile")
            Dim TargetNode As XmlNode
            Dim SelectString As String = String.Empty
            ' A non-empty ChangeAlias takes precedence and Name is ignored. ChangeAlias must not
            ' be Nothing, since its Length is read.
            If mChangeAlias.Length = 0 Then
                SelectString = "//forms/form[@name='" & mName & "']"
            Else
                SelectString = "//forms/form[@change_alias='" & mChangeAlias & "']"
            End If

            TargetNode = formdom.SelectSingleNode(SelectString)
            ' With no match the document is not saved and Successful stays False, so the caller
            ' sees False rather than an exception.
            If Not TargetNode Is Nothing Then
                XMLFunctions.SetAttribute(TargetNode, formdom, "change_pointer", String.Empty)
                ConnectionManager.SaveDocument("FormsFile")
                mSuccessful = True
            End If

        Catch ex As Exception

            Throw

        Finally

            formdom = Nothing

        End Try

    End Sub

#End Region

End Class
