' Holds server-wide statistics read from six reply arguments by fixed position. Unlike the live
' answer, the arguments are read whatever the communication state is. A failed or missing reply
' therefore leaves every count at 0 and memory at "0 MB".
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.ServerCommunication.Helper

Namespace ServerCommunication.Answers
''' <summary>
''' Statistische Daten vom Server
''' </summary>
Public Class ServerStatAnswer
    Inherits GenericAnswer
    Private v_actRAM As Long
    Public ReadOnly Property onlineUser As Integer
    Public ReadOnly Property ActiveSpedLastMonth As Integer
    Public ReadOnly Property ActiveUserLastMonth As Integer
    Public ReadOnly Property NextTaskID As Integer
    Public ReadOnly Property ActRAM As String
        Get
            ' Bytes converted to whole megabytes: 104857600 becomes "100 MB".
            Return (v_actRAM / 1024.0 / 1024.0).ToString("0") + " MB"
        End Get
    End Property
    Public ReadOnly Property TaskLastDay As Integer
    Public Sub New(SC As ServerComm)
        MyBase.New(SC)
        ' Indices 0 to 5 must match the order of the server's reply; a shifted layout would
        ' silently mix up the counts.
        Me._onlineUser = GetArgument(Of Integer)(0)
        Me._ActiveSpedLastMonth = GetArgument(Of Integer)(1)
        Me._ActiveUserLastMonth = GetArgument(Of Integer)(2)
        Me._NextTaskID = GetArgument(Of Integer)(3)
        Me.v_actRAM = GetArgument(Of Long)(4)
        Me._TaskLastDay = GetArgument(Of Integer)(5)
    End Sub

    Public Sub New(state As GenericState)
        MyBase.New(state)
    End Sub
End Class
End Namespace
