' Carries a server's live status: two status texts, the current thread states, pending database
' commands and memory use. Arguments are read only when communication finished as Done. Otherwise
' the two lists keep their initial empty instances and the texts stay Nothing.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects.Live
Imports ELROREX.CyroVan.API.ServerCommunication.Helper

Namespace ServerCommunication.Answers
''' <summary>
''' Status-Antwort eines Servers
''' </summary>
Public Class ServerLiveAnswer
    Inherits GenericAnswer
    Private v_actRAM As Long
    Public ReadOnly Property UserServerStatus As String
    Public ReadOnly Property APIServerStatus As String
    Public ReadOnly Property ActThreadStatus As New List(Of SVRThreadState)
    Public ReadOnly Property ActDBCommands As New List(Of DBCommandStatus)
    Public ReadOnly Property ActRAM As String
        Get
            ' The stored value is in bytes, and dividing twice by 1024 gives whole megabytes:
            ' 52428800 becomes "50 MB".
            Return (v_actRAM / 1024.0 / 1024.0).ToString("0") + " MB"
        End Get
    End Property
    Public Sub New(SC As ServerComm)
        MyBase.New(SC)
        If SC IsNot Nothing AndAlso SC.State = ServerCommunicationState.Done Then
            Me._UserServerStatus = GetArgument(Of String)(0)
            Me._APIServerStatus = GetArgument(Of String)(1)
            ' Replaces the initial empty list; if the argument is missing, the property becomes
            ' Nothing.
            Me._ActThreadStatus = GetArgument(Of List(Of SVRThreadState))(2)
            Me.v_actRAM = GetArgument(Of Long)(3)
            Me._ActDBCommands = GetArgument(Of List(Of DBCommandStatus))(4)
        End If
    End Sub

    Public Sub New(state As GenericState)
        MyBase.New(state)
    End Sub
End Class
End Namespace
