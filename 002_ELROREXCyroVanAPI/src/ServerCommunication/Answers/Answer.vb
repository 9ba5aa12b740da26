Imports ELROREX.CyroVan.API.ServerCommunication.Helper

Namespace ServerCommunication.Answers
''' <summary>
''' Basisklasse für Serverantworten
''' </summary>
''' <typeparam name="X">Typ der Response</typeparam>
Public Class Answer(Of X)
    Inherits GenericAnswer
    Public ReadOnly Property Result As X
    Public Sub New(SC As ServerComm)
        MyBase.New(SC)
        Result = GetArgument(Of X)(0)
    End Sub

    Public Sub New(state As Enums.GenericState)
        MyBase.New(state)
    End Sub
End Class

''' <summary>
''' Basisklasse für Serverantworten mit zwei Ergebnissen
''' </summary>
''' <typeparam name="X">Typ des ersten Ergebnisses</typeparam>
''' <typeparam name="Y">Typ des zweiten Ergebnisses</typeparam>
Public Class Answer(Of X, Y)
    Inherits GenericAnswer
    Public ReadOnly Property Result1 As X
    Public ReadOnly Property Result2 As Y
    Public Sub New(SC As ServerComm)
        MyBase.New(SC)
        Result1 = GetArgument(Of X)(0)
        Result2 = GetArgument(Of Y)(1)
    End Sub

    Public Sub New(state As Enums.GenericState)
        MyBase.New(state)
    End Sub
End Class
End Namespace
