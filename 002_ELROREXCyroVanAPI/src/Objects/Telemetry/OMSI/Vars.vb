' Holds one snapshot of vehicle telemetry as a flat set of nullable Double properties with no
' logic of its own, so every value, flags and counters included, is a number that stays Nothing
' until something assigns it.
Namespace Objects.Telemetry.OMSI
    Public Class Vars
        ''' <summary>
        ''' Using Double? lets a caller tell a value that was never set apart from a real reading of
        ''' zero.
        ''' </summary>
        Public Property Velocity As Double?
        Public Property Cabinair_Temp As Double?
        Public Property humans_count As Double?
        Public Property schedule_active As Double?

        Public Property tank_percent As Double?

        Public Property haltewunschlampe As Double?

        ''' <summary>
        ''' The entry properties run from 0 to 7 while the door speed properties below stop at 5, so
        ''' the two groups cannot be matched one to one by index.
        ''' </summary>
        Public Property PAX_Entry0_Open As Double?
        Public Property PAX_Entry1_Open As Double?
        Public Property PAX_Entry2_Open As Double?
        Public Property PAX_Entry3_Open As Double?
        Public Property PAX_Entry4_Open As Double?
        Public Property PAX_Entry5_Open As Double?
        Public Property PAX_Entry6_Open As Double?
        Public Property PAX_Entry7_Open As Double?

        Public Property antrieb_last_geschwindigkeit As Double?

        'Lichttest
        Public Property LichtLV_Defekt As Double?
        Public Property LichtRV_Defekt As Double?
        Public Property LichtLH_Defekt As Double?
        Public Property LichtRH_Defekt As Double?

        Public Property BlinkerL_Defekt As Double?
        Public Property BlinkerR_Defekt As Double?

        'Tueren
        Public Property doorSpeed_0 As Double? 'Tuer 1
        Public Property doorSpeed_1 As Double? 'Tuer 2
        Public Property doorSpeed_2 As Double? 'Tuer 3
        Public Property doorSpeed_3 As Double? 'Tuer 4
        Public Property doorSpeed_4 As Double? 'Tuer 5
        Public Property doorSpeed_5 As Double? 'Tuer 6

        'Scheibenwischer
        Public Property Scheibenwischer_Defekt As Double?

        Public Property elec_failure_general As Double?
        Public Property engine_failure_general As Double?
        Public Property antrieb_failure_general As Double?

        Public Property Heizung_Defekt As Double?

        Public Property kmcounter_km As Double?
        Public Property kmcounter_m As Double?

        ''' <summary>
        ''' Line, route and terminus values are also Double?, so a caller that needs whole numbers
        ''' has to convert them.
        ''' </summary>
        Public Property IBIS_LinieKurs As Double?
        Public Property IBIS_Linie_Suffix As Double?
        Public Property IBIS_Route As Double?
        Public Property IBIS_TerminusCode As Double?

        Public Property AFR4_Linie As Double?
        Public Property AFR4_Route As Double?
        Public Property AFR4_Linie_intern As Double?

        Public Property RBL_LinieSuffix As Double?
        Public Property RBL_Route As Double?
        Public Property RBL_TerminusCode As Double?
    End Class
End Namespace
