' Converts loose .NET values to and from Protocol Buffers Any messages for order and answer
' arguments. ToAny picks a message type from the runtime type and packs it, and ToObject tests the
' packed type in the same order and unpacks it. Strings, Integers, dates and byte arrays use
' wrapper types, Nothing uses ProtoNull, and anything else travels as JSON text.
Imports ELROREX.CyroVan.Protocol
Imports Google.Protobuf
Imports Google.Protobuf.WellKnownTypes

Namespace ServerCommunication.Helper
    Public Module ProtoExtensions

        <Runtime.CompilerServices.Extension>
        Public Function ToAny(obj As Object) As Any
            Return Any.Pack(_ToAny(obj))
        End Function

        ''' <summary>
        ''' Matches the exact runtime type, so other numeric types such as Long or Double fall to
        ''' the JSON branch.
        ''' </summary>
        Private Function _ToAny(obj As Object) As IMessage
            If obj Is Nothing Then
                Return New ProtoNull
            ElseIf obj.GetType = GetType(String) Then
                Return New StringValue() With {.Value = obj}
            ElseIf obj.GetType = GetType(Integer) Then
                Return New Int32Value() With {.Value = obj}
            ElseIf obj.GetType = GetType(Date) Then
                ' Stored in UTC; ToObject turns it back into local time, so the original Kind is
                ' not kept.
                Return Timestamp.FromDateTime(CDate(obj).ToUniversalTime)
            ElseIf obj.GetType = GetType(Byte()) Then
                Return New BytesValue() With {.Value = Google.Protobuf.ByteString.CopyFrom(CType(obj, Byte()))}

            Else
                Return New ProtoJsonString With {
                    .Value = API.Helpers.JSONManagement.ToJSON(Of Object)(obj, Nothing)
                }
            End If

        End Function

        <Runtime.CompilerServices.Extension>
        Public Function ToObject(any As Any) As Object

            If any.Is(ProtoNull.Descriptor) Then
                Return Nothing
            ElseIf any.Is(StringValue.Descriptor) Then
                Return any.Unpack(Of StringValue).Value
            ElseIf any.Is(Int32Value.Descriptor) Then
                Return any.Unpack(Of Int32Value).Value
            ElseIf any.Is(Timestamp.Descriptor) Then
                Return any.Unpack(Of Timestamp).ToDateTime.ToLocalTime
            ElseIf any.Is(BytesValue.Descriptor) Then
                Return any.Unpack(Of BytesValue).Value.ToByteArray

            ElseIf any.Is(ProtoJsonString.Descriptor) Then
                Return API.Helpers.JSONManagement.FromJSON(Of Object)(any.Unpack(Of ProtoJsonString).Value, Nothing)
            End If

            ' A packed type not listed above also yields Nothing, the same as ProtoNull.
            Return Nothing
        End Function

    End Module

End Namespace
