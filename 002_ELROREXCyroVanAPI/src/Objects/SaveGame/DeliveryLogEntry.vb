' Builds a read-only delivery record from a save-game part of class delivery_log_entry by reading
' fixed positions of its params array. Source and destination are quoted dotted identifiers that
' give company and city. Cargo, value, distance, damage and mass come from later positions.
Imports System.Globalization
Imports ELROREX.CyroVan.API.Objects.SaveGame

Namespace Objects.SaveGame
''' <summary>
''' Lieferung abgeschlossen
''' </summary>
Public Structure DeliveryLogEntry
    Public ReadOnly Property sourcecity As String
    Public ReadOnly Property sourcecompany As String
    Public ReadOnly Property destinationcity As String
    Public ReadOnly Property destinationcompany As String
    Public ReadOnly Property cargo As String
    Public ReadOnly Property value As Long
    Public ReadOnly Property distance As Long
    Public ReadOnly Property damage As Double
    Public ReadOnly Property mass As Long

    Public Sub New(ByRef Part As SIIPart)
        If Part.ClassType <> "delivery_log_entry" Then
            Throw New ArgumentException("Part is of type """ & Part.ClassType & """, expected ""delivery_log_entry"".")
        End If

        Dim rawSourceCompany = Part.Variables("params").Array(1)
        Dim rawDestinationCompany = Part.Variables("params").Array(2)

        ' Two quote characters mean an empty entry, and then city and company stay Nothing;
        ' otherwise "x.y.firm.town" yields company "firm" (index 2) and city "town" (index 3).
        If Not rawSourceCompany = """""" Then
            _sourcecity = rawSourceCompany.Replace("""", "").Split("."c)(3)
            _sourcecompany = rawSourceCompany.Replace("""", "").Split("."c)(2)
        End If
        If Not rawDestinationCompany = """""" Then
            _destinationcity = rawDestinationCompany.Replace("""", "").Split("."c)(3)
            _destinationcompany = rawDestinationCompany.Replace("""", "").Split("."c)(2)
        End If
        _cargo = Part.Variables("params").Array(3).Replace("""", "")
        _value = CLng(Part.Variables("params").Array(5))
        _distance = CLng(Part.Variables("params").Array(6))
        Try
            ' The en-US culture makes the dot the decimal separator whatever the machine culture
            ' is; if parsing fails, damage stays 0.
            _damage = Double.Parse(Part.Variables("params").Array(7).Replace("""", ""), New CultureInfo("en-US"))
        Catch
        End Try
        ' Mass exists only when params has more than 22 entries; the text before the first dot is
        ' kept, so "1234.5" becomes 1234, and otherwise mass stays 0.
        If Part.Variables("params").Array.Length > 22 Then _mass = CLng(Part.Variables("params").Array(22).Replace("""", "").Split("."c)(0))

    End Sub
End Structure
End Namespace
