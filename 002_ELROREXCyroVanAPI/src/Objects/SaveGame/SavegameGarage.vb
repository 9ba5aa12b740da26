' Defines a freight trailer value whose hash and display text combine its variant and definition,
' and a garage built from a save-game part of class garage. The garage rejects any other class
' type and takes its status from the part's status variable as an integer.
Imports ELROREX.CyroVan.API.Objects.SaveGame

Namespace Objects.SaveGame

Public Structure FreightTrailer
    Public trailer_variant As String
    Public trailer_definition As String
    Public units_count As Integer

    Public Overrides Function GetHashCode() As Integer
        ' units_count is left out, so trailers that differ only in count get the same hash.
        Return trailer_variant.GetHashCode() Xor trailer_definition.GetHashCode()
    End Function

    Public Overrides Function ToString() As String
        Return trailer_variant & " (" & trailer_definition & ")"
    End Function
End Structure

''' <summary>
''' Firmen-Garage
''' </summary>
Public Structure Garage
    Public ReadOnly Property city As String
    Public ReadOnly Property vehicles As List(Of String)
    Public ReadOnly Property trailers As List(Of Trailer)
    Public ReadOnly Property status As Integer

    Public Sub New(ByRef Part As SIIPart)
        If Part.ClassType <> "garage" Then Throw New ArgumentException("Part is of type """ & Part.ClassType & """, expected ""garage"".")

        Dim LastIndex = Part.ClassName.Replace("garage.", "")

        _status = CInt(Part.Variables("status").Value)
    End Sub
End Structure
End Namespace
