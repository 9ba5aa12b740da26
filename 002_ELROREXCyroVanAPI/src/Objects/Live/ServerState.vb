' Holds one snapshot of server figures: users online, active speditions, active users, next task
' id and RAM usage. The Friend constructor sets all five values and the properties only read them.
' The parameterless constructor leaves all five at 0. The unit of RAMUsage is not defined here.
Namespace Objects.Live
    Public Class ServerState
        Private _UserOnline As Integer
        Private _SpedActive As Integer
        Private _UserActive As Integer
        Private _NextTaskID As Integer
        Private _RAMUsage As Integer

#Region "Properties"
        Public ReadOnly Property UserOnline As Integer
            Get
                Return Me._UserOnline
            End Get
        End Property
        Public ReadOnly Property SpedActive As Integer
            Get
                Return Me._SpedActive
            End Get
        End Property
        Public ReadOnly Property UserActive As Integer
            Get
                Return Me._UserActive
            End Get
        End Property
        Public ReadOnly Property NextTaskID As Integer
            Get
                Return Me._NextTaskID
            End Get
        End Property
        Public ReadOnly Property RAMUsage As Integer
            Get
                Return Me._RAMUsage
            End Get
        End Property
#End Region

        Public Sub New()

        End Sub
        ''' <summary>
        ''' Five positional integers; swapping any two still compiles and silently puts the figures
        ''' in the wrong properties.
        ''' </summary>
        Friend Sub New(UserOnline As Integer, SpedActive As Integer, UserActive As Integer, NextTaskID As Integer, RAMUsage As Integer)
            Me._UserOnline = UserOnline
            Me._SpedActive = SpedActive
            Me._UserActive = UserActive
            Me._NextTaskID = NextTaskID
            Me._RAMUsage = RAMUsage
        End Sub
    End Class
End Namespace
