' Keeps one TCP connection to the dispatch server and turns it into request and answer calls. Send
' numbers each order that wants an answer, parks it in Waiting under that ID and writes it under
' WriteLock; the reader thread parses each message, hands an answer to the waiting ServerComm by
' AnswerToID, and routes orders starting with "\" to HandlePush, which answers pings, handles
' kicks and passes the rest to HandleServerInfo. When the reader of the current stream stops, Lost
' ends every pending wait. Connect must come first, since Write uses the stream it opens, then
' Login.
Imports System.Collections.Concurrent
Imports System.IO
Imports System.Net.Sockets
Imports System.Threading
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Helpers
Imports ELROREX.CyroVan.API.ServerCommunication.Answers
Imports ELROREX.CyroVan.Protocol
Imports Google.Protobuf

Namespace ServerCommunication.Helper
    ''' <summary>
    ''' Base of the connections to the dispatch server: one TCP stream on which each order and
    ''' each answer is written length-delimited as protobuf. A reader thread hands answers to the
    ''' waiting request by AnswerToID and pushes (orders starting with "\") to HandleServerInfo.
    ''' </summary>
    Public MustInherit Class AbstractClient
        Private Shared ReadOnly Log As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

        Private ReadOnly Server As String
        Private ReadOnly Port As Integer
        ''' <summary>
        ''' Captured on the thread that constructs the client; the reader thread installs it so
        ''' CallEvent posts events back to that thread.
        ''' </summary>
        Private ReadOnly Context As SynchronizationContext = SynchronizationContext.Current
        Private ReadOnly WriteLock As New Object
        ''' <summary>
        ''' Requests still expecting an answer, keyed by order ID; an entry leaves when its answer
        ''' arrives or its write fails.
        ''' </summary>
        Private ReadOnly Waiting As New ConcurrentDictionary(Of ULong, ServerComm)
        ''' <summary>
        ''' Completed when the reader of the current stream stops; Connect makes a new one, so waits
        ''' after a reconnect can block again.
        ''' </summary>
        Private Lost As New TaskCompletionSource(Of Boolean)
        Private Client As TcpClient
        Private Stream As Stream
        ''' <summary>
        ''' Incremented with Interlocked, so the first ID is 1 and concurrent sends never share one.
        ''' </summary>
        Private LastID As Long
        ''' <summary>
        ''' Set by ExitConnection so the end of the reader is neither logged nor turned into Broken.
        ''' </summary>
        Private Closing As Boolean
        Private v_State As ConnectionState = ConnectionState.NotOpened

        Public ReadOnly Property ClientKey As String
        Protected ReadOnly Property OTPHandler As Func(Of Task(Of String))

        Public Event ConnectionStatusChanged(newState As ConnectionState)
        Public Event KickedFromServer(reason As String)

        Protected Sub New(svr As String, port As Integer, clientkey As String, OTPHandler As Func(Of Task(Of String)))
            Server = svr
            Me.Port = port
            _ClientKey = clientkey
            _OTPHandler = OTPHandler
        End Sub

        Public Property State As ConnectionState
            Get
                Return v_State
            End Get
            Private Set(value As ConnectionState)
                ' Only a real change raises ConnectionStatusChanged; setting the same state twice
                ' raises it once.
                If v_State = value Then Return
                v_State = value
                Funktionen.CallEvent(ConnectionStatusChangedEvent, Sub() RaiseEvent ConnectionStatusChanged(value))
            End Set
        End Property

        Protected MustOverride Sub HandleServerInfo(info As ServerAnswer)

        Protected MustOverride Function Internallogin() As Task(Of LoginKeyAnswer)

        ''' <summary>
        ''' Whatever a previous connection left is reset before dialing; a failure sets OpenFailed,
        ''' starts no reader and throws nothing to the caller.
        ''' </summary>
        Public Sub Connect()
            Try
                State = ConnectionState.Opening
                Closing = False
                Lost = New TaskCompletionSource(Of Boolean)
                Client = New TcpClient()
                Client.Connect(Server, Port)
                Stream = Client.GetStream()
                State = ConnectionState.Connected
                Dim reader As New Thread(AddressOf Read) With {.IsBackground = True, .Name = "ServerReader"}
                ' The stream is handed to the thread, so a reader of an old connection can later
                ' tell it is no longer current.
                reader.Start(Stream)
            Catch ex As Exception
                Log.Error(ex, "Could not connect to {Server}:{Port}", Server, Port)
                State = ConnectionState.OpenFailed
            End Try
        End Sub

        Public Async Function Login() As Task(Of LoginKeyAnswer)
            Dim result = Await Internallogin().ConfigureAwait(False)
            ' Only Successful moves the state to Authorized; other answers leave it at Connected.
            If result = LoginKeyAnswer.Successful Then State = ConnectionState.Authorized
            Return result
        End Function

        Public Sub ExitConnection()
            ' Closing is set first so the reader, failing once the client closes, stays silent.
            Closing = True
            Try
                ' The exit order has no ID, so nothing waits for an answer; a failed write is only
                ' logged.
                Write(New ServerOrder(OrderEnum.ExitConnection, Nothing, Nothing))
            Catch ex As Exception
                Log.Warn(ex, "Could not send ExitConnection")
            End Try
            ' Closing the client makes the reader's blocking parse fail, which completes Lost
            ' without setting Broken.
            Client?.Close()
            State = ConnectionState.NotOpened
        End Sub

        Public Async Function GetActTask() As Task(Of ActTaskAnswer)
            Return New ActTaskAnswer(Await DoRequest(OrderEnum.TaskGetActive, True).ConfigureAwait(False))
        End Function

        Private Sub Write(order As ServerOrder)
            SyncLock WriteLock
                ' The whole order goes out under WriteLock, so pongs from the reader thread and
                ' requests never interleave; WriteDelimitedTo puts a varint length before the
                ' message.
                order.ToProto().WriteDelimitedTo(Stream)
                Stream.Flush()
            End SyncLock
        End Sub

        Private Async Function Send(order As OrderEnum, wantAnswer As Boolean, otp As String, args As Object()) As Task(Of ServerComm)
            Dim id As ULong? = Nothing
            ' Only orders that want an answer get an ID; Increment returns the new value, e.g. the
            ' third such order gets 3.
            If wantAnswer Then id = CULng(Interlocked.Increment(LastID))
            Dim sc As New ServerComm(New ServerOrder(order, id, otp, args))
            ' Registered before the write, so the reader finds it even when the answer comes
            ' first.
            If wantAnswer Then Waiting(id.Value) = sc
            ' Processing before the write, since the answer may come before the write returns.
            sc.SetProcessing()
            Try
                Write(sc.SO)
            Catch ex As Exception
                Log.Warn(ex, "Could not send {Order}", order)
                ' GetValueOrDefault gives 0 for an order without ID, and IDs start at 1, so for
                ' such an order this removes nothing.
                Waiting.TryRemove(id.GetValueOrDefault, Nothing)
                ' A fresh ServerComm for the same order is returned instead of sc, which is
                ' already Processing; DoRequestGenericWithoutAnswer maps any state but Processing
                ' to NoConnection.
                Return New ServerComm(sc.SO)
            End Try
            ' A lost connection ends the wait without an answer.
            If wantAnswer Then Await Task.WhenAny(sc.WaitAsync(), Lost.Task).ConfigureAwait(False)
            ' When Lost finished first, sc comes back without an answer.
            Return sc
        End Function

        Private Sub Read(stream As Object)
            ' The context captured at construction is installed here, so state and event changes
            ' raised by this thread go through it.
            SynchronizationContext.SetSynchronizationContext(Context)
            Try
                While True
                    ' Blocks until a whole delimited message is read; any exception from the
                    ' stream or the parser ends the loop.
                    Dim answer As New ServerAnswer(ProtoServerAnswer.Parser.ParseDelimitedFrom(CType(stream, Stream)))
                    If answer.Order IsNot Nothing AndAlso answer.Order.StartsWith("\") Then
                        HandlePush(answer)
                    ElseIf answer.AnswerToID IsNot Nothing Then
                        Dim sc As ServerComm = Nothing
                        ' An answer with no waiting entry is dropped; TryRemove gives each request
                        ' at most one answer.
                        If Waiting.TryRemove(answer.AnswerToID.Value, sc) Then sc.AddSA(answer)
                    End If
                End While
            Catch ex As Exception
                If Not Closing Then Log.Warn(ex, "Connection lost")
            End Try
            ' Only the reader of the current stream reports the loss; an old reader ending after a
            ' reconnect must not complete the new Lost or mark the new connection Broken.
            If stream Is Me.Stream Then
                Lost.TrySetResult(True)
                ' A kicked connection stays Kicked, and one closed by ExitConnection stays
                ' NotOpened.
                If Not Closing AndAlso State <> ConnectionState.Kicked Then State = ConnectionState.Broken
            End If
        End Sub

        Private Sub HandlePush(info As ServerAnswer)
            Try
                Select Case info.Order
                    Case "\ping"
                        ' Written from the reader thread; WriteLock keeps it apart from requests.
                        Write(New ServerOrder(OrderEnum.Pong, Nothing, Nothing))
                    Case "\kicked"
                        State = ConnectionState.Kicked
                        ' The first argument is the reason; with no arguments it is Nothing.
                        Dim reason = CStr(info.Arguments.FirstOrDefault())
                        Funktionen.CallEvent(KickedFromServerEvent, Sub() RaiseEvent KickedFromServer(reason))
                    Case Else
                        HandleServerInfo(info)
                End Select
            Catch ex As Exception
                Log.Error(ex, "Error handling {Order}", info.Order)
            End Try
        End Sub

        Protected Function DoRequest(order As OrderEnum, wantAnswer As Boolean, ParamArray args As Object()) As Task(Of ServerComm)
            ' With wantAnswer False the task completes right after the write and carries no
            ' answer.
            Return Send(order, wantAnswer, Nothing, args)
        End Function

        Protected Async Function DoRequestGeneric(order As OrderEnum, ParamArray args As Object()) As Task(Of GenericAnswer)
            Return New GenericAnswer(Await Send(order, True, Nothing, args).ConfigureAwait(False))
        End Function

        Protected Async Function DoRequestGenericWithoutAnswer(order As OrderEnum, ParamArray args As Object()) As Task(Of GenericAnswer)
            Dim sc = Await Send(order, False, Nothing, args).ConfigureAwait(False)
            ' Without an answer, a write that got through counts as success: Send returns sc in
            ' Processing only when the write didn't throw.
            Return New GenericAnswer(If(sc.State = ServerCommunicationState.Processing, GenericState.Successful, GenericState.NoConnection))
        End Function

        Protected Async Function DoRequestAnswer(Of T)(order As OrderEnum, ParamArray args As Object()) As Task(Of Answer(Of T))
            Return New Answer(Of T)(Await Send(order, True, Nothing, args).ConfigureAwait(False))
        End Function

        Protected Async Function DoRequestAnswer(Of T1, T2)(order As OrderEnum, ParamArray args As Object()) As Task(Of Answer(Of T1, T2))
            Return New Answer(Of T1, T2)(Await Send(order, True, Nothing, args).ConfigureAwait(False))
        End Function

        Protected Async Function DoRequestListAnswer(Of T)(order As OrderEnum, ParamArray args As Object()) As Task(Of ListAnswer(Of T))
            Return New ListAnswer(Of T)(Await Send(order, True, Nothing, args).ConfigureAwait(False))
        End Function

        Protected Async Function DoOTPRequestAnswer(Of T)(order As OrderEnum, otp As String, ParamArray args As Object()) As Task(Of Answer(Of T))
            Return New Answer(Of T)(Await Send(order, True, otp, args).ConfigureAwait(False))
        End Function

        Protected Async Function DoOTPRequestGeneric(order As OrderEnum, otp As String, ParamArray args As Object()) As Task(Of GenericAnswer)
            Return New GenericAnswer(Await Send(order, True, otp, args).ConfigureAwait(False))
        End Function
    End Class
End Namespace
