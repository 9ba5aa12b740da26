Imports ELROREX.CyroVan.API.ServerCommunication.Helper

Namespace ServerCommunication.Answers
''' <summary>
''' Antwort des Servers, welche eine Liste in Form von Objekten, zurückerhält
''' </summary>
''' <typeparam name="X">Type der Liste</typeparam>
Public Class ListAnswer(Of X)
    Inherits GenericAnswer

    Public ReadOnly Property Result As List(Of X)
    Private Shared ReadOnly Log As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()
    Public Sub New(SC As ServerComm)
        MyBase.New(SC)
        Try
            Result = GetArgument(Of List(Of X))(0)
        Catch ex As Exception
            Log.Error(ex, "Error parsing JSON")
            Me.Result = New List(Of X)
        End Try


    End Sub

    Public Sub New(state As Enums.GenericState)
        MyBase.New(state)
    End Sub
End Class
End Namespace
