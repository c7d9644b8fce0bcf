' Stand-in for the CSLA framework's data portal (outside code that no registry serves). It runs
' locally: it creates the object through its non-public constructor, finds the object's
' DataPortal_XYZ method for the criteria by reflection and calls it; a failure comes back as a
' DataPortalException whose BusinessException is the cause.
Imports System.Reflection
Imports System.Security.Principal

Namespace Csla

    Public NotInheritable Class DataPortal

        Private Sub New()
        End Sub

        Public Shared Function Create(Of T)(ByVal criteria As Object) As T
            Dim obj As T = NewObject(Of T)()
            CallMethod(obj, "DataPortal_Create", criteria)
            Return obj
        End Function

        Public Shared Function Fetch(Of T)(ByVal criteria As Object) As T
            Dim obj As T = NewObject(Of T)()
            CallMethod(obj, "DataPortal_Fetch", criteria)
            Dim business As IFetchedObject = TryCast(obj, IFetchedObject)
            If business IsNot Nothing Then business.MarkFetched()
            Return obj
        End Function

        ''' <summary>Deletes the object that the criteria (a class nested in the business class) names.</summary>
        Public Shared Sub Delete(ByVal criteria As Object)
            Dim objectType As Type = criteria.GetType.DeclaringType
            If objectType Is Nothing Then Throw New DataPortalException("The criteria class is not nested in a business class", Nothing)
            Dim obj As Object = Activator.CreateInstance(objectType, True)
            CallMethod(obj, "DataPortal_Delete", criteria)
        End Sub

        Public Shared Function Execute(Of T As CommandBase)(ByVal obj As T) As T
            Try
                obj.RunExecute()
            Catch ex As Exception
                Throw New DataPortalException("DataPortal.Execute failed (" & ex.Message & ")", ex)
            End Try
            Return obj
        End Function

        Friend Shared Function Update(Of T As BusinessBase(Of T))(ByVal obj As T) As T
            Try
                obj.RunSave()
            Catch ex As Exception
                Throw New DataPortalException("DataPortal.Update failed (" & ex.Message & ")", ex)
            End Try
            Return obj
        End Function

        Private Shared Function NewObject(Of T)() As T
            Return CType(Activator.CreateInstance(GetType(T), True), T)
        End Function

        Private Shared Sub CallMethod(ByVal obj As Object, ByVal methodName As String, ByVal criteria As Object)
            Dim method As MethodInfo = FindMethod(obj.GetType, methodName, criteria.GetType)
            If method Is Nothing Then
                Throw New DataPortalException(methodName & "(" & criteria.GetType.Name & ") is not declared by " & obj.GetType.Name, Nothing)
            End If
            Try
                method.Invoke(obj, New Object() {criteria})
            Catch ex As TargetInvocationException
                Throw New DataPortalException(methodName & " failed (" & ex.InnerException.Message & ")", ex.InnerException)
            End Try
        End Sub

        Private Shared Function FindMethod(ByVal objectType As Type, ByVal methodName As String, ByVal criteriaType As Type) As MethodInfo
            Dim type As Type = objectType
            Do While type IsNot Nothing
                For Each method As MethodInfo In type.GetMethods(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
                    If method.Name = methodName Then
                        Dim parameters As ParameterInfo() = method.GetParameters
                        If parameters.Length = 1 AndAlso parameters(0).ParameterType.IsAssignableFrom(criteriaType) Then Return method
                    End If
                Next
                type = type.BaseType
            Loop
            Return Nothing
        End Function

    End Class

    ' A fetched business object is no longer new and has no changes.
    Friend Interface IFetchedObject
        Sub MarkFetched()
    End Interface

    ''' <summary>Raised by the data portal; BusinessException is the exception the business object threw.</summary>
    <Serializable()> _
    Public Class DataPortalException
        Inherits Exception

        Private mBusinessException As Exception

        Public Sub New(ByVal message As String, ByVal businessException As Exception)
            MyBase.New(message, businessException)
            mBusinessException = businessException
        End Sub

        Public ReadOnly Property BusinessException() As Exception
            Get
                Return mBusinessException
            End Get
        End Property

    End Class

    ''' <summary>Marks a DataPortal_Create that always runs on the client; this portal always runs locally.</summary>
    <AttributeUsage(AttributeTargets.Method)> _
    Public NotInheritable Class RunLocalAttribute
        Inherits Attribute
    End Class

    Public NotInheritable Class ApplicationContext

        Private Sub New()
        End Sub

        Public Shared Property User() As IPrincipal
            Get
                Return Threading.Thread.CurrentPrincipal
            End Get
            Set(ByVal value As IPrincipal)
                Threading.Thread.CurrentPrincipal = value
            End Set
        End Property

    End Class

End Namespace
