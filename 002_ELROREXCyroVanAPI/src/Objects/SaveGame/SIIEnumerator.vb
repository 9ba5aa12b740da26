Imports System.IO
Imports System.Text.RegularExpressions

Namespace Objects.SaveGame
Friend Class SIIEnumerator : Implements IEnumerator(Of String)
    Private Shared ReadOnly IncludeRegex As New Regex("@include: ""(.+)""", RegexOptions.Compiled)

    Private ReadOnly FilePath As String
    Private FileEnumerator As IEnumerator(Of String)
    ''' <summary>
    ''' This is set only while an included file still has lines, and Current and MoveNext give it
    ''' priority over FileEnumerator.
    ''' </summary>
    Private IncludeFileEnumerator As IEnumerator(Of String)

    Public ReadOnly Property Current As String Implements IEnumerator(Of String).Current
        Get
            Return If(IncludeFileEnumerator, FileEnumerator).Current.Trim()
        End Get
    End Property
    Private ReadOnly Property IEnumerator_Current As Object Implements IEnumerator.Current
        Get
            Return Current
        End Get
    End Property

    Public Sub New(filePath As String)
        Me.FilePath = filePath
        FileEnumerator = File.ReadLines(filePath).GetEnumerator()
    End Sub

    Public Sub Reset() Implements IEnumerator.Reset
        If IncludeFileEnumerator IsNot Nothing Then
            IncludeFileEnumerator.Dispose()
            IncludeFileEnumerator = Nothing
        End If

        FileEnumerator.Dispose()
        FileEnumerator = File.ReadLines(FilePath).GetEnumerator()
    End Sub

    Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
        If MoveNextInclude() Then
            Return True
        ElseIf FileEnumerator.MoveNext() Then
            If Current.Length = 0 Then
                ' Skipped lines are handled by recursion, so every filter is applied again to the
                ' following line.
                Return MoveNext()
            End If
            If Current.StartsWith("#") OrElse Current.StartsWith("//") Then Return MoveNext()
            If Current.StartsWith("/*") Then
                If Not Current.EndsWith("*/") Then
                    While MoveNext()
                        If Current.EndsWith("*/") Then Exit While
                    End While
                End If
                Return MoveNext()
            End If

            Dim match As Match = IncludeRegex.Match(Current)
            If match.Success Then
                ' The nested enumerator resolves its own includes against its own folder, so
                ' includes can chain. An include that yields no lines falls through to the next
                ' line of this file.
                IncludeFileEnumerator = New SIIEnumerator(Path.Combine(Path.GetDirectoryName(FilePath), match.Groups(1).Value))
                If MoveNextInclude() Then
                    Return True
                End If
                Return MoveNext()
            End If

            Return True
        End If
        Return False
    End Function

    Private Function MoveNextInclude() As Boolean
        If IncludeFileEnumerator IsNot Nothing Then
            If IncludeFileEnumerator.MoveNext() Then
                Return True
            End If

            ' An exhausted include is disposed at once, which releases its file and returns
            ' reading to the outer file.
            IncludeFileEnumerator.Dispose()
            IncludeFileEnumerator = Nothing
        End If

        Return False
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' Dient zur Erkennung redundanter Aufrufe.

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                If IncludeFileEnumerator IsNot Nothing Then
                    IncludeFileEnumerator.Dispose()
                End If

                FileEnumerator.Dispose()
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ändern Sie diesen Code nicht. Fügen Sie Bereinigungscode in Dispose(ByVal disposing As Boolean) weiter oben ein.
        Dispose(True)
    End Sub
#End Region
End Class

Public Class SIIFile : Implements IEnumerable(Of String)
    Private ReadOnly FilePath As String

    Public Sub New(filePath As String)
        Me.FilePath = filePath
    End Sub

    Public Function GetEnumerator() As IEnumerator(Of String) Implements IEnumerable(Of String).GetEnumerator
        ' Each call builds a fresh enumerator, so the file is opened anew and several enumerations
        ' can run independently.
        Return New SIIEnumerator(FilePath)
    End Function

    Private Function IEnumerable_GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function
End Class
End Namespace
