' Turns raw OMSI telemetry variables, read from the three variable groups set on an instance, into
' normalized trip values: delay, in-game time, line, route, destination code and text, next stop,
' stop request and odometer. Each derived property probes the fields of several device variants in
' a fixed order and returns the first usable one, so the order of the If checks decides which
' source wins when several are filled. Delay, Line, Route and DestID catch any exception, log it
' and return a neutral default; the other getters have no such guard. Nothing is cached, and every
' read recomputes from the current groups.
Imports ELROREX.CyroVan.API.Objects.Telemetry.ETS
Imports NLog

Namespace Objects.Telemetry.OMSI
    Public Class OMSIData
        Private Shared ReadOnly Log As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' These three groups are read by every derived property below and must be assigned before
        ''' those getters are used.
        ''' </summary>
        Public Property stringvars As StringVars
        Public Property systemvars As SystemVars
        Public Property vars As Vars
        Public Property connected As Boolean
        Public Property paused As Boolean
        Public Property oplFile As String


#Region "Stock Code"
        ''' <summary>
        ''' The result is signed: sources are tried in order, the first non-empty one decides, and
        ''' zero comes back when none is filled or parsing fails.
        ''' </summary>
        Public ReadOnly Property Delay As TimeSpan
            Get
                Try
                    ' Red text counts as negative: the minute part loses its leading "-" and the
                    ' whole span is negated, so "-2:15" gives -135 seconds.
                    If stringvars.IBIS_Delay_rot IsNot Nothing AndAlso Not stringvars.IBIS_Delay_rot = "" Then
                        Return New TimeSpan(0, CInt(stringvars.IBIS_Delay_rot.Split(":")(0).Trim.TrimStart("-")),
                                            CInt(stringvars.IBIS_Delay_rot.Split(":")(1).Trim)).Negate
                    End If
                    ' Green text counts as positive, so "+1:05" gives 65 seconds.
                    If stringvars.IBIS_Delay_gruen IsNot Nothing AndAlso Not stringvars.IBIS_Delay_gruen = "" Then
                        Return New TimeSpan(0, CInt(stringvars.IBIS_Delay_gruen.Split(":")(0).Trim.TrimStart("+")),
                                            CInt(stringvars.IBIS_Delay_gruen.Split(":")(1).Trim))
                    End If
                    ' Minutes and seconds come as separate fields, and a state of "-" negates
                    ' both: 3 and 20 give -200 seconds, while any other state keeps them positive.
                    If stringvars.Faremaster_Delay_state IsNot Nothing AndAlso Not stringvars.Faremaster_Delay_state = "" Then
                        Dim min As Integer = CInt(stringvars.Faremaster_Delay_min)
                        Dim sec As Integer = CInt(stringvars.Faremaster_Delay_sec)
                        Return New TimeSpan(0, min * If(stringvars.Faremaster_Delay_state = "-", -1, 1),
                                            sec * If(stringvars.Faremaster_Delay_state = "-", -1, 1))
                    End If
                    If stringvars.almex_s_versp IsNot Nothing Then
                        ' This placeholder means no delay.
                        If stringvars.almex_s_versp = "--:--" Then Return New TimeSpan(0)
                        Dim min As Integer = CInt(stringvars.almex_s_versp.Split(":"c)(0).Trim)
                        Dim sec As Integer = CInt(stringvars.almex_s_versp.Split(":"c)(1).Trim)
                        ' CInt keeps the minute sign by itself, so only the seconds need it, which
                        ' also covers zero minutes: "-01:30" gives -90 s and "-00:30" gives -30 s.
                        Return New TimeSpan(0, min, sec * If(stringvars.almex_s_versp.Trim.StartsWith("-"), -1, 1))
                    End If

                    If stringvars.AFR4_Display_Text IsNot Nothing Then
                        If stringvars.AFR4_Display_Text = "*****" Then Return New TimeSpan(0)
                        ' The first part is taken as minutes with its sign trimmed off, so "01:30"
                        ' yields 90 seconds before the sign is applied.
                        Dim hour As Integer = CInt(stringvars.AFR4_Display_Text.Split(":"c)(0).Trim.Trim("-"c))
                        Dim sec As Integer = CInt(stringvars.AFR4_Display_Text.Split(":"c)(1).Trim) + hour * 60
                        ' Here a leading "-" yields a positive span and no sign a negative one:
                        ' "-01:30" gives +90 s, "01:30" gives -90 s.
                        Return TimeSpan.FromSeconds(sec * If(stringvars.AFR4_Display_Text.Trim.StartsWith("-"), 1, -1))
                    End If

                    If stringvars.atron_D_aktdelay_omsi2 IsNot Nothing Then
                        ' Blank text means no delay; other text follows the same minute and second
                        ' sign handling as the almex field.
                        If stringvars.atron_D_aktdelay_omsi2.Trim = "" Then Return TimeSpan.Zero
                        Dim min As Integer = CInt(stringvars.atron_D_aktdelay_omsi2.Split(":"c)(0).Trim)
                        Dim sec As Integer = CInt(stringvars.atron_D_aktdelay_omsi2.Split(":"c)(1).Trim)
                        Return New TimeSpan(0, min, sec * If(stringvars.atron_D_aktdelay_omsi2.Trim.StartsWith("-"), -1, 1))
                    End If

                    If stringvars.IBIS_Delay_min IsNot Nothing AndAlso Not stringvars.IBIS_Delay_min.Trim.Length = 0 Then
                        ' The seconds field counts tenths of a minute: minutes "2" and seconds "5"
                        ' give 2 min plus 5/10*60 = 30 s, that is 150 s before the sign.
                        Dim delayTime = New TimeSpan(0, CInt(stringvars.IBIS_Delay_min.Trim),
                                                  If(stringvars.IBIS_Delay_sec = "", 0, CInt(CDbl(stringvars.IBIS_Delay_sec.Trim) / 10 * 60)))

                        ' The IBIS layout sets the sign rule: with "/" at index 3 after the first
                        ' "@", a state of "-" keeps the span positive; otherwise "-" negates it.
                        If stringvars.IBIS IsNot Nothing AndAlso stringvars.IBIS.Contains("@") AndAlso stringvars.IBIS.Split("@")(1)(3) = "/"c Then
                            'Student
                            Return If(stringvars.IBIS_Delay_state = "-", delayTime, -delayTime)
                        Else
                            'TI83
                            Return If(stringvars.IBIS_Delay_state = "-", -delayTime, delayTime)
                        End If
                    End If

                    Return New TimeSpan(0)
                Catch ex As Exception
                    ' Any malformed text, such as a missing ":" part, a non-numeric value or a
                    ' null field, ends here and gives zero instead of an exception.
                    Log.Error(ex, "Error parsing Delay")
                    Return New TimeSpan(0)
                End Try
            End Get
        End Property

        Public ReadOnly Property Time As DateTime
            Get
                ' Builds the in-game timestamp from 1 January of the year, then adds DayOfYear - 1
                ' days and Time as seconds: day 32 with 3600 gives 1 February, 01:00.
                Dim gameTime As DateTime = New Date(CInt(systemvars.Year), 1, 1, 0, 0, 0)
                gameTime = gameTime.AddDays(systemvars.DayOfYear - 1)
                gameTime = gameTime.AddSeconds(systemvars.Time)
                Return gameTime
            End Get
        End Property

        Public ReadOnly Property Line As String
            Get
                Try
                    If vars.AFR4_Linie > 0 Then Return vars.AFR4_Linie.Value.ToString("000") & vars.IBIS_Linie_Suffix.GetValueOrDefault.ToString("00")
                    If vars.AFR4_Linie_intern > 0 Then Return vars.AFR4_Linie_intern.Value.ToString("000") & vars.IBIS_Linie_Suffix.GetValueOrDefault.ToString("00")
                    If stringvars.IBIS_Complex_Line IsNot Nothing AndAlso Not stringvars.IBIS_Complex_Line = "" Then Return stringvars.IBIS_Complex_Line

                    ' Padded to five digits by itself, with no separate suffix appended.
                    If vars.RBL_LinieSuffix > 0 Then Return vars.RBL_LinieSuffix.Value.ToString("00000")

                    ' The text is used as it is, with the two-digit suffix appended.
                    If stringvars.almex_ints_linie IsNot Nothing AndAlso Not stringvars.almex_ints_linie = "" Then Return stringvars.almex_ints_linie & vars.IBIS_Linie_Suffix.GetValueOrDefault.ToString("00")

                    If stringvars.IBIS IsNot Nothing AndAlso Not stringvars.IBIS = "" AndAlso stringvars.IBIS.Contains("@") Then
                        ' Only the part after the first "@" is used, and spaces become zeros; with
                        ' "/" at index 3 the line is the first three characters ("@ 12/05" gives
                        ' "012"), otherwise the first five.
                        If stringvars.IBIS.Split("@")(1)(3) = "/"c Then
                            'Student
                            Return stringvars.IBIS.Split("@")(1).Replace(" ", "0").Substring(0, 3)
                        Else
                            'TI83
                            Return stringvars.IBIS.Split("@")(1).Replace(" ", "0").Substring(0, 5)
                        End If
                    End If

                    If vars.IBIS_LinieKurs > 0 Then
                        Return vars.IBIS_LinieKurs.Value.ToString("000") & vars.IBIS_Linie_Suffix.GetValueOrDefault.ToString("00")
                    End If

                    ' Default when no source has a positive or non-empty value.
                    Return "00000"
                Catch ex As Exception
                    Log.Error(ex, "Error parsing Line")
                    Return "00000"
                End Try
            End Get
        End Property

        Public ReadOnly Property Route As String
            Get
                Try
                    ' Numeric routes are zero-padded to two digits, so 5 gives "05"; the almex
                    ' text is returned unpadded.
                    If vars.AFR4_Route > 0 Then Return vars.AFR4_Route.Value.ToString("00")
                    If vars.RBL_Route > 0 Then Return vars.RBL_Route.Value.ToString("00")
                    If stringvars.Almex_route IsNot Nothing AndAlso Not stringvars.Almex_route = "" Then Return stringvars.Almex_route

                    If stringvars.IBIS IsNot Nothing AndAlso Not stringvars.IBIS = "" AndAlso stringvars.IBIS.Contains("@") Then
                        ' Same layout test as Line: the route is two characters at index 4 after
                        ' the three-character line and "/" ("@ 12/05" gives "05"), otherwise at
                        ' index 6.
                        If stringvars.IBIS.Split("@")(1)(3) = "/"c Then
                            'Student
                            Return stringvars.IBIS.Split("@")(1).Replace(" ", "0").Substring(4, 2)
                        Else
                            'TI83
                            Return stringvars.IBIS.Split("@")(1).Replace(" ", "0").Substring(6, 2)
                        End If
                    End If

                    If vars.IBIS_Route > 0 Then Return vars.IBIS_Route.Value.ToString("00")
                    Return "00"
                Catch ex As Exception
                    Log.Error(ex, "Error parsing Route")
                    Return "00"
                End Try
            End Get
        End Property

        Public ReadOnly Property DestID As String
            Get
                Try
                    ' The terminus code is padded to three digits, so 7 gives "007".
                    If vars.IBIS_TerminusCode > 0 Then Return vars.IBIS_TerminusCode.Value.ToString("000")
                    If vars.RBL_TerminusCode > 0 Then Return vars.RBL_TerminusCode.Value.ToString("000")

                    If stringvars.IBIS IsNot Nothing AndAlso stringvars.IBIS.Contains("@") Then
                        ' Unlike Line and Route, the code is read at index 9 of the text after the
                        ' "@", whatever character sits at index 3.
                        Return stringvars.IBIS.Split("@")(1).Replace(" ", "0").Substring(9, 3)
                    End If

                    Return ""
                Catch ex As Exception
                    Log.Error(ex, "Error parsing DestID")
                    Return ""
                End Try
            End Get
        End Property

        Public ReadOnly Property Destination As String
            Get
                If Not DestinationName = "" Then Return DestinationName
                ' With both lines empty this yields a single space rather than an empty string.
                Return DestinationL1 & " " & DestinationL2
            End Get
        End Property

        Public ReadOnly Property DestinationName As String
            Get
                If stringvars.IBIS_terminus_name IsNot Nothing AndAlso Not stringvars.IBIS_terminus_name = "" Then Return stringvars.IBIS_terminus_name
                Return ""
            End Get
        End Property

        Public ReadOnly Property DestinationL1 As String
            Get
                ' The almex line takes priority over the matrix display line.
                If stringvars.almex_s_ziel1 IsNot Nothing AndAlso Not stringvars.almex_s_ziel1 = "" Then _
                    Return stringvars.almex_s_ziel1
                If stringvars.Matrix_TerminusL1 IsNot Nothing AndAlso Not stringvars.Matrix_TerminusL1 = "" Then _
                    Return stringvars.Matrix_TerminusL1
                Return ""
            End Get
        End Property

        Public ReadOnly Property DestinationL2 As String
            Get
                If stringvars.almex_s_ziel2 IsNot Nothing AndAlso Not stringvars.almex_s_ziel2 = "" Then
                    Return stringvars.almex_s_ziel2 'Linie 2
                End If

                If stringvars.Matrix_TerminusL2 IsNot Nothing AndAlso Not stringvars.Matrix_TerminusL2 = "" Then
                    Return stringvars.Matrix_TerminusL2
                End If

                Return ""
            End Get
        End Property


        Public ReadOnly Property NextStop As String
            Get
                ' Only null skips a source: an empty but present field stops the search and
                ' returns an empty string, so the order of checks matters.
                If stringvars.AFR4_Haltestelle_0_o IsNot Nothing Then Return stringvars.AFR4_Haltestelle_0_o.Trim()
                If stringvars.AFR4_Haltestelle_0 IsNot Nothing Then Return stringvars.AFR4_Haltestelle_0.Trim()
                If stringvars.atron_D_stop IsNot Nothing Then Return stringvars.atron_D_stop.Trim()
                If stringvars.almex_s_hst1 IsNot Nothing Then Return stringvars.almex_s_hst1.Trim()
                If stringvars.RBL_HST_7 IsNot Nothing Then Return stringvars.RBL_HST_7.Trim()
                If stringvars.innenanz_hst IsNot Nothing Then Return stringvars.innenanz_hst.Trim()
                'Hanomag Station data separated via @

                If stringvars.IBIS_Haltestelle_name IsNot Nothing Then Return stringvars.IBIS_Haltestelle_name.Trim()
                ' Keeps only the text before the first "@".
                If stringvars.Faremaster_Stop2 IsNot Nothing Then Return stringvars.Faremaster_Stop2.Split("@")(0).Trim()
                ' The last fallback turns null into an empty string so that Trim cannot fail.
                Return If(stringvars.IBIS_busstop_name, "").Trim()
            End Get
        End Property

        Public ReadOnly Property StopRequested As Boolean
            Get
                ' Only the value 1 counts as requested; a missing value gives false.
                If vars.haltewunschlampe.HasValue Then Return vars.haltewunschlampe.Value = 1
                Return False
            End Get
        End Property

        Public ReadOnly Property Odometer As Double?
            Get
                ' Both parts are needed; if either is missing the reading is unknown rather than
                ' partial.
                If vars.kmcounter_km Is Nothing OrElse vars.kmcounter_m Is Nothing Then Return Nothing
                ' Kilometres plus metres as a fraction: 12 and 345 give 12.345.
                Return vars.kmcounter_km + vars.kmcounter_m / 1000
            End Get
        End Property
#End Region

    End Class
End Namespace
