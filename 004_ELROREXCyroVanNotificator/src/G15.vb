' Drives an LCD through a LogiFrame LCDApp. It can show a splash screen, a task view made of three
' panels (user name and clock, current job, live driving data) and a pop-up message box. Each
' panel's controls are kept in a list field. A Nothing list means the panel is not on screen, so
' the next Draw call builds it from scratch; an existing list only has its texts updated.
' UnshowCollection and CloseMsgBox remove a group by rebuilding App.Controls without it, and
' DrawCyroVan removes all panels before drawing the splash. Button presses close the box or switch
' the live text, a thread closes the box after 30 seconds, and the LCD's Configure event is passed
' on.
Imports ELROREX.CyroVan.API

Imports LogiFrame
Imports UnitsNet

Public Class G15

#Region "Props"

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below receive its ButtonPress, Rendered and
    ''' Configure events.
    ''' </summary>
    Private WithEvents App As LCDApp

#End Region

#Region "ViewStates"

    ''' <summary>
    ''' Which screen is up. DrawCyroVan only rebuilds the splash when this is not already Splash,
    ''' and every task-panel Draw call sets it to Task.
    ''' </summary>
    Private ActView As ViewState


#Region "Splash"
    'Splash (Loading DESIGN)'S'
    Private marq_splash_stat As LCDMarquee = Nothing

#End Region

#Region "Task"

    ''' <summary>
    ''' Public so the owner can refresh the clock text; DrawUserNameAndTime sets it only when the
    ''' panel is first built.
    ''' </summary>
    Public marq_time As LCDLabel = Nothing
    ''' <summary>
    ''' Each coll_ list groups one panel's controls. UnshowCollection and Clear reset it to Nothing,
    ''' and Nothing makes the next Draw call create fresh controls.
    ''' </summary>
    Public coll_time As List(Of LCDControl) = Nothing

    Private marq_task_dest As LCDMarquee = Nothing
    Private marq_task_start As LCDMarquee = Nothing
    Private marq_task_freight As LCDMarquee = Nothing
    Private marq_task_weight As LCDMarquee = Nothing
    Public coll_task As List(Of LCDControl) = Nothing

    Private marq_live_velocity As LCDLabel = Nothing
    Private marq_live_dist As LCDLabel = Nothing
    Private marq_live_truck As LCDMarquee = Nothing
    Private pb_live_progress As LCDProgressBar = Nothing
    Public coll_live As List(Of LCDControl) = Nothing

    ''' <summary>
    ''' Toggled by button 2; chooses whether the live panel shows truck make and model or the nearby
    ''' text.
    ''' </summary>
    Private showTruck As Boolean = False

#End Region

