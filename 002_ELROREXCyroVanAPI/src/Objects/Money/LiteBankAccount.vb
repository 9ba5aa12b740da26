' Has the same shape as BankAccount but carries no Money amount: an IBAN, a currency, a
' description and an owner whose kind is recorded in Type. MoneyTransfer holds one of these for
' the sender and one for the receiver. It reads Type to choose which owner to display and reads
' Currency for its amount text.
Namespace Objects.Money
    Public Class LiteBankAccount
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property IBAN As String
        ''' <summary>
        ''' Uses the same grouping as BankAccount: "ABCDEFGHI" becomes "ABCD EFGH I", an empty IBAN
        ''' gives "", and Nothing stays Nothing.
        ''' </summary>
        Public ReadOnly Property IBANFormated As String
            Get
                If IBAN Is Nothing Then Return Nothing
                Dim ibanFormatMe As String = ""
                For i As Integer = 0 To IBAN.Length - 1 Step 4
                    If i + 4 < IBAN.Length Then
                        ibanFormatMe &= IBAN.Substring(i, 4) & " "
                    Else
                        ibanFormatMe &= IBAN.Substring(i)
                    End If
                Next
                Return ibanFormatMe
            End Get
        End Property
        Public ReadOnly Property Currency As String
        Public ReadOnly Property Description As String
        Public ReadOnly Property Type As Enums.BankAccountType
        Public ReadOnly Property ownerSpedition As Objects.Speditions.Spedition
        Public ReadOnly Property ownerUser As Objects.Users.User


        'for opening Systemaccounts
        Friend Sub New(ID As Integer, IBAN As String, Currency As String, Description As String)
            Me.ID = ID
            Me.IBAN = IBAN
            Me.Currency = Currency
            Me.Description = Description
            Me.Type = Enums.BankAccountType.System
        End Sub

        'for opening speditionaccounts
        Friend Sub New(ID As Integer, IBAN As String, Currency As String, Description As String, ownerSpedition As Objects.Speditions.Spedition)
            Me.ID = ID
            Me.IBAN = IBAN
            Me.Currency = Currency
            Me.Description = Description
            Me.Type = Enums.BankAccountType.Spedition
            Me.ownerSpedition = ownerSpedition
        End Sub

        'for openinguseraccounts
        Friend Sub New(ID As Integer, IBAN As String, Currency As String, Description As String, ownerUser As Objects.Users.User)
            Me.ID = ID
            Me.IBAN = IBAN
            Me.Currency = Currency
            Me.Description = Description
            Me.Type = Enums.BankAccountType.User
            Me.ownerUser = ownerUser
        End Sub

        Public Sub New()
        End Sub
    End Class
End Namespace
