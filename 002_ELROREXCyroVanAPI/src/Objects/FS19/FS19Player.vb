' Read-only record of one occupied server slot, filled once through the constructor by
' FS19Controller.ReadServerXML.
Namespace Objects.FS19
Public Class FS19Player
	Private _isAdmin As Boolean
	Public ReadOnly Property isAdmin As Boolean
		Get
			Return _isAdmin
		End Get
	End Property
	''' <summary>
	''' Whole units; the caller rounds the XML's decimal uptime before passing it in.
	''' </summary>
	Private _uptime As Integer
	Public ReadOnly Property uptime As Integer
		Get
			Return _uptime
		End Get
	End Property
	Private _name As String
	Public ReadOnly Property name As String
		Get
			Return _name
		End Get
	End Property
	''' <summary>
	''' X, Y and Z are nullable, so each coordinate can be absent on its own.
	''' </summary>
	Private _X As Decimal?
	Public ReadOnly Property X As Decimal?
		Get
			Return _X
		End Get
	End Property
	Private _Y As Decimal?
	Public ReadOnly Property Y As Decimal?
		Get
			Return _Y
		End Get
	End Property
	Private _Z As Decimal?
	Public ReadOnly Property Z As Decimal?
		Get
			Return _Z
		End Get
	End Property

	Public Sub New(isAdmin As Boolean, uptime As Integer, name As String, x As Decimal?, y As Decimal?, z As Decimal?)
		_isAdmin = isAdmin
		_uptime = uptime
		_name = name
		_X = x
		_Y = y
		_Z = z
	End Sub

End Class
End Namespace
