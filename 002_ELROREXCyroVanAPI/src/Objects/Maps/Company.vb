' Holds a company as an ID, a display name, an in-game name and a CompanyCategory; ToString shows
' the display name.
Namespace Objects.Maps

    Public Class Company

        Public ReadOnly Property ID As Integer
        Public ReadOnly Property VisibleName As String
        Public ReadOnly Property InGameName As String
        Public ReadOnly Property Category As CompanyCategory

        Public Overrides Function ToString() As String
            Return VisibleName
        End Function

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Friend constructor. The public one leaves every property at its default.
        ''' </summary>
        Friend Sub New(id As Integer, VisibleName As String, InGameName As String, Category As CompanyCategory)
            _ID = id
            _VisibleName = VisibleName
            _InGameName = InGameName
            _Category = Category
        End Sub

    End Class

End Namespace
