Imports System.Collections.Concurrent
Imports System.IO
Imports System.Net
Imports System.Text

''' <summary>
''' The telemetry server on port 25552. Each game's plugin posts its JSON to /ets (ETS2 and ATS),
''' /omsi or /fs; a GET of the same path returns the latest JSON, and GET / shows a page with the
''' state and latest data of all three games.
''' </summary>
Public Class Server
    Private Shared ReadOnly Log As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()
    Private Shared ReadOnly Games As String() = {"ets", "omsi", "fs"}

    Private ReadOnly Listener As New HttpListener
    Private ReadOnly Latest As New ConcurrentDictionary(Of String, String)
    Private ReadOnly LastPost As New ConcurrentDictionary(Of String, Date)

    Public Sub New()
        Listener.Prefixes.Add("http://+:25552/")
    End Sub

    Public ReadOnly Property ConnectedETS As Boolean
        Get
            Return IsConnected("ets")
        End Get
    End Property

    Public ReadOnly Property ConnectedOMSI As Boolean
        Get
            Return IsConnected("omsi")
        End Get
    End Property

    Public ReadOnly Property ConnectedFS As Boolean
        Get
            Return IsConnected("fs")
        End Get
    End Property

    ''' <summary>
    ''' A game counts as connected while its plugin's last post is at most 5 s old.
    ''' </summary>
    Private Function IsConnected(game As String) As Boolean
        Dim last As Date
        Return LastPost.TryGetValue(game, last) AndAlso (Date.UtcNow - last).TotalSeconds <= 5
    End Function

    ''' <summary>
    ''' Throws HttpListenerException when the port can't be taken.
    ''' </summary>
    Public Sub Start()
        Try
            Listener.Start()
        Catch ex As Sockets.SocketException
            Throw New HttpListenerException(ex.ErrorCode, ex.Message)
        End Try
        Dim t As New Threading.Thread(AddressOf Listen) With {.IsBackground = True, .Name = "TelemetryServer"}
        t.Start()
    End Sub

    Public Sub Stopp()
        Try
            Listener.Close()
        Catch ex As Exception
            Log.Warn(ex, "Error stopping Server")
        End Try
    End Sub

    Private Sub Listen()
        While True
            Dim context As HttpListenerContext
            Try
                context = Listener.GetContext()
            Catch ex As Exception
                ' GetContext throws once Stopp has closed the listener.
                Return
            End Try
            Try
                Handle(context)
            Catch ex As Exception
                Log.Warn(ex, "Error handling request")
            End Try
        End While
    End Sub

    Private Sub Handle(context As HttpListenerContext)
        Dim game = context.Request.Url.AbsolutePath.Trim("/"c).ToLowerInvariant()
        Dim body = ""
        Dim response = context.Response
        response.ContentType = "application/json; charset=utf-8"
        If game = "" AndAlso context.Request.HttpMethod = "GET" Then
            response.ContentType = "text/html; charset=utf-8"
            body = Page()
        ElseIf Not Games.Contains(game) Then
            response.StatusCode = 404
        ElseIf context.Request.HttpMethod = "POST" Then
            Using reader As New StreamReader(context.Request.InputStream, Encoding.UTF8)
                Latest(game) = reader.ReadToEnd()
            End Using
            LastPost(game) = Date.UtcNow
        ElseIf Not Latest.TryGetValue(game, body) Then
            response.StatusCode = 204
            body = ""
        End If
        Dim data = Encoding.UTF8.GetBytes(body)
        response.ContentLength64 = data.Length
        response.OutputStream.Write(data, 0, data.Length)
        response.Close()
    End Sub

    Private Function Page() As String
        Dim html As New StringBuilder("<!DOCTYPE html><html><head><meta charset=""utf-8""><title>ELROREX Telemetry</title></head><body><h1>ELROREX Telemetry</h1>")
        For Each game In Games
            Dim data As String = Nothing
            Latest.TryGetValue(game, data)
            html.AppendFormat("<h2>{0}: {1}</h2><pre>{2}</pre>", game.ToUpperInvariant(), If(IsConnected(game), "verbunden", "nicht verbunden"), WebUtility.HtmlEncode(If(data, "")))
        Next
        Return html.Append("</body></html>").ToString()
    End Function
End Class
