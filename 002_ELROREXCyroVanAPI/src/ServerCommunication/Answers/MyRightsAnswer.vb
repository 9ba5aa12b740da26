' Turns a server answer into the caller's permission set and rank details. The server-comm
' constructor reads positional arguments: a JSON key/value permission set, then the system admin
' rank and the rank name. A PlusUntil date and a JSON original Spedition follow only when the list
' reaches four or five entries. HasRight looks keys up in the parsed set.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects.Speditions
Imports ELROREX.CyroVan.API.Helpers
Imports ELROREX.CyroVan.API.ServerCommunication.Helper

Namespace ServerCommunication.Answers

    Public Class MyRightsAnswer
        Inherits GenericAnswer
        ''' <summary>
        ''' Stays Nothing after the GenericState constructor or an answer without arguments, so
        ''' HasRight then returns False for every key.
        ''' </summary>
        Private v_permissions As JSONKeyValue
        Public Function HasRight(key As String) As Boolean
            If v_permissions IsNot Nothing Then
                Return v_permissions.GetValue(Of Boolean)(key)
            Else
                Return False
            End If
        End Function

        Private Shared ReadOnly Log As NLog.Logger = NLog.LogManager.GetCurrentClassLogger
        Public ReadOnly Property SystemAdminRank As Integer
        Public ReadOnly Property OriginalSpedition As Spedition
        Public ReadOnly Property RankName As String
        Public ReadOnly Property PlusUntil As Date

        Friend Sub New(ByVal SC As ServerComm)
            MyBase.New(SC)
            If SC.SA IsNot Nothing Then
                If SC.SA.Arguments.Count > 0 Then
                    v_permissions = JSONManagement.FromJSON(Of JSONKeyValue)(SC.SA.Arguments(0).ToString)
                    _SystemAdminRank = SC.SA.Arguments(1)
                    _RankName = SC.SA.Arguments(2).ToString
                    ' With only three arguments, PlusUntil keeps Date's default value.
                    If SC.SA.Arguments.Count > 3 Then _PlusUntil = SC.SA.Arguments(3)
                    If SC.SA.Arguments.Count > 4 Then
                        _OriginalSpedition = JSONManagement.FromJSON(Of Spedition)(SC.SA.Arguments(4).ToString)
                    End If
                End If
            End If
        End Sub
        Friend Sub New(ByVal state As GenericState)
            MyBase.New(state)
        End Sub
    End Class
End Namespace
