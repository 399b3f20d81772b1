' Runs one step of the dome's command processing. It takes the oldest entry from
' myDome.DomeAction_List, dispatches it to the matching Dome_TopLevel_Command routine or card
' output, and then runs checks that do not depend on which command ran. Those checks test the
' rotation limits, clear some driver error codes, and keep scope sync, sky tracking, wind
' following and weather protection going. Commands talk to each other only through shared state on
' myDome, mainly DomeAction, Mode and DriverError. Because each call handles at most one queued
' entry, the queue is drained one entry per call.
Imports ASCOM.Utilities
Imports ASCOM.SolraVex.CardIo


Partial Class MiveViaMain
    Inherits Form

    Public Sub _DomeCommands()

        ' Both parameters stay empty when the queue is empty or the entry has no parameters. Each
        ' case below reads only the ones it needs, as strings, and converts them itself, for
        ' example with My_CDbl.
        Dim Action1 As String = ""      'Dome command paramter
        Dim Action2 As String = ""      'Dome command paramter
        ' Any runtime error in this method is ignored and execution continues at the next
        ' statement, so a command that fails part-way does not stop the limit and sync checks
        ' further down.
        On Error Resume Next

        'get the list of commends and process the fisrt one in the list
        'IF Dome is not ON MCU the Don not processed Dome command that are not executable
        If myDome.card.Power_OnOff_Get() = CheckState.Checked Then


            ' This point is reached only when the card's power reads Checked. With power off the
            ' queue is left untouched and commands wait, but everything after the outer End If
            ' still runs.
            If myDome.DomeAction_List.Count > 0 Then
                myDome.DomeAction = myDome.DomeAction_List(0).dome_action_command
                Action1 = myDome.DomeAction_List(0).param1
                Action2 = myDome.DomeAction_List(0).param2
                ' The entry is removed before it is dispatched, so a command that raises an error
                ' is dropped rather than retried on the next call.
                myDome.DomeAction_List.RemoveAt(0)

            Else ' No more commands then do nothing
                ' DomeDoNothing matches no Case below, so an empty queue dispatches nothing.
                myDome.DomeAction = TAction.DomeDoNothing
            End If


            Select Case myDome.DomeAction

                Case TAction.Dome_SyncWithScope_On
                    Dome_TopLevel_Command.myDome_Sync_Scope_Top(CheckState.Checked)


                Case TAction.Dome_SyncWithScope_Off
                    Dome_TopLevel_Command.myDome_Sync_Scope_Top(CheckState.Unchecked)


                Case TAction.Dome_Calibrate
                    Dome_TopLevel_Command.myDome_Calibrate_Top()


                Case TAction.Dome_Calibrate_Motor_Inertia
                    Dome_TopLevel_Command.myDome_Calibrate_Dome_Inertia_Top()


                Case TAction.DomeRotateCCW
                    Dome_TopLevel_Command.myDome_MoveCCW_Top()

                Case TAction.DomeRotateCW
                    Dome_TopLevel_Command.myDome_MoveCW_Top()

                Case TAction.DomeStop
                    Dome_TopLevel_Command.Ascom_Dome_Stop_Top()


                Case TAction.Dome_GoToAzPosition
                    ' The target azimuth is passed on as the raw string parameter; parsing it is
                    ' left to the top-level routine.
                    Dome_TopLevel_Command.myDome_GoTo_Top(Action1)


                Case TAction.Dome_GoToEncoderValue
                    Dome_TopLevel_Command.myDome_GoTo_Encoder_Value_Top(Action1)

                Case TAction.Dome_FindHome
                    Dome_TopLevel_Command.myDome_FindHome_Top()


                Case TAction.Dome_GoToHomePosition
                    ' The Simulator ends its turn home in this mode; a pass that ended after the click cleared the click's.
                    myDome.Mode = TAction.Dome_GoToHomePosition
                    Dome_TopLevel_Command.myDome_GoTo_Home_Top()

                Case TAction.Dome_GoToParkPosition
                    Dome_TopLevel_Command.myDome_Park_Top()


                Case TAction.Dome_Derotate
                    Dome_TopLevel_Command.myDome_Derotate_Top()


                Case TAction.Shutter_1_Close
                    Dome_TopLevel_Command.myDomeShutter_Close_Top(1)


                Case TAction.Shutter_1_Open
                    Dome_TopLevel_Command.myDomeShutter_Open_Top(1)


                Case TAction.Shutter_1_Stop
                    Dome_TopLevel_Command.myDomeShutter_Stop_Top(1)


                Case TAction.Shutter_2_Close
                    Dome_TopLevel_Command.myDomeShutter_Close_Top(2)

                Case TAction.Shutter_2_Open
                    Dome_TopLevel_Command.myDomeShutter_Open_Top(2)

                Case TAction.Shutter_2_Stop
                    Dome_TopLevel_Command.myDomeShutter_Stop_Top(2)

                Case TAction.Shutter_Ascom_Close
                    Dome_TopLevel_Command.Ascom_Shutter_Close_Top()

                Case TAction.Shutter_Ascom_Open
                    Dome_TopLevel_Command.Ascom_Shutter_Open_Top()

                Case TAction.Shutter_Ascom_Stop
                    Dome_TopLevel_Command.Ascom_Shutter_Stop_Top()

                Case TAction.Dome_Ascom_Slaved
                    myDome.card.ScopeSync = CheckState.Checked

                Case TAction.Shutter_1_GoToAlt
                    ' The target angle comes from the field on myDome, not from the queued
                    ' parameters, so that field must be set before this action is queued.
                    Dome_TopLevel_Command.myDomeShutter_GoTo_Angle_Top(1, myDome.Shutter_1_GoTo_Angle)

                Case TAction.Shutter_2_GoToAlt
                    Dome_TopLevel_Command.myDomeShutter_GoTo_Angle_Top(2, myDome.Shutter_2_GoTo_Angle)

                Case TAction.Script_Execution
                    Dome_TopLevel_Command.ExecuteScript(Action1)

                Case TAction.Wait
                    Dome_TopLevel_Command.Pause_Soft(Action1)

                Case TAction.Relay_On_Off
                    Dim relay As Dome_TopLevel_Command.Relays

                    ' The relay is looked up by the name given in the first parameter. The second
                    ' parameter carries the on/off request as text.
                    relay = Dome_TopLevel_Command.Relay_Name_To_Relay(Action1)
                    Dome_TopLevel_Command.Relay_On_Off_ForScriptOperations(relay, Action2, "")


                Case TAction.Info_Scope_Connect
                    ' Scope actions are only added to the telescope's own queue, tagged with
                    ' "Dome_Interface" as their source. They run when that queue is processed, not
                    ' during this call.
                    Dome_TopLevel_Command.Telescope_Action_List_Add_Command(Telescope_Cmd.Connect, 0, 0, 0, 0, "Dome_Interface")

                Case TAction.Info_Scope_Disconnect
                    Dome_TopLevel_Command.Telescope_Action_List_Add_Command(Telescope_Cmd.Disconnect, 0, 0, 0, 0, "Dome_Interface")

                Case TAction.Info_Scope_Park
                    Dome_TopLevel_Command.Telescope_Action_List_Add_Command(Telescope_Cmd.Park, 0, 0, 0, 0, "Dome_Interface")

                Case TAction.Info_Scope_UnPark
                    Dome_TopLevel_Command.Telescope_Action_List_Add_Command(Telescope_Cmd.Unpark, 0, 0, 0, 0, "Dome_Interface")

                Case TAction.Info_Scope_Home
                    Dome_TopLevel_Command.Telescope_Action_List_Add_Command(Telescope_Cmd.Home, 0, 0, 0, 0, "Dome_Interface")

                Case TAction.Info_Scope_GoToAltAz
                    ' The parsed Alt and Az are also stored in the global fields before being
                    ' queued, so other code can read the latest GoTo target.
                    myDome.Global_Telescope_GoTo_Alt = Dome_TopLevel_Command.My_CDbl(Action1)
                    myDome.Global_Telescope_GoTo_Az = Dome_TopLevel_Command.My_CDbl(Action2)
                    Dome_TopLevel_Command.Telescope_Action_List_Add_Command(Telescope_Cmd.GoToAltAz, 0, 0, myDome.Global_Telescope_GoTo_Alt, myDome.Global_Telescope_GoTo_Az, "Dome_Interface")

                Case TAction.Info_Scope_SetRates
                    Dome_TopLevel_Command.Telescope_Action_List_Add_Command(Telescope_Cmd.SetRates, Dome_TopLevel_Command.My_CDbl(Action1), Dome_TopLevel_Command.My_CDbl(Action2), 0, 0, "Dome_Interface")

                Case TAction.Info_Scope_GoToRaDec
                    myDome.Global_Telescope_GoTo_Ra = Dome_TopLevel_Command.My_CDbl(Action1)
                    myDome.Global_Telescope_GoTo_Dec = Dome_TopLevel_Command.My_CDbl(Action2)
                    Dome_TopLevel_Command.Telescope_Action_List_Add_Command(Telescope_Cmd.GoToRaDec, myDome.Global_Telescope_GoTo_Ra, myDome.Global_Telescope_GoTo_Dec, 0, 0, "Dome_Interface")

                Case TAction.Info_Scope_Wait_For_Operation_Finish
                    ' The first parameter is converted to a number and passed as the wait
                    ' argument.
                    Dome_TopLevel_Command.Global_Telescope_Wait_For_Operations_Finish(Dome_TopLevel_Command.My_CDbl(Action1))

                Case TAction.Dome_Weather_Protect_Off
                    myDome_Weather_Protect_Click(CheckState.Unchecked)

                Case TAction.Dome_Weather_Protect_On
                    myDome_Weather_Protect_Click(CheckState.Checked)

                Case TAction.Relay_CCD_Off
                    myDome.card.CCDOnOff = CheckState.Unchecked

                Case TAction.Relay_CCD_On
                    myDome.card.CCDOnOff = CheckState.Checked


                Case TAction.Relay_Fan_Off
                    myDome.card.FanOnOff = CheckState.Unchecked

                Case TAction.Relay_Fan_On
                    myDome.card.FanOnOff = CheckState.Checked

                Case TAction.Relay_Telescope_Off
                    myDome.card.TelescopeOnOff = CheckState.Unchecked

                Case TAction.Relay_Telescope_On
                    myDome.card.TelescopeOnOff = CheckState.Checked


                Case TAction.Relay_Light_Off
                    myDome.card.LightOnOff = CheckState.Unchecked

                Case TAction.Relay_Light_On
                    myDome.card.LightOnOff = CheckState.Checked

                Case TAction.Relay_Rel_1_Off
                    myDome.card.REL1_OnOff = CheckState.Unchecked
                Case TAction.Relay_Rel_1_On
                    myDome.card.REL1_OnOff = CheckState.Checked

                Case TAction.Relay_Rel_2_Off
                    myDome.card.REL2_OnOff = CheckState.Unchecked
                Case TAction.Relay_Rel_2_On
                    myDome.card.REL2_OnOff = CheckState.Checked

                Case TAction.Relay_Rel_3_Off
                    myDome.card.REL3_OnOff = CheckState.Unchecked
                Case TAction.Relay_Rel_3_On
                    myDome.card.REL3_OnOff = CheckState.Checked

                Case TAction.Relay_Rel_4_Off
                    myDome.card.REL4_OnOff = CheckState.Unchecked
                Case TAction.Relay_Rel_4_On
                    myDome.card.REL4_OnOff = CheckState.Checked


                Case TAction.Relay_Shutter_1_Close_Off
                    ' The shutter relay cases switch a single digital output by its role and go
                    ' through no top-level routine.
                    myDome.card.setStateOutDigitalChannel(TOutRole.Shutter_1_Close, CheckState.Unchecked)

                Case TAction.Relay_Shutter_1_Close_On
                    myDome.card.setStateOutDigitalChannel(TOutRole.Shutter_1_Close, CheckState.Checked)


                Case TAction.Relay_Shutter_1_Open_Off
                    myDome.card.setStateOutDigitalChannel(TOutRole.Shutter_1_Open, CheckState.Unchecked)

                Case TAction.Relay_Shutter_1_Open_On
                    myDome.card.setStateOutDigitalChannel(TOutRole.Shutter_1_Open, CheckState.Checked)

                Case TAction.Relay_Shutter_2_Close_Off
                    myDome.card.setStateOutDigitalChannel(TOutRole.Shutter_2_Close, CheckState.Unchecked)

                Case TAction.Relay_Shutter_2_Close_On
                    myDome.card.setStateOutDigitalChannel(TOutRole.Shutter_2_Close, CheckState.Checked)


                Case TAction.Relay_Shutter_2_Open_Off
                    myDome.card.setStateOutDigitalChannel(TOutRole.Shutter_2_Open, CheckState.Unchecked)

                Case TAction.Relay_Shutter_2_Open_On
                    myDome.card.setStateOutDigitalChannel(TOutRole.Shutter_2_Open, CheckState.Checked)


                Case TAction.Relay_DomeRotate_CW_Off
                    myDome.card.DomeRotateCW = CheckState.Unchecked
                Case TAction.Relay_DomeRotate_CW_On
                    myDome.card.DomeRotateCW = CheckState.Checked


                Case TAction.Relay_DomeRotate_CCW_Off
                    myDome.card.DomeRotateCCW = CheckState.Unchecked
                Case TAction.Relay_DomeRotate_CCW_On
                    myDome.card.DomeRotateCCW = CheckState.Checked


                Case TAction.Message
                    Dome_TopLevel_Command.MyMessageWindow(Action1, Action2, "Script Message")

                Case TAction.CardReconnect
                    Dome_TopLevel_Command.DomeCardReconnect_Top(Action1)
                ' Ends the whole application. The code after the Select still runs before
                ' Application.Exit takes effect.
                Case TAction.Info_ProgramEnd

                    Application.Exit()

            End Select

        End If

        ' DomeActionOld keeps the command handled in this pass, because DomeAction is reset at the
        ' end of the method. Mode is cleared here on every pass. Only the sync branches below set
        ' it again, so a Mode set inside the Select, as in the home case, lasts only while its
        ' top-level call runs.
        myDome.DomeActionOld = myDome.DomeAction
        myDome.Mode = TAction.DomeDoNothing

        'Check limits of DomeAction
        If Not myDome.card Is Nothing Then
            'check if rotation will in allowided sector
            If myDome.DomeAction = TAction.DomeRotateCCW Or myDome.DomeAction = TAction.DomeRotateCW Then
                'Calculate Target AZ
                If myDome.DomeAction = TAction.DomeRotateCCW Then
                    ' The target is the current azimuth moved by the inertia plus 10 encoder
                    ' counts, converted to degrees. For example, with an inertia of 20 and 3600
                    ' counts per turn, the step is 30 × 0.1 = 3°, so CCW from 100° gives 97° and
                    ' CW gives 103°. The value is not wrapped into 0–360 here.
                    myDome.DomeGoToAz = myDome.DomeAz - (My.Settings.Def_DomeInertia + 10) * (360 / My.Settings.Def_DomeAzCounterFor360)
                End If
                If myDome.DomeAction = TAction.DomeRotateCW Then
                    myDome.DomeGoToAz = myDome.DomeAz + (My.Settings.Def_DomeInertia + 10) * (360 / My.Settings.Def_DomeAzCounterFor360)
                End If

                ' tmpDeltaAzCont is only a slot for the limit check's extra argument; it is not
                ' read after the call.
                Dim tmpDeltaAzCont As Double = 0
                ' The three flags set here (crosses a limit, in motion range, inside the derotate
                ' angle) drive the stop decisions that follow.
                myDome.Dome_GoToAz_Is_Cross_Limits = myDome.card.GoToAz_Cross_From_To_Limits(
                    myDome.DomeAz, _
                myDome.DomeGoToAz, _
                myDome.Direction, _
                tmpDeltaAzCont, _
                myDome.DeltaAzCounter)

                'Is Target AZ in morion limits
                myDome.Dome_GoToAz_Is_In_Range = myDome.card.GoToAz_In_Range(myDome.DomeAz, myDome.DomeGoToAz, myDome.Direction)
                'Is Target AZ in derotate limits
                myDome.Dome_GoToAz_Is_In_DerotateAngle = myDome.card.Derotate_Angle_In_Range(myDome.DomeAz, myDome.DomeGoToAz, myDome.Direction)

                ' A CW rotation may continue if all three checks pass. It may also continue if the
                ' counter is already positive and the target is in range. Otherwise the CW output
                ' is dropped and the dome is stopped.
                If myDome.DomeAction = TAction.DomeRotateCW Then
                    If myDome.Dome_GoToAz_Is_In_Range And myDome.Dome_GoToAz_Is_In_DerotateAngle And Not myDome.Dome_GoToAz_Is_Cross_Limits Then
                        'Free rannge 
                    ElseIf myDome.DomeRotateCounter > 0 And myDome.Dome_GoToAz_Is_In_Range = True Then
                        'Dome rotating to the right way
                    Else
                        ' Wrong way Dome Rotating Stop
                        myDome.card.DomeRotateCW = CheckState.Unchecked
                        myDome.card.DomeCommand = TDomeState.DomeStop
                        Dome_TopLevel_Command.MyDome_Stop_Top()
                        ' Queuing DomeDoNothing means the next call pops an entry that dispatches
                        ' nothing, instead of a command queued behind the stopped rotation.
                        Dome_TopLevel_Command.DomeAction_List_Add_Command(TAction.DomeDoNothing, 0, 0, "")
                    End If
                End If
                ' This mirrors the CW block: the CCW case accepts a negative counter as rotating
                ' the right way.
                If myDome.DomeAction = TAction.DomeRotateCCW Then
                    If myDome.Dome_GoToAz_Is_In_Range And myDome.Dome_GoToAz_Is_In_DerotateAngle And Not myDome.Dome_GoToAz_Is_Cross_Limits Then
                        'Free rannge 
                    ElseIf myDome.DomeRotateCounter < 0 And myDome.Dome_GoToAz_Is_In_Range = True Then
                        'Dome rotating to the right way
                    Else
                        ' Wrong way Dome Rotating Stop
                        myDome.card.DomeRotateCCW = CheckState.Unchecked
                        myDome.card.DomeCommand = TDomeState.DomeStop
                        Dome_TopLevel_Command.MyDome_Stop_Top()
                        Dome_TopLevel_Command.DomeAction_List_Add_Command(TAction.DomeDoNothing, 0, 0, "")
                    End If

                End If
                ' This check applies to both directions and does not depend on the blocks above.
                ' Example: a CW move with a positive counter that is in range but crosses a limit
                ' passes the check at the CW block, yet is stopped here because the cross-limit
                ' flag is set. Both direction outputs are cleared and a stop is issued.
                If Not (myDome.Dome_GoToAz_Is_In_Range And myDome.Dome_GoToAz_Is_In_DerotateAngle And Not myDome.Dome_GoToAz_Is_Cross_Limits) Then
                    myDome.card.DomeRotateCW = CheckState.Unchecked
                    myDome.card.DomeRotateCCW = CheckState.Unchecked
                    Dome_TopLevel_Command.Ascom_Dome_Stop_Top()
                    Dome_TopLevel_Command.DomeAction_List_Add_Command(TAction.DomeDoNothing, 0, 0, "")
                End If
            End If
            ' A DomeStop command reaches Ascom_Dome_Stop_Top twice in the same pass, once in the
            ' Select and once here. This second call still runs if the dispatch was skipped
            ' because power was off, since DomeAction keeps its value from the previous call.
            If myDome.DomeAction = TAction.DomeStop Then
                Dome_TopLevel_Command.Ascom_Dome_Stop_Top()
            End If
        End If


        'if driver return errors stop all
        If myDome.DriverError.ErrorNum = 1000 Then ' Shutter protect error. 
            ' Rotation is stopped before the code is cleared. Clearing it means one error produces
            ' one stop rather than a stop on every later call.
            Dome_TopLevel_Command.Ascom_Dome_Stop_Top()  'Stop Dome Rotating if Shutter protection error
            myDome.DriverError.ErrorNum = 0
        End If


        ' Both 1102 and 1111 get the same handling as 1000: stop rotation, then clear the code. On
        ' the v09 card and the Simulator the window's check fakes the shutter's end state for them
        ' and clears them itself, so they are left to it.
        If (myDome.DriverError.ErrorNum = 1102 Or myDome.DriverError.ErrorNum = 1111) And Not (myDome.card.CardType = TCardTypes.stMiveViaUSBCard_v09 Or myDome.card.CardType = TCardTypes.stMiveViaUSBCard_Simulator) Then ' Shutter protect error. 
            ' This runs even when myDome.card is Nothing is not checked first; under Resume Next a
            ' failing condition does not halt the method.
            Dome_TopLevel_Command.Ascom_Dome_Stop_Top()  'Stop Dome Rotating if Shutter protection error
            myDome.DriverError.ErrorNum = 0
        End If


        If Not myDome.card Is Nothing Then
            ' The Slaved command already set ScopeSync in the Select. Here it also sets Mode,
            ' which was cleared earlier in this pass.
            If myDome.DomeAction = TAction.Dome_Ascom_Slaved Then
                myDome.Mode = TAction.Dome_SyncWithScope_On
                myDome.card.ScopeSync = CheckState.Checked
            End If

            ' While ScopeSync stays checked, the dome is re-synced to the scope on every call in
            ' which it is not slewing. Mode is set to SyncWithScope_On for the duration of that
            ' call.
            If myDome.card.ScopeSync = CheckState.Checked And Not myDome.Slewing Then
                myDome.Mode = TAction.Dome_SyncWithScope_On
                Dome_TopLevel_Command.myDome_Sync_Scope_Top(CheckState.Checked)
            End If
        End If

        'If Derotation is on 
        If Not myDome.card Is Nothing Then
            ' Sky derotation follows the same rule: every call while TrackSky is checked and the
            ' dome is not slewing. It can run in the same pass as the scope sync above and the
            ' wind follow below, in that order.
            If myDome.card.TrackSky = CheckState.Checked And Not myDome.Slewing Then
                Dome_TopLevel_Command.myDome_Sync_Sky_Top()
            End If
        End If

        'If Wind Follow is on 
        If Not myDome.card Is Nothing Then
            ' Wind following repeats on each non-slewing call while WindSync is checked.
            If myDome.card.WindSync = CheckState.Checked And Not myDome.Slewing Then
                Dome_TopLevel_Command.myDome_Sync_Wind_Top()
            End If
        End If

        'If Weather Protection is on 
        If Not myDome.card Is Nothing Then
            ' The 5503 code is acted on and cleared only while WeatherProtect is checked. With
            ' protection off the code stays set and no close is issued.
            If myDome.card.WeatherProtect = CheckState.Checked And myDome.DriverError.ErrorNum = 5503 Then 'Weatherprotect Error
                Dome_TopLevel_Command.Ascom_Shutter_Close_Top()
                myDome.DriverError.ErrorNum = 0
            End If
        End If

        ' Clearing DomeAction stops the next call's limit and stop checks from acting on this
        ' pass's command when no new one is dequeued. DomeActionOld still holds it.
        myDome.DomeAction = TAction.DomeDoNothing

    End Sub


End Class
