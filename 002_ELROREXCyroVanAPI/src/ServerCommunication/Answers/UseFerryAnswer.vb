' Reports whether the request succeeded, based on the server answer state. On OK, argument 0 is
' the amount and argument 1 the name. Otherwise the name is at argument 0 and no amount is read,
' so Amount stays 0.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.ServerCommunication.Helper

Namespace ServerCommunication.Answers
Public Class UseFerryAnswer
    Inherits GenericAnswer

    Public ReadOnly Property Successfull As Boolean
    Public ReadOnly Property Amount As Integer
    Public ReadOnly Property Name As String
    Private Shared ReadOnly Log As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

    Public Sub New(SC As ServerComm)
        MyBase.New(SC)
        Try
            If SC.SA.State = Protocol.ServerAnswerState.OK Then
                Me._Successfull = True
                Me._Amount = GetArgument(Of Integer)(0)
                Me._Name = GetArgument(Of String)(1)
            Else
                Me._Successfull = False
                Me._Name = GetArgument(Of String)(0)
            End If
        Catch ex As Exception
            ' Any exception, such as SC or SA being Nothing, is logged and the answer is marked
            ' unsuccessful.
            Log.Error(ex, "Error creating Answer")
            Me._Successfull = False
        End Try
    End Sub

    Public Sub New(state As GenericState)
        MyBase.New(state)
    End Sub
End Class
End Namespace
