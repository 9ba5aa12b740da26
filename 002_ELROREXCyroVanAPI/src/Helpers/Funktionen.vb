' Shared helpers of the API library: raising events on a captured synchronization context, version
' strings, an MD5 hex digest and the machine ID built from it, file and image conversion to Base64
' or bytes, and parsing of game names. AbstractClient raises its events through CallEvent, so a
' handler's exception is logged and doesn't reach the reader thread.
Imports System.Drawing
Imports System.IO
Imports System.Security.Cryptography
Imports System.Threading

Namespace Helpers
    Public Module Funktionen
        Private ReadOnly Log As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' The client for the web APIs; a caller may replace it.
        ''' </summary>
        Public Property HttpClient As Net.Http.HttpClient = New Net.Http.HttpClient()

        ''' <summary>
        ''' Raises an event if it has handlers, on the thread's synchronization context (the reader
        ''' thread of a connection takes the one that created the connection). A handler's exception
        ''' is logged.
        ''' </summary>
        Public Sub CallEvent(ev As [Delegate], raise As Action)
            ' ev is the event's backing delegate; with no handler attached it is Nothing and
            ' nothing runs.
            If ev Is Nothing Then Return
            Dim run As SendOrPostCallback = Sub(state)
                                                Try
                                                    raise()
                                                Catch ex As Exception
                                                    Log.Error(ex, "Error in event handler")
                                                End Try
                                            End Sub
            ' With a context, such as a UI thread's, the handler is posted and runs later on that
            ' thread, so CallEvent returns before it; without one it runs inline on the calling
            ' thread.
            Dim context = SynchronizationContext.Current
            If context Is Nothing Then
                run(Nothing)
            Else
                context.Post(run, Nothing)
            End If
        End Sub

        Public Function GetAPIVersion() As Integer
            Return 1
        End Function

        Public Function GetWindowsClientVersion() As String
            ' Falls back to this library's version when there is no entry assembly.
            Return If(Reflection.Assembly.GetEntryAssembly(), Reflection.Assembly.GetExecutingAssembly()).GetName().Version.ToString()
        End Function

        Public Function GenerateMD5String(text As String) As String
            Using md5 As MD5 = MD5.Create()
                ' Lower-case hex, two characters per byte, so the 16-byte digest always gives 32
                ' characters.
                Return String.Concat(md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(text)).Select(Function(b) b.ToString("x2")))
            End Using
        End Function

        Public Function FileToBase64(path As String) As String
            Return Convert.ToBase64String(File.ReadAllBytes(path))
        End Function

        <Runtime.CompilerServices.Extension>
        Public Function ImageToBytes(image As Image, format As Imaging.ImageFormat) As Byte()
            Using ms As New MemoryStream()
                image.Save(ms, format)
                Return ms.ToArray()
            End Using
        End Function

        Public Function GetNullableValue(Of T As Structure)(specified As Boolean, value As T) As T?
            ' When specified is False the value is ignored, e.g. (False, 5) gives Nothing.
            Return If(specified, value, New T?())
        End Function

        Public Function ToGameEnum(game As String) As Enums.GameEnum
            Dim result As Enums.GameEnum
            ' A member name parses in any case; numeric text also parses, even to a value no
            ' member has; anything else gives NotSet.
            If [Enum].TryParse(game, True, result) Then Return result
            Return Enums.GameEnum.NotSet
        End Function
    End Module

    Public Module ComputerInfo
        ''' <summary>
        ''' An ID of this machine and user, the same on each start.
        ''' </summary>
        Public Function Get_HWID() As String
            ' Machine name, user name and processor count joined by "|" and hashed; it stays the
            ' same only while all three do, so a renamed machine gets a new ID.
            Return GenerateMD5String(Environment.MachineName & "|" & Environment.UserName & "|" & Environment.ProcessorCount)
        End Function
    End Module
End Namespace
