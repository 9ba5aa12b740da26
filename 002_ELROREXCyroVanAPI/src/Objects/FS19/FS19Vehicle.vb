' Read-only record of one vehicle from the server status XML, copied field by field from the
' deserialized entry by FS19Controller.ReadServerXML.
Namespace Objects.FS19
Public Class FS19Vehicle
	Private _Name As String
	Public ReadOnly Property Name As String
		Get
			Return _Name
		End Get
	End Property
	Private _Category As String
	Public ReadOnly Property Category As String
		Get
			Return _Category
		End Get
	End Property
	Private _Type As String
	''' <summary>
	''' Bracketed because Type is a Visual Basic keyword; it holds the raw type attribute text.
	''' </summary>
	Public ReadOnly Property [Type] As String
		Get
			Return _Type
		End Get
	End Property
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
	''' <summary>
	''' FillTypes and FillLevels stay as the unparsed attribute strings, and nothing here splits or
	''' pairs them.
	''' </summary>
	Private _FillTypes As String
	Public ReadOnly Property FillTypes As String
		Get
			Return _FillTypes
		End Get
	End Property
	Private _FillLevels As String
	Public ReadOnly Property FillLevels As String
		Get
			Return _FillLevels
		End Get
	End Property
	Private _IsAIActive As Boolean
	Public ReadOnly Property IsAIActive As Boolean
		Get
			Return _IsAIActive
		End Get
	End Property
	Private _Controller As String
	Public ReadOnly Property Controller As String
		Get
			Return _Controller
		End Get
	End Property

	''' <summary>
	''' FillTypes comes before FillLevels here, the reverse of the XML class's field order; both are
	''' strings, so swapped arguments would still compile.
	''' </summary>
	Public Sub New(Name As String, Category As String, [Type] As String, x As Decimal?, y As Decimal?, z As Decimal?, FillTypes As String, FillLevels As String, IsAIActive As Boolean, Controller As String)
		_Name = Name
		_Category = Category
		_Type = [Type]
		_X = x
		_Y = y
		_Z = z
		_FillTypes = FillTypes
		_FillLevels = FillLevels
		_IsAIActive = IsAIActive
		_Controller = Controller
	End Sub
End Class
End Namespace
