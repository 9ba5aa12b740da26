' Holds an index and four color strings that are set once through the Friend constructor. The
' public constructor leaves Index at 0 and every color as Nothing.
Namespace Objects.SaveGame
Public Class SaveGameColor
    ReadOnly Property Index As Integer
    ReadOnly Property Color1 As String
    ReadOnly Property Color2 As String
    ReadOnly Property Color3 As String
    ReadOnly Property Color4 As String

    Public Sub New()

    End Sub

    Friend Sub New(index As Integer, color1 As String, color2 As String, color3 As String, color4 As String)
        Me.Index = index
        Me.Color1 = color1
        Me.Color2 = color2
        Me.Color3 = color3
        Me.Color4 = color4
    End Sub
End Class
End Namespace
