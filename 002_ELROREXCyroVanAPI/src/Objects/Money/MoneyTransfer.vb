' Records one movement of money between two LiteBankAccounts together with a cause, an amount, the
' responsible user and a timestamp, and derives display text from them. Sender and Receiver build
' "formatted IBAN - owner" strings, picking the spedition name, the user's formatted name or the
' account description according to the account Type. Any exception while building them is logged
' and returns "". Money appends the sender account's currency symbol to Value, and Responsible
' shows "System" when no user is set.
Namespace Objects.Money
    Public Class MoneyTransfer
        Public ReadOnly Property ID As Integer

        Public ReadOnly Property SenderAccount As LiteBankAccount
        ''' <summary>
        ''' A User account gives "ABCD EFGH - " followed by the user's FormatName. The System type,
        ''' and any Type that is neither Spedition nor User, falls through to Description.
        ''' </summary>
        Public ReadOnly Property Sender As String
            Get
                ' The Try also catches a missing SenderAccount or a missing owner object, so a
                ' read never throws and gives "" instead.
                Try
                    If SenderAccount.Type = Enums.BankAccountType.Spedition Then
                        Return SenderAccount.IBANFormated & " - " & SenderAccount.ownerSpedition.Name
                    Else
                        If SenderAccount.Type = Enums.BankAccountType.User Then
                            Return SenderAccount.IBANFormated & " - " & SenderAccount.ownerUser.FormatName
                        End If
                    End If
                    Return SenderAccount.IBANFormated & " - " & SenderAccount.Description
                Catch ex As Exception
                    Log.Error(ex, "Error parsing Sender")
                    Return ""
                End Try

            End Get
        End Property
        ''' <summary>
        ''' This single shared logger serves the Sender and Receiver getters. It is initialized
        ''' before any instance exists.
        ''' </summary>
        Private Shared ReadOnly Log As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

        Public ReadOnly Property ReceiverAccount As LiteBankAccount
        Public ReadOnly Property Receiver As String
            Get
                Try
                    ' Uses the same selection as Sender, applied to the receiving account.
                    If ReceiverAccount.Type = Enums.BankAccountType.Spedition Then
                        Return ReceiverAccount.IBANFormated & " - " & ReceiverAccount.ownerSpedition.Name
                    Else
                        If ReceiverAccount.Type = Enums.BankAccountType.User Then
                            Return ReceiverAccount.IBANFormated & " - " & ReceiverAccount.ownerUser.FormatName
                        End If
                    End If
                    Return ReceiverAccount.IBANFormated & " - " & ReceiverAccount.Description
                Catch ex As Exception
                    Log.Error(ex, "Error parsing Receiver")
                    Return ""
                End Try

            End Get
        End Property

        Public ReadOnly Property Cause As String
        Public ReadOnly Property Value As Double
        Public ReadOnly Property Money As String
            Get
                ' The amount is rounded to two places and then formatted with "N2", which uses the
                ' current culture's separators. For example, 1234.567 gives "1,234.57 €" under
                ' en-US. The symbol comes from the sender's currency even for the receiver's view.
                ' There is no Try here, so a missing SenderAccount throws.
                Return Math.Round(Value, 2).ToString("N2") & " " & SenderAccount.Currency.Replace("EUR", "€").Replace("USD", "$")
            End Get
        End Property
        Public ReadOnly Property ResponsibleUser As Users.User
        Public ReadOnly Property Responsible As String
            Get
                ' No responsible user means the transfer is shown as made by the system.
                If ResponsibleUser Is Nothing Then Return "System"
                Return ResponsibleUser.FormatName
            End Get
        End Property
        Public ReadOnly Property DateTime As DateTime
        Public ReadOnly Property Time As String
            Get
                ' Shows only the time of day, in the current culture's short form.
                Return DateTime.ToShortTimeString
            End Get
        End Property

        Public ReadOnly Property IsNegative As Boolean
            Get
                ' A Value of zero counts as not negative.
                Return Value < 0
            End Get
        End Property

        Friend Sub New(id As Integer, sender As LiteBankAccount, Receiver As LiteBankAccount, cause As String, value As Double, responsible As Users.User, datetime As DateTime)
            Me.ID = id
            Me.SenderAccount = sender
            Me.ReceiverAccount = Receiver
            Me.Cause = cause
            Me.Value = value
            Me.ResponsibleUser = responsible
            ' Writes the backing field of the read-only DateTime auto-property, which is allowed
            ' inside a constructor.
            Me._DateTime = datetime
        End Sub
        Public Sub New()
        End Sub
    End Class
End Namespace
