Imports ELROREX.CyroVan.API.Objects.ChatSystem
Imports ELROREX.CyroVan.API.Objects.Users

Namespace Objects.Speditions
''' <summary>
''' This Class represents one Spedition Application
''' </summary>
Public Class Application
    ''' <summary>
    ''' This is the Userobject of the Applicant
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property UserObject As User

    ''' <summary>
    ''' This is the User of the Applicant
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property User As String
        Get
            If UserObject IsNot Nothing Then
                Return UserObject.FormatName
            Else
                Return "USER GELÖSCHT"
            End If
        End Get
    End Property

    ''' <summary>
    ''' This is the Spedition On that he Applies
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property Spedition As Spedition

    ''' <summary>
    ''' this is the Text of the application
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property Text As String

    ''' <summary>
    ''' The current status of the Application
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property Status As Boolean

    ''' <summary>
    ''' This is the ID of the application
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property ID As Integer

    ''' <summary>
    ''' This is the chat of the Application
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property Chat As Chat

    ''' <summary>
    ''' This is a List of all chatmessagesobjects that reference to the application
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property ChatMessages As List(Of ChatMessage)

    Friend Sub New(id As Integer, user As User, spedition As Spedition, text As String, status As Boolean, chat As Chat, messages As List(Of ChatMessage))
        Me.ID = id
        Me.UserObject = user
        Me.Spedition = spedition
        Me.Text = text
        Me.Status = status
        Me.Chat = chat
        Me.ChatMessages = messages
    End Sub

    Public Sub New()

    End Sub
End Class
End Namespace
