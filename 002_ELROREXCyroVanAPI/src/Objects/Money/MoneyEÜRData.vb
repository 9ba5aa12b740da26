' Holds one named line of an income and outgo summary as a single net figure. Its Currency shows
' EUR and USD as symbols.
Namespace Objects.Money
    Public Class MoneyEÜRData
        Public ReadOnly Property Reason As String
        Public ReadOnly Property Bilance As Double
        Private v_currency As String
        Public ReadOnly Property Currency As String
            Get
                ' Any other code passes through unchanged, including Nothing.
                If v_currency = "EUR" Then Return "€"
                If v_currency = "USD" Then Return "$"
                Return v_currency
            End Get
        End Property

        Friend Sub New(Reason As String, income As Double, outgo As Double, currency As String)
            Me.Reason = Reason
            ' Only the difference is kept. Income 120 with outgo 45.5 gives Bilance 74.5, and the
            ' two inputs cannot be recovered.
            Me.Bilance = income - outgo
            v_currency = currency

        End Sub

        Public Sub New()
        End Sub
    End Class
End Namespace
