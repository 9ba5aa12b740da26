Imports ELROREX.CyroVan.API.Objects.Maps

Namespace Objects.Speditions
    ''' <summary>
    ''' Represents a Sparepart kind ( brake pads, oil ...)
    ''' </summary>
    Public Class SparePart
        Public ReadOnly Property ID As Integer
        ''' <summary>
        ''' Getting the LocaleName with CultureInfo.CurrentCulture
        ''' </summary>
        Public ReadOnly Property LocaleName As String
        ''' <summary>
        ''' Contains the Maintenance kind needed for this sparepart
        ''' </summary>
        Public ReadOnly Property NeededForMaintenanceKind As Enums.MaintenanceKind
        Public ReadOnly Property PartsPerTon As Integer
        ''' <summary>
        ''' Contains the price for this part (normal)
        ''' </summary>
        Public ReadOnly Property PricePerPartNormal As Integer
        ''' <summary>
        ''' Contaisn the price for this part (real eco)
        ''' </summary>
        Public ReadOnly Property PricePerPartRealEco As Integer
        ''' <summary>
        ''' Gets the price for Real or Normal Eco
        ''' </summary>
        ''' <param name="RealEco">0-Normal Eco ; 1-Real Eco</param>
        Default Public ReadOnly Property Price(RealEco As Boolean) As Integer
            Get
                If RealEco Then
                    Return PricePerPartRealEco
                Else
                    Return PricePerPartNormal
                End If
            End Get
        End Property
        Public Sub New()

        End Sub
        Friend Sub New(id As Integer, localename As String, neededformaintkind As Enums.MaintenanceKind, partsperton As Integer, priceperpartnormal As Integer, priceperpartrealeco As Integer)
            Me.ID = id
            Me.LocaleName = localename
            Me.NeededForMaintenanceKind = neededformaintkind
            Me.PartsPerTon = partsperton
            Me.PricePerPartNormal = priceperpartnormal
            Me.PricePerPartRealEco = priceperpartrealeco
        End Sub
    End Class
    ''' <summary>
    ''' Represents a Sparepart Provider in a CompanyCity
    ''' </summary>
    Public Class SparePartProvider
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property CompanyCity As CompanyCity
        ''' <summary>
        ''' The Price for the current Storage (Normal Eco)
        ''' </summary>
        Public ReadOnly Property PriceNormal As Integer
        ''' <summary>
        ''' The Price for the current Storage (Real Eco)
        ''' </summary>
        Public ReadOnly Property PriceRealEco As Integer
        ''' <summary>
        ''' The current storage (only normal tons !)
        ''' </summary>
        Public ReadOnly Property CurrentStorage As Integer

        ''' <summary>
        ''' Gets the price for Normal or RealEco Tonnes
        ''' </summary>
        ''' <param name="RealEco">0-Normal Eco; 1-Real Eco</param>
        Default Public ReadOnly Property Price(RealEco As Boolean) As Integer
            Get
                If Not RealEco Then
                    Return PriceNormal
                Else
                    Return PriceRealEco
                End If
            End Get
        End Property
        Public Overrides Function ToString() As String
            Return String.Format("{0} ({1}) | {2} t", CompanyCity, CompanyCity.Map.ShortName, CurrentStorage)
        End Function
        Public Sub New()

        End Sub
        Friend Sub New(ID As Integer, companyCity As CompanyCity, pricenormal As Integer, pricerealeco As Integer, currentstorage As Integer)
            Me.ID = ID
            Me.CompanyCity = companyCity
            Me.PriceNormal = pricenormal
            Me.PriceRealEco = pricerealeco
            Me.CurrentStorage = currentstorage
        End Sub
    End Class

End Namespace
