' Describes a scheduled tour with an identifier, a line, a tour label, a user-permission flag and
' flags for the days and day types it runs on. The internal constructor sets every value and
' read-only properties expose them, so code outside the assembly can only read an instance. The
' parameterless constructor yields an instance with every flag False.
Namespace Objects.OMSI
    Public Class Tour
        Private _ID As Integer
        Private _Line As String
        Private _Tour As String
        ''' <summary>
        ''' Stored only; nothing in this class enforces the permission it records.
        ''' </summary>
        Private _isUserAllowed As Boolean
        ''' <summary>
        ''' One flag per weekday. No rule requires any of them to be True, so a tour with all seven
        ''' False is accepted.
        ''' </summary>
        Private _Monday As Boolean
        Private _Tuesday As Boolean
        Private _Wednesday As Boolean
        Private _Thursday As Boolean
        Private _Friday As Boolean
        Private _Saturday As Boolean
        Private _Sunday As Boolean
        ''' <summary>
        ''' HolidayDay, School and Holidays are independent flags; the class does not check them
        ''' against each other or against the weekday flags.
        ''' </summary>
        Private _HolidayDay As Boolean
        Private _School As Boolean
        Private _Holidays As Boolean

        Public ReadOnly Property ID As Integer
            Get
                Return _ID
            End Get
        End Property

        Public ReadOnly Property Line As String
            Get
                Return _Line
            End Get
        End Property

        ''' <summary>
        ''' dho returns the value given as the Tour constructor argument; there is no property named
        ''' Tour.
        ''' </summary>
        Public ReadOnly Property dho As String
            Get
                Return _Tour
            End Get
        End Property

        Public ReadOnly Property isUserAllowed As Boolean
            Get
                Return _isUserAllowed
            End Get
        End Property

        Public ReadOnly Property Monday As Boolean
            Get
                Return _Monday
            End Get
        End Property

        Public ReadOnly Property Tuesday As Boolean
            Get
                Return _Tuesday
            End Get
        End Property

        Public ReadOnly Property Wednesday As Boolean
            Get
                Return _Wednesday
            End Get
        End Property

        Public ReadOnly Property Thursday As Boolean
            Get
                Return _Thursday
            End Get
        End Property

        Public ReadOnly Property Friday As Boolean
            Get
                Return _Friday
            End Get
        End Property

        Public ReadOnly Property Saturday As Boolean
            Get
                Return _Saturday
            End Get
        End Property

        Public ReadOnly Property Sunday As Boolean
            Get
                Return _Sunday
            End Get
        End Property

        Public ReadOnly Property HolidayDay As Boolean
            Get
                Return _HolidayDay
            End Get
        End Property

        Public ReadOnly Property School As Boolean
            Get
                Return _School
            End Get
        End Property

        Public ReadOnly Property Holidays As Boolean
            Get
                Return _Holidays
            End Get
        End Property

        Public Sub New()

        End Sub

        ''' <summary>
        ''' The ten Boolean arguments follow a fixed positional order: Monday through Sunday, then
        ''' HolidayDay, School and Holidays. Swapping two of them still compiles, so named arguments
        ''' help callers keep them straight.
        ''' </summary>
        Friend Sub New(ByVal id As Integer, ByVal Line As String, ByVal Tour As String, ByVal isUserAllowed As Boolean, ByVal Monday As Boolean, ByVal Tuesday As Boolean, ByVal Wednesday As Boolean, ByVal Thursday As Boolean, ByVal Friday As Boolean, ByVal Saturday As Boolean, ByVal Sunday As Boolean, ByVal HolidayDay As Boolean, ByVal School As Boolean, ByVal Holidays As Boolean)
            _ID = id
            _Line = Line
            _Tour = Tour
            _isUserAllowed = isUserAllowed
            _Monday = Monday
            _Tuesday = Tuesday
            _Wednesday = Wednesday
            _Thursday = Thursday
            _Friday = Friday
            _Saturday = Saturday
            _Sunday = Sunday
            _HolidayDay = HolidayDay
            _School = School
            _Holidays = Holidays
        End Sub
    End Class
End Namespace
