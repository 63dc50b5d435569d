Imports System.Runtime.Serialization

''' <summary>
''' Lets the save file hold the floor's and the common class's Random fields where System.Random is
''' not serializable (Mono): no random state is written, and a loaded game gets a fresh generator.
''' </summary>
Public Class clsRandomSurrogate
    Implements ISerializationSurrogate

    Public Shared Function Selector() As SurrogateSelector
        Selector = New SurrogateSelector
        Selector.AddSurrogate(GetType(Random), New StreamingContext(StreamingContextStates.All), New clsRandomSurrogate)
    End Function

    Public Sub GetObjectData(ByVal obj As Object, ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements ISerializationSurrogate.GetObjectData
    End Sub

    Public Function SetObjectData(ByVal obj As Object, ByVal info As SerializationInfo, ByVal context As StreamingContext, ByVal selector As ISurrogateSelector) As Object Implements ISerializationSurrogate.SetObjectData
        Return New Random
    End Function
End Class
