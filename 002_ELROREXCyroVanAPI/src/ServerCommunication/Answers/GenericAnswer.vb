' Base class for server answers: it turns the communication object's state into a GenericState and
' offers typed access to the reply's arguments by position. Derived answers first call the
' ServerComm constructor and then pull their fields with GetArgument. The GenericState constructor
' builds an answer without a reply, leaving SC Nothing, so every later GetArgument call returns
' the default.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Helpers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper

Namespace ServerCommunication.Answers
''' <summary>
''' Basisklasse von der sich alle davon ableitung
''' </summary>
Public Class GenericAnswer
    Public ReadOnly Property State As GenericState
    Public ReadOnly Property SC As ServerComm
    Friend Sub New(State As GenericState)
        Me.State = State
    End Sub
    Friend Sub New(SC As ServerComm)
        Me.SC = SC
        ' No communication object or no parsed reply means nothing arrived, so the state becomes
        ' NoConnection and no mapping is attempted.
        If SC Is Nothing OrElse SC.SA Is Nothing Then
            Me.State = GenericState.NoConnection
            Exit Sub
        End If
        Select Case SC.State
            Case ServerCommunicationState.Done
                Me.State = GenericState.Successful
            Case ServerCommunicationState.NotAuthorized
                Me.State = GenericState.AuthentificationNeeded
            Case ServerCommunicationState.ErrorOccured
                Me.State = GenericState.ErrorOccurred
            ' States that are still pending are reported as not available. Any value not listed
            ' leaves State at its default.
            Case ServerCommunicationState.NotAvailable, ServerCommunicationState.Processing, ServerCommunicationState.WaitForProcess
                Me.State = GenericState.NotAvailable
        End Select
    End Sub

    Friend Function GetArgument(Of X)(index As Integer) As X

        ' A missing reply, a missing argument list or an index past its end all yield Nothing,
        ' which becomes the default of X (0, False or Nothing).
        If SC IsNot Nothing AndAlso SC.SA IsNot Nothing AndAlso SC.SA.Arguments IsNot Nothing AndAlso SC.SA.Arguments.Count > index Then
            Dim tmp = SC.SA.Arguments(index)
            If tmp IsNot Nothing Then
                ' Arguments still in JSON token form are deserialized into X. Anything else is
                ' cast directly, which throws if the types do not fit.
                If GetType(Newtonsoft.Json.Linq.JToken).IsAssignableFrom(tmp.GetType()) Then
                    Return JSONManagement.FromJSON(Of X)(tmp, Nothing)
                Else
                    Return CType(tmp, X)
                End If
            End If
        End If
        Return Nothing
    End Function
End Class
End Namespace
