' Turns a server status XML string into two lists of plain objects: the occupied player slots and
' the vehicles. ReadServerXML deserializes into the XML.Server classes, then empties and refills
' the same list instances, so a caller holding Slots or Vehicles sees the new contents; it returns
' True whenever it finishes.
Imports System.IO
Imports System.Xml.Serialization
Imports ELROREX.CyroVan.API.Helpers

Namespace Objects.FS19
Public Class FS19Controller
	Private _Slots As New List(Of FS19Player)
	Public ReadOnly Property Slots As List(Of FS19Player)
		Get
			Return _Slots
		End Get
	End Property

	Private _Vehicles As New List(Of FS19Vehicle)
	Public ReadOnly Property Vehicles As List(Of FS19Vehicle)
		Get
			Return _Vehicles
		End Get
	End Property

	Public Function ReadServerXML(Content As String) As Boolean
		Dim serializer As New XmlSerializer(GetType(XML.Server))
		' Runs before either list is cleared, so XML that fails to parse throws and leaves the
		' previous lists untouched.
		Dim result As XML.Server = DirectCast(serializer.Deserialize(New StringReader(Content)), XML.Server)

		Slots.Clear()
		' Slots without isUsed are dropped and the element text becomes the name; Convert.ToInt32
		' rounds half to even, so an uptime of 12.5 gives 12 and 13.5 gives 14.
		Slots.AddRange(result.Slots.Player.ToList.FindAll(Function(x) x.isUsed).ToList.Select(Function(x) New FS19Player(x.isAdmin, Convert.ToInt32(x.uptime), x.Value, Funktionen.GetNullableValue(Of Decimal)(x.xSpecified, x.x), Funktionen.GetNullableValue(Of Decimal)(x.ySpecified, x.y), Funktionen.GetNullableValue(Of Decimal)(x.zSpecified, x.z))))


		Vehicles.Clear()
		Vehicles.AddRange(result.Vehicles.ToList.Select(Function(x) New FS19Vehicle(x.name, x.category, x.type, Funktionen.GetNullableValue(Of Decimal)(x.xSpecified, x.x), Funktionen.GetNullableValue(Of Decimal)(x.ySpecified, x.y), Funktionen.GetNullableValue(Of Decimal)(x.zSpecified, x.z), x.fillTypes, x.fillLevels, x.isAIActive, x.controller)))
		Return True
	End Function

End Class
End Namespace
