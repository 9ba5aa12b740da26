' Describes a request sent to the server: an order code, an optional ID, a one-time password and
' positional arguments. ToProto and the ProtoServerOrder constructor convert it with
' ProtoExtensions, and ToString builds a one-line log form that shortens known image arguments to
' their length and an MD5 hash.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.Protocol

Namespace ServerCommunication.Helper
    Public Class ServerOrder

        Private Shared ReadOnly Log As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()
        Public ReadOnly Property Order As OrderEnum
        Public ReadOnly Property ID As ULong?
        Public ReadOnly Property Arguments As List(Of Object)
        Public ReadOnly Property OneTimePassword As String

        ''' <summary>
        ''' Set when the object is created, including when decoded from a message, and left out of
        ''' JSON.
        ''' </summary>
        <Newtonsoft.Json.JsonIgnore>
        Public Property Added As Date = Date.Now

        Public Sub New()
        End Sub

        Public Sub New(order As OrderEnum, id As ULong?, OneTimePassword As String, ParamArray arguments As Object())
            _Order = order
            _ID = id
            _OneTimePassword = OneTimePassword

            _Arguments = New List(Of Object)
            For Each arg As Object In arguments
                Me.Arguments.Add(arg)
            Next
        End Sub

        Public Sub New(order As ProtoServerOrder)
            _Order = CType(order.Order, OrderEnum)
            _ID = order.ID
            ' Arguments that decode to Nothing are dropped, so the list can be shorter than the
            ' one sent and later positions move forward.
            _Arguments = (From x In order.Arguments Select x.ToObject).Where(Function(x) Not x Is Nothing).ToList
            _OneTimePassword = order.OneTimePassword
        End Sub

        ''' <summary>
        ''' Form is id[:otp]: /Order;arg;arg, with - when there is no ID; e.g. ID 5, no password,
        ''' order X, arguments a and b gives "5: /X;a;b". A formatting failure is logged and the
        ''' text built so far is returned.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim result = ""
            If ID IsNot Nothing Then
                result &= ID
            Else
                result &= "-"
            End If

            If OneTimePassword IsNot Nothing Then
                result &= ":" & OneTimePassword
            End If

            Try
                result &= ": /" & Order.ToString & ";" & String.Join(";", FormatArguments())
            Catch ex As Exception
                Log.Error(ex, "Error formatting ServerOrder")
            End Try

            Return result
        End Function

        Private Iterator Function FormatArguments() As IEnumerable(Of String)


            For i As Integer = 0 To Arguments.Count - 1

                Dim param = Arguments(i)
                ' These positions hold Base64 image text for the listed orders, so only its length
                ' and hash are logged instead of the full data.
                If (Order = OrderEnum.TaskUploadScreen AndAlso i = 1) OrElse
                        (Order = OrderEnum.TaskFinish AndAlso i = 7) OrElse
                        (Order = OrderEnum.TruckChgImage AndAlso i = 1) Then
                    Yield "Base64Image - " & param.ToString.Length & " B - MD5: " & ELROREX.CyroVan.API.Helpers.Funktionen.GenerateMD5String(param.ToString)
                ElseIf param Is Nothing Then
                    Yield "Nothing"
                Else
                    Yield param.ToString.Replace(Environment.NewLine, " ").Replace(vbCr, " ").Replace(vbLf, " ")
                End If
            Next
        End Function

        Public Function ToProto() As ProtoServerOrder
            Dim result As New ProtoServerOrder With {
                .Order = Me.Order,
                .ID = Me.ID
            }
            result.Arguments.AddRange(From x In Me.Arguments Select ProtoExtensions.ToAny(x))
            result.OneTimePassword = Me.OneTimePassword

            Return result
        End Function

    End Class
End Namespace
