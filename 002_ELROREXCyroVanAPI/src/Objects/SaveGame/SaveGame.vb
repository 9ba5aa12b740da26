' Wraps a parsed SII save (SIINunit) and exposes its main unit's variables as typed properties,
' following unit references through Parts wherever a value lives in another unit. Companies and
' their job offers are built once on first access and cached. The derived lists (cities,
' distances, trailer types, cargos) are rebuilt from that cache on every read, so they reflect
' edits made to the cached JobOfferData objects. Setters, refreshSimpleValues, fixMP and
' addKontorDrives all change state on this one instance. save sorts the event queue by time and
' then writes SIIData out.
Imports ELROREX.CyroVan.API.Enums
Imports ELROREX.CyroVan.API.Objects.Models
Imports ELROREX.CyroVan.API.ServerCommunication
Imports ELROREX.CyroVan.API.TruckersMP
Imports ELROREX.CyroVan.Protocol
Imports Newtonsoft.Json

Namespace Objects.SaveGame
    Public Class SaveGame
        ''' <summary>
        ''' Shared logger; addKontorDrives writes lookup failures and caught exceptions here.
        ''' </summary>
        Private Shared ReadOnly Log As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' The parsed save; the copy constructor takes it from the other SaveGame instead of
        ''' reading the file again.
        ''' </summary>
        Private _SIIData As SIINunit
        Public ReadOnly Property SIIData As SIINunit
            Get
                Return _SIIData
            End Get
        End Property

        ''' <summary>
        ''' Company cache, Nothing until Companys is first read and never cleared afterwards, so
        ''' fixMP and addKontorDrives keep editing the same JobOfferData objects.
        ''' </summary>
        Private _Companys As List(Of CompanyData)
        Public ReadOnly Property Companys As List(Of CompanyData)
            Get
                If _Companys Is Nothing Then
                    Dim list As New List(Of CompanyData)

                    ' The main unit's event_queue names a unit whose data array lists event unit
                    ' ids; these are resolved to parts once so each job offer can be matched to
                    ' its event below.
                    Dim alleventstemp = SIIData.Parts(SIIData.MainPart.Variables("event_queue").Value).Variables("data").Array
                    Dim fgrp = alleventstemp.Select(Function(x) SIIData.Parts(x)).ToList

                    For Each tempcompany In SIIData.MainPart.Variables("companies").Array

                        ' Company ids are split on dots, with segment 2 as company and segment 3
                        ' as city, e.g. "a.b.shop.berlin" gives company "shop" and city "berlin";
                        ' an id with fewer than four segments throws here.
                        Dim company As New CompanyData With {
                            .city = tempcompany.Split(".")(3),
                            .company = tempcompany.Split(".")(2),
                            .joboffers = New ObjectModel.ObservableCollection(Of JobOfferData)
                        }
                        ' Kept as a list so a job's position can be found with IndexOf; empty
                        ' slots stay in place, which keeps the positions of later offers
                        ' unchanged.
                        Dim job_list = SIIData.Parts(tempcompany).Variables("job_offer").Array.ToList()

                        For Each job In job_list
                            If job IsNot Nothing Then
                                ' The matching event has unit_link equal to the company id and
                                ' param equal to the offer's index as text, e.g. the third offer
                                ' matches param "2". FirstOrDefault passes Nothing when no event
                                ' matches. IndexOf returns the first occurrence, so a repeated job
                                ' id gets the first index each time.
                                company.joboffers.Add(New JobOfferData(SIIData.Parts(job), CLng(SIIData.MainPart.Variables("game_time").Value), fgrp.FirstOrDefault(Function(x) x.Variables("unit_link").Value = tempcompany AndAlso x.Variables("param").Value = CStr(job_list.IndexOf(job)))))
                            End If
                        Next
                        list.Add(company)
                    Next
                    _Companys = list
                End If
                Return _Companys
            End Get
        End Property

        Public ReadOnly Property Cities As List(Of String)
            Get
                ' Distinct city names over all companies, sorted and rebuilt on each read.
                Return Companys.Select(Function(x) x.city).Distinct.OrderBy(Function(x) x).ToList
            End Get
        End Property


        ''' <summary>
        ''' Cache of garage names, filled on first read.
        ''' </summary>
        Private _Garages As List(Of String)
        Public ReadOnly Property Garages As List(Of String)
            Get
                If _Garages Is Nothing Then
                    Dim list As New List(Of String)
                    For Each tempg In SIIData.MainPart.Variables("garages").Array
                        ' Only garages with at least one vehicle are listed; Replace strips every
                        ' "garage." occurrence from the id, not only a leading prefix.
                        If SIIData.Parts(tempg).Variables("vehicles").Array.Length > 0 Then list.Add(tempg.Replace("garage.", ""))
                    Next

                    _Garages = list.OrderBy(Function(x) x).ToList
                End If
                Return _Garages
            End Get
        End Property

        Private _VisitedCities As List(Of Tuple(Of String, Integer))
        Public ReadOnly Property VisitedCities As List(Of Tuple(Of String, Integer))
            Get
                If _VisitedCities Is Nothing Then
                    Dim temp As New List(Of Tuple(Of String, Integer))
                    Dim cities = SIIData.MainPart.Variables("visited_cities").Array
                    ' visited_cities and visited_cities_count are parallel arrays; counts are
                    ' parsed to integers so they can be paired with names by position.
                    Dim counts As Integer() = SIIData.MainPart.Variables("visited_cities_count").Array.Select(Function(x) CInt(x)).ToArray
                    ' The indexed Select pairs each city with the count at the same index; a
                    ' counts array shorter than the cities array throws here.
                    temp.AddRange(cities.Select(Function(x, y) New Tuple(Of String, Integer)(x, counts(y))).ToList)
                    _VisitedCities = temp
                End If
                Return _VisitedCities
            End Get
        End Property

        ''' <summary>
        ''' This and the following statistics are read from the save and converted on every access,
        ''' with no caching.
        ''' </summary>
        Public ReadOnly Property total_distance As Long
            Get
                Return CLng(SIIData.MainPart.Variables("total_distance").Value)
            End Get
        End Property

        Public ReadOnly Property gas_station_visit_count As Long
            Get
                Return CLng(SIIData.MainPart.Variables("gas_station_visit_count").Value)
            End Get
        End Property

        Public ReadOnly Property total_fuel_litres As Long
            Get
                Return CLng(SIIData.MainPart.Variables("total_fuel_litres").Value)
            End Get
        End Property

        Public ReadOnly Property total_fuel_price As Long
            Get
                Return CLng(SIIData.MainPart.Variables("total_fuel_price").Value)
            End Get
        End Property

        ''' <summary>
        ''' Stored as text in the save; fixMP reads the old value through this property and then
        ''' sets the server value.
        ''' </summary>
        Public Property game_time As Long
            Get
                Return CLng(SIIData.MainPart.Variables("game_time").Value)
            End Get
            Set(value As Long)
                SIIData.MainPart.Variables("game_time").Value = CStr(value)
            End Set
        End Property

        Public ReadOnly Property last_visited_city As String
            Get
                Return SIIData.MainPart.Variables("last_visited_city").Value
            End Get
        End Property

        Public ReadOnly Property bank_money As Long
            Get
                ' The money lives in the unit named by the main unit's bank reference, not in the
                ' main unit itself.
                Return CLng(SIIData.Parts(SIIData.MainPart.Variables("bank").Value).Variables("money_account").Value)
            End Get
        End Property

        Public ReadOnly Property experience_points As Long
            Get
                Return CLng(SIIData.MainPart.Variables("experience_points").Value)
            End Get
        End Property

        Public ReadOnly Property HQ_City As String
            Get
                ' The HQ city is read from the unit named by the player reference.
                Return SIIData.Parts(SIIData.MainPart.Variables("player").Value).Variables("hq_city").Value
            End Get
        End Property

        Public ReadOnly Property sgmdl As List(Of Live.SGMDistance)
            Get
                ' One SGMDistance per job offer that has a destination city, rebuilt from the
                ' company cache on each read.
                Dim temp As New List(Of Live.SGMDistance)
                For Each company In Companys
                    For Each job In company.joboffers
                        If Not job.D_destcity = "" Then temp.Add(New Live.SGMDistance(company.city, company.company, job.D_destcity, job.D_destcompany, job.shortest_distance_km, job.ferry_time, job.ferry_price))
                    Next
                Next
                Return temp
            End Get
        End Property

        Public ReadOnly Property TrailerTypes As List(Of FreightTrailer)
            Get
                ' A HashSet removes duplicates, so how far identical trailer combinations collapse
                ' depends on FreightTrailer's own equality.
                Dim tmptypes As New HashSet(Of FreightTrailer)
                For Each company In Companys
                    For Each JobOfferData In company.joboffers
                        tmptypes.Add(New FreightTrailer With {.trailer_definition = JobOfferData.trailer_definition, .trailer_variant = JobOfferData.trailer_variant, .units_count = JobOfferData.units_count})
                    Next
                Next
                Return tmptypes.ToList
            End Get
        End Property

        Public ReadOnly Property Cargos As List(Of String)
            Get
                ' Duplicate cargo names collapse in the set; the result is sorted.
                Dim tmptypes As New HashSet(Of String)
                For Each company In Companys
                    For Each JobOfferData In company.joboffers
                        tmptypes.Add(JobOfferData.Cargo)
                    Next
                Next
                Return tmptypes.ToList.OrderBy(Function(x) x).ToList
            End Get
        End Property

        ''' <summary>
        ''' Works like TrailerTypes, restricted to offers whose Cargo equals the argument exactly;
        ''' an unknown cargo yields an empty list.
        ''' </summary>
        Public Function GetAllowedTrailers(cargo As String) As List(Of FreightTrailer)
            Dim tmptypes As New HashSet(Of FreightTrailer)
            For Each company In Companys
                For Each JobOfferData In company.joboffers
                    If JobOfferData.Cargo = cargo Then tmptypes.Add(New FreightTrailer With {.trailer_definition = JobOfferData.trailer_definition, .trailer_variant = JobOfferData.trailer_variant, .units_count = JobOfferData.units_count})
                Next
            Next
            Return tmptypes.ToList
        End Function

        Public ReadOnly Property DeliveryLog As List(Of DeliveryLogEntry)
            Get
                ' If any lookup or entry fails, an empty list is returned instead of the
                ' exception.
                Try
                    Return SIIData.Parts(SIIData.MainPart.Variables("delivery_log").Value).Variables("entries").Array.Select(Function(x) New DeliveryLogEntry(SIIData.Parts(x))).ToList
                Catch
                    Return New List(Of DeliveryLogEntry)
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Same pattern as DeliveryLog: any failure while resolving the player's trailers yields an
        ''' empty list.
        ''' </summary>
        Public ReadOnly Property OwnedTrailer As List(Of Trailer)
            Get
                Try
                    Return SIIData.Parts(SIIData.MainPart.Variables("player").Value).Variables("trailers").Array.Select(Function(x) New Trailer(SIIData.Parts(x))).ToList
                Catch ex As Exception
                    Return New List(Of Trailer)
                End Try
            End Get
        End Property

        Public Property AssignedTrailer As Trailer
            Get
                Dim temp As String = SIIData.Parts(SIIData.MainPart.Variables("player").Value).Variables("assigned_trailer").Value
                ' The save stores the literal text "null" when no trailer is assigned.
                If temp = "null" Then Return Nothing
                Return New Trailer(SIIData.Parts(temp))
            End Get
            Set(value As Trailer)
                ' The same trailer id goes into both assigned_trailer and my_trailer so the two
                ' references agree.
                SIIData.Parts(SIIData.MainPart.Variables("player").Value).Variables("assigned_trailer").Value = value.id
                SIIData.Parts(SIIData.MainPart.Variables("player").Value).Variables("my_trailer").Value = value.id
            End Set
        End Property

        Public Property UserColors As List(Of Tuple(Of String, String, String, String))
            Get
                Dim temp As New List(Of Tuple(Of String, String, String, String))
                ' Colors are stored flat, four values per color set.
                Dim tempstring = SIIData.MainPart.Variables("user_colors").Array
                If tempstring.Count = 0 Then Return temp
                ' This is the last set index, e.g. 8 entries give Round(2) - 1 = 1, so sets 0 and
                ' 1 are read.
                Dim colorsets As Integer = CInt(Math.Round(tempstring.Count / 4)) - 1
                For i = 0 To colorsets
                    ' "nil" and "0" both mean no color and become "#00000000"; anything else is
                    ' converted from the save's decimal form.
                    Dim color0id = "#" & If(tempstring(i * 4) = "nil" OrElse tempstring(i * 4) = "0", "00000000", SCStoRGB(tempstring(i * 4)))
                    Dim color1id = "#" & If(tempstring(i * 4 + 1) = "nil" OrElse tempstring(i * 4 + 1) = "0", "00000000", SCStoRGB(tempstring(i * 4 + 1)))
                    Dim color2id = "#" & If(tempstring(i * 4 + 2) = "nil" OrElse tempstring(i * 4 + 2) = "0", "00000000", SCStoRGB(tempstring(i * 4 + 2)))
                    Dim color3id = "#" & If(tempstring(i * 4 + 3) = "nil" OrElse tempstring(i * 4 + 3) = "0", "00000000", SCStoRGB(tempstring(i * 4 + 3)))
                    temp.Add(New Tuple(Of String, String, String, String)(color0id, color1id, color2id, color3id))
                Next
                Return temp
            End Get
            Set(value As List(Of Tuple(Of String, String, String, String)))
                ' The array is replaced with four slots per set, e.g. 2 sets give 8 slots; a
                ' Nothing item leaves its slot Nothing. An empty list gives an empty array.
                SIIData.MainPart.Variables("user_colors").Array = New String((value.Count * 4) - 1) {}
                For i = 0 To value.Count - 1
                    If value(i).Item1 IsNot Nothing Then SIIData.MainPart.Variables("user_colors").Array(i * 4) = RGBtoSCS(value(i).Item1)
                    If value(i).Item2 IsNot Nothing Then SIIData.MainPart.Variables("user_colors").Array(i * 4 + 1) = RGBtoSCS(value(i).Item2)
                    If value(i).Item3 IsNot Nothing Then SIIData.MainPart.Variables("user_colors").Array(i * 4 + 2) = RGBtoSCS(value(i).Item3)
                    If value(i).Item4 IsNot Nothing Then SIIData.MainPart.Variables("user_colors").Array(i * 4 + 3) = RGBtoSCS(value(i).Item4)
                Next
            End Set
        End Property
        ''' <summary>
        ''' The save value is a decimal number whose eight hex digits are ordered AABBGGRR; the
        ''' bytes are rearranged to AARRGGBB, e.g. 4278190335 is "FF0000FF" and becomes "FFFF0000".
        ''' </summary>
        Private Shared Function SCStoRGB(scs As String) As String
            Dim temp = CLng(scs).ToString("X8")
            Return temp.Substring(0, 2) & temp.Substring(6, 2) & temp.Substring(4, 2) & temp.Substring(2, 2)
        End Function

        ''' <summary>
        ''' Reverse of SCStoRGB: "#FFFF0000" is reordered to "FF0000FF" and parsed as hex to
        ''' "4278190335". All-zero input is written as "0", matching the "0" that the getter treats
        ''' as empty.
        ''' </summary>
        Private Shared Function RGBtoSCS(argb As String) As String
            argb = argb.Replace("#", "")
            If argb = "00000000" Then Return "0"
            Return CStr(Long.Parse(argb.Substring(0, 2) & argb.Substring(6, 2) & argb.Substring(4, 2) & argb.Substring(2, 2), System.Globalization.NumberStyles.HexNumber))
        End Function

        Private _game As String
        Public ReadOnly Property game As String
            Get
                Return _game
            End Get
        End Property

        ''' <summary>
        ''' Job offers touched by fixMP; only the count matters to needSave.
        ''' </summary>
        Dim changedJobs As New List(Of JobOfferData)
        Dim otherchanged As Boolean = True
        ''' <summary>
        ''' True when any job changed or otherchanged is set. Every constructor sets otherchanged to
        ''' True and no code here sets it back, so this currently returns True.
        ''' </summary>
        Public ReadOnly Property needSave As Boolean
            Get
                If changedJobs.Count = 0 And otherchanged = False Then Return False
                Return True
            End Get

        End Property

        Public Sub New(path As String)
            _SIIData = New SIINunit(path)
            ' The game is detected from the file path: a path containing "American Truck" is
            ' "ATS", and any other path is "ETS".
            _game = If(path.Contains("American Truck"), "ATS", "ETS")
            changedJobs = New List(Of JobOfferData)
            otherchanged = True
        End Sub

        Public Sub New(sd As SaveData)
            Me.New(sd.Path)
        End Sub

        Public Sub New(sg As SaveGame)
            _SIIData = sg.SIIData
            _game = sg.game
            changedJobs = New List(Of JobOfferData)
            otherchanged = True
        End Sub

        Public Sub refreshSimpleValues(money As Integer, XP As Integer, hqcity As String)
            ' Writes to the same locations that bank_money, experience_points and HQ_City read, so
            ' those properties reflect the new values at once.
            SIIData.Parts(SIIData.MainPart.Variables("bank").Value).Variables("money_account").Value = CStr(money)
            SIIData.MainPart.Variables("experience_points").Value = CStr(XP)
            SIIData.Parts(SIIData.MainPart.Variables("player").Value).Variables("hq_city").Value = hqcity
            otherchanged = True
        End Sub

        Public Sub save()
            Dim queue = SIIData.Parts(SIIData.MainPart.Variables("event_queue").Value).Variables("data")
            ' Event ids are put in ascending order of each event's numeric time before writing; an
            ' event whose time cannot be converted makes save throw.
            queue.Array = queue.Array.OrderBy(Function(x) CLng(SIIData.Parts(x).Variables("time").Value)).ToArray()
            SIIData.Save()
        End Sub

        Public Async Function fixMP() As Task
            ' cd is how far the TruckersMP server clock is ahead of the save's clock, e.g. server
            ' 5000 and save 1000 give 4000.
            Dim game_time = (Await TruckersMP.GameTime.GetAnswer().ConfigureAwait(False)).game_time
            Dim cd = game_time - Me.game_time
            Dim r As New Random
            ' ToList iterates a snapshot of each offer collection; the offer objects themselves
            ' are still edited in place.
            Companys.ForEach(Sub(x) x.joboffers.ToList.ForEach(Sub(task)
                                                                   If task IsNot Nothing Then
                                                                       ' With save time 1000 and server time 5000, an offer
                                                                       ' that expired at 800 is given 5000 plus a random
                                                                       ' value from -720 up to 1439. An offer still valid
                                                                       ' until 3000 is shifted to 7000, which keeps its
                                                                       ' remaining time.
                                                                       If task.expiration_time < Me.game_time Then
                                                                           task.expiration_time = game_time + r.Next(-720, 1440)
                                                                       Else
                                                                           task.expiration_time += cd
                                                                       End If
                                                                       ' Caps the result at four days of game minutes past
                                                                       ' server time, e.g. 8000 shifts to 12000, which
                                                                       ' exceeds 10760, so it is redrawn as 5000 plus 0 to
                                                                       ' 5759.
                                                                       If task.expiration_time > game_time + 5760 Then task.expiration_time = game_time + r.Next(0, 5760)
                                                                       ' A job is added again on every call, so the list
                                                                       ' can hold duplicates.
                                                                       changedJobs.Add(task)
                                                                   End If
                                                               End Sub))

            ' Set only after the loop, because the expiry check above must compare against the
            ' save's old time.
            Me.game_time = game_time
            Me.otherchanged = True
        End Function

        Public Async Function addKontorDrives(parts As List(Of Objects.Kontor.JobPart), conn As UserConnection, mp As Boolean) As Task(Of String)
            Dim resultLog As String = ""
            ' Reverse changes the caller's list in place. When several parts share a source
            ' company, they all overwrite that company's first offer, so the part that comes first
            ' in the caller's original order is processed last and wins.
            parts.Reverse()
            For Each part In parts
                ' City names are resolved per map for both ends of the job.
                Dim sourcecityint = part.Source.City(part.Source.Map)
                Dim destcityint = part.Destination.City(part.Destination.Map)

                ' The source company must exist in the save with matching city and in-game name;
                ' otherwise an ERR line is recorded and the part is skipped.
                Dim tempgfromcity = Companys.FirstOrDefault(Function(x) x.city = sourcecityint AndAlso x.company = part.Source.Company.InGameName)
                If tempgfromcity Is Nothing Then
                    Log.Error("Error adding Kontor Drives: Not Found")
                    resultLog &= If(resultLog = "", "", Environment.NewLine) & "ERR: " & part.Source.ToString & " not found"
                    Continue For
                End If

                Try
                    ' Only the company's first job offer is rewritten; a company without offers
                    ' throws here and is reported by the catch below.
                    Dim temptfrom = tempgfromcity.joboffers.First
                    ' Distance and ferry data come from the server. When it has no entry, 3000 km
                    ' with no ferry is used instead.
                    Dim sgm As Live.SGMDistance = (Await conn.SGM_getDistance(sourcecityint, part.Source.Company.InGameName, destcityint, part.Destination.Company.InGameName).ConfigureAwait(False)).Result
                    If sgm IsNot Nothing Then
                        temptfrom.shortest_distance_km = sgm.Distance
                        temptfrom.ferry_price = sgm.FerryPrice
                        temptfrom.ferry_time = sgm.FerryTime
                    Else
                        temptfrom.shortest_distance_km = 3000
                        temptfrom.ferry_price = 0
                        temptfrom.ferry_time = 0
                    End If
                    temptfrom.D_destcity = destcityint
                    temptfrom.D_destcompany = part.Destination.Company.InGameName
                    ' The offer expires 6000 game minutes after the save's current time.
                    temptfrom.expiration_time = game_time + 6000
                    temptfrom.units_count = part.Weight / If(mp AndAlso Not part.Source.Map.Game = "ats", 250, 100)
                    temptfrom.urgency = 0
                    ' An empty truck value, ignoring quotes and spaces, is replaced by a default
                    ' truck for the game; a value already set is kept.
                    temptfrom.company_truck = If(temptfrom.company_truck.Replace("""", "").Trim.Length = 0, If(part.Source.Map.Game = "ats", "kenworth_w900_b", "man_6x4_b"), temptfrom.company_truck)
                    ' In multiplayer, standard SCS cargo and trailer definitions are used;
                    ' otherwise the CyroVan definitions are used with the part's skin and a suffix
                    ' per trailer type.
                    If part.Source.Map.Game = "ats" Then
                        temptfrom.Cargo = If(mp, "cargo.pellet_afood", "cargo.elrorex_stuckgut")
                        ' Weight is converted to units, e.g. 20000 gives 40 units on ATS in
                        ' multiplayer and 200 outside it.
                        temptfrom.units_count = part.Weight / If(mp, 500, 100)
                        ' ATS handles standard, double, B-double and triple trailers; any other
                        ' type leaves the offer's existing trailer unchanged.
                        Select Case part.Trailer.TrailerType
                            Case KontorTrailerType.StandardTrailer
                                temptfrom.trailer_variant = If(mp, "trailer.scs_ins45f", "trailer." & part.Trailer.Skin)
                                temptfrom.trailer_definition = If(mp, "trailer_def.scs.box.single_45f.insulated", "trailer_def.cyrovan.insulated")
                            Case KontorTrailerType.DoubleTrailer
                                temptfrom.trailer_variant = If(mp, "trailer.scs_ins45f", "trailer." & part.Trailer.Skin & ".d")
                                temptfrom.trailer_definition = If(mp, "trailer_def.scs.box.single_45f.insulated", "trailer_def.cyrovan.insulated.d")
                            Case KontorTrailerType.BDoubleTrailer
                                temptfrom.trailer_variant = If(mp, "trailer.scs_ins45f", "trailer." & part.Trailer.Skin & ".rmd")
                                temptfrom.trailer_definition = If(mp, "trailer_def.scs.box.single_45f.insulated", "trailer_def.cyrovan.insulated.rmd")
                            Case KontorTrailerType.TripleTrailer
                                temptfrom.trailer_variant = If(mp, "trailer.scs_ins45f", "trailer." & part.Trailer.Skin & ".tri")
                                temptfrom.trailer_definition = If(mp, "trailer_def.scs.box.single_45f.insulated", "trailer_def.cyrovan.insulated.tri")
                        End Select
                    Else 'ETS2
                        temptfrom.Cargo = If(mp, "cargo.copp_rf_gutt", "cargo.elrorex_stuckgut")
                        ' On ETS2 the divisor is 250 in multiplayer and 100 otherwise, e.g. 20000
                        ' gives 80 or 200 units.
                        temptfrom.units_count = part.Weight / If(mp, 250, 100)
                        ' ETS2 handles standard, double, B-double and short trailers; any other
                        ' type leaves the existing trailer values unchanged.
                        Select Case part.Trailer.TrailerType
                            Case KontorTrailerType.StandardTrailer
                                temptfrom.trailer_variant = If(mp, "trailer.scs_ins", "trailer." & part.Trailer.Skin)
                                temptfrom.trailer_definition = If(mp, "trailer_def.scs.box.single_3.curtain", "trailer_def.cyrovan.insulated")
                            Case KontorTrailerType.DoubleTrailer
                                temptfrom.trailer_variant = If(mp, "trailer.scs_ins", "trailer." & part.Trailer.Skin & ".d")
                                temptfrom.trailer_definition = If(mp, "trailer_def.scs.box.single_3.curtain", "trailer_def.cyrovan.insulated.d")
                            Case KontorTrailerType.BDoubleTrailer
                                temptfrom.trailer_variant = If(mp, "trailer.scs_ins", "trailer." & part.Trailer.Skin & ".bd")
                                temptfrom.trailer_definition = If(mp, "trailer_def.scs.box.single_3.curtain", "trailer_def.cyrovan.insulated.bd")
                            Case KontorTrailerType.ShortTrailer
                                temptfrom.trailer_variant = If(mp, "trailer.scs_ins", "trailer." & part.Trailer.Skin & ".k")
                                temptfrom.trailer_definition = If(mp, "trailer_def.scs.box.single_3.curtain", "trailer_def.cyrovan.insulated.k")
                        End Select
                    End If

                Catch ex As Exception
                    ' A failure affects only this part; its message and stack trace are logged and
                    ' the loop moves on to the next part.
                    Log.Error(ex, "Error adding Kontor Drives")
                    resultLog &= If(resultLog = "", "", Environment.NewLine) & "ERR: " & part.Source.ToString & " -> " & part.Destination.ToString & Environment.NewLine & ex.Message & Environment.NewLine & ex.StackTrace
                End Try
            Next

            ' ERR lines are separated by newlines; an empty string means no part failed.
            Return resultLog

        End Function

    End Class
End Namespace
