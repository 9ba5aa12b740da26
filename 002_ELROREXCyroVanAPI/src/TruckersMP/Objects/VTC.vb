' A player's VTC membership: id, name, tag and member id.
Namespace TruckersMP.Objects
Public Structure VTC
    Public id As Integer
    Public name As String
    Public tag As String

    Public inVTC As Boolean
    Public memberID As Integer
End Structure
End Namespace
