' Summarizes one day's income and outgo in one currency. Outgo is stored as given but exposed
' negated, while Bilance subtracts the stored value. For example, income 200 and outgo 50 give
' Outgo -50 and Bilance 150.
Namespace Objects.Money
    Public Class MoneyTransferDay
        Public ReadOnly Property Day As DateTime

        Public ReadOnly Property Income As Double
        Public ReadOnly Property Outgo As Double
            Get
                Return v_outgo * -1
            End Get
        End Property
        Public ReadOnly Property Bilance As Double
            Get
                Return Income - v_outgo
            End Get
        End Property
        Private v_outgo As Double
        Private v_currency As String
        Public ReadOnly Property Currency As String
            Get
                ' Maps EUR and USD to symbols the same way MoneyEÜRData does. Other codes pass
                ' through unchanged.
                If v_currency = "EUR" Then Return "€"
                If v_currency = "USD" Then Return "$"
                Return v_currency
            End Get
        End Property

        Friend Sub New(day As DateTime, income As Double, outgo As Double, currency As String)
            Me.Day = day
            Me.Income = income
            Me.v_outgo = outgo
            v_currency = currency
        End Sub
        Public Sub New()
        End Sub
    End Class
End Namespace
