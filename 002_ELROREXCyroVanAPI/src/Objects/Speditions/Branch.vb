' Read-only branch record holding a city, a capacity (Size) and a current TruckCount. Values are
' filled through the Friend constructor, and two branches are compared by ID alone.
Imports ELROREX.CyroVan.API.Objects.Maps

Namespace Objects.Speditions
    Public Class Branch
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property City As City
        Public ReadOnly Property Size As Integer
        Public ReadOnly Property TruckCount As Integer
        Public ReadOnly Property Comment As String
        ''' <summary>
        ''' True only while Size exceeds TruckCount, so Size 5 with 5 trucks gives False.
        ''' </summary>
        Public ReadOnly Property IsNotFull As Boolean
            Get
                Return (Size > TruckCount)
            End Get
        End Property

        Public Sub New()
        End Sub

        Friend Sub New(ByVal id As Integer, _City As City, Size As Integer, TruckCount As Integer, ByVal comment As String)
            Me.ID = id
            Me.City = _City
            Me.Size = Size
            Me.TruckCount = TruckCount
            Me._Comment = comment
        End Sub

        ''' <summary>
        ''' Two branches are equal whenever their IDs match, whatever their City or counts.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean
            If (TypeOf (obj) Is Branch) Then Return CType(obj, Branch).ID = ID Else Return False
        End Function
    End Class
End Namespace
