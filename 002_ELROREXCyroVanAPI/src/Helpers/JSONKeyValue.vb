' Wraps a Newtonsoft JObject and reads and writes values by SelectToken path, such as "a.b.c".
' GetValue converts the token at the path to T. When the path is missing or the conversion fails,
' GetValue writes the fallback through SetValue, so the document then holds it. SetValue replaces
' an existing token; otherwise it adds the property, creating any missing parent objects along a
' dotted path.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace Helpers
	Public Class JSONKeyValue

		Private Shared ReadOnly Log As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

		Public Sub New()
			_JSON = Newtonsoft.Json.Linq.JObject.Parse("{}")
		End Sub

		Public Sub New(json As String)
			_JSON = Newtonsoft.Json.Linq.JObject.Parse(json)
		End Sub

		Private _JSON As JObject
		Public ReadOnly Property JSON As JObject
			Get
				Return _JSON
			End Get
		End Property

		''' <summary>
		''' A missing path makes SelectToken return Nothing, so ToObject throws. The catch block
		''' then logs the error, stores standard at the path and returns it.
		''' </summary>
		Public Function GetValue(Of T)(key As String, Optional standard As T = Nothing, Optional replaceNull As Boolean = False, Optional js As JsonSerializer = Nothing) As T
			Try
				Dim r As T
				If js Is Nothing Then
					r = JSON.SelectToken(key).ToObject(Of T)
				Else
					r = JSON.SelectToken(key).ToObject(Of T)(js)
				End If

				' With replaceNull set, a value that converts to Nothing is overwritten in the
				' document with standard, not just returned.
				If r Is Nothing And replaceNull = True Then
					SetValue(Of T)(key, standard, js)
					Return standard
				End If

				Return r
			Catch ex As Exception
				Log.Error(ex, "Error getting JSON Key Value: Key = {key}", key)
				SetValue(Of T)(key, standard, js)
				Return standard
			End Try
		End Function

		Public Sub SetValue(Of TValue)(key As String, value As TValue, Optional js As JsonSerializer = Nothing)
			Try
				'Replace Value via Path
				If value Is Nothing Then
					JSON.SelectToken(key).Replace(Nothing)
				Else
					If js Is Nothing Then
						JSON.SelectToken(key).Replace(JToken.FromObject(value))
					Else
						JSON.SelectToken(key).Replace(JToken.FromObject(value, js))
					End If
				End If
			Catch ex As Exception
				Log.Error(ex, "Error setting JSON Key Value: Key = {key}, Value = {value}", key, value)
				Try
					'Add values
					If Not key.Contains(".") Then
						If js Is Nothing Then
							JSON.Add(key, JToken.FromObject(value))
						Else
							JSON.Add(key, JToken.FromObject(value, js))
						End If
					Else
						Dim t As JProperty = Nothing
						Dim k() As String = key.Split("."c)
						' Walks the path from the deepest segment upward and wraps the new
						' property in one object for each missing level until an existing parent
						' is found. For "a.b.c" with only "a" present, t becomes b:{c:value} and
						' is added inside a.
						For i As Integer = k.Length - 1 To 0 Step -1
							'Wenn der PFad existiert muss 'nur' ein Wert hinzugefügt werden
							If HasValue(String.Join(".", k.Take(i + 1))) Then
								Dim jt As JToken = JSON.SelectToken(String.Join(".", k.Take(i + 1)))
								CType(jt, JObject).Add(t)
								JSON.SelectToken(String.Join(".", k.Take(i + 1))).Replace(jt)
								Exit For
							End If

							'Wert referenzieren
							If t Is Nothing Then
								If js Is Nothing Then
									t = New JProperty(k(i), If(value Is Nothing, Nothing, JToken.FromObject(value)))
								Else
									t = New JProperty(k(i), JToken.FromObject(value, js))
								End If
							Else
								t = New JProperty(k(i), New JObject From {t})
							End If

							'neues oberstes Objekt eingerichtet
							If i = 0 Then
								JSON.Add(t)
								Exit For
							End If
						Next
					End If

				Catch ex2 As Exception
					Log.Error(ex2, "Error setting JSON Key Value: Key = {key}, Value = {value}", key, value)
				End Try
			End Try
		End Sub

		Public Function HasValue(key As String) As Boolean
			' A property that holds JSON null still yields a token, so this returns True for it.
			Return JSON.SelectToken(key) IsNot Nothing
		End Function

		Public Sub RemoveValue(key As String)
			' JObject.Remove matches only a top-level property name, so a dotted path does not
			' reach nested values.
			JSON.Remove(key)
		End Sub

		Public Function ToJson() As String
			Return JSON.ToString()
		End Function
	End Class
End Namespace