#End Region

    ''' <summary>
    ''' True between DrawMsgBox and CloseMsgBox; read by the button handler and by Autoclose.
    ''' </summary>
    Private msgboxOpen As Boolean = False

    Private msgBoxImg As LCDPicture
    Private msgboxTitle As LCDMarquee
    Private msgboxText1 As LCDLabel
    Private msgboxText2 As LCDLabel
    Private msgboxText3 As LCDLabel

    Public Event Configure()

    ''' <summary>
    ''' The splash is drawn before the app is pushed to the foreground, so it is the first thing
    ''' shown.
    ''' </summary>
    Public Sub New(name As String, isProductive As Boolean)

        App = New LCDApp(name, isProductive, isProductive, True)
        DrawCyroVan("v0.0.0.1   © ELROREX 2017")
        App.PushToForeground()

    End Sub

#Region "Functions"

    ''' <summary>
    ''' As in the other Draw helpers, a negative width or height is an offset from the screen size.
    ''' Width -76 becomes DefaultSize.Width - 76, so a control placed at x 76 reaches the right
    ''' edge. The control is added to App.Controls and returned for later updates.
    ''' </summary>
    Private Function DrawImage(location As Drawing.Point, size As Drawing.Size, image As Drawing.Image) As LCDPicture
        If size.Width < 0 Then size.Width = LCDApp.DefaultSize.Width + size.Width
        If size.Height < 0 Then size.Height = LCDApp.DefaultSize.Height + size.Height
        Dim pic As New LCDPicture With {.Location = location, .Size = size, .Image = image}
        App.Controls.Add(pic)
        Return pic
    End Function

    Private Function DrawProgressBar(size As Drawing.Size, location As Drawing.Point, value As Integer, Optional max As Integer = 100, Optional direction As ProgressBarDirection = ProgressBarDirection.LeftToRight, Optional style As BorderStyle = BorderStyle.ThreeDimensional) As LCDProgressBar
        If size.Width < 0 Then size.Width = LCDApp.DefaultSize.Width + size.Width
        If size.Height < 0 Then size.Height = LCDApp.DefaultSize.Height + size.Height
        Dim pb As New LCDProgressBar() With {
            .Maximum = max,
            .Value = value,
            .Direction = direction,
            .Style = style,
            .Size = size,
            .Location = location
        }
        App.Controls.Add(pb)
        Return pb
    End Function

    Private Function DrawMarquee(font As Font, text As String, size As Drawing.Size, location As Drawing.Point) As LCDMarquee
        If size.Width < 0 Then size.Width = LCDApp.DefaultSize.Width + size.Width
        If size.Height < 0 Then size.Height = LCDApp.DefaultSize.Height + size.Height
        Dim marq As New LCDMarquee() With {.Font = font, .Text = text, .Size = size, .Location = location}
        App.Controls.Add(marq)
        Return marq
    End Function

    Private Function DrawLabel(font As Font, text As String, size As Drawing.Size, location As Drawing.Point) As LCDLabel
        If size.Width < 0 Then size.Width = LCDApp.DefaultSize.Width + size.Width
        If size.Height < 0 Then size.Height = LCDApp.DefaultSize.Height + size.Height
        Dim Label As New LCDLabel() With {.Font = font, .Text = text, .Size = size, .Location = location}
        App.Controls.Add(Label)
        Return Label
    End Function

    ''' <summary>
    ''' Unlike the other helpers, no negative-size conversion applies; both points are used as
    ''' given.
    ''' </summary>
    Private Function DrawLine(start As Drawing.Point, ende As Drawing.Point) As LCDLine
        Dim line As New LCDLine() With {.Start = start, .[End] = ende}
        App.Controls.Add(line)
        Return line
    End Function

    ''' <summary>
    ''' Drops all panel lists and every control. ActView and the message box fields are left as they
    ''' were, so a later DrawCyroVan still decides by ActView.
    ''' </summary>
    Public Sub Clear()
        coll_time = Nothing
        coll_task = Nothing
        coll_live = Nothing
        App.Controls.Clear()
    End Sub


    ''' <summary>
    ''' While the splash is shown, only its status text changes. Otherwise the three panels are
    ''' removed and their lists set to Nothing so they rebuild later. Any other controls, such as an
    ''' open message box, are cleared, then the startup image and a status marquee at (33, 34) are
    ''' drawn.
    ''' </summary>
    Public Sub DrawCyroVan(stat As String)
        If ActView = ViewState.Splash Then
            marq_splash_stat.Text = stat
        Else
            UnshowCollection(coll_time)
            UnshowCollection(coll_task)
            UnshowCollection(coll_live)
            App.Controls.Clear()
            DrawImage(New Drawing.Point(0, 0), My.Resources.StartUpScreen.Size, My.Resources.StartUpScreen)
            marq_splash_stat = DrawMarquee(PixelFonts.Small, stat, New Drawing.Size(93, 9), New Drawing.Point(33, 34))
            ActView = ViewState.Splash
        End If
    End Sub

    ''' <summary>
    ''' Removes a panel by copying App.Controls, clearing it and re-adding every control not in
    ''' coll, which keeps the order of the rest. ByRef lets it set the caller's field to Nothing,
    ''' marking the panel for a full rebuild. A Nothing list is ignored.
    ''' </summary>
    Public Sub UnshowCollection(ByRef coll As List(Of LCDControl))
        If coll IsNot Nothing Then
            Dim backup() As LCDControl = App.Controls.ToArray()
            App.Controls.Clear()
            For Each setcontrol As LCDControl In backup
                If Not coll.Contains(setcontrol) Then
                    App.Controls.Add(setcontrol)
                End If
            Next
            coll = Nothing
        End If
    End Sub

#End Region

#Region "Task"


    ''' <summary>
    ''' The user parameter is read only when the panel is built; later calls keep the name from that
    ''' first build.
    ''' </summary>
    Public Sub DrawUserNameAndTime(user As Objects.Users.User)
        ActView = ViewState.Task

        If coll_time Is Nothing Then
            'First Start
            coll_time = New List(Of LCDControl) From {
                DrawMarquee(PixelFonts.Small, user.FormatName, New Drawing.Size(-76, 8), New Drawing.Point(76, 0))
            }
            marq_time = DrawLabel(PixelFonts.Small, Now.ToShortDateString & " " & Now.ToLongTimeString, New Drawing.Size(-76, 8), New Drawing.Point(76, 9))
            coll_time.Add(marq_time)
            ' The name at y 0 and the time at y 9 are framed by a vertical line at x 75 and
            ' horizontal lines at y 8 and 17.
            coll_time.Add(DrawLine(New Drawing.Point(75, 0), New Drawing.Point(75, 17)))
            coll_time.Add(DrawLine(New Drawing.Point(75, 8), New Drawing.Point(LCDApp.DefaultSize.Width, 8)))
            coll_time.Add(DrawLine(New Drawing.Point(75, 17), New Drawing.Point(LCDApp.DefaultSize.Width, 17)))

        Else
            'Not First Start
            Dim timeControls As List(Of LCDControl) = coll_time
            ' UnshowCollection removes these controls and sets coll_time to Nothing, so the list
            ' is held in timeControls first. Re-adding them places them after all other controls
            ' in App.Controls, then the field is restored.
            UnshowCollection(coll_time)
            For Each control As LCDControl In timeControls
                App.Controls.Add(control)
            Next
            coll_time = timeControls
        End If

    End Sub

    ''' <summary>
    ''' Fills the left panel: destination at the top, start at the bottom, weight and freight in
    ''' between. Four lines form an upward arrow at x 5 from start to destination. An active task
    ''' and the OMSI state share the same four marquees; with neither, the panel is removed.
    ''' </summary>
    Public Sub DrawTask(acttask As ServerCommunication.Answers.ActTaskAnswer, driverInfo As Objects.Live.DriverInfo)
        ActView = ViewState.Task



        If acttask IsNot Nothing AndAlso acttask.IsTaskActive Then
            Dim startText As String = ""
            Dim destText As String = ""
            Dim freight As String = ""
            Dim weight As String = ""

            ' Company names are added only while driving or paused, giving the form City
            ' (Company).
            If (driverInfo.State = Enums.ConvoyInfoDriveState.InDrive) Or (driverInfo.State = Enums.ConvoyInfoDriveState.Paused) Then
                startText = acttask.StartCity.Name & " (" & driverInfo.Task_StartCompany & ")"
                destText = acttask.DestCity.Name & " (" & driverInfo.Task_DestCompany & ")"
            Else
                startText = acttask.StartCity.Name
                destText = acttask.DestCity.Name
            End If

            ' FreightWeight is divided by 1000 as a Double, so 12500 shows as 12.5 t, with the
            ' decimal separator of the current culture.
            weight = acttask.FreightWeight / 1000 & " t"

            freight = acttask.Freight.Name
            ' On first build the controls are created. Once coll_task exists only the texts
            ' change, so this layout is kept even when the data switches to OMSI.
            If coll_task Is Nothing Then
                coll_task = New List(Of LCDControl) From {
                        DrawLine(New Drawing.Point(2, 11), New Drawing.Point(5, 8)),
                        DrawLine(New Drawing.Point(8, 11), New Drawing.Point(5, 8)),
                        DrawLine(New Drawing.Point(5, 27), New Drawing.Point(5, 8)),
                        DrawLine(New Drawing.Point(2, 27), New Drawing.Point(8, 27))
                    }
                marq_task_start = DrawMarquee(PixelFonts.Small, startText, New Drawing.Size(74, 8), New Drawing.Point(0, 28))
                marq_task_dest = DrawMarquee(PixelFonts.Small, destText, New Drawing.Size(74, 8), New Drawing.Point(0, 0))
                marq_task_weight = DrawMarquee(PixelFonts.Small, weight, New Drawing.Size(65, 8), New Drawing.Point(9, 10))
                marq_task_freight = DrawMarquee(PixelFonts.Small, freight, New Drawing.Size(65, 8), New Drawing.Point(9, 19))

                coll_task.Add(marq_task_start)
                coll_task.Add(marq_task_dest)
                coll_task.Add(marq_task_start)
                coll_task.Add(marq_task_weight)
                coll_task.Add(marq_task_freight)
                coll_task.Add(DrawLine(New Drawing.Point(75, 0), New Drawing.Point(75, 36)))
                coll_task.Add(DrawLine(New Drawing.Point(0, 36), New Drawing.Point(75, 36)))

            Else
                'Not First Start
                marq_task_dest.Text = destText
                marq_task_freight.Text = freight
                marq_task_start.Text = startText
                marq_task_weight.Text = weight
            End If

        ElseIf driverInfo.State = Enums.ConvoyInfoDriveState.OMSI Then
            Dim startText As String = ""
            Dim destText As String = ""
            Dim freight As String = ""
            Dim weight As String = ""

            ' OMSI data reuses the task slots: line/circuit in the start slot, destination at the
            ' top, delay in the weight slot and next stop in the freight slot.
            startText = driverInfo.OMSI_Line & "/" & driverInfo.OMSI_Circ
            destText = driverInfo.OMSI_Dest
            weight = driverInfo.OMSI_Delay
            freight = driverInfo.OMSI_Next

            If coll_task Is Nothing Then
                coll_task = New List(Of LCDControl) From {
                        DrawLine(New Drawing.Point(2, 11), New Drawing.Point(5, 8)),
                        DrawLine(New Drawing.Point(8, 11), New Drawing.Point(5, 8)),
                        DrawLine(New Drawing.Point(5, 27), New Drawing.Point(5, 8)),
                        DrawLine(New Drawing.Point(2, 27), New Drawing.Point(8, 27))
                    }

                marq_task_start = DrawMarquee(PixelFonts.Small, startText, New Drawing.Size(74, 8), New Drawing.Point(0, 28))
                marq_task_dest = DrawMarquee(PixelFonts.Small, destText, New Drawing.Size(74, 8), New Drawing.Point(0, 0))
                marq_task_weight = DrawMarquee(PixelFonts.Small, weight, New Drawing.Size(65, 8), New Drawing.Point(9, 10))
                marq_task_freight = DrawMarquee(PixelFonts.Small, freight, New Drawing.Size(65, 8), New Drawing.Point(9, 19))

                coll_task.Add(marq_task_start)
                coll_task.Add(marq_task_dest)
                coll_task.Add(marq_task_start)
                coll_task.Add(marq_task_weight)
                coll_task.Add(marq_task_freight)
                coll_task.Add(DrawLine(New Drawing.Point(75, 0), New Drawing.Point(75, 36)))
                coll_task.Add(DrawLine(New Drawing.Point(0, 36), New Drawing.Point(75, 36)))

            Else
                'Not First Start
                marq_task_dest.Text = destText
                marq_task_freight.Text = freight
                marq_task_start.Text = startText
                marq_task_weight.Text = weight
            End If
        Else
            ' With neither an active task nor OMSI the panel is removed, and it is rebuilt by the
            ' next call that has data.
            If coll_task IsNot Nothing Then UnshowCollection(coll_task)
        End If
    End Sub

    Public Sub DrawLiveData(driverInfo As Objects.Live.DriverInfo)
        ActView = ViewState.Task
        Dim velo As String = ""
        Dim dist As String = ""
        Dim truck As String = ""

        If (driverInfo.State = Enums.ConvoyInfoDriveState.InDrive) Or (driverInfo.State = Enums.ConvoyInfoDriveState.Paused) Then
            If driverInfo.SCS_Game = Enums.GameEnum.ATS Then
                ' For ATS, velocity is converted from km/h to mph via UnitsNet, and the remaining
                ' distance (total minus current) is divided by 1609.344. So 100 km/h gives 62 mph
                ' and 300000 gives 186 mi. Other games show km/h and the distance divided by 1000.
                velo = CStr(Math.Round(Speed.FromKilometersPerHour(driverInfo.SCS_Velocity).MilesPerHour, 0)) & " mph"
                dist = CStr(Math.Round((driverInfo.SCS_TotalDistance - driverInfo.SCS_CurrentDistance) / 1609.344, 0)) & " mi"
            Else
                velo = CStr(Math.Round(driverInfo.SCS_Velocity)) & " km/h"
                dist = CStr(Math.Round((driverInfo.SCS_TotalDistance - driverInfo.SCS_CurrentDistance) / 1000)) & " km"
            End If

            ' The toggle only takes effect here, so pressing button 2 changes the text on the next
            ' call.
            If showTruck Then
                truck = driverInfo.SCS_TruckManufactor & " " & driverInfo.SCS_TruckModel
            Else
                truck = driverInfo.SCS_NearBy
            End If

            If coll_live Is Nothing Then
                'First Start
                coll_live = New List(Of LCDControl)
                ' Right-hand rows sit below the time panel: distance at x 76 with width 41,
                ' velocity from x 117 to the edge, and the truck or nearby text at y 27.
                marq_live_dist = DrawLabel(PixelFonts.Small, dist, New Drawing.Size(41, 8), New Drawing.Point(76, 19))
                marq_live_velocity = DrawLabel(PixelFonts.Small, velo, New Drawing.Size(-117, 8), New Drawing.Point(117, 19))
                marq_live_truck = DrawMarquee(PixelFonts.Small, truck, New Drawing.Size(-76, 8), New Drawing.Point(76, 27))
                ' The borderless bar spans the full width from y 36 down. Its value is the
                ' remaining distance and its maximum the total, so it shrinks toward the
                ' destination: 300000 of 500000 fills 60 percent.
                pb_live_progress = DrawProgressBar(New Drawing.Size(LCDApp.DefaultSize.Width, -36), New Drawing.Point(0, 36), (driverInfo.SCS_TotalDistance - driverInfo.SCS_CurrentDistance), driverInfo.SCS_TotalDistance, style:=BorderStyle.None)

                coll_live.Add(marq_live_dist)
                coll_live.Add(marq_live_velocity)
                coll_live.Add(marq_live_truck)
                coll_live.Add(pb_live_progress)

                coll_live.Add(DrawLine(New Drawing.Point(75, 17), New Drawing.Point(75, 36)))
                coll_live.Add(DrawLine(New Drawing.Point(75, 36), New Drawing.Point(LCDApp.DefaultSize.Width, 36)))

            Else
                'Not First Start
                Try
                    ' Any exception from these setters is swallowed, so the failing setter and the
                    ' ones after it leave their old values; Value is set before Maximum.
                    marq_live_velocity.Text = velo
                    marq_live_dist.Text = dist
                    marq_live_truck.Text = truck
                    pb_live_progress.Value = driverInfo.SCS_TotalDistance - driverInfo.SCS_CurrentDistance
                    pb_live_progress.Maximum = driverInfo.SCS_TotalDistance
                Catch
                End Try
            End If
        Else
            If coll_live IsNot Nothing Then UnshowCollection(coll_live)
        End If

    End Sub

