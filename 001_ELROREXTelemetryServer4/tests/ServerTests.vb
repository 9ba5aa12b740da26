' Exercises Server over real HTTP on port 25552: a post and a get per game path, the connected
' flags and the page, the 5-second connected window, and the failure on a taken port. Each test
' stops its server in Finally so the next one can bind the port.
Imports System.Net
Imports System.Net.Sockets

Public Class ServerTests
    Private Const Url = "http://localhost:25552/"

    <Fact>
    Public Sub PostThenGetForEachGameAndThePage()
        Dim server As New Server()
        server.Start()
        Try
            Using web As New WebClient With {.Encoding = Text.Encoding.UTF8}
                For Each game In {"ets", "omsi", "fs"}
                    web.UploadString(Url & game, "{""game"":""" & game & """}")
                    ' A GET returns the last posted body exactly as it was stored.
                    Assert.Equal("{""game"":""" & game & """}", web.DownloadString(Url & game))
                Next
                Assert.True(server.ConnectedETS AndAlso server.ConnectedOMSI AndAlso server.ConnectedFS)
                Dim page = web.DownloadString(Url)
                Assert.Contains("OMSI: verbunden", page)
                ' The page HTML-encodes the JSON, so its quotes appear as &quot;.
                Assert.Contains("{&quot;game&quot;:&quot;fs&quot;}", page)
            End Using
        Finally
            server.Stopp()
        End Try
    End Sub

    <Fact>
    Public Sub ConnectedOnlyWhileThePluginKeepsPosting()
        Dim server As New Server()
        server.Start()
        Try
            Assert.False(server.ConnectedETS)
            Using web As New WebClient
                web.UploadString(Url & "ets", "{}")
            End Using
            Assert.True(server.ConnectedETS)
            Assert.False(server.ConnectedOMSI)
            ' 5.5 s passes the 5-second limit in IsConnected, so the same post no longer counts.
            Threading.Thread.Sleep(5500)
            Assert.False(server.ConnectedETS)
        Finally
            server.Stopp()
        End Try
    End Sub

    <Fact>
    Public Sub StartFailsOnATakenPortAndStoppFreesIt()
        Dim other As New TcpListener(IPAddress.Any, 25552)
        other.Start()
        Try
            ' With the port held by a plain TcpListener, Start must throw HttpListenerException.
            Assert.Throws(Of HttpListenerException)(Sub() Call New Server().Start())
        Finally
            other.Stop()
        End Try
        Dim server As New Server()
        server.Start()
        server.Stopp()
        ' A second Stopp must not throw, and rebinding the TcpListener afterwards shows the port
        ' was freed.
        server.Stopp()
        other.Start()
        other.Stop()
    End Sub
End Class
