' Turns an encrypted, compressed SII file back into plain text in place, and converts Unix
' timestamps to dates. UncryptSIIFile reads the whole file and leaves it untouched when it already
' starts with the SiiNunit marker. Otherwise it takes the IV and cipher body from fixed offsets,
' decrypts the body with AESDecrypt and the module key, inflates the result, and writes the text
' over the original file.
Imports System.Data.Common
Imports System.IO
Imports System.Security.Cryptography
Imports ICSharpCode.SharpZipLib.Zip.Compression.Streams
Imports NLog

Namespace Objects.SaveGame
Public Module SGFunctions
    Private ReadOnly Log As Logger = LogManager.GetCurrentClassLogger
    ' Placeholder: insert the 32-byte SII decryption key here.
    Private ReadOnly KeyBytes As Byte() = New Byte(31) {}

    Public Function UncryptSIIFile(path As String, Optional ignoreFail As Boolean = False) As Boolean
        Try
            Dim fileContent As Byte() = File.ReadAllBytes(path)
            If IsEncrypted(fileContent) Then
                ' VB array bounds are inclusive, so this holds Length - 56 bytes, which is every
                ' byte from offset 56 to the end.
                Dim body As Byte() = New Byte(fileContent.Length - 57) {}
                Dim iv As Byte() = New Byte(15) {}

                Array.Copy(fileContent, 56, body, 0, body.Length)
                Array.Copy(fileContent, 36, iv, 0, iv.Length)

                Dim decryptedData As Byte() = AESDecrypt(body, KeyBytes, iv)

                Dim decompressedData As String = ""

                Using m As New MemoryStream(decryptedData),
                      z As New InflaterInputStream(m),
                      sr As New StreamReader(z)
                    decompressedData = sr.ReadToEnd
                End Using

                ' Text without the marker is written only when ignoreFail is set; otherwise the
                ' file stays encrypted and False is returned.
                If decompressedData.StartsWith("SiiNunit") OrElse ignoreFail Then
                    File.WriteAllText(path, decompressedData)
                Else
                    Return False
                End If

            End If
            Return True
        Catch ex As Exception
            Log.Error(ex, "Error uncrypting SII")
            Return False
        End Try
    End Function

    Private Function AESDecrypt(encryptedData As Byte(), keyBytes As Byte(), iv As Byte()) As Byte()
        Dim decryptedData As Byte()

        Using aesAlg As Aes = Aes.Create()
            aesAlg.Mode = CipherMode.CBC
            aesAlg.Padding = PaddingMode.None
            aesAlg.KeySize = 128
            Dim decryptor As ICryptoTransform = aesAlg.CreateDecryptor(keyBytes, iv)
            decryptedData = decryptor.TransformFinalBlock(encryptedData, 0, encryptedData.Length)
        End Using
        Return decryptedData
    End Function

    Private Function IsEncrypted(filecontent As Byte()) As Boolean
        Return Not System.Text.Encoding.UTF8.GetString(filecontent).StartsWith("SiiNunit")
    End Function


    Public Function GetDateFromTimestamp(unixTimestamp As Integer) As Date
        ' Counts the seconds from the Unix epoch in UTC, so negative values give times before it.
        Return New Date(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc).AddSeconds(unixTimestamp)
    End Function
End Module

End Namespace
