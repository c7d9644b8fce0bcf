' Part of the stand-in for the CSLA framework: deep copies through serialization, used by Clone
' and by the edit snapshot that CancelEdit restores.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization.Formatters.Binary

Namespace Csla

    Friend Module ObjectCloner

        Public Function Serialize(ByVal obj As Object) As Byte()
            Using buffer As New MemoryStream
                Dim formatter As New BinaryFormatter
                formatter.Serialize(buffer, obj)
                Return buffer.ToArray
            End Using
        End Function

        Public Function Deserialize(ByVal data As Byte()) As Object
            Using buffer As New MemoryStream(data)
                Dim formatter As New BinaryFormatter
                Return formatter.Deserialize(buffer)
            End Using
        End Function

        Public Function DeepCopy(ByVal obj As Object) As Object
            Return Deserialize(Serialize(obj))
        End Function

        ' Copies every serialized instance field of source into target (same type), base classes included.
        ' A child object or list that target holds is undone in place from source's copy of it.
        Public Sub CopyFields(ByVal source As Object, ByVal target As Object)
            Dim type As Type = target.GetType
            Do While type IsNot Nothing
                For Each field As FieldInfo In type.GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
                    If field.IsNotSerialized Then Continue For
                    Dim saved As Object = field.GetValue(source)
                    Dim child As IUndoableObject = TryCast(field.GetValue(target), IUndoableObject)
                    If child IsNot Nothing AndAlso saved IsNot Nothing Then
                        child.UndoFrom(saved)
                    Else
                        field.SetValue(target, saved)
                    End If
                Next
                type = type.BaseType
            Loop
        End Sub

    End Module

    ''' <summary>A business object or list that takes back, in place, the state of its saved copy.</summary>
    Friend Interface IUndoableObject
        Sub UndoFrom(ByVal saved As Object)
    End Interface

End Namespace