#End Region

#Region "Message"

    Public Sub DrawMsgBox(title As String, content As String)
        ' Closing first removes any previous box so it is not left underneath the new one.
        CloseMsgBox()

        msgBoxImg = DrawImage(New Drawing.Point(0, 0), My.Resources.MsgBox.Size, My.Resources.MsgBox)
        msgboxTitle = DrawMarquee(PixelFonts.Title, title, New Drawing.Size(152, 8), New Drawing.Point(4, 4))
        Dim text1 As String = ""
        Dim text2 As String = ""
        Dim text3 As String = ""
        Dim line As Integer = 1
        For Each word As String In content.Split({" "c})
            Select Case line
                Case 1
                    If text1.Length + word.Length > 35 Then
                        line += 1
                        text2 &= word & " "
                    Else
                        text1 &= word & " "
                    End If
                Case 2
                    If text2.Length + word.Length > 35 Then
                        line += 1
                        text3 &= word & " "
                    Else
                        text2 &= word & " "
                    End If
                Case 3
                    text3 &= word & " "
            End Select
        Next
        msgboxText1 = DrawLabel(PixelFonts.Small, text1, New Drawing.Size(152, 9), New Drawing.Point(4, 13))
        msgboxText2 = DrawLabel(PixelFonts.Small, text2, New Drawing.Size(152, 9), New Drawing.Point(4, 22))
        msgboxText3 = DrawLabel(PixelFonts.Small, text3, New Drawing.Size(146, 9), New Drawing.Point(4, 31))

        ' The helpers already added these controls, so each now appears twice, with the later
        ' copies at the end of App.Controls. CloseMsgBox removes every copy by reference.
        App.Controls.Add(msgBoxImg)
        App.Controls.Add(msgboxTitle)
        App.Controls.Add(msgboxText1)
        App.Controls.Add(msgboxText2)
        App.Controls.Add(msgboxText3)

        msgboxOpen = True

        App.PushToForeground()

        ' The wait runs on a separate thread, and msgBoxImg is passed as the identity of this box.
        Dim autoclose As New System.Threading.Thread(AddressOf Me.Autoclose)
        autoclose.Start(msgBoxImg)
    End Sub

    Private Sub Autoclose(box As Object)
        ' Runs on the thread started in DrawMsgBox, so the check below happens 30 seconds after
        ' that box opened.
        System.Threading.Thread.Sleep(30000)
        ' Only the box this wait was started for is closed, not a later one.
        If msgboxOpen AndAlso box Is msgBoxImg Then
            CloseMsgBox()
        End If
    End Sub

    Private Sub App_ButtonPress(sender As Object, e As ButtonEventArgs) Handles App.ButtonPress
        ' Button 3 closes an open box; button 2 flips showTruck whether or not a box is open.
        If msgboxOpen And e.Button = 3 Then
            CloseMsgBox()
        End If
        If e.Button = 2 Then

            showTruck = Not showTruck

        End If
    End Sub


    ''' <summary>
    ''' Rebuilds App.Controls without the five box controls, compared by reference. With no box
    ''' drawn the fields are Nothing and nothing is removed. The fields still point at the old
    ''' controls afterwards.
    ''' </summary>
    Public Sub CloseMsgBox()
        Dim backup() As LCDControl = App.Controls.ToArray
        App.Controls.Clear()
        For Each c As LCDControl In backup
            If Not (c Is msgBoxImg Or c Is msgboxTitle Or c Is msgboxText1 Or c Is msgboxText2 Or c Is msgboxText3) Then
                App.Controls.Add(c)
            End If
        Next
        msgboxOpen = False
    End Sub

#End Region

#Region "EventThrower"

    Private Sub App_Rendered(sender As Object, e As RenderedEventArgs) Handles App.Rendered


    End Sub

    ''' <summary>
    ''' Passes the LCD's Configure request on to handlers of this class's Configure event.
    ''' </summary>
    Private Sub App_Configure(sender As Object, e As EventArgs) Handles App.Configure
        RaiseEvent Configure()
    End Sub

#End Region

End Class
