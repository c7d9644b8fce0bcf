Imports Csla
#If CODE_ACCESS_SECURITY Then
Imports System.Security.Permissions
#End If

''' <summary>
''' A VO that stores all the syntax errors.
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class ErrorInfo
    Inherits BusinessBase(Of ErrorInfo)

#Region " Business Properties "
    ''' <summary>
    ''' The form's name.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.DataObjectField(True, False)> _
    Public ReadOnly Property FormName() As String
        Get
            ' CanReadProperty with True throws when read access is denied.
            CanReadProperty("FormName", True)
            Return mFormName
        End Get
    End Property
    ''' <summary>
    ''' Is the field or property's name.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FieldName() As String
        Get
            CanReadProperty("FieldName", True)
            Return mFieldName
        End Get
    End Property
    ''' <summary>
    ''' The error message
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ErrorMessage() As String
        Get
            CanReadProperty("ErrorMessage", True)
            Return mErrorMessage
        End Get
    End Property

#End Region

#Region " Business Methods "
    ''' <Summary>
    ''' Override the get id value method to return the id of the object.
    ''' This method is used by the Equals to verify if two objects are
    ''' identical
    ''' </Summary>
    Protected Overrides Function GetIdValue() As Object
        ' Every ErrorInfo returns the same id, so CSLA's Equals treats any two entries as
        ' equal. Find a specific entry with ErrorList.Contains by form and field instead.
        Return 1
    End Function

#End Region

#Region " Validation Rules "

#End Region

#Region " Authorization Rules "
    ''' <summary>
    ''' Called by the framework to add authorization rules to this object type.
    ''' Do not call this method, it is called automatically when necessary
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub AddAuthorizationRules()

    End Sub

#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' Creates a new ErrorInfo object.
    ''' </summary>
    ''' <param name="FormName"></param>
    ''' <param name="FieldName"></param>
    ''' <param name="ErrorMessage"></param>
    ''' <remarks></remarks>
    Friend Shared Function NewErrorInfo(ByVal FormName As String, ByVal FieldName As String, ByVal ErrorMessage As String) As ErrorInfo
        ' The only way code outside this class creates an entry. Values cannot be changed
        ' after creation.
        Return New ErrorInfo(FormName, FieldName, ErrorMessage)
    End Function

    ''' <summary>
    ''' Kept private so an entry cannot be created without its three values through this
    ''' constructor.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Creates a new ErrorInfo object with the given values.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub New(ByVal FormName As String, ByVal FieldName As String, ByVal ErrorMessage As String)

        ' Fetch the object values.
        Fetch(FormName, FieldName, ErrorMessage)

    End Sub


    ''' <summary>
    ''' Loads the object from the parent object.
    ''' </summary>    
    ''' <param name="FormName"></param>    
    ''' <param name="FieldName"></param>    
    ''' <param name="ErrorMessage"></param>    
    ''' <remarks></remarks>
    Private Sub Fetch(ByVal FormName As String, ByVal FieldName As String, ByVal ErrorMessage As String)

        'get the VO.
        FetchObject(FormName, FieldName, ErrorMessage)

        'Fetch children
        FetchChildren(FormName, FieldName, ErrorMessage)

    End Sub
    ''' <summary>
    ''' THe VO.
    ''' </summary>    
    ''' <param name="FormName"></param>    
    ''' <param name="FieldName"></param>    
    ''' <param name="ErrorMessage"></param>    
    ''' <remarks></remarks>
    Private Sub FetchObject(ByVal FormName As String, ByVal FieldName As String, ByVal ErrorMessage As String)
        ' The values are stored exactly as passed. Nothing is not replaced with String.Empty,
        ' so the read-only properties can return Nothing.
        mFormName = FormName
        mFieldName = FieldName
        mErrorMessage = ErrorMessage
    End Sub
    ''' <summary>
    ''' Loads all children (if any).
    ''' </summary>    
    ''' <param name="FormName"></param>    
    ''' <param name="FieldName"></param>    
    ''' <param name="ErrorMessage"></param>    
    ''' <remarks></remarks>
    Private Sub FetchChildren(ByVal FormName As String, ByVal FieldName As String, ByVal ErrorMessage As String)
    End Sub

#End Region

#Region " Properties And Methods "

#Region " Properties "

    ''' <summary>
    ''' These defaults are always overwritten by FetchObject, because every public path passes
    ''' all three values.
    ''' </summary>
    Dim mFormName As String = String.Empty
    Dim mFieldName As String = String.Empty
    Dim mErrorMessage As String = String.Empty
#End Region

#Region " Methods "

    'All the business methods are at the head of the file.

#End Region

#End Region

End Class
