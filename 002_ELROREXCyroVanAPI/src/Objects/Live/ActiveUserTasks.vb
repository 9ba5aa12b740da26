' Bundles a user's current task, the tasks they have paused and a cooldown value into one
' read-only snapshot.
Namespace Objects.Live
    Public Class ActiveUserTasks

        Private _ActTask As Speditions.Task
        Public ReadOnly Property ActTask As Speditions.Task
            Get
                Return _ActTask
            End Get
        End Property

        Private _PausedTasks As List(Of Speditions.Task)
        Public ReadOnly Property PausedTasks As List(Of Speditions.Task)
            Get
                Return _PausedTasks
            End Get
        End Property

        Private _CoolDownValue As Integer
        Public ReadOnly Property CoolDownValue As Integer
            Get
                Return _CoolDownValue
            End Get
        End Property

        ''' <summary>
        ''' Keeps the given list itself rather than a copy, so changes made by the caller or through
        ''' PausedTasks show up in both places.
        ''' </summary>
        Friend Sub New(acttask As Speditions.Task, pausedtasks As List(Of Speditions.Task), cooldownvalue As Integer)
            _ActTask = acttask
            _PausedTasks = pausedtasks
            _CoolDownValue = cooldownvalue
        End Sub

        Sub New()
        End Sub
    End Class
End Namespace
