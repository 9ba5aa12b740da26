Namespace Objects.Telemetry.OMSI
''' <summary>
''' Provides access to OMSI related string variables</summary>
Public Class StringVars
    ''' <summary>
    ''' Current OMSI Route/Line</summary>
    Public Property Almex_route As String
    ''' <summary>
    ''' Cabin, Used Stop</summary>
    Public Property innenanz_hst As String
    ''' <summary>
    ''' Displayed Line</summary>
    Public Property almex_s_versp As String
    ''' <summary>
    ''' Target Line</summary>
    Public Property almex_s_ziel1 As String
    ''' <summary>
    ''' Alternate Target Line</summary>
    Public Property almex_s_ziel2 As String
    ''' <summary>
    ''' Cabin, Displayed Stop</summary>
    Public Property almex_s_hst1 As String
    ''' <summary>
    ''' Displayed Line</summary>
    Public Property almex_ints_linie As String
    ''' <summary>
    ''' Delay bus server</summary>
    Public Property atron_D_aktdelay_omsi2 As String
    ''' <summary>
    ''' Time Adjusted Ride Time</summary>
    Public Property atron_D_aktend As String
    ''' <summary>
    ''' Cabin, Use Stop</summary>
    Public Property atron_D_stop As String
    ''' <summary>
    ''' Displayed Stop</summary>
    Public Property clever_LED_stopname As String
    ''' <summary>
    ''' Display of status data</summary>
    Public Property cockpit_temperatur As String
    ''' <summary>
    ''' Cabin, Used Stop</summary>
    Public Property efad_dstop_omsi2 As String

    ''' <summary>
    ''' Time</summary>
    Public Property efad_duhrzeit As String
    ''' <summary>
    ''' Displayed destination</summary>
    Public Property efad_dziel As String
    ''' <summary>
    ''' Cabin, Displayed Stop</summary>
    Public Property eurofare_busstop_name As String
    ''' <summary>
    ''' Delay</summary>
    Public Property eurofare_delay As String
    ''' <summary>
    ''' Next destination</summary>
    Public Property eurofare_terminus_name As String
    ''' <summary>
    ''' Cabin, File Name Schedule</summary>
    Public Property file_schedule As String
    ''' <summary>
    ''' Cabin, Time</summary>
    Public Property IBIS As String
    ''' <summary>
    ''' Cabin, Current Stop</summary>
    Public Property IBIS_busstop_name As String
    ''' <summary>
    ''' Cabin, Back Line</summary>
    Public Property IBIS_Complex_Line As String
    ''' <summary>
    ''' Cabin, Early</summary>
    Public Property IBIS_Delay_gruen As String
    ''' <summary>
    ''' Cabin, Late</summary>
    Public Property IBIS_Delay_rot As String
    ''' <summary>
    ''' Cabin, Delay Minutes</summary>
    Public Property IBIS_Delay_min As String
    ''' <summary>
    ''' Cabin, Delay Seconds</summary>
    Public Property IBIS_Delay_sec As String
    ''' <summary>
    ''' Cabin, Delay State</summary>
    Public Property IBIS_Delay_state As String
    ''' <summary>
    ''' Cabin, next stop</summary>
    Public Property IBIS_Haltestelle_name As String
    ''' <summary>
    ''' Cabin, Displayed Stop</summary>
    Public Property IBIS_stop1_Cabin As String
    ''' <summary>
    ''' Cabin, Displayed Destination</summary>
    Public Property IBIS_terminus_name As String
    ''' <summary>
    ''' Displayed Delay</summary>
    Public Property ibox_delay As String
    ''' <summary>
    ''' Displayed Destination first Line</summary>
    Public Property Matrix_TerminusL1 As String
    ''' <summary>
    ''' Displayed Destination second Line</summary>
    Public Property Matrix_TerminusL2 As String
    ''' <summary>
    ''' Cabin, Current Stop</summary>
    Public Property optima_busstop_name As String
    ''' <summary>
    ''' Displayed Delay</summary>
    Public Property optima_delay As String
    ''' <summary>
    ''' Displayed Destination</summary>
    Public Property optima_terminus_name As String
    Public Property string_delay_red As String
    Public Property string_delay_yellow As String
    Public Property string_dest As String
    Public Property string_stop1 As String
    Public Property Zielzeile2 As String
    ''' <summary>
    ''' Displayed Stop</summary>
    Public Property ident As String
    Public Property yard As String
    Public Property act_busstop As String
    Public Property Faremaster_Delay_min As String
    Public Property Faremaster_Delay_sec As String
    Public Property Faremaster_Delay_state As String
    Public Property Faremaster_Stop2 As String

    Public Property AFR4_Haltestelle_0 As String
    Public Property AFR4_Haltestelle_0_o As String

    Public Property AFR4_Display_Text As String

    Public Property RBL_HST_7 As String
End Class
End Namespace
