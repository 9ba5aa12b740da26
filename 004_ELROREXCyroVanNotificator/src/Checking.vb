' Downloads the update manifest from data.php under the given base URL and deserializes it with
' JSONSerializer. It then compares each listed file's MD5 with the file of the same name under the
' local folder. Hash_generator hashes one file, and PrintByteArray turns the digest into lowercase
' hex so it can match v_hash.
Imports System.IO
Imports Newtonsoft.Json

Imports System.Net
Imports System.Security.Cryptography

''' <summary>
''' Checks local files against the update manifest
''' </summary>
Public Class Checking

    ''' <summary>
    ''' Check if can be exe updated
    ''' </summary>
    ''' <param name="path"></param>
    ''' <param name="parentURL"></param>
    ''' <returns></returns>
    Public Shared Function UpdateAvailable(ByVal path As String, ByVal parentURL As String)
        Dim cwClient As New System.Net.WebClient
        Dim xData As UpdateData = JSONSerializer(Of UpdateData).DeSerialize(cwClient.DownloadString(parentURL & "data.php"))
        For Each FileData As DownloadFile In xData.v_files
            Try
                ' Manifest names use forward slashes, which become backslashes before joining the
                ' local path; any mismatch reports an update.
                If Hash_generator("md5", System.IO.Path.Combine(path, FileData.v_filename.Replace("/", "\"))) <> FileData.v_hash Then
                    Return True
                End If
            Catch
                ' A missing or unreadable local file also counts as needing an update.
                Return True
            End Try
        Next
        Return False
    End Function

    Private Shared Function Hash_generator(ByVal hash_type As String, ByVal file_name As String)
        Dim hash_algorithm As Object
        If hash_type.ToLower = "md5" Then
            hash_algorithm = MD5.Create
        ElseIf hash_type.ToLower = "sha1" Then
            hash_algorithm = SHA1.Create
        ElseIf hash_type.ToLower = "sha256" Then
            hash_algorithm = SHA256.Create
        Else
            MsgBox("Unknown type of hash : " & hash_type, MsgBoxStyle.Critical)
            ' An unsupported type yields False instead of a hex string.
            Return False
        End If

        Dim stream As FileStream = File.OpenRead(file_name)
        stream.Position = 0


        Dim computed_hash As Object = PrintByteArray(hash_algorithm.ComputeHash(stream))
        stream.Close()

        Return computed_hash
    End Function

    Private Shared Function PrintByteArray(ByVal array() As Byte)
        Dim hex_value As String = ""
        For i As Integer = 0 To array.Length - 1
            ' Each byte gives two hex digits, so byte 10 becomes "0A", later lowered to "0a".
            hex_value += array(i).ToString("X2")
        Next i
        Return hex_value.ToLower()
    End Function

End Class
