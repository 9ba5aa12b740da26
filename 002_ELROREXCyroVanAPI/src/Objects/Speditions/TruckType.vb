' Describes a purchasable truck model with its manufacturer, model name, game, purchase price and
' rent price. It is read-only after construction, and ToString builds the display label.
Imports ELROREX.CyroVan.API.Enums

Namespace Objects.Speditions
    Public Class TruckType

        Public ReadOnly Property ID As Integer
        Public ReadOnly Property Manufactor As String
        Public ReadOnly Property Model As String
        Public ReadOnly Property Game As GameEnum
        Public ReadOnly Property Price As Integer
        Public ReadOnly Property RentPrice As Integer

        Public Overrides Function ToString() As String
            If Game = GameEnum.ATS Then
                ' For ATS, prints as "Maker Model (ATS - 125,000 $)"; N0 adds thousands separators
                ' using the current culture. A model called "Sonstige" under the manufacturer
                ' "Sonstige" collapses to a single word.
                Return ((Manufactor & " " & Model)).Replace("Sonstige Sonstige", "Sonstige") & " (ATS - " & Price.ToString("N0") & " $)"
            Else
                ' Any Game value other than ATS is labelled ETS2 and priced in euros.
                Return (Manufactor & " " & Model).Replace("Sonstige Sonstige", "Sonstige") & " (ETS2 - " & Price.ToString("N0") & " €)"
            End If
        End Function

        Public Sub New()
        End Sub

        Friend Sub New(id As Integer, Manufactor As String, Model As String, Game As GameEnum, Price As Integer, RentPrice As Integer)
            _ID = id
            _Manufactor = Manufactor
            _Model = Model
            _Game = Game
            _Price = Price
            _RentPrice = RentPrice
        End Sub

    End Class
End Namespace
