Imports System.IO
Imports System.Runtime.Serialization.Json
Imports Newtonsoft.Json
Imports System.Text


''' <summary>
''' Serializer/Deserializer of data to/from JSON
''' </summary>
''' <typeparam name="TType">Type of Class</typeparam>
Public Class JSONSerializer(Of TType As Class)
    ''' <summary>
    ''' Private constructor, so the class is used only through its shared members.
    ''' </summary>
    Private Sub New()
    End Sub
    ''' <summary>
    ''' Serialize instance to a JSON string
    ''' </summary>
    ''' <param name="instance"></param>
    Public Shared Function Serialize(ByVal instance As TType) As String
        Dim serializer = New DataContractJsonSerializer(GetType(TType))
        Using stream = New MemoryStream()
            serializer.WriteObject(stream, instance)
            ' The serializer writes UTF-8; DeSerialize reads the same encoding.
            Return Encoding.UTF8.GetString(stream.ToArray())
        End Using
    End Function
    ''' <summary>
    ''' Deserialize and return it
    ''' </summary>
    ''' <param name="json"></param>
    Public Shared Function DeSerialize(ByVal json As String) As TType
        Using stream = New MemoryStream(Encoding.UTF8.GetBytes(json))
            Dim serializer = New DataContractJsonSerializer(GetType(TType))
            ' TryCast gives Nothing instead of throwing when the result is not a TType.
            Return TryCast(serializer.ReadObject(stream), TType)
        End Using
    End Function
End Class
