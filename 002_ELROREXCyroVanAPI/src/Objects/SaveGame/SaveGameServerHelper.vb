Imports ELROREX.CyroVan.API.Objects.Maps

Namespace Objects.SaveGame
''' <summary>
''' This is a Kick off Object for Helping with Save Game Loading
''' </summary>
Public Class SaveGameServerHelper
    ''' <summary>
    ''' This is a List of All Random Generated Citys (NOT SPEDITION HUB!)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Cities As List(Of City)
    ''' <summary>
    ''' This is a List of ALL companys
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property Companies As List(Of Company)
    ''' <summary>
    ''' This is a List of ALL Freights
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property Freights As List(Of Freight)

    ''' <summary>
    ''' This is a list of Every Spedition Colorset.
    ''' Item1 = Customized Color 1 (NOT HEX)
    ''' Item2 = Customized Color 2 (NOT HEX)
    ''' Item3 = Livery Color 1 (NOT HEX)
    ''' Item4 = Livery Color 2 (NOT HEX)
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property SpeditionColorCollections As List(Of Tuple(Of String, String, String, String))

    Friend Sub New(Cities As List(Of City), companies As List(Of Company), Freights As List(Of Freight), SpeditionColorCollections As List(Of Tuple(Of String, String, String, String)))
        Me.Cities = Cities
        Me.Companies = companies
        Me.Freights = Freights
        Me.SpeditionColorCollections = SpeditionColorCollections
    End Sub

    Public Sub New()

    End Sub
End Class
End Namespace
