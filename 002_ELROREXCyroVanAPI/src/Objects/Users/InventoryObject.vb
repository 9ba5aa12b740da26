' Describes one inventory item by ID, name, a one-off prize, a monthly prize and a type string,
' all set once through the Friend constructor.
Namespace Objects.Users
    Public Class InventoryObject

        Public ReadOnly Property ID As Integer
        Public ReadOnly Property Name As String
        Public ReadOnly Property Prize As Double
        Public ReadOnly Property PrizePerMonth As Double
        Public ReadOnly Property Type As String


        Public Overrides Function ToString() As String
            ' N2 formats with two decimals in the current culture, so PrizePerMonth 12.5 shows as
            ' "12.50" or "12,50" depending on culture.
            Return $"{Me.Name} ({Me.PrizePerMonth.ToString("N2")} €/Monat)"
        End Function

        Friend Sub New(id As Integer, name As String, prize As Double, prizePerMonth As Double, type As String)
            Me.ID = id
            Me.Name = name
            Me.Prize = prize
            Me.PrizePerMonth = prizePerMonth
            Me.Type = type
        End Sub


        Public Sub New()

        End Sub

    End Class
End Namespace
