' Stand-in for the dispatch server, the product's own backend, which can't be had here. It speaks
' the API's protocol (length-delimited ProtoServerOrder/ProtoServerAnswer) on 127.0.0.1 at the port
' it is given, through the API's own ServerOrder, ServerAnswer and ProtoExtensions. It answers the
' login orders by comparing the key with data.json, any other order with data.json's entry for that
' order's name (else OK with no arguments), and pushes each line typed on its standard input
' (\order followed by JSON arguments) to every connected client.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.ServerCommunication.Helper
Imports ELROREX.CyroVan.Protocol
Imports Google.Protobuf
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class DispatchServer
    Private ReadOnly Data As JObject
    Private ReadOnly Listener As TcpListener
    Private ReadOnly Clients As New List(Of Stream)

    ''' <summary>Each order received, as ServerOrder.ToString writes it.</summary>
    Public Event OrderReceived(order As ServerOrder)

    Public Sub New(dataPath As String, port As Integer)
        Data = JObject.Parse(File.ReadAllText(dataPath))
        Listener = New TcpListener(IPAddress.Loopback, port)
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return CType(Listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public Shared Sub Main(args As String())
        Dim port = If(args.Length > 0, CInt(args(0)), 45349)
        Dim dataPath = If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data.json"))
        Dim server As New DispatchServer(dataPath, port)
        AddHandler server.OrderReceived, Sub(order) Console.WriteLine("< " & order.ToString())
        server.Start()
        Console.WriteLine("Dispatch server stand-in on 127.0.0.1:" & server.Port & "; type \order [JSON arguments] to push.")
        Dim line = Console.ReadLine()
        While line IsNot Nothing
            If line.StartsWith("\") Then Console.WriteLine("pushed to " & server.Push(line) & " client(s)")
            line = Console.ReadLine()
        End While
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Sub Start()
        Listener.Start()
        Dim accept As New Threading.Thread(AddressOf AcceptClients) With {.IsBackground = True}
        accept.Start()
    End Sub

    Public Sub [Stop]()
        Listener.Stop()
        SyncLock Clients
            For Each client In Clients
                client.Close()
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' Sends "\order arg1 arg2 …" (each argument a JSON value) to every client; returns how many.
    ''' </summary>
    Public Function Push(line As String) As Integer
        Dim space = line.IndexOf(" "c)
        Dim order = If(space < 0, line, line.Substring(0, space))
        Dim args As New List(Of Object)
        Using reader As New JsonTextReader(New StringReader(If(space < 0, "", line.Substring(space)))) With {.SupportMultipleContent = True}
            While reader.Read()
                args.Add(ToArgument(JToken.ReadFrom(reader)))
            End While
        End Using
        Dim answer As New ServerAnswer(order, ServerAnswerState.OK, Nothing, args.ToArray())
        Dim sent = 0
        SyncLock Clients
            For Each client In Clients.ToList()
                Try
                    Write(client, answer)
                    sent += 1
                Catch ex As IOException
                    Clients.Remove(client)
                End Try
            Next
        End SyncLock
        Return sent
    End Function

    ''' <summary>
    ''' A JSON value as the protocol carries it: whole numbers as Integer, other values as
    ''' themselves, objects and arrays as JSON.
    ''' </summary>
    Private Shared Function ToArgument(token As JToken) As Object
        If token.Type = JTokenType.Integer Then Return CInt(token)
        If TypeOf token Is JValue Then Return CType(token, JValue).Value
        Return token
    End Function

    Private Shared Sub Write(stream As Stream, answer As ServerAnswer)
        SyncLock stream
            answer.ToProto().WriteDelimitedTo(stream)
            stream.Flush()
        End SyncLock
    End Sub

    Private Sub AcceptClients()
        Try
            While True
                Dim client = Listener.AcceptTcpClient()
                Dim serve As New Threading.Thread(Sub() Handle(client.GetStream())) With {.IsBackground = True}
                serve.Start()
            End While
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    Private Sub Handle(stream As Stream)
        SyncLock Clients
            Clients.Add(stream)
        End SyncLock
        Try
            While True
                Dim order As New ServerOrder(ProtoServerOrder.Parser.ParseDelimitedFrom(stream))
                RaiseEvent OrderReceived(order)
                If order.Order = OrderEnum.ExitConnection Then Exit While
                If order.ID IsNot Nothing Then Write(stream, Answer(order))
            End While
        Catch ex As Exception
        End Try
        SyncLock Clients
            Clients.Remove(stream)
        End SyncLock
        stream.Close()
    End Sub

    Private Function Answer(order As ServerOrder) As ServerAnswer
        Dim key = If(order.Arguments.Count > 0, TryCast(order.Arguments(0), String), Nothing)
        Select Case order.Order
            Case OrderEnum.APILogin
                If key = CStr(Data("apikey")) Then Return New ServerAnswer("/loginOK", ServerAnswerState.OK, order.ID)
                Return New ServerAnswer("/noSuchKey", ServerAnswerState.ERROR_, order.ID)
            Case OrderEnum.KeyLogin
                If key = CStr(Data("clientkey")) Then Return New ServerAnswer("/authok", ServerAnswerState.OK, order.ID)
                Return New ServerAnswer("/authfail", ServerAnswerState.ERROR_, order.ID, "ClientKey")
        End Select
        Dim entry = TryCast(Data("answers")?(order.Order.ToString()), JObject)
        If entry Is Nothing Then Return New ServerAnswer("/" & order.Order.ToString(), ServerAnswerState.OK, order.ID)
        Dim state = CType([Enum].Parse(GetType(ServerAnswerState), If(CStr(entry("state")), "OK")), ServerAnswerState)
        Dim args = If(entry("arguments")?.Select(AddressOf ToArgument).ToArray(), New Object() {})
        Return New ServerAnswer(CStr(entry("order")), state, order.ID, args)
    End Function
End Class
