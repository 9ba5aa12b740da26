' Loads a decrypted SII save into an editable tree and writes it back. The constructor reads the
' filtered lines and passes one line array and an index to SIIPart, which passes them on to
' SIIValue. Each constructor advances the index by reference past the lines it consumed. ToString
' at each level rebuilds the text.
Imports System.IO

Namespace Objects.SaveGame
Public Class SIINunit
    Public ReadOnly Property filePath As String

    Public ReadOnly Property Parts As Dictionary(Of String, SIIPart) = New Dictionary(Of String, SIIPart)

    Public ReadOnly Property MainPart As SIIPart

    Public Sub New(path As String)
        _filePath = path
        ' The file on disk is rewritten as plain text here, even if parsing then fails.
        If UncryptSIIFile(path) Then
            Dim filecontent As String() = New SIIFile(path).ToArray
            If filecontent.Length < 3 Then Throw New ArgumentException($"File {filePath} has less than 3 Lines!", "filePath")
            For i = 2 To filecontent.Length - 1
                If filecontent(i).Contains("}") Then
                    Exit For
                End If
                Dim p As New SIIPart(filecontent, i)
                ' When several parts have this type, the last one becomes MainPart.
                If p.ClassType = "economy" Then
                    _MainPart = p
                End If
                ' A repeated class name makes Dictionary.Add throw.
                Parts.Add(p.ClassName, p)
            Next
        Else
            Throw New ArgumentException($"File {filePath} is not in Format 2!", "filePath")
        End If
    End Sub

    Public Sub Save()
        ' The backup overwrites any earlier .bak file.
        File.Copy(filePath, filePath & ".bak", True)
        File.WriteAllText(filePath, Me.ToString)
    End Sub

    Public Overrides Function ToString() As String
        Return "SiiNunit" & vbNewLine &
            "{" & vbNewLine &
            String.Join(vbNewLine, Parts.Select(Function(x) x.Value.ToString())) &
            vbNewLine & "}"
    End Function
End Class

Public Class SIIPart
    Public ReadOnly Property ClassType As String

    Public ReadOnly Property ClassName As String

    Public ReadOnly Property Variables As Dictionary(Of String, SIIValue) = New Dictionary(Of String, SIIValue)

    Sub New(ByRef filecontent() As String, ByRef Pointer As Integer)
        _ClassType = filecontent(Pointer).Split(":"c)(0).Trim
        ' The name starts two characters after the first colon and loses its trailing brace, so
        ' "economy : x.1 {" gives type economy and name x.1.
        _ClassName = filecontent(Pointer).Substring(filecontent(Pointer).IndexOf(":"c) + 2).Trim.TrimEnd("{"c).Trim()
        Pointer += 1
        ' Any line containing a brace closes the part, and Pointer is left on that line.
        While Not filecontent(Pointer).Trim.Contains("}")
            Dim v As New SIIValue(filecontent, Pointer)
            Variables.Add(v.Key, v)
            Pointer += 1
        End While
    End Sub

    Public Overrides Function ToString() As String
        Return ClassType & " : " & ClassName & " {" & vbNewLine & String.Join(vbNewLine, Variables.Select(Function(x) x.Value.ToString())) & vbNewLine & "}"
    End Function
End Class

Public Class SIIValue
    Public ReadOnly Property isArray As Boolean

    Public ReadOnly Property Key As String

    Private _Values As String()

    Public Property Value() As String
        Get
            If isArray Then Throw New InvalidCastException()
            Return _Values(0)
        End Get
        Set(value As String)
            If isArray Then Throw New InvalidCastException()
            _Values(0) = value
        End Set
    End Property

    Public Property Array() As String()
        Get
            ' A list with no elements parses as the scalar "0", because no key[0] line follows it,
            ' so the getter and setter accept that scalar as an empty array.
            If Not isArray AndAlso _Values(0) <> "0" Then Throw New InvalidCastException()
            If Not isArray AndAlso _Values(0) = "0" AndAlso _Values.Length > 1 Then Return New String() {}
            ' The internal array itself is returned, so element edits change what ToString writes.
            Return _Values
        End Get
        Set(value As String())
            If Not isArray AndAlso _Values(0) <> "0" Then Throw New InvalidCastException()
            _Values = value
            _isArray = True
        End Set
    End Property

    Public Sub New(ByRef filecontent() As String, ByRef Pointer As Integer)
        _Key = filecontent(Pointer).Split(":"c)(0).Trim
        ' The value is treated as an array only when the next line contains key[0]:, for example
        ' "names: 2" followed by "names[0]: a".
        If filecontent(Pointer + 1).Contains(filecontent(Pointer).Split(":"c)(0) & "[0]:") Then
            ReDim _Values(CInt(filecontent(Pointer).Split(":"c)(1).Trim) - 1)
            Pointer += 1
            For i = 0 To _Values.Length - 1
                _Values(i) = filecontent(Pointer + i).Substring(filecontent(Pointer + i).IndexOf(":"c) + 1).Trim()
            Next
            ' With names[0] and names[1], Pointer ends on names[1], and the caller's increment
            ' then steps past it.
            Pointer += _Values.Length - 1
            _isArray = True
        Else
            ReDim _Values(1)
            _Values(0) = filecontent(Pointer).Substring(filecontent(Pointer).IndexOf(":"c) + 1).Trim
            _isArray = False
        End If
    End Sub

    Public Overrides Function ToString() As String
        If isArray Then
            ' The Select index overload numbers the elements, so {a, b} under key names writes
            ' names: 2, names[0]: a and names[1]: b.
            Return " " & Key & ": " & _Values.Length & vbNewLine & String.Join(vbNewLine, _Values.ToList.Select(Function(x, y) " " & Key & "[" & y & "]: " & x))
        Else
            Return " " & Key & ": " & _Values(0)
        End If
    End Function
End Class

End Namespace
