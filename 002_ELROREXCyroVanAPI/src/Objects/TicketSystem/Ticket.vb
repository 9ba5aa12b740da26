Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects.Users

Namespace Objects.TicketSystem
    ''' <summary>
    ''' Represents a Ticket on the Ticket System
    ''' </summary>
    Public Class Ticket
        Implements IComparable

        ''' <summary>
        ''' ID of the Ticket
        ''' </summary>
        Public ReadOnly Property ID As Integer

        ''' <summary>
        ''' Determines, if the Ticket is a High Priority Ticket
        ''' </summary>
        Public ReadOnly Property isHP As Boolean

        ''' <summary>
        ''' The Sender of the initial Ticket Question
        ''' </summary>
        Public ReadOnly Property Sender As User

        ''' <summary>
        ''' The STS-Employee, which this Ticket is assigned to
        ''' </summary>
        Public ReadOnly Property AssignedTo As User

        ''' <summary>
        ''' The Subject of the Ticket
        ''' </summary>
        Public ReadOnly Property Subject As String

        ''' <summary>
        ''' The current State of the Ticket
        ''' </summary>
        Public ReadOnly Property State As TicketState

        ''' <summary>
        ''' The Labeling of the Ticket
        ''' </summary>
        Public ReadOnly Property Label As String

        ''' <summary>
        ''' All Answers to the question, sorted by the Date of creation
        ''' </summary>
        Public ReadOnly Property Answers As List(Of TicketAnswer)

        ''' <summary>
        ''' Visible ID of the ticket
        ''' </summary>
        Public ReadOnly Property VisID As String
            Get
                If isHP Then
                    Return "#HP" & ID
                Else
                    Return "#SW" & ID
                End If
            End Get
        End Property

        ''' <summary>
        ''' Visible group or employee this ticket is assigned to
        ''' </summary>
        Public ReadOnly Property VisGroup As String
            Get
                If Label = "" AndAlso AssignedTo Is Nothing Then
                    Return ""
                ElseIf AssignedTo Is Nothing Then
                    Return $"🏷 {Label}"
                Else
                    Return $"👤 {AssignedTo.UserName}"
                End If
            End Get
        End Property

        ''' <summary>
        ''' Generates information to sort the group
        ''' </summary>
        Default Public ReadOnly Property SortIndex(User As User) As String
            Get
                If AssignedTo?.ID = User?.ID Then
                    Return "AAAAAAAAAAAAAA"
                End If

                If Label = "" AndAlso AssignedTo Is Nothing Then
                    Return "AAAAAA"
                ElseIf AssignedTo Is Nothing Then
                    Return $"AAAAA{Label}"
                Else
                    Return AssignedTo.UserName
                End If
            End Get
        End Property

        Friend Sub New(ID As Integer, isHP As Boolean, sender As User, assignedTo As User, subject As String, state As TicketState, Label As String, answers As List(Of TicketAnswer))
            Me.ID = ID

            Me.isHP = isHP
            Me.Sender = sender
            Me.AssignedTo = assignedTo
            Me.Subject = subject
            Me.State = state
            Me.Label = Label

            Me.Answers = (From x In answers Order By x.Senddate).ToList()
        End Sub

        Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
            If TypeOf obj Is Ticket Then
                With DirectCast(obj, Ticket)
                    If .State = State Then
                        If .Answers.Last().Senddate < Answers.Last().Senddate Then
                            Return 1
                        ElseIf .Answers.Last().Senddate > Answers.Last().Senddate Then
                            Return -1
                        Else
                            Return 0
                        End If
                    Else
                        If .State < State Then
                            Return -1
                        ElseIf .State > State Then
                            Return 1
                        Else
                            Return 0
                        End If
                    End If
                End With
            Else
                Return 1
            End If
        End Function

        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' A answer to a Ticket on the System
    ''' </summary>
    Public Class TicketAnswer

        ''' <summary>
        ''' ID of this answer
        ''' </summary>
        Public ReadOnly Property ID As Integer
        ''' <summary>
        ''' Points to the Ticket
        ''' </summary>
        Public ReadOnly Property TickID As Integer
        ''' <summary>
        ''' Sender of the message
        ''' </summary>
        Public ReadOnly Property Sender As User
        ''' <summary>
        ''' Senddate of the message
        ''' </summary>
        Public ReadOnly Property Senddate As Date
        ''' <summary>
        ''' Text sent
        ''' </summary>
        Public ReadOnly Property Text As String
        ''' <summary>
        ''' Attached Youtube video
        ''' </summary>
        Public ReadOnly Property Attatchment As String

        Friend Sub New(ID As Integer, TickID As Integer, sender As User, sendDate As Date, text As String, attatchment As String)
            Me.ID = ID
            Me.TickID = TickID
            Me.Sender = sender
            Me.Attatchment = attatchment
            Me.Text = text
            Me.Senddate = sendDate
        End Sub

        Public Sub New()
        End Sub
    End Class
End Namespace
