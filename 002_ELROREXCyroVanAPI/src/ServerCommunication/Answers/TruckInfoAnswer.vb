' Describes a truck from a reply: its type at argument 0, whether it is in a branch at argument 1,
' and the truck itself at argument 2.
Imports ELROREX.CyroVan.API.Objects.Speditions
Imports ELROREX.CyroVan.API.ServerCommunication.Helper

Namespace ServerCommunication.Answers
Public Class TruckInfoAnswer
    Inherits GenericAnswer

    Public ReadOnly Property Truck As Truck
    Public ReadOnly Property Trucktype As TruckType
    Public ReadOnly Property TruckInBranch As Boolean
    Public Sub New(SC As ServerComm)
        MyBase.New(SC)
        Me._Trucktype = GetArgument(Of TruckType)(0)
        Me._TruckInBranch = GetArgument(Of Boolean)(1)
        ' Argument 2 is read only when the truck is in a branch; otherwise Truck stays Nothing.
        If Me.TruckInBranch = True Then Me._Truck = GetArgument(Of Truck)(2)

    End Sub

    Public Sub New(state As Enums.GenericState)
        MyBase.New(state)
    End Sub
End Class
End Namespace
