' Reads the convoy state from a server reply, on top of the base status mapping. An order of
' "/noconvoy" means no convoy is running. Any other order marks a convoy in progress, with its
' name at argument 0 and its leader at argument 1.
Imports ELROREX.CyroVan.API.Objects.Users
Imports ELROREX.CyroVan.API.ServerCommunication.Helper

Namespace ServerCommunication.Answers
Public Class ConvoyAnswer
    Inherits GenericAnswer
    Public ReadOnly Property InProgress As Boolean
    Private Shared ReadOnly Log As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()
    Public ReadOnly Property Name As String
    Public ReadOnly Property Leader As User

    Public Sub New(SC As ServerComm)
        MyBase.New(SC)
        Try
            If SC.SA.Order = "/noconvoy" Then
                Me._InProgress = False
            Else
                Me._InProgress = True
                Me._Name = GetArgument(Of String)(0)
                Me._Leader = GetArgument(Of User)(1)
            End If
        Catch ex As Exception
            ' If reading the reply throws, for example when SC or its SA is Nothing, the error is
            ' logged and the answer falls back to no convoy in progress.
            Log.Error(ex, "Error creating Answer")
            Me._InProgress = False

        End Try
    End Sub

    Public Sub New(state As Enums.GenericState)
        MyBase.New(state)
    End Sub
End Class
End Namespace
