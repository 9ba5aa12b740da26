' Read-only summary of one task: its ID, state, start, destination and freight as plain strings,
' plus screenshot and deduction values. Values are set through the Friend constructor; the public
' parameterless one leaves each at its default.
Namespace Objects.Speditions

    Public Class PartialTaskInfo
#Region "general"
        Public ReadOnly Property ID As Integer
        Public ReadOnly Property VisibleID As String
            Get
                ' Formats ID with the current culture's group separators and turns any '.' or ','
                ' into an apostrophe, so 1234567 becomes "#1'234'567". N0 drops decimals.
                Return "#" & ID.ToString("N0").Replace(".", "'").Replace(",", "'")
            End Get
        End Property
#End Region
#Region "Task Info"
        Public ReadOnly Property State As Enums.TaskState
        Public ReadOnly Property Start As String
        Public ReadOnly Property Dest As String
        Public ReadOnly Property Freight As String
#End Region
        Public ReadOnly Property HasScreenshot As Integer
        Public ReadOnly Property IsDeductable As Boolean
        Public ReadOnly Property DDCleaned As Boolean
        Friend Sub New(ByVal id As Integer, ByVal state As Enums.TaskState, ByVal start As String, ByVal dest As String, ByVal freight As String, ByVal hasScreenshot As Integer, ByVal deductable As Boolean, ByVal ddcleaned As Boolean)
            Me.ID = id
            Me.State = state
            Me.Start = start
            Me.Dest = dest
            Me.Freight = freight
            Me.HasScreenshot = hasScreenshot
            Me.IsDeductable = deductable
            Me.DDCleaned = ddcleaned
        End Sub
        ''' <summary>
        ''' Leaves State at 0, which is InDrive rather than NotAvaliable, and leaves the strings as
        ''' Nothing.
        ''' </summary>
        Public Sub New()
        End Sub
    End Class

End Namespace
