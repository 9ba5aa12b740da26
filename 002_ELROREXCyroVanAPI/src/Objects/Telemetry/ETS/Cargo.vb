' Holds cargo data from game telemetry as plain settable properties. The raw market string is
' translated into a CargoMarketType on every read.
Namespace Objects.Telemetry.ETS

    Public Class Cargo
        Public Property loaded As Boolean
        Public Property id As String
        Public Property name As String
        Public Property totalDamage As Double
        Public Property totalMass As Double
        Public Property unitMass As Double
        Public Property unitCount As Integer
        Public Property market As String
        Public Property isSpecial As Boolean
        Public Property plannedDistanceKM As Integer


        ''' <summary>
        ''' The attribute keeps the derived enum out of Newtonsoft.Json output, so only the raw
        ''' market string is serialized.
        ''' </summary>
        <Newtonsoft.Json.JsonIgnore>
        Public ReadOnly Property marketType As ELROREX.CyroVan.API.Enums.CargoMarketType
            Get
                ' Only these five exact strings are recognised. Under Visual Basic string
                ' comparison, a Nothing market compares as empty and matches no case.
                Select Case market
                    Case "cargo_market"
                        Return Enums.CargoMarketType.CargoMarket
                    Case "quick_job"
                        Return Enums.CargoMarketType.QuickJob
                    Case "freight_market"
                        Return Enums.CargoMarketType.FreightMarket
                    Case "external_contracts"
                        Return Enums.CargoMarketType.ExternalContract
                    Case "external_market"
                        Return Enums.CargoMarketType.ExternalMarket
                End Select
                ' Reached for Nothing or any unrecognised market string, for example "quick_jobs",
                ' so reading the property never throws.
                Return Enums.CargoMarketType.NotSet
            End Get
        End Property

    End Class
End Namespace
