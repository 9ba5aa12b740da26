' Tracks one ServerOrder from sending to its answer. It starts in WaitForProcess and may be moved
' to Processing; AddSA stores the reply, maps its state to a communication state and completes the
' task that WaitAsync hands out, so awaiting code resumes once the answer is in.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.Protocol

Namespace ServerCommunication.Helper

    Public Class ServerComm

        Private v_State As ServerCommunicationState = ServerCommunicationState.WaitForProcess
        Private v_SA As ServerAnswer = Nothing
        Private Waitable As New TaskCompletionSource(Of Boolean)(False, TaskCreationOptions.None)

        Friend Sub New(SO As ServerOrder)
            _SO = SO
            Me.State = ServerCommunicationState.WaitForProcess
            ' Only orders carrying an ID are flagged as expecting a reply.
            _WantAnswer = SO.ID IsNot Nothing
        End Sub

        Public ReadOnly Property SO As ServerOrder

        Public Property SA As ServerAnswer
            Get
                Return v_SA
            End Get
            Private Set(value As ServerAnswer)
                v_SA = value
            End Set
        End Property

        Public Property State As ServerCommunicationState
            Get
                Return v_State
            End Get
            Private Set(value As ServerCommunicationState)
                v_State = value
            End Set
        End Property

        Public ReadOnly Property WantAnswer As Boolean

        ''' <summary>
        ''' Call at most once per instance: a second SetResult on the completed TaskCompletionSource
        ''' throws InvalidOperationException. Answer states not listed leave State unchanged.
        ''' </summary>
        Friend Sub AddSA(SA As ServerAnswer)
            Select Case SA.State
                Case ServerAnswerState.ERROR_,
                        ServerAnswerState.NO_SUCH_USER,
                        ServerAnswerState.USER_ALREADY_EXISTS,
                        ServerAnswerState.WRONG_ARGUMENTS : Me.State = ServerCommunicationState.ErrorOccured
                Case ServerAnswerState.WRONG_PW : Me.State = ServerCommunicationState.NotAuthorized
                Case ServerAnswerState.OK : Me.State = ServerCommunicationState.Done


            End Select
            Me.SA = SA
            ' Runs after SA and State are set, so code resuming from WaitAsync sees both.
            Waitable.SetResult(True)
        End Sub

        Friend Sub SetProcessing()
            Me.State = ServerCommunicationState.Processing

        End Sub

        Friend Function WaitAsync() As Task(Of Boolean)
            Return Waitable.Task
        End Function

    End Class
End Namespace
