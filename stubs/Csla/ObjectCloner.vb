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
        Public Sub CopyFields(ByVal source As Object, ByVal target As Object)
            Dim type As Type = target.GetType
            Do While type IsNot Nothing
                For Each field As FieldInfo In type.GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
                    If Not field.IsNotSerialized Then field.SetValue(target, field.GetValue(source))
                Next
                type = type.BaseType
            Loop
        End Sub

    End Module

End Namespace
