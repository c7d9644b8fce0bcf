Imports Csla
#If CODE_ACCESS_SECURITY Then
Imports System.Security.Permissions
#End If

''' <summary>
''' A VO that holds a collection of ErrorInfo object.
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class ErrorList
    Inherits BusinessListBase(Of ErrorList, ErrorInfo)

#Region " Business properties And Methods "

    ''' <summary>
    ''' Returns the index of the error of the given form and field.
    ''' </summary>
    ''' <param name="FormName">The form's name.</param>
    ''' <param name="FieldName">The symbol or field name.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Contains(ByVal FormName As String, Optional ByVal FieldName As String = " ") As Integer
        ' Searches in list order and stops at the first match.
        Dim i As Integer
        Dim errorObject As ErrorInfo

        For i = 0 To Me.Count - 1
            errorObject = Me.Item(i)
            ' String.Equals is a case-sensitive ordinal compare, so "Main" and "MAIN" are
            ' different forms.
            If errorObject.FormName.Equals(FormName) Then
                ' FieldName defaults to a single space, not empty. This any-field branch runs
                ' only when String.Empty is passed explicitly.
                If FieldName = String.Empty Then
                    Return i
                ElseIf FieldName = errorObject.FieldName Then
                    Return i
                End If
            End If
        Next

        Return -1
    End Function


    ''' <summary>
    ''' Contains is called with the form name only, so the default FieldName of one space is
    ''' used for that check.
    ''' </summary>
    Public Sub Assign(ByVal FormName As String, ByVal FieldName As String, ByVal ErrorMessage As String)

        If Me.Contains(FormName) < 0 Then
            Dim NewErrorInfo As ErrorInfo = ErrorInfo.NewErrorInfo(FormName, FieldName, ErrorMessage)
            Me.Add(NewErrorInfo)
        Else
            Throw New InvalidOperationException("Form already assigned to Compile Error List")
        End If
    End Sub

#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' Create a new ErrorList object.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function NewErrorList() As ErrorList
        ' Starts empty. Entries are added only through Assign.
        Return New ErrorList()
    End Function

    ''' <summary>
    ''' Private so lists are created only through NewErrorList.
    ''' </summary>
    Private Sub New()
    End Sub


#End Region

End Class
