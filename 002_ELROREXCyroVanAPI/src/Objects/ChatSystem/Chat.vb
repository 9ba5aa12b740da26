' Holds the data of a chat: the Chat with its initiator, subject, start time and participants, the
' ChatMessage entries posted in it, and the ChatParticipant entries that link users to a chat.
' Each value is set once through a constructor and exposed read-only; the parameterless
' constructors leave all fields at their defaults. Two computed properties turn the data into
' display text: the time of the last message, and a comma-separated participant list that can
' leave out one user.
Imports Newtonsoft.Json

Namespace Objects.ChatSystem
	Public Class Chat
		Private _ID As Integer
		Public ReadOnly Property ID As Integer
			Get
				Return _ID
			End Get
		End Property
		Private _Initiator As Objects.Users.User
		Public ReadOnly Property Initiator As Objects.Users.User
			Get
				Return _Initiator
			End Get
		End Property
		Private _StartTime As Date
		Public ReadOnly Property StartTime As Date
			Get
				Return _StartTime
			End Get
		End Property
		Private _Subject As String
		Public ReadOnly Property Subject As String
			Get
				Return _Subject
			End Get
		End Property

		Private _lastMessageTimestamp As Date?
		Public ReadOnly Property lastMessageTimestamp As Date?
			Get
				Return _lastMessageTimestamp
			End Get
		End Property

		''' <summary>
		''' Shows only the time when the last message is less than 24 hours old, measured as elapsed
		''' time rather than by calendar day. A message sent at 23:00 and read at 09:00 the next
		''' morning is 10 hours old, so only its time is shown. With no timestamp the result is an
		''' empty string.
		''' </summary>
		Public ReadOnly Property lastMessageString As String
			Get
				If Not lastMessageTimestamp.HasValue Then
					Return ""
				ElseIf (Date.Now - lastMessageTimestamp.Value).TotalDays < 1 Then
					Return lastMessageTimestamp.Value.ToShortTimeString
				Else
					Return lastMessageTimestamp.Value.ToShortDateString & " " & lastMessageTimestamp.Value.ToShortTimeString
				End If
			End Get
		End Property

		Private _Participants As List(Of ChatParticipant)
		Public ReadOnly Property Participants As List(Of ChatParticipant)
			Get
				Return _Participants
			End Get
		End Property

		''' <summary>
		''' Joins the FormatName of each participant with ", " and skips the one whose User.ID
		''' matches UserToIgnoreInParticipantString. With no user to ignore, everyone is listed; a
		''' Nothing list gives "".
		''' </summary>
		Public ReadOnly Property ParticipantString As String
			Get
				If Participants Is Nothing Then Return ""
				Return String.Join(", ", Participants.FindAll(Function(x) UserToIgnoreInParticipantString Is Nothing OrElse
																 Not x.User.ID = UserToIgnoreInParticipantString.ID).Select(Function(x) x.User.FormatName))
			End Get
		End Property

		<JsonIgnore>
		Public Property UserToIgnoreInParticipantString As Users.User = Nothing

		Public Sub New(id As Integer, initiator As Users.User, starttime As DateTime, subject As String, participants As List(Of ChatParticipant), lastMessageTimestamp As Date?)
			_ID = id
			_Initiator = initiator
			_StartTime = starttime
			_Subject = subject
			' The caller's list is stored as is, so later changes to it show through Participants.
			_Participants = participants
			_lastMessageTimestamp = lastMessageTimestamp
		End Sub

		Public Sub New()

		End Sub
	End Class

	Public Class ChatMessage
		Private _ID As Integer
		Public ReadOnly Property ID As Integer
			Get
				Return _ID
			End Get
		End Property
		Private _Sender As Objects.Users.User
		Public ReadOnly Property Sender As Objects.Users.User
			Get
				Return _Sender
			End Get
		End Property
		Private _SendDate As DateTime
		Public ReadOnly Property SendDate As DateTime
			Get
				Return _SendDate
			End Get
		End Property
		Private _Message As String
		Public ReadOnly Property Message As String
			Get
				Return _Message
			End Get
		End Property

		Private _AnswerTo As ChatMessage
		Public ReadOnly Property AnswerTo As ChatMessage
			Get
				Return _AnswerTo
			End Get
		End Property

		Private _isDeleted As Boolean
		Public ReadOnly Property isDeleted As Boolean
			Get
				Return _isDeleted
			End Get
		End Property

		Public Sub New(ID As Integer, sender As Objects.Users.User, sendDate As DateTime, message As String, answerTo As ChatMessage, isDeleted As Boolean)
			_ID = ID
			_Sender = sender
			_SendDate = sendDate
			_Message = message
			_AnswerTo = answerTo
			_isDeleted = isDeleted

			' A deleted message keeps its ID, sender and date, but its text is blanked whatever
			' was passed in.
			If isDeleted Then _Message = ""
		End Sub

		Public Sub New()

		End Sub
	End Class

	Public Class ChatParticipant
		Private _User As Objects.Users.User
		Public ReadOnly Property User As Objects.Users.User
			Get
				Return _User
			End Get
		End Property

		Private _hasArchived As Boolean
		Public ReadOnly Property hasArchived As Boolean
			Get
				Return _hasArchived
			End Get
		End Property

		Private _lastView As DateTime
		Public ReadOnly Property lastView As DateTime
			Get
				Return _lastView
			End Get
		End Property

		Private _isAdmin As Boolean
		Public ReadOnly Property isAdmin As Boolean
			Get
				Return _isAdmin
			End Get
		End Property

		Public Sub New(user As Objects.Users.User, hasArchived As Boolean, lastView As Date, isAdmin As Boolean)
			_User = user
			_hasArchived = hasArchived
			_lastView = lastView
			_isAdmin = isAdmin
		End Sub

		Public Sub New()

		End Sub

		Public Overrides Function ToString() As String
			' Prefixes administrators with a crown. User must be set, which the parameterless
			' constructor does not do.
			Return If(isAdmin, "♛ ", "") & User.FormatName
		End Function

	End Class
End Namespace
