' Carries per-user aggregates for the ETS and ATS groups, plus a LongTaskCount. Each group has a
' value sum, a second sum (ETSKMSum, ATSMiSum) and a task count. All seven are mutable Integer
' properties that the Friend constructor fills in one go, so each sum is limited to 2,147,483,647.
Namespace Objects.Users
    Public Class UserFairnessStanding

        Public Property ETSValueSum As Integer
        Public Property ETSKMSum As Integer
        Public Property ETSTaskCount As Integer
        Public Property ATSValueSum As Integer
        Public Property ATSMiSum As Integer
        Public Property ATSTaskCount As Integer
        Public Property LongTaskCount As Integer

        Public Sub New()
        End Sub

        Friend Sub New(ETSValueSum As Integer, ETSKMSum As Integer, ETSTaskCount As Integer, ATSValueSum As Integer, ATSMiSum As Integer, ATSTaskCount As Integer, LongTaskCount As Integer)
            Me.ETSValueSum = ETSValueSum
            Me.ETSKMSum = ETSKMSum
            Me.ETSTaskCount = ETSTaskCount
            Me.ATSValueSum = ATSValueSum
            Me.ATSMiSum = ATSMiSum
            Me.ATSTaskCount = ATSTaskCount
            Me.LongTaskCount = LongTaskCount
        End Sub
    End Class
End Namespace
