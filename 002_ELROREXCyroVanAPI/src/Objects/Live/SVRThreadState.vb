' Reports progress of a server-side worker: main text, sub step, extra info, current and maximum
' counters, and the time of the last change. The private fields carry JsonProperty and the public
' properties JsonIgnore, so Newtonsoft.Json reads and writes the fields under those names, even
' though the setters are Friend. Every Friend setter stamps LastUpdate with Date.Now. Finished
' turns true after ten minutes without an update or once it is set explicitly. ToString gives a
' one-line summary.
Imports Newtonsoft.Json

Namespace Objects.Live
    Public Class SVRThreadState
        <JsonProperty("Text")>
        Private _Text As String
        <JsonProperty("SubProgress")>
        Private _SubProgress As String
        <JsonProperty("InfoProgress")>
        Private _InfoProgress As String
        <JsonProperty("LastUpdate")>
        Private _LastUpdate As Date
        <JsonProperty("CurrentProgress")>
        Private _CurrentProgress As Integer
        <JsonProperty("MaxProgress")>
        Private _MaxProgress As Integer

        ''' <summary>
        ''' Has no JsonProperty, and Newtonsoft.Json skips private fields by default, so a
        ''' deserialised copy has this False and its Finished depends only on age.
        ''' </summary>
        Private Remove As Boolean

#Region "Propertys"
        <JsonIgnore()>
        Public Property Text As String
            Get
                Return Me._Text
            End Get
            Friend Set(value As String)
                Me._Text = value
                Me._LastUpdate = Date.Now
            End Set
        End Property
        <JsonIgnore()>
        Public Property SubProgress As String
            Get
                Return Me._SubProgress
            End Get
            Friend Set(value As String)
                ' A new sub step clears counters and info so values from the previous step are not
                ' shown with it.
                Me._MaxProgress = 0
                Me._CurrentProgress = 0
                Me._SubProgress = value
                Me._InfoProgress = ""
                Me._LastUpdate = Date.Now
            End Set
        End Property
        <JsonIgnore()>
        Public Property InfoProgress As String
            Get
                Return Me._InfoProgress
            End Get
            Friend Set(value As String)
                Me._InfoProgress = value
                Me._LastUpdate = Date.Now
            End Set
        End Property
        <JsonIgnore()> 'JSON Name: LastUpdate
        Public ReadOnly Property LastUpdate As Date
            Get
                Return Me._LastUpdate
            End Get
        End Property
        <JsonIgnore()>
        Public Property CurrentProgress As Integer
            Get
                Return Me._CurrentProgress
            End Get
            Friend Set(value As Integer)
                Me._CurrentProgress = value
                Me._LastUpdate = Date.Now
            End Set
        End Property
        <JsonIgnore()>
        Public Property MaxProgress As Integer
            Get
                Return Me._MaxProgress
            End Get
            Friend Set(value As Integer)
                ' Resets CurrentProgress, so set MaxProgress before CurrentProgress: setting
                ' current 5 then max 10 shows 0/10.
                Me._CurrentProgress = 0
                Me._MaxProgress = value
                Me._LastUpdate = Date.Now
            End Set
        End Property
        <JsonIgnore()>
        Public Property Finished As Boolean
            Get
                ' Age check comes first; for example, a last update 11 minutes ago gives True even
                ' when Remove is False, whereas ToRemove reports only the flag.
                If (Date.Now - Me.LastUpdate).TotalMinutes > 10 Then Return True
                Return Remove
            End Get
            Friend Set(value As Boolean)
                Me.Remove = value
            End Set
        End Property
        <JsonIgnore()>
        Public ReadOnly Property ToRemove As Boolean
            Get
                Return Me.Remove
            End Get
        End Property
#End Region

        Public Sub New()
        End Sub
        ''' <summary>
        ''' InfoProgress stays Nothing here; VB string comparison treats Nothing like "", so
        ''' ToString handles it as empty.
        ''' </summary>
        Friend Sub New(text As String, Optional subprocess As String = "", Optional MaxProgress As Integer = 0)
            Me._Text = text
            Me._LastUpdate = Date.Now
            Me._SubProgress = subprocess
            Me._MaxProgress = MaxProgress
        End Sub


        Public Overrides Function ToString() As String
            ' Examples: Text "Import", sub step "Users", info "file 2", 3 of 10 gives "Import:
            ' Users (file 2, 3/10)"; with max 0 it gives "Import: Users (file 2)"; with no info
            ' and max 0 it gives "Import: Users".
            Return Me._Text & If(Me._SubProgress <> "", ": " & Me._SubProgress, "") & If(Me._MaxProgress > 0 OrElse Me._InfoProgress <> "", " (" & If(Me._InfoProgress <> "", Me._InfoProgress & If(Me._MaxProgress > 0, ", ", ""), "") & If(Me._MaxProgress > 0, Me._CurrentProgress & "/" & Me._MaxProgress, "") & ")", "")
        End Function
    End Class
End Namespace
