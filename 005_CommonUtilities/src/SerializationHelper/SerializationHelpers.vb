Imports Framework.Serialization
Namespace SerializationHelper
    Public Class SerializationHelpers
        ''' <summary>
        ''' Converting specified Object to Byte Array. Object must be Serializable.
        ''' </summary>
        ''' <typeparam name="T"></typeparam>
        ''' <param name="instance"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function Serialize(Of T)(ByVal instance As T) As Byte()
            Dim s As SerializationWriter = New SerializationWriter

            Try
                'wysyłamy też scale dla decimali żeby nastąpiło poprawne parsowanie wyżej 
                s.PreserveDecimalScale = True
                s.WriteObject(instance)
                s.OptimizeForSize = True
            Catch ex As Exception
                Throw
            End Try

            Return s.ToArray()
        End Function

        ''' <summary>
        ''' Converting specified ByteArray to object. Object must be the same as Serialized one.
        ''' </summary>
        ''' <typeparam name="T"></typeparam>
        ''' <param name="data"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function Deserialize(Of T)(ByVal data As Byte()) As T
            Dim obj As T
            Try
                obj = CType(New SerializationReader(data).ReadObject(), T)
            Catch ex As Exception 'have separated exception here in case, we would like to handle it in some way
                Throw
            End Try
            Return obj
        End Function
    End Class

End Namespace
