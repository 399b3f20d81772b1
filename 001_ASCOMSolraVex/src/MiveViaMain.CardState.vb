' Runs the periodic state checks and status display for the dome form. _Read_Card_State polls the
' card: it reads power, then azimuth and direction, and reads the internal sensors at a set
' interval. _DomeStateDisplay runs under a lock. It first calls CheckDome_Movments, then refreshes
' labels, buttons, icons and pictures from myDome and the card. CheckDome_Movments uses the single
' shared DriverError.ErrorNum: the restart and shutter codes it raises late in one pass are acted
' on at the start of the next pass. Timers are timestamps compared with My.Settings intervals, and
' setting most of these intervals to zero turns the check off.
Imports System.Threading
Imports System.Math
Imports ASCOM.Astrometry
Partial Public Class MiveViaMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Check if dome or shutter is moving, update display
    ''' </summary>
    Private Sub CheckDome_Movments()
        ' This part of the program transform Timer Value to Error Code for the dome error management

        If myDome.DriverError.ErrorNum = 5502 Then
            ' Error 5502 is raised near the end of an earlier pass when the shutter link reading
            ' falls below its minimum. Here that pending code queues relay 1 on, logs it and
            ' clears the code, so each raise queues the restart once.
            Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIo.TAction.Relay_Rel_1_On, CStr(0), CStr(0), "")    ' Restart the board
            myDome.log.AddToLog(CardIo.TAction.Relay_Rel_1_On, myDome.DomeAzCounter, myDome.DriverError.ErrorNum & " Shutter link too small")
            myDome.DriverError.ErrorNum = 0 ' Init error to avoid over action
        End If


        '
        ' Start count only when shutter is closed.
        '
        If myDome.GetShutterStatusTxt() = "Closed" Then Dome_TopLevel_Command.Timer_Session_Start = Now()

        ' Called on every pass, before the pending error codes below are read.
        Dome_TopLevel_Command.Shutters_Event_Errors_Set()


        ' Errors 1101, 1102, 1110 and 1111 are raised further down this method, so they are acted
        ' on at the start of the next pass. On the v09 card or the simulator, the shutter last
        ' commanded is taken to have reached its end stop. Only the first match is handled per
        ' pass, shutter 1 before shutter 2. The faked end state also ends that shutter's move
        ' timer, so the error is not raised again on the next pass.
        If myDome.DriverError.ErrorNum = 1101 Or myDome.DriverError.ErrorNum = 1102 Or myDome.DriverError.ErrorNum = 1110 Or myDome.DriverError.ErrorNum = 1111 Then
            ' Other card types skip this block and go straight to the stop queued below. On v09 or
            ' the simulator, the stop is also queued when no last command is opening or closing.
            If myDome.card.CardType = CardIo.TCardTypes.stMiveViaUSBCard_v09 Or myDome.card.CardType = CardIo.TCardTypes.stMiveViaUSBCard_Simulator Then
                '
                ' Check all Shutter position
                '

                If Dome_TopLevel_Command.Shutter_1_Last_Command = CardIo.TShutterState.ShutterIsOpening Then
                    ' Example: shutter 1 was last told to open. Its state becomes open, its
                    ' counter is forced to its maximum and its last command becomes stop. Its move
                    ' watch ends, the error is cleared and a DoNothing action is queued. Exit Sub
                    ' ends the pass here, so none of the later checks run on this pass.
                    myDome.card.Shutter_1_State = CardIo.TShutterState.ShutterIsOpen
                    myDome.card.Shutter_1_Counter_Set(myDome.card.Shutter_1_Counter_MaxValue)
                    Dome_TopLevel_Command.Shutter_1_Last_Command = CardIo.TShutterState.ShutterStop
                    myDome.Check_Shutter_1_MoveTime = False
                    myDome.DriverError.ErrorNum = 0
                    Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIo.TAction.DomeDoNothing, CStr(0), CStr(0), "")
                    Exit Sub
                Else
                    If Dome_TopLevel_Command.Shutter_1_Last_Command = CardIo.TShutterState.ShutterIsClosing Then
                        myDome.card.Shutter_1_State = CardIo.TShutterState.ShutterIsClose
                        ' The closing case mirrors the opening case, with the closed state and a
                        ' counter of zero.
                        myDome.card.Shutter_1_Counter_Set(0)
                        Dome_TopLevel_Command.Shutter_1_Last_Command = CardIo.TShutterState.ShutterStop
                        myDome.Check_Shutter_1_MoveTime = False
                        myDome.DriverError.ErrorNum = 0
                        Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIo.TAction.DomeDoNothing, CStr(0), CStr(0), "")
                        Exit Sub
                    Else
                        ' Shutter 2 is only examined when shutter 1's last command is neither
                        ' opening nor closing. A pending shutter 1 command therefore hides shutter
                        ' 2 for this pass.
                        If Dome_TopLevel_Command.Shutter_2_Last_Command = CardIo.TShutterState.ShutterIsOpening Then
                            myDome.card.Shutter_2_State = CardIo.TShutterState.ShutterIsOpen
                            myDome.card.Shutter_2_Counter_Set(myDome.card.Shutter_2_Counter_MaxValue)
                            Dome_TopLevel_Command.Shutter_2_Last_Command = CardIo.TShutterState.ShutterStop
                            myDome.Check_Shutter_2_MoveTime = False
                            myDome.DriverError.ErrorNum = 0
                            Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIo.TAction.DomeDoNothing, CStr(0), CStr(0), "")
                            Exit Sub
                        Else
                            If Dome_TopLevel_Command.Shutter_2_Last_Command = CardIo.TShutterState.ShutterIsClosing Then
                                myDome.card.Shutter_2_State = CardIo.TShutterState.ShutterIsClose
                                myDome.card.Shutter_2_Counter_Set(0)
                                Dome_TopLevel_Command.Shutter_2_Last_Command = CardIo.TShutterState.ShutterStop
                                myDome.Check_Shutter_2_MoveTime = False
                                myDome.DriverError.ErrorNum = 0
                                Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIo.TAction.DomeDoNothing, CStr(0), CStr(0), "")
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If


            '
            ' stop the shutter Shutter
            '
            Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIo.TAction.Shutter_Ascom_Stop, CStr(0), CStr(0), "")
            ' Reached for any other card type, or when no last command matched. The stop is queued
            ' and the code cleared, so it is queued once per raise.
            myDome.DriverError.ErrorNum = 0
        End If

        '
        ' raise an error if the dome rotates less than the minimal delta within the check time
        '

        If Now.Subtract(myDome.timeCounterMoveStart).TotalSeconds > My.Settings.Def_Rotate_TimeCheck And My.Settings.Def_Rotate_TimeCheck <> 0 Then
            ' The window restarts whether or not the dome is rotating. A Def_Rotate_TimeCheck of 0
            ' turns the test off.
            myDome.timeCounterMoveStart = Now
            ' CounterMoveStart only moves forward inside this test, so while no rotate direction
            ' is checked it keeps its last value.
            If myDome.card.DomeRotateCCW = CheckState.Checked Or myDome.card.DomeRotateCW = CheckState.Checked Then
                Dim Temp_domeAzCounter As Long
                Temp_domeAzCounter = myDome.DomeAzCounter
                ' Example: check time 10 s and minimal delta 50. A counter of 1000 at the window
                ' start and 1030 now gives val 30, which is below 50, so 1000 is raised. Abs makes
                ' the test ignore which way the count runs.
                Dim val As Long = Temp_domeAzCounter - myDome.CounterMoveStart
                If Abs(val) < My.Settings.Def_RotateMinDelta Then
                    myDome.DriverError.ErrorNum = 1000  ' Info_Dome_Rotate_To_Slow
                    myDome.log.AddToLog(CardIo.TAction.Info_Dome_Rotate_To_Slow, myDome.DomeAzCounter, myDome.DriverError.ErrorNum & " Dome Rotate To Slow")
                    myDome.CounterMoveStart = CInt(Temp_domeAzCounter)
                Else
                    ' The reference moves forward after every window, slow or fast, so each
                    ' window measures only its own movement. CInt throws an
                    ' OverflowException if the counter is outside the Integer range.
                    myDome.CounterMoveStart = CInt(Temp_domeAzCounter)
                End If
            End If
        End If

        If myDome.Check_Shutter_1_StartTime = True Then
            ' SensorDelay is compared in milliseconds, while the move limits below are in seconds.
            myDome.DeltaT_Shutter_1_StartDelay = Now.Subtract(myDome.timeCounter_Shutter_1_Start_Move)
            If myDome.DeltaT_Shutter_1_StartDelay.TotalMilliseconds > My.Settings.Def_Shutter_1_SensorDelay Then
                If My.Settings.Def_Shutter_1_SensorDelay > 0 Then
                    ' The flag is cleared together with raising 1101, so the error fires once per
                    ' move start rather than on every pass.
                    myDome.Check_Shutter_1_StartTime = False
                    myDome.DriverError.ErrorNum = 1101  ' Info_Shutter_1_NotStart
                    myDome.log.AddToLog(CardIo.TAction.Info_Shutter_1_NotStart, myDome.DomeAzCounter, myDome.DriverError.ErrorNum & " Shutter 1 Not Start")
                End If
            End If
        End If

        If Not myDome.card Is Nothing Then
            ' Not binds looser than =, so this reads: stop not checked and both end inputs read
            ' Unchecked. That combination ends shutter 1's start-delay watch.
            If Not myDome.card.Shutter_1_Stop = CheckState.Checked And myDome.card(CardIo.TInpRole.Shutter_1_Close) = CheckState.Unchecked And myDome.card(CardIo.TInpRole.Shutter_1_Open) = CheckState.Unchecked Then
                myDome.Check_Shutter_1_StartTime = False
            End If
        End If

        ' Unlike the start check, this flag is not cleared when 1102 is raised. 1102 is set again
        ' on every pass until the end-state test below, or the error handling at the start of a
        ' later pass, clears the flag.
        If myDome.Check_Shutter_1_MoveTime = True Then
            If Now.Subtract(myDome.timeCounter_Shutter_1_Start_Move).TotalSeconds > My.Settings.Def_Shutter_1_MaxOpeningTime Then
                If My.Settings.Def_Shutter_1_MaxOpeningTime > 0 Then
                    myDome.DriverError.ErrorNum = 1102  ' Info_Shutter_1_Open_Close_Too_Long
                    myDome.log.AddToLog(CardIo.TAction.Info_Shutter_1_Open_Close_Too_Long, myDome.DomeAzCounter, myDome.DriverError.ErrorNum & " Shutter 1 Move Too Long")
                End If
            End If
        End If

        If Not myDome.card Is Nothing Then
            ' The move watch ends only when the state reached matches the current action. An open
            ' action that ends up closed, or the reverse, leaves it running.
            If (myDome.DomeAction = CardIo.TAction.Shutter_1_Close And myDome.card.Shutter_1_State = CardIo.TShutterState.ShutterIsClose) Or (myDome.DomeAction = CardIo.TAction.Shutter_1_Open And myDome.card.Shutter_1_State = CardIo.TShutterState.ShutterIsOpen) Then
                myDome.Check_Shutter_1_MoveTime = False
            End If
        End If


        ' Works like shutter 1. ErrorNum holds one code, so a shutter 2 error set here replaces a
        ' shutter 1 error from the same pass, and later checks can replace it again. Only the last
        ' code set reaches the start of the next pass.
        If myDome.Check_Shutter_2_StartTime = True Then
            myDome.DeltaT_Shutter_2_StartDelay = Now.Subtract(myDome.timeCounter_Shutter_2_Start_Move)
            If myDome.DeltaT_Shutter_2_StartDelay.TotalMilliseconds > My.Settings.Def_Shutter_2_SensorDelay Then
                If My.Settings.Def_Shutter_2_SensorDelay > 0 Then
                    myDome.Check_Shutter_2_StartTime = False
                    myDome.DriverError.ErrorNum = 1110  ' Info_Shutter_2_NotStart
                    myDome.log.AddToLog(CardIo.TAction.Info_Shutter_2_NotStart, myDome.DomeAzCounter, myDome.DriverError.ErrorNum & " Shutter 2 Not Start")
                End If
            End If
        End If

        If Not myDome.card Is Nothing Then
            ' Same precedence as shutter 1's test: stop not checked and both end inputs Unchecked.
            If Not myDome.card.Shutter_2_Stop = CheckState.Checked And myDome.card(CardIo.TInpRole.Shutter_2_Close) = CheckState.Unchecked And myDome.card(CardIo.TInpRole.Shutter_2_Open) = CheckState.Unchecked Then
                myDome.Check_Shutter_2_StartTime = False
            End If
        End If


        ' Like 1102, 1111 is set again on every pass while the move flag stays on past the limit.
        If myDome.Check_Shutter_2_MoveTime = True Then
            If Now.Subtract(myDome.timeCounter_Shutter_2_Start_Move).TotalSeconds > My.Settings.Def_Shutter_2_MaxOpeningTime Then
                If My.Settings.Def_Shutter_2_MaxOpeningTime > 0 Then
                    myDome.DriverError.ErrorNum = 1111  ' Info_Shutter_2_Open_Close_Too_Long
                    myDome.log.AddToLog(CardIo.TAction.Info_Shutter_2_Open_Close_Too_Long, myDome.DomeAzCounter, myDome.DriverError.ErrorNum & " Shutter 2 Move Too Long")
                End If
            End If
        End If


        If Not myDome.card Is Nothing Then
            If (myDome.DomeAction = CardIo.TAction.Shutter_2_Close And myDome.card.Shutter_2_State = CardIo.TShutterState.ShutterIsClose) Or (myDome.DomeAction = CardIo.TAction.Shutter_2_Open And myDome.card.Shutter_2_State = CardIo.TShutterState.ShutterIsOpen) Then
                myDome.Check_Shutter_2_MoveTime = False
            End If
        End If



        If Not myDome.card Is Nothing Then
            If myDome.card.WeatherProtect = CheckState.Checked Then
                ' The test is strictly greater-than, so an average equal to Def_WeatherHiWindSpeed
                ' counts as calm. WindSync only follows the wind while weather protection is
                ' checked; with protection off it stays as it was.
                If myDome.m_Weather.HW_WindSpeed_Average > My.Settings.Def_WeatherHiWindSpeed Then
                    myDome.card.WindSync = CheckState.Checked
                Else
                    If myDome.card.WindSync = CheckState.Checked Then
                        myDome.card.WindSync = CheckState.Unchecked
                        ' make a last action to stop the wind sync if it is running when max value goes down
                        Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIo.TAction.DomeDoNothing, CStr(0), CStr(0), "")     '  stop immediately the motor
                    End If
                End If
                ' With weather protection on, bad weather while the shutter is not fully closed
                ' raises 5503 on every pass, except while a shutter close already runs: there 5503
                ' would overwrite that close's end-of-move error before it is handled.
                If myDome.m_Weather.GetWeatherCondition = Weather.TWeatherCondition.stBad And myDome.GetShutterStatusTxt() <> "Closed" And Not Dome_TopLevel_Command.st_Ascom_Shutter_Close_InProgress Then myDome.DriverError.ErrorNum = 5503
            End If
        End If


        ' A zero interval turns the link check off. The timer restarts whenever the interval
        ' passes, whether the link is weak or not.
        If My.Settings.Def_Shutter_Link_Minimal_Value_Card_Restart_In_Seconds > 0 Then
            If Now.Subtract(Timer_Shutter_Link).TotalSeconds > My.Settings.Def_Shutter_Link_Minimal_Value_Card_Restart_In_Seconds Then
                Timer_Shutter_Link = Now
                ' Example: minimum 30 and reading 20. The restart is logged and 5502 is set; the
                ' relay action itself is queued by the 5502 branch at the start of the next pass.
                If myDome.card.Multimeter_LinkStrength_Get < My.Settings.Def_Shutter_Link_Minimal_Value Then
                    myDome.log.AddToLog(CardIo.TAction.Relay_Rel_1_On, myDome.DomeAzCounter, "Card Cold Restart")
                    myDome.DriverError.ErrorNum = 5502
                End If
            End If
        End If

        '
        ' Check input after shutter if in error
        '
        Dome_TopLevel_Command.Shutters_Event_Errors_Close_Shutter()

        ' Checked on every pass, and run last, after every error code of this pass has been set.
        If My.Settings.Def_Daily_Activate_Daily_Scripts Then Dome_TopLevel_Command.Daily_Operation_Processor()

    End Sub

    ''' <summary>
    ''' Chain the read of the analog inputs from the  card without locking.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub _Read_InternalSensors()
        ' Sensors are read, then added as points, then logged, so the graph and the log both use
        ' the reading just taken.
        If Dome_TopLevel_Command.MiveViaUSB_cardExists_Top(myDome.card) Then

            If myDome.Mode <> CardIo.TAction.Dome_Calibrate_Motor_Inertia And myDome.Mode <> CardIo.TAction.Dome_Calibrate Then
                InternalSensor_Read()
                InternalSensors_AddPoints()
                InternalSensor_Log()
            End If
        End If
    End Sub
    ''' <summary>
    ''' thread to lock the card and get informations
    ''' </summary>
    ''' <remarks></remarks>
    Sub _Read_Card_State()

        ' Returns before touching the card once the background worker has been asked to cancel.
        If BackGround_Dome_State.CancellationPending Then Exit Sub
        If Dome_TopLevel_Command.MiveViaUSB_cardExists_Top(myDome.card) Then
            ' Read Power State

            Dim Temp_Powe_State As CheckState
            If myDome.Mode <> CardIo.TAction.Dome_Calibrate And myDome.Mode <> CardIo.TAction.Dome_Calibrate_Motor_Inertia Then
                ' very important DO NOT REMOVE IT, i spend weeks to fix it
                ' This is to force the application to read all inputs. The AD input read is not forced (( every seconds or minutes ))
                myDome.card.PowerOnOff_Read()

            End If

            ' Checked after PowerOnOff_Read, so a communication error from that read skips the
            ' rest of this pass. The code is cleared and the thread pauses through
            ' Pause_Soft(1000) before the next attempt.
            If myDome.CardError.ErrorNum <> 0 Then
                ' Get a communication error let the software finish it's execution before runing a new order
                myDome.CardError.ErrorNum = 0
                Dome_TopLevel_Command.Pause_Soft(1000)
                Exit Sub
            End If

            ' Azimuth and sensors are only read while the card reports power on. With power off,
            ' nothing further is read on this pass.
            Temp_Powe_State = myDome.card.Power_OnOff_Get
            If Temp_Powe_State = CheckState.Checked Then

                If Not myDome.card Is Nothing Then
                    '
                    ' Read Dome Static Azimuth
                    '
                    myDome.GetDomeMoveDirectionAndDomeAzPosition(myDome.Direction)

                    ' Internal sensors are not read during either calibration or any shutter open,
                    ' close, go-to-altitude or ASCOM shutter move.
                    If myDome.Mode <> CardIo.TAction.Dome_Calibrate And myDome.Mode <> CardIo.TAction.Dome_Calibrate_Motor_Inertia And myDome.Mode <> CardIo.TAction.Shutter_Ascom_Close And myDome.Mode <> CardIo.TAction.Shutter_Ascom_Open And myDome.Mode <> CardIo.TAction.Shutter_1_GoToAlt And myDome.Mode <> CardIo.TAction.Shutter_2_GoToAlt And myDome.Mode <> CardIo.TAction.Shutter_1_Open And myDome.Mode <> CardIo.TAction.Shutter_2_Open And myDome.Mode <> CardIo.TAction.Shutter_1_Close And myDome.Mode <> CardIo.TAction.Shutter_2_Close Then
                        Dim t As System.TimeSpan = Now.Subtract(Timer_InternalSensors)
                        ' Timer_InternalSensors only resets after a read. After a long shutter
                        ' move, the first eligible pass reads at once.
                        If t.TotalSeconds > My.Settings.Def_Internal_Sensors_Read_Interval Then
                            _Read_InternalSensors()
                            Timer_InternalSensors = Now
                        End If
                    End If
                End If
            Else
                ' Power Off Dome
            End If

        End If

    End Sub

    ''' <summary>
    ''' get Card Information Int Dome State Variable
    ''' </summary>
    ''' <remarks></remarks>
    Sub _DomeStateDisplay()
        ' The display update stops if either background worker is cancelling, or if there is no
        ' card.
        If myDome.MiveViaMainForm.BackGround_Dome_State.CancellationPending Then Exit Sub
        If myDome.MiveViaMainForm.BackGround_Dome_Command.CancellationPending Then Exit Sub
        If myDome.card Is Nothing Then Exit Sub
        ' The lock makes overlapping calls run one at a time. CheckDome_Movments and the label
        ' updates of one call therefore never interleave with another call.
        SyncLock _
            _DomeStateDisplay_Lock
            onOffAllRelays_SetLabel()
            ' Config can only be opened while the dome is idle and no config form is already open.
            If myDome.Mode = CardIo.TAction.DomeDoNothing And myDome.ConfigForm Is Nothing Then
                button_Config.Enabled = True
            Else
                button_Config.Enabled = False
            End If

            ' Runs before the labels are set, so the error text below reflects the codes set in
            ' this pass.
            CheckDome_Movments()

            'display Counter information in status bar
            S_Label_Dome_Counter_Az.Text = "Az: " & Format(myDome.DomeAzCounter, "0") & "| "
            S_Label_Dome_Counter_Rotate.Text = "Enc: " & Format(myDome.DomeRotateCounter, "0") & "| "

            ' DriverError is written after CardError, so when both are non-zero the driver message
            ' is shown. When both are zero, the label keeps its previous text.
            If myDome.CardError.ErrorNum <> 0 Then S_Label_Error.Text = myDome.CardError.Error2Txt(myDome.CardError.ErrorNum)
            If myDome.DriverError.ErrorNum <> 0 Then S_Label_Error.Text = myDome.DriverError.Error2Txt(myDome.DriverError.ErrorNum)

            'update button
            If Not myDome.card Is Nothing Then
                DomeMoveDirection.Text = myDome.card.DomeStateTxt
                DomeActionLabel.Text = myDome.DomeActionToTxt(myDome.DomeAction)
                Label_Mode.Text = myDome.ModeToTxt(myDome.Mode)
                DomeModeLabelSmallSize.Text = Label_Mode.Text
                Label_Shutter_1_State_Txt.Text = myDome.card.Shutter_1_StateTxt
                Label_Shutter_2_State_Txt.Text = myDome.card.Shutter_2_StateTxt
            End If

            ' In encoder go-to mode the target is a raw encoder count. Otherwise it is an azimuth
            ' shown in sexagesimal form.
            If myDome.Mode = CardIo.TAction.Dome_GoToEncoderValue Then LabelDomeGoToPosition.Text = myDome.DomeGoToAz_Encoder.ToString & " clk" Else LabelDomeGoToPosition.Text = Astro32.FmtSexa(myDome.DomeGoToAz, False)

            Label_MapPointStatus.Text = myDome.MapPointsIndicator

            Dim DomeAtHome As Boolean = myDome.GetDomeAtHome()

            If DomeAtHome = True Then
                Label_AtHome.Visible = True
            Else
                Label_AtHome.Visible = False
            End If

            If Not myDome.card Is Nothing Then
                ' Green needs both the computed at-home result and the AtHome input reading
                ' Unchecked. Any other combination shows maroon.
                If myDome.card(CardIo.TInpRole.AtHome) = CheckState.Unchecked And DomeAtHome Then
                    Label_AtHome.ForeColor = Color.Green
                Else
                    Label_AtHome.ForeColor = Color.Maroon
                End If

                If myDome.GetDomeAtpark = True Then
                    Label_AtPark.Visible = True
                Else
                    Label_AtPark.Visible = False
                End If


                ' Power off overrides the home and park visibility set above and shows StandBy
                ' instead of the azimuth.
                If myDome.card.Power_OnOff_Get = CheckState.Unchecked Then
                    LabelCurrentDomePosition.Text = "StandBy"
                    Label_AtHome.Visible = False
                    Label_AtPark.Visible = False
                Else
                    LabelCurrentDomePosition.Text = Astro32.FmtSexa(myDome.DomeAz, False)
                End If

                Dim t As System.TimeSpan
                'refresh the telescope information periodically
                t = Now.Subtract(Timer_Telescope_Info)
                ' Timer_Telescope_Info only resets when the refresh runs, so the scan happens at
                ' most once per interval.
                If t.TotalSeconds > My.Settings.Def_TelescopePositionScanInterval Then
                    Timer_Telescope_Info = Now
                    Global_Telescope_Display_Telescope_Status_For_Background_Worker()
                End If


                'update shutter link picture
                PictureBox_ShutterLink.Refresh()

            End If

            If Not myDome.card Is Nothing Then ShutterCounters_Display()

            If Not myDome.card Is Nothing Then
                ' TopLine
                Display_State_Button(ButtonSyncScope, myDome.card.ScopeSync, "Scope Sync ON", "Scope Sync OFF")
                Display_State_Button(ButtonWindSync, myDome.card.WindSync, "Wind Sync ON", "Wind Sync OFF")
                Display_State_Button(ButtonSkyTrack, myDome.card.TrackSky, "Sky Sync ON", "Sky Sync OFF")
                Display_State_Button(Button_Weather_Protect, myDome.card.WeatherProtect, "Weather Prot. ON", "Weather Prot. OFF")
                Display_State_Button(Button_PowerOnOff, myDome.card.Power_OnOff_Get, "Power ON", "Power OFF")
            End If

            InternalSensors_Display()
            InternalSensors_DisplayNewData_OnGraph()

            '
            ' Display Weather
            '
            If Not myDome.m_Weather Is Nothing Then
                DisplayWeatherData()
                ' Weather data is redrawn on every pass, but the condition is fetched and the
                ' bad-weather counter advanced only once per RefreshInterval.
                If Now.Subtract(myDome.m_Weather.TimeCounter).TotalSeconds > myDome.m_Weather.RefreshInterval Then
                    myDome.m_Weather.TimeCounter = Now
                    Weather_GetCondition()
                    myDome.m_Weather.Increment_GoToBadWeatherCounter()
                    ' The ProgressBar.Value setter throws when the value is outside
                    ' Minimum..Maximum, and CInt throws outside the Integer range. The counter
                    ' must stay within the bar's range.
                    ProgressBar_GoToBadWeatherCounter.Value = CInt(myDome.m_Weather.GoToBadWeatherCounter)
                End If
            End If

            '
            ' Display Ascom information in the main GUI
            '


            DisplayAscomInfo()


            '
            ' Display current Script Name
            '
            If myDome.DomeAction_List.Count > 0 Then
                ' Shows the script info of the entry at index 0, the head of the action list. The
                ' label is blank when the list is empty.
                CurrentScriptName.Text = myDome.DomeAction_List(0).ScriptInfo
            Else
                CurrentScriptName.Text = ""
            End If

            '
            'Display Channel State with correct info to improve the Board Pnl diagram
            '
            DisplayOutDigitalChannelState()
            ' Input channels are drawn after output channels on every pass, whatever the power
            ' state.
            DisplayInpDigitalChannelState()


            '
            ' Display graphical relay state
            '

            If Not myDome.card Is Nothing Then
                If myDome.card.TelescopeOnOff = CheckState.Checked Then
                    Ico_Telescope.BackgroundImage = My.Resources.Telescope_On
                Else
                    Ico_Telescope.BackgroundImage = My.Resources.Telescope_Off
                End If

                If myDome.card.CCDOnOff = CheckState.Checked Then
                    Ico_CCD.BackgroundImage = My.Resources.Camera_On
                Else
                    Ico_CCD.BackgroundImage = My.Resources.Camera_Off
                End If

                If myDome.card.LightOnOff = CheckState.Checked Then
                    Ico_Light.BackgroundImage = My.Resources.Light_On
                Else
                    Ico_Light.BackgroundImage = My.Resources.Light_Off
                End If

                If myDome.card.FanOnOff = CheckState.Checked Then
                    Ico_Fan.BackgroundImage = My.Resources.Fan_On
                Else
                    Ico_Fan.BackgroundImage = My.Resources.Fan_Off
                End If

                ' The same name is passed for both states, so the relay button text does not
                ' change with the relay state.
                Display_State_Button(Button_REL1, myDome.card.REL1_OnOff, My.Settings.Def_Relays_Name_09, My.Settings.Def_Relays_Name_09)
                Display_State_Button(Button_REL2, myDome.card.REL2_OnOff, My.Settings.Def_Relays_Name_10, My.Settings.Def_Relays_Name_10)
                Display_State_Button(Button_REL3, myDome.card.REL3_OnOff, My.Settings.Def_Relays_Name_11, My.Settings.Def_Relays_Name_11)
                Display_State_Button(Button_REL4, myDome.card.REL4_OnOff, My.Settings.Def_Relays_Name_12, My.Settings.Def_Relays_Name_12)

                CheckBox_Map_Standard.Checked = My.Settings.Def_MapPoint_UseMapPoint

                ' Stored only when a card exists, after the displays above are updated.
                myDome.card.CardState_Old = myDome.DomeStateCurrent

            End If

            PictureBox_Radar.Refresh()
            PictureBox_DomeImage.Refresh()
            PictureBox_SkyCondition.Refresh()
            PictureBox_SkyCondition_Small.Refresh()
            ' Recorded last, after every display of this pass has used the current state.
            DomeStateOld = myDome.DomeStateCurrent

        End SyncLock

    End Sub


End Class
