' Keeps a TCP connection to the server at the given IP and polls it every 30 seconds on a
' long-running background loop that the constructor starts. While disconnected, each cycle calls
' TryConnect, which opens the socket and sends a register message. If that succeeds,
' FetchData(True) reads a name from the anlageninfo reply and raises ConnectionStateChanged(True).
' While connected, FetchData(False) repeats the query, raises AnlageChanged when the name differs
' and raises ConnectionStateChanged(False) on any error, so the next cycle reconnects. OldState
' and OldAnlage back Connected and Anlage, and DisposeAsync cancels and awaits the loop before
' releasing the socket.
Imports System.Net.Sockets
Imports System.Threading
Imports NLog

Namespace Objects.Other
''' <summary>
''' Datenabruf aus dem Stellwerk
''' </summary>
Public Class STWConnect
    Implements IDisposable

    Private Shared ReadOnly Log As Logger = LogManager.GetCurrentClassLogger()
    Private ReadOnly RefreshTaskCancellation As New CancellationTokenSource()
    Private ReadOnly RefreshTask As Task
    Private ReadOnly ServerIP As String
    ''' <summary>
    ''' Only FetchData changes this flag, and the loop uses it to choose between reconnecting and
    ''' refreshing.
    ''' </summary>
    Private OldState As Boolean = False
    Private OldAnlage As String = ""
    Private NetworkStream As NetworkStream
    Private Client As New TcpClient()

    Private Sub Dispose() Implements IDisposable.Dispose
        RefreshTaskCancellation.Cancel()
        RefreshTaskCancellation.Dispose()
        NetworkStream?.Dispose()
        Client?.Dispose()
    End Sub

    Private Sub FetchData(raiseConnectEvent As Boolean)
        Try
            Dim result As String = SendReceiveString("<anlageninfo />")
            ' Cuts the reply at the first "name" and takes the text between the first two
            ' apostrophes, so "name='Abc' x" gives "Abc"; if "name" is missing, Substring(-1)
            ' throws and the catch handles it.
            Dim newAnlage As String = result.Substring(result.IndexOf("name")).Split("'"c)(1)
            If OldAnlage <> newAnlage Then
                RaiseEvent AnlageChanged(newAnlage)
                OldAnlage = newAnlage
            End If
            If raiseConnectEvent Then
                OldState = True
                RaiseEvent ConnectionStateChanged(True)
            End If
        Catch ex As Exception
            Log.Error(ex, "Error fetching Data")
            ' A failed first fetch after connecting raises nothing and leaves OldState False, so
            ' the next cycle simply tries TryConnect again.
            If Not raiseConnectEvent Then
                OldState = False
                RaiseEvent ConnectionStateChanged(False)
            End If
        End Try
    End Sub

    Public Function SendReceiveString(msg As String) As String
        SendString(msg & Environment.NewLine)
        Dim result As String = ""
        ' Waits a fixed second and then drains only what is already buffered; bytes that arrive
        ' later are read by the next call instead.
        Thread.Sleep(1000)
        While NetworkStream.DataAvailable
            result &= ReadString()
        End While
        Return result
    End Function

    Private Function ReadString() As String
        Dim bytes(Client.ReceiveBufferSize - 1) As Byte
        ' Read can return fewer bytes than the buffer holds, so only Length bytes are decoded.
        Dim Length As Integer = NetworkStream.Read(bytes, 0, Client.ReceiveBufferSize)
        Return Text.Encoding.UTF8.GetString(bytes, 0, Length)
    End Function

    Private Sub SendString(msg As String)
        Dim bytesToSend() As Byte = Text.Encoding.UTF8.GetBytes(msg)
        NetworkStream.Write(bytesToSend, 0, bytesToSend.Length)
    End Sub

    Private Function TryConnect() As Boolean
        ' Each attempt discards the previous client and starts with a fresh socket.
        Client?.Dispose()
        Client = New TcpClient()
        Try
            Client.Connect(ServerIP, 3691)
        Catch e As Exception
            Log.Debug("STW TryConnect: not available")
            Client.Dispose()
            Client = Nothing
            Return False
        End Try
        If Client.Connected Then
            NetworkStream?.Dispose()
            NetworkStream = Client.GetStream()
            NetworkStream.WriteTimeout = 5000
            Try
                SendReceiveString("<register name='ELROREX CyroVan' autor='ELROREX' version='0.9.3.26' protokoll='1' text='Aktuelles Stellwerk in CyroVan anzeigen' />")
            Catch e As Exception
                Log.Debug("STW TryConnect: register failed")
                Return False
            End Try
            Return True
        Else
            Client.Dispose()
            Client = Nothing
            Return False
        End If
    End Function


    Public Event ConnectionStateChanged(newState As Boolean)
    Public Event AnlageChanged(anlage As String)
    Public ReadOnly Property Connected As Boolean
        Get
            Return OldState
        End Get
    End Property

    Public ReadOnly Property Anlage As String
        Get
            Return OldAnlage
        End Get
    End Property

    Public Sub New(ip As String)
        ServerIP = ip
        ' StartNew with an async delegate yields a Task(Of Task); Unwrap gives a task that ends
        ' only when the loop itself ends, which DisposeAsync relies on.
        RefreshTask = Task.Factory.StartNew(AddressOf RefreshTaskFunction, RefreshTaskCancellation.Token, TaskCreationOptions.LongRunning, TaskScheduler.Default).Unwrap()
    End Sub

    Private Async Function RefreshTaskFunction() As Task
        Do Until RefreshTaskCancellation.IsCancellationRequested
            Try
                If Not OldState Then
                    If TryConnect() Then FetchData(True)
                Else
                    FetchData(False)
                End If
                ' Cancelling the token makes this delay throw TaskCanceledException; the empty
                ' catch swallows it and the loop condition then exits.
                Await Task.Delay(30000, RefreshTaskCancellation.Token)
            Catch cancelled As TaskCanceledException

            Catch disposed As ObjectDisposedException

            End Try
        Loop
    End Function

    Public Async Function DisposeAsync() As Task
        RefreshTaskCancellation.Cancel()
        Await RefreshTask
        Dispose()
    End Function

End Class
End Namespace
