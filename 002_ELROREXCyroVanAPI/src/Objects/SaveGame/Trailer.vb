Imports System.Text.RegularExpressions

Namespace Objects.SaveGame
''' <summary>
''' This object hold all the Data of the Trailer.
''' </summary>
Public Structure Trailer
    ''' <summary>
    ''' Is the Trailertype (T_Box_A, T_Cargo_Door, T_Box_A...)
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property id As String

    ''' <summary>
    ''' This is the slave trailer of this Trailer.
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property slaveTrailer As String

    ''' <summary>
    ''' This is responsible for show if the Trailer is NOT in Company.
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property isPrivate As Boolean

    ''' <summary>
    ''' This Value represent the Trailer Milage.
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property odometer As Long

    ''' <summary>
    ''' This is the Trailer License Plate
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property license_plate As String

    ''' <summary>
    ''' Read only accsess to the Plaintext LCP.
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property D_LicensePlate As String
        Get
            Return Regex.Replace(license_plate.Split("|"c)(0), "<[^>]*>", "")
        End Get
    End Property

    Sub New(ByRef Part As SIIPart)

        If Not Part.ClassType = "trailer" Then Throw New ArgumentException($"Part is of type ""{Part.ClassType}"", expected ""trailer"".")
        _id = Part.ClassName
        _slaveTrailer = Part.Variables("slave_trailer").Value
        _isPrivate = CBool(Part.Variables("is_private").Value)
        _odometer = CLng(Part.Variables("odometer").Value)
        _license_plate = Part.Variables("license_plate").Value
    End Sub
End Structure

End Namespace
