' Holds one report filed against a CompanyCity: who reported it, the reason given and its current
' state. Equality, hashing and ordering all look only at the reported CompanyCity, so two reports
' of the same CompanyCity count as equal whatever their ID, reporter, reason or state.
Namespace Objects.Maps
    Public Class ReportedCompanyCity
        Implements IComparable

        Public ReadOnly Property ID As Integer
        Public ReadOnly Property CompanyCity As CompanyCity

        Public ReadOnly Property ReportedBy As Users.User

        Public ReadOnly Property Reason As String

        Public ReadOnly Property State As Enums.ReportedCompanyCityState

        ''' <summary>
        ''' Only this Friend constructor fills the properties. The public parameterless one leaves
        ''' CompanyCity as Nothing, but Equals, GetHashCode and CompareTo all need it set.
        ''' </summary>
        Friend Sub New(id As Integer, CompanyCity As CompanyCity, ReportedBy As Users.User, Reason As String, state As Enums.ReportedCompanyCityState)
            Me.ID = id
            Me.CompanyCity = CompanyCity
            Me.ReportedBy = ReportedBy
            Me.Reason = Reason
            Me.State = state
        End Sub

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Any argument that is not a ReportedCompanyCity, including Nothing, gives False.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean
            If TypeOf obj Is ReportedCompanyCity Then
                Return (CType(obj, ReportedCompanyCity)).CompanyCity.Equals(Me.CompanyCity)
            End If
            Return False
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return CompanyCity.GetHashCode()
        End Function

        ''' <summary>
        ''' The argument's CompanyCity is compared against this one, the reverse of the usual order.
        ''' A sort therefore puts reports in the opposite of CompanyCity's own order. An argument of
        ''' any other type counts as equal (0).
        ''' </summary>
        Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
            If TypeOf obj Is ReportedCompanyCity Then
                Return (CType(obj, ReportedCompanyCity)).CompanyCity.CompareTo(Me.CompanyCity)
            End If
            Return 0
        End Function
    End Class
End Namespace
