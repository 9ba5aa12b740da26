' Holds one company's city and name, plus its job offers both as strings and as an observable
' JobOfferData collection.
Imports ELROREX.CyroVan.API.Objects.SaveGame

Namespace Objects.SaveGame
''' <summary>
''' Firma im Spiel
''' </summary>
Public Class CompanyData
    Public city As String
    Public company As String
    Public jobofferStrings As List(Of String)
    Public joboffers As ObjectModel.ObservableCollection(Of JobOfferData)
End Class
End Namespace
