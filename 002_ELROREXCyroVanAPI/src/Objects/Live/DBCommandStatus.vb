' Records the state of a command: its text, its parameters, a status string, and the times it
' started and last changed. JSON attributes sit on the private backing fields while the public
' wrappers are ignored, so serialization captures the raw state. Each Friend setter stamps
' _LastUpdate with the local time, so LastUpdate tracks the latest change. BBCodeCommand and
' CharState derive display forms from the current values.
Imports Newtonsoft.Json

Namespace Objects.Live
Public Class DBCommandStatus
    Public Sub New()
    End Sub

    <JsonProperty("Status")>
    Private _Status As String = "Not Set"

    <JsonProperty("Command")>
    Private _Command As String = ""
    <JsonProperty("Parameters")>
    Private _Parameters As New List(Of KeyValuePair(Of String, Object))

    <JsonProperty("StartDate")>
    Private ReadOnly _StartDate As Date = Date.Now
    <JsonIgnore()>
    Public ReadOnly Property StartDate As Date
        Get
            Return _StartDate
        End Get
    End Property

    <JsonProperty("LastUpdate")>
    Private _LastUpdate As Date = Date.Now
    <JsonIgnore()>
    Public ReadOnly Property LastUpdate As Date
        Get
            Return _LastUpdate
        End Get
    End Property

    ''' <summary>
    ''' Measured against local Date.Now, matching how the stored stamps are taken.
    ''' </summary>
    <JsonIgnore()>
    Public ReadOnly Property StartDateTimeElapsed As TimeSpan
        Get
            Return Date.Now - StartDate
        End Get
    End Property

    <JsonIgnore()>
    Public ReadOnly Property LastUpdateTimeElapsed As TimeSpan
        Get
            Return Date.Now - LastUpdate
        End Get
    End Property

    <JsonIgnore()>
    Public Property Status As String
        Get
            Return _Status
        End Get
        Friend Set(value As String)
            _Status = value
            _LastUpdate = Date.Now
        End Set
    End Property

    <JsonIgnore()>
    Public Property Command As String
        Get
            Return _Command
        End Get
        Friend Set(value As String)
            _Command = value
            _LastUpdate = Date.Now
        End Set
    End Property

    <JsonIgnore()>
    Public Property Parameters As List(Of KeyValuePair(Of String, Object))
        Get
            Return _Parameters
        End Get
        Friend Set(value As List(Of KeyValuePair(Of String, Object)))
            _Parameters = value
            _LastUpdate = Date.Now
        End Set
    End Property

    <JsonIgnore()>
    Public ReadOnly Property BBCodeCommand As String
        Get
            Dim fullCommand As String = Command
            For Each Parameter In Parameters
                ' Each key is replaced wherever it occurs with its value underlined and quoted.
                ' For example, "DELETE @id" with ("@id", 5) becomes "DELETE '[u]5[/u]'".
                ' Replacements run in list order, so a key like "@a" processed before "@ab" also
                ' rewrites part of "@ab".
                fullCommand = fullCommand.Replace(Parameter.Key, "'[u]" & Parameter.Value.ToString & "[/u]'")
            Next
            Return fullCommand
        End Get
    End Property

    ''' <summary>
    ''' Returns "+" for a status containing "Executing" that began more than 30 seconds ago (counted
    ''' from StartDate, not LastUpdate), "|" for a newer one, and "." otherwise. The match is
    ''' case-sensitive.
    ''' </summary>
    Public ReadOnly Property CharState As Char
        Get
            If Status.Contains("Executing") Then
                If (Date.Now - StartDate).TotalSeconds > 30 Then
                    Return "+"c
                End If
            End If
            If Status.Contains("Executing") Then
                Return "|"c
            Else
                Return "."c
            End If
        End Get
    End Property
End Class
End Namespace
