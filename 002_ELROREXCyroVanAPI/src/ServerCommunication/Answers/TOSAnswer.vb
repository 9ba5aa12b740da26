' Holds a text and the time it last changed, read from reply arguments 0 and 1.
Imports ELROREX.CyroVan.API.Objects
Imports ELROREX.CyroVan.API.ServerCommunication.Helper

Namespace ServerCommunication.Answers
''' <summary>
''' Antwort beim Ereichen des TOS 
''' </summary>
Public Class TOSAnswer
    Inherits GenericAnswer
    Private Shared ReadOnly Log As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()
    Public ReadOnly Property Text As String
    Public ReadOnly Property LastChanged As Date
    Public Sub New(SC As ServerComm)
        MyBase.New(SC)
        Try
            Me._Text = GetArgument(Of String)(0)
            ' A missing argument gives Date's default value. A conversion failure is caught below
            ' and logged, and any field already read stays in place.
            Me._LastChanged = GetArgument(Of DateTime)(1)
        Catch ex As Exception
            Log.Error(ex, "Error creating Answer")
        End Try
    End Sub

    Public Sub New(state As Enums.GenericState)
        MyBase.New(state)
    End Sub
End Class
End Namespace
