Imports System.Security.Principal
Imports Csla.Security
Namespace Security
    <Serializable()> _
    Public Class PTPrincipal
        Inherits BusinessPrincipalBase

#Region " Static creation methods "

        Private Sub New(ByVal identity As System.Security.Principal.IIdentity)

            MyBase.New(identity)

        End Sub

#End Region

#Region " IsInRole "

        Public Overloads Overrides Function IsInRole(ByVal role As String) As Boolean

            ' all we do is ask the identity object because
            ' all the role data is in the object
            Dim lIdentity As PTIdentity = CType(Identity, PTIdentity)
            Return lIdentity.IsInRole(role)

        End Function

#End Region

#Region " Static creation methods "

        Public Shared Function Login(ByVal Username As String, ByVal Password As String) As Boolean

            ' make sure user is logged out first.
            Logout()

            ' get identity object
            Dim lIdentity As PTIdentity = PTIdentity.GetIdentity(Username, Password)

            If lIdentity.IsAuthenticated Then
                ' create a principal object
                ' with the identity and set
                ' the principal onto the thread
                Dim lPrincipal As New PTPrincipal(lIdentity)
                Csla.ApplicationContext.User = lPrincipal
            End If

            ' return authentication result
            Return lIdentity.IsAuthenticated

        End Function

        Public Shared Sub Logout()

            ' create an unauthenticated identity
            Dim lIdentity As PTIdentity = PTIdentity.UnauthenticatedIdentity
            ' create a principal object with the identity
            Dim lPrincipal As New PTPrincipal(lIdentity)
            ' add the principal to the current thread
            Csla.ApplicationContext.User = lPrincipal

        End Sub

#End Region

    End Class
End Namespace
