' Stand-in for the CSLA framework's principal base class (outside code that no registry serves).
Imports System.Security.Principal

Namespace Csla.Security

    <Serializable()> _
    Public Class BusinessPrincipalBase
        Implements IPrincipal

        Private mIdentity As IIdentity

        Protected Sub New(ByVal identity As IIdentity)
            mIdentity = identity
        End Sub

        Public Overridable ReadOnly Property Identity() As IIdentity Implements IPrincipal.Identity
            Get
                Return mIdentity
            End Get
        End Property

        Public Overridable Function IsInRole(ByVal role As String) As Boolean Implements IPrincipal.IsInRole
            Return False
        End Function

    End Class

End Namespace
