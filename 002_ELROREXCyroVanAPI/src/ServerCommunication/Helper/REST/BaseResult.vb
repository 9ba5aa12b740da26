' Builds the JSON envelope returned by REST endpoints: every result carries an error flag, a
' message and the API version, and the generic subclasses add a result field holding a list or a
' single value. ToJson serializes the whole object with Newtonsoft.Json, and the two response
' helpers pair that text with an HTTP status code. The classes exist only when _MOBILE is not
' defined.
#If Not _MOBILE Then
Imports ELROREX.CyroVan.API.Helpers
Imports Newtonsoft.Json
#End If

Namespace ServerCommunication.Helper.REST

#If Not _MOBILE Then

    Public Class BaseResult

#Region "JSON Objects"

        Public Const ERROR_MESSAGE As String = "Error occured"
        Public Const OK_MESSAGE As String = "OK"

        Public Sub New()
            _Version = Helpers.Funktionen.GetAPIVersion
        End Sub

        ''' <summary>
        ''' True gives the fixed error message, false the OK message.
        ''' </summary>
        Public Sub New([error] As Boolean)
            _Version = Helpers.Funktionen.GetAPIVersion
            Me.Error = [Error]
            If [Error] Then
                Message = ERROR_MESSAGE
            Else
                Message = OK_MESSAGE
            End If
        End Sub

        ''' <summary>
        ''' A message alone always marks a success.
        ''' </summary>
        Public Sub New(message As String)
            _Version = Helpers.Funktionen.GetAPIVersion
            Me.Error = False
            Me.Message = message
        End Sub

        Public Sub New([error] As Boolean, message As String)
            _Version = Helpers.Funktionen.GetAPIVersion
            Me.Error = [error]
            Me.Message = message
        End Sub

        <JsonProperty(PropertyName:="error")>
        Public Property [Error] As Boolean
        ''' <summary>
        ''' Included even when null, so clients always see the msg key.
        ''' </summary>
        <JsonProperty(PropertyName:="msg", NullValueHandling:=NullValueHandling.Include)>
        Public Property Message As String

        ''' <summary>
        ''' Settable only inside the class, where the constructors copy the current API version into
        ''' it.
        ''' </summary>
        <JsonProperty(PropertyName:="version")>
        Public ReadOnly Property Version As Integer

#End Region

        ''' <summary>
        ''' Dates use day-month-year order, and every "v_ in the output text becomes a bare quote,
        ''' which strips a v_ prefix from serialized names and from string values alike.
        ''' </summary>
        Public Function ToJson() As String
            Return JsonConvert.SerializeObject(
                Me, Newtonsoft.Json.Formatting.Indented,
                New JsonSerializerSettings() With {
                .DateFormatString = "dd.MM.yyyy HH:mm:ss"
            }).Replace("""v_", """")
        End Function
        Public Function ToSuccessResponse() As Tuple(Of Integer, String)
            Return New Tuple(Of Integer, String)(200, ToJson)
        End Function
        ''' <summary>
        ''' Status defaults to 500; the body is the same whatever the code.
        ''' </summary>
        Public Function ToErrorResponse(Optional Code As Integer = 500) As Tuple(Of Integer, String)
            Return New Tuple(Of Integer, String)(Code, ToJson)
        End Function

    End Class

    Public Class ListResult(Of T)
        Inherits BaseResult

#Region "JSON Objects"

        Public Sub New()
        End Sub

        Public Sub New(result As List(Of T))
            Me.Result = result
        End Sub

        ''' <summary>
        ''' A null sequence leaves Result as Nothing, serialized as null; otherwise the items are
        ''' copied into a new list.
        ''' </summary>
        Public Sub New(result As IEnumerable(Of T))
            If result IsNot Nothing Then
                Me.Result = result.ToList
            Else
                Me.Result = Nothing
            End If

        End Sub

        <JsonProperty(PropertyName:="result", NullValueHandling:=NullValueHandling.Include)>
        Public Property Result As List(Of T)

#End Region

    End Class

    Public Class SingleResult(Of T)
        Inherits BaseResult
        Public Sub New()
        End Sub
        Public Sub New(result As T)
            Me.Result = result
        End Sub
        <JsonProperty(PropertyName:="result", NullValueHandling:=NullValueHandling.Include)>
        Public Property Result As T
    End Class
#End If
End Namespace
