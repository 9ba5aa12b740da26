' Provides the JSON helpers: ToJSON and FromJSON use one shared settings object unless the caller
' passes its own. Those settings plug in PrivateContractResolver, which serializes every instance
' field, public or not, plus the writable properties. Types that keep their state in private
' fields behind read-only properties therefore keep that state through a round trip. The two
' converters read a JSON number of seconds into a DateTime or TimeSpan and are used only for
' reading.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Serialization

Namespace Helpers
	Public Module JSONManagement
		ReadOnly jss_all As JsonSerializerSettings = New JsonSerializerSettings With {
			.ContractResolver = New PrivateContractResolver(),
			.StringEscapeHandling = StringEscapeHandling.EscapeNonAscii,
			.DateTimeZoneHandling = DateTimeZoneHandling.Local,
			.Error = Sub(serializer, err)
							 err.ErrorContext.Handled = True
						 End Sub
		}

		Public Function ToJSON(Of T)(obj As T, Optional jss As JsonSerializerSettings = Nothing) As String
			jss = If(jss, jss_all)
			Return JsonConvert.SerializeObject(obj, jss)
		End Function

		Public Function FromJSON(Of T)(obj As Object, Optional jss As JsonSerializerSettings = Nothing) As T
			jss = If(jss, jss_all)
			' obj becomes text through ToString, so either a string or a JToken can be passed. A
			' Nothing obj throws before deserialization starts.
			Return JsonConvert.DeserializeObject(Of T)(obj.ToString, jss)
		End Function
	End Module

	Public Class PrivateContractResolver
		Inherits DefaultContractResolver

		Protected Overrides Function GetSerializableMembers(objectType As Type) As List(Of Reflection.MemberInfo)
			Dim propFlags = Reflection.BindingFlags.Instance Or
											Reflection.BindingFlags.Public Or
											Reflection.BindingFlags.NonPublic

			' All public and non-public instance fields are included. Properties are kept only if
			' they have a setter, so computed read-only properties are left out.
			Dim fields() As Reflection.FieldInfo = objectType.GetFields(propFlags)
			Dim properties() As Reflection.PropertyInfo = objectType.GetProperties(propFlags)

			Return Enumerable.Concat(Of Reflection.MemberInfo)(fields, properties.Where(Function(propInfo) propInfo.CanWrite)).ToList
		End Function

		Protected Overrides Function CreateProperties(type As Type, serialization As MemberSerialization) As IList(Of JsonProperty)
			' Forces Fields member serialization for every type, whatever the type's own setting,
			' so the non-public members gathered above are read and written.
			Return MyBase.CreateProperties(type, MemberSerialization.Fields)
		End Function
	End Class

	Public Class UTCDateConverter
		Inherits JsonConverter

		Public Overrides Function ReadJson(reader As JsonReader, objectType As Type, existingValue As Object, serializer As JsonSerializer) As Object
			' The number is taken as seconds counted from DateTime.MinValue. For example, 90
			' becomes 900,000,000 ticks, which is 1 minute 30 seconds after that point.
			Return New DateTime(serializer.Deserialize(Of Long)(reader) * TimeSpan.TicksPerSecond)
		End Function

		Public Overrides Function CanConvert(type As Type) As Boolean
			Return GetType(DateTime).IsAssignableFrom(type)
		End Function

		Public Overrides Sub WriteJson(writer As JsonWriter, value As Object, serializer As JsonSerializer)
			Throw New NotImplementedException()
		End Sub

		Public Overrides ReadOnly Property CanRead As Boolean
			Get
				Return True
			End Get
		End Property

		Public Overrides ReadOnly Property CanWrite As Boolean
			Get
				' With CanWrite False, Newtonsoft writes these values with its default handling,
				' so WriteJson is not called.
				Return False
			End Get
		End Property
	End Class

	Public Class UTCTimeSpanConverter
		Inherits JsonConverter

		Public Overrides Function ReadJson(reader As JsonReader, objectType As Type, existingValue As Object, serializer As JsonSerializer) As Object
			Return New TimeSpan(serializer.Deserialize(Of Long)(reader) * TimeSpan.TicksPerSecond)
		End Function

		Public Overrides Function CanConvert(type As Type) As Boolean
			Return GetType(TimeSpan).IsAssignableFrom(type)
		End Function

		Public Overrides Sub WriteJson(writer As JsonWriter, value As Object, serializer As JsonSerializer)
			Throw New NotImplementedException()
		End Sub

		Public Overrides ReadOnly Property CanRead As Boolean
			Get
				Return True
			End Get
		End Property

		Public Overrides ReadOnly Property CanWrite As Boolean
			Get
				Return False
			End Get
		End Property
	End Class
End Namespace
