' Represents a server reply to an order: the order name, a result state, decoded arguments and the
' ID of the order it answers. It converts both ways with ProtoServerAnswer, using ProtoExtensions
' to pack each argument into an Any and back.
Imports ELROREX.CyroVan.Protocol

Namespace ServerCommunication.Helper

    Public Class ServerAnswer

        Public Order As String

        Public State As ServerAnswerState

        Public Arguments As List(Of Object)

        Public AnswerToID As ULong?

        Public Sub New(order As String, state As ServerAnswerState, AnswerToID As ULong?, ParamArray arguments As Object())
            Me.Order = order
            Me.State = state
            Me.Arguments = New List(Of Object)
            ' A Nothing array yields an empty list, so Arguments is never Nothing after this
            ' constructor.
            If arguments IsNot Nothing Then

                For Each arg In arguments
                    Me.Arguments.Add(arg)
                Next

            End If
            Me.AnswerToID = AnswerToID
        End Sub

        Public Sub New(answer As ProtoServerAnswer)
            Me.Order = answer.Order
            Me.State = answer.State
            ' Arguments that decode to Nothing are kept, so positions match the list that was
            ' sent.
            Me.Arguments = (From x In answer.Arguments Select x.ToObject).ToList
            Me.AnswerToID = answer.AnswerToID

        End Sub

        Protected Sub New()
            ' Damit man später anpassen kann
        End Sub

        Public Function ToProto() As ProtoServerAnswer
            Dim result As New ProtoServerAnswer With {
                .Order = Me.Order,
                .State = Me.State
            }
            result.Arguments.AddRange(From x In Me.Arguments Select ProtoExtensions.ToAny(x))
            result.AnswerToID = Me.AnswerToID

            Return result
        End Function

    End Class
End Namespace
