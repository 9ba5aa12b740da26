' Interprets the reply to a task check, deriving TaskCheckState from the string result supplied by
' the Answer base. A non-Nothing result is matched against the four known codes. With no result,
' the order decides between delegating to an admin and plain success.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.ServerCommunication.Helper

Namespace ServerCommunication.Answers
''' <summary>
''' Antwort beim Ausführen von /taskcheck
''' </summary>
Public Class TaskCheckAnswer
    Inherits Answer(Of String)
    Public Const WrongID As String = "wrongID"
    Public Const TaskNotYetDone As String = "taskNotYetDone"
    Public Const Aborted As String = "aborted"
    Public Const MaxVelocityExceeded As String = "maxVelocityExceeded"
    Public Const DelegateToAdminOrder As String = "/taskcheckadmin"
    Public ReadOnly Property TaskCheckState As TaskCheckState
    Public Sub New(SC As ServerComm)
        MyBase.New(SC)
        ' A result string that matches none of the codes leaves TaskCheckState at its default
        ' value.
        If Result IsNot Nothing Then
            If Result = WrongID Then
                _TaskCheckState = TaskCheckState.WrongID
            ElseIf Result = TaskNotYetDone Then
                _TaskCheckState = TaskCheckState.TaskNotYetDone
            ElseIf Result = Aborted Then
                _TaskCheckState = TaskCheckState.Aborted
            ElseIf Result = MaxVelocityExceeded Then
                _TaskCheckState = TaskCheckState.MaxVelocityExceeded
            End If
        Else

            ' The delegation order is checked before State, so a successful reply carrying
            ' "/taskcheckadmin" counts as DelegateToAdmin. The null-conditional operators tolerate
            ' a missing SC or SA.
            If SC?.SA?.Order = DelegateToAdminOrder Then
                _TaskCheckState = TaskCheckState.DelegateToAdmin
            ElseIf State = GenericState.Successful Then
                _TaskCheckState = TaskCheckState.Successful
            End If
        End If
    End Sub

    Public Sub New(state As GenericState)
        MyBase.New(state)
    End Sub
End Class
End Namespace
