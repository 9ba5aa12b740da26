' Describes a freight by ID, name, TSID and game, and derives a prefixed identifier from TSID.
Namespace Objects.Maps
    Public Class Freight
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property Name As String
        Public ReadOnly Property TSID As String
        Public ReadOnly Property SGMTSID As String
            Get
                ' Prefixes TSID with "cargo.", so "apples" becomes "cargo.apples"; a missing TSID
                ' stays Nothing.
                If TSID Is Nothing Then Return Nothing Else Return "cargo." & TSID
            End Get
        End Property

        Public ReadOnly Property Game As String

        Public Sub New()

        End Sub

        Friend Sub New(id As Integer, name As String, tsid As String, Game As String)
            _ID = id
            _Name = name
            _TSID = tsid
            _Game = Game
        End Sub
    End Class
End Namespace
