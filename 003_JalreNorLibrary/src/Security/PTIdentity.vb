Imports System.Security.Principal
Imports System.Configuration
Imports System.Xml
Imports Csla

Namespace Security
    <Serializable()> _
    Public Class PTIdentity
        Inherits ReadOnlyBase(Of PTIdentity)
        Implements IIdentity

#Region " Business Properties and Methods "

        ' declare members
        Private mIsAuthenticated As Boolean

        Private mName As String
        Private mRoles As New List(Of String)

        Public ReadOnly Property AuthenticationType() As String Implements IIdentity.AuthenticationType
            Get
                Return "Csla"
            End Get
        End Property

        Public ReadOnly Property IsAuthenticated() As Boolean Implements IIdentity.IsAuthenticated
            Get
                Return mIsAuthenticated
            End Get
        End Property

        Public ReadOnly Property Name() As String Implements IIdentity.Name
            Get
                Return mName
            End Get
        End Property

        Protected Overrides Function GetIdValue() As Object

            Return mName

        End Function

        ''' <summary>
        ''' Returns true if the user is a member
        ''' of the specified security role.
        ''' </summary>
        ''' <param name="Role">Name of the security role.</param>
        ''' <remarks></remarks>
        Friend Function IsInRole(ByVal Role As String) As Boolean

            Return mRoles.Contains(Role)

        End Function

        ''' <summary>
        ''' Returns an unauthenticated identity object.
        ''' </summary>
        Friend Shared Function UnauthenticatedIdentity() As PTIdentity

            Return New PTIdentity

        End Function

        ''' <summary>
        ''' Returns a populated identity object if the credentials are valid
        ''' </summary>
        Friend Shared Function GetIdentity(ByVal UserName As String, ByVal Password As String) As PTIdentity

            Return DataPortal.Fetch(Of PTIdentity)(New Criteria(UserName, Password))

        End Function

#End Region

#Region " Criteria "

        ' used by DataPortal to return an identity object
        ' containing data from the data store.
        <Serializable()> _
        Private Class Criteria

            Public ReadOnly Property Username() As String
                Get
                    Return mUsername
                End Get
            End Property
            Private mUsername As String

            Public ReadOnly Property Password() As String
                Get
                    Return mPassword
                End Get
            End Property
            Private mPassword As String

            Public Sub New(ByVal Username As String, ByVal Password As String)

                mUsername = Username
                mPassword = Password

            End Sub

        End Class

#End Region

#Region " Data Access "

        Private Sub DataPortal_Fetch(ByVal criteria As Criteria)

            ' load the user profiles document named in the app.config file
            Dim lDoc As New XmlDocument
            lDoc.XmlResolver = Nothing
            Dim sPath As String = ConfigurationManager.AppSettings("UserProfiles")
            lDoc.Load(sPath)

            ' Look for user in the list
            Dim sXpath As String = "//User/Name"
            Dim lNameNode As XmlNode = Nothing
            For Each lCandidate As XmlNode In lDoc.SelectNodes(sXpath)
                If lCandidate.InnerText = criteria.Username Then
                    lNameNode = lCandidate
                    Exit For
                End If
            Next

            ' clear role list
            mRoles.Clear()

            ' if user found, add its role list
            If lNameNode IsNot Nothing Then
                mIsAuthenticated = True
                Dim lUserNode As XmlNode = lNameNode.ParentNode
                For i As Integer = 0 To lUserNode.ChildNodes.Count - 1
                    Select Case lUserNode.ChildNodes(i).Name
                        Case "Name"
                            mName = lUserNode.ChildNodes(i).InnerText
                        Case "Roles"
                            Dim lRolesNode As XmlNodeList = _
                                lUserNode.ChildNodes(i).ChildNodes
                            For Each lChildNode As XmlNode In lRolesNode
                                mRoles.Add(lChildNode.InnerText)
                            Next
                    End Select
                Next
            End If

        End Sub

#End Region

    End Class
End Namespace
