Namespace Objects.Speditions
    ''' <summary>
    ''' Class containing a limited amount of information about a Rank
    ''' </summary>
    Public Class LiteRank
        ''' <summary>
        ''' Readable ID of this rank
        ''' </summary>
        Public ReadOnly Property ID As Integer
        ''' <summary>
        ''' Represends the name of the rank
        ''' </summary>
        Public ReadOnly Property Name As String
        ''' <summary>
        ''' Hex color, representd as a string
        ''' </summary>
        Public ReadOnly Property Color As String
        Public Sub New()
        End Sub
        Friend Sub New(id As Integer, name As String, color As String)
            _ID = id
            _Name = name
            _Color = color
        End Sub
    End Class
End Namespace
