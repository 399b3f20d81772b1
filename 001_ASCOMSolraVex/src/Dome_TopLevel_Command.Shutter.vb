' Drives the dome's shutters and a few related dome commands by setting flags on myDome.card, then
' polling its state until the hardware reports the wanted position. The Ascom_*_Top routines guard
' against reentry with st_* flags and choose which of one or two shutters to move. The open and
' close routines run pre-checks, a "Before" script, homing and a link wait, the card command, two
' state waits, a stop and an "After" script. Wait_For_Shutter_State and Wait_For_Shutter_Link
' abort when myDome.DomeAction becomes DomeDoNothing, which is how a stop elsewhere ends a pending
' move. Refusals are reported by setting DriverError.ErrorNum and returning.
Option Strict Off
Option Explicit On

Imports ASCOM.DeviceInterface
Imports ASCOM.Utilities
Imports System.Windows.Forms

Partial Module Dome_TopLevel_Command

    ''' <summary>
    ''' Turns the dome to face the wind direction reported by m_Weather. st_WindSyncInProgress drops
    ''' overlapping calls, and a call made while the dome is slewing returns without changing
    ''' anything.
    ''' </summary>
    Sub myDome_Sync_Wind_Top()

        If st_WindSyncInProgress Then Exit Sub
        ' With the WindSync box cleared, a DomeDoNothing is queued instead and the routine stops
        ' here.
        If myDome.card.WindSync = CheckState.Unchecked Then
            DomeAction_List_Add_Command(CardIo.TAction.DomeDoNothing, 0, 0, "")
            st_WindSyncInProgress = False
            Exit Sub
        End If

        If myDome.Slewing Then Exit Sub

        ' Mode is set before any work, so other code sees wind sync as active for the whole GoTo.
        myDome.Mode = CardIo.TAction.Dome_SyncWithWind_On
        st_WindSyncInProgress = True

        ' Scope sync and sky tracking are switched off so that only one sync mode steers the dome
        ' while it follows the wind.
        myDome.card.ScopeSync = CheckState.Unchecked
        myDome.card.TrackSky = CheckState.Unchecked

        myDome.SaveStartMovePosition()
        If Not myDome.m_Weather Is Nothing Then
            ' DomeAction is checked right after queuing. If it reads DomeStop, the wind sync is
            ' abandoned, its checkbox is cleared and no GoTo is issued.
            DomeAction_List_Add_Command(CardIo.TAction.Dome_SyncWithWind_On, 0, 0, "")
            If myDome.DomeAction = CardIo.TAction.DomeStop Then
                myDome.card.WindSync = CheckState.Unchecked
                st_WindSyncInProgress = False
                Exit Sub
            End If
            ' The wind direction is passed to myDome_GoTo_Top as an azimuth. Without a weather
            ' object no move is made, but the mode below is still set.
            myDome.DomeGoToAz = myDome.m_Weather.HW_Wind_Direction
            myDome_GoTo_Top(myDome.DomeGoToAz)
        End If

        ' The checkbox is read again after the GoTo, so clearing it during the move leaves the
        ' mode at DomeDoNothing.
        If myDome.card.WindSync = CheckState.Checked Then
            myDome.Mode = CardIo.TAction.Dome_SyncWithWind_On
        Else
            myDome.Mode = CardIo.TAction.DomeDoNothing
        End If

        st_WindSyncInProgress = False
    End Sub

    '------------------------------------------------------------------------------------------------------------------
    Public Function Shutter_Open(ByVal shutter_selector As Byte) As Integer
        ' Issues the open command for shutter 1 or 2 without waiting. It stops dome rotation
        ' first, then logs, records the last command and DomeAction, and sets the card's open
        ' flag. Any other selector only stops the rotation.
        myDome.Direction = CardIo.TDomeState.DomeStop    'If shutter is open, This save the domeMoveAxial from stop at close events
        myDome.card.DomeStop = CheckState.Checked
        Select Case shutter_selector
            Case 1
                myDome.log.AddToLog(CardIo.TAction.Shutter_1_Open, myDome.DomeAzCounter, "Shutter " & shutter_selector & " Open")
                Shutter_1_Last_Command = CardIo.TShutterState.ShutterIsOpening
                myDome.DomeAction = CardIo.TAction.Shutter_1_Open
                myDome.card.Shutter_1_Open = CheckState.Checked
            Case 2
                myDome.log.AddToLog(CardIo.TAction.Shutter_2_Open, myDome.DomeAzCounter, "Shutter " & shutter_selector & " Open")
                Shutter_2_Last_Command = CardIo.TShutterState.ShutterIsOpening
                myDome.DomeAction = CardIo.TAction.Shutter_2_Open
                myDome.card.Shutter_2_Open = CheckState.Checked

        End Select
    End Function
    ''' <summary>
    ''' Mirrors Shutter_Open for closing: the same rotation stop, then the card's close flag and
    ''' ShutterIsClosing as that shutter's last command.
    ''' </summary>
    Public Function Shutter_Close(ByVal shutter_selector As Byte) As Integer
        myDome.Direction = CardIo.TDomeState.DomeStop    'If shutter is open, This save the domeMoveAxial from stop at close events
        myDome.card.DomeStop = CheckState.Checked
        Select Case shutter_selector
            Case 1
                myDome.log.AddToLog(CardIo.TAction.Shutter_1_Close, myDome.DomeAzCounter, "Shutter " & shutter_selector & " Close")
                Shutter_1_Last_Command = CardIo.TShutterState.ShutterIsClosing
                myDome.DomeAction = CardIo.TAction.Shutter_1_Close
                myDome.card.Shutter_1_Close = CheckState.Checked
            Case 2
                myDome.log.AddToLog(CardIo.TAction.Shutter_2_Close, myDome.DomeAzCounter, "Shutter " & shutter_selector & " Close")
                Shutter_2_Last_Command = CardIo.TShutterState.ShutterIsClosing
                myDome.DomeAction = CardIo.TAction.Shutter_2_Close
                myDome.card.Shutter_2_Close = CheckState.Checked
        End Select
    End Function
    ''' <summary>
    ''' Sends the stop flag and also clears that shutter's start-time and move-time checks, which
    ''' ends the timing checks armed by the open and close routines. Unlike open and close, it
    ''' leaves Shutter_N_Last_Command unchanged.
    ''' </summary>
    Public Function Shutter_Stop(ByVal shutter_selector As Byte) As Integer

        myDome.Direction = CardIo.TDomeState.DomeStop    'If shutter is open, This save the domeMoveAxial from stop at close events

        myDome.card.DomeStop = CheckState.Checked
        Select Case shutter_selector
            Case 1
                myDome.log.AddToLog(CardIo.TAction.Shutter_1_Stop, myDome.DomeAzCounter, "Shutter " & shutter_selector & " Stop")
                myDome.DomeAction = CardIo.TAction.Shutter_1_Stop
                myDome.card.Shutter_1_Stop = CheckState.Checked
                myDome.Check_Shutter_1_MoveTime = False
                myDome.Check_Shutter_1_StartTime = False
            Case 2
                myDome.log.AddToLog(CardIo.TAction.Shutter_2_Stop, myDome.DomeAzCounter, "Shutter " & shutter_selector & " Stop")
                myDome.DomeAction = CardIo.TAction.Shutter_2_Stop
                myDome.card.Shutter_2_Stop = CheckState.Checked
                myDome.Check_Shutter_2_MoveTime = False
                myDome.Check_Shutter_2_StartTime = False
        End Select
    End Function
    '-------------------------------------------------------------------------------------------------------
    Public Sub Wait_For_Shutter_Link()

        ' Polls link strength against Def_Shutter_Link_Minimal_Value. The condition is tested with
        ' counter_timer at 0 through 10. After the eleventh failed test and pause, counter_timer
        ' reaches 11 and the wait gives up with ErrorNum 5500 and DomeAction DomeDoNothing.
        Dim counter_timer As Integer = 0


        Do Until myDome.card.Multimeter_LinkStrength_Get >= My_CDbl(My.Settings.Def_Shutter_Link_Minimal_Value)
            Pause_Soft(1000)
            counter_timer = counter_timer + 1
            If counter_timer > 10 Then
                myDome.DriverError.ErrorNum = 5500
                myDome.DomeAction = CardIo.TAction.DomeDoNothing
                Exit Sub
            End If
            ' A DomeDoNothing set elsewhere during the wait ends it without recording an error.
            If myDome.DomeAction = CardIo.TAction.DomeDoNothing Then Exit Sub
        Loop
    End Sub
    Public Sub FindHome_And_Wait_For_Shutter_Link()


        ' Unless the shutter is powered by cable, a dome that is not at the AtHome input is driven
        ' first to the home azimuth minus 2 and then to encoder value 0. With home at 180, the
        ' first GoTo targets 178. DomeAction is set before each move.
        If Not My.Settings.Def_Shutter_Powered_By_Cable And Not (myDome.card.Inp(CardIo.TInpRole.AtHome) = CheckState.Checked) Then
            myDome.DomeAction = CardIo.TAction.Dome_GoToAzPosition
            myDome_GoTo_Top(My.Settings.Def_DomeHomePosition - 2)
            myDome.DomeAction = CardIo.TAction.Dome_GoToEncoderValue
            myDome_GoTo_Encoder_Value_Top(0)
        End If
        ' The script and the link wait run on every call, whether or not the dome moved.
        ExecuteScript_PreSet("Shutter Open-Close OnPowerContacts")
        Wait_For_Shutter_Link()
    End Sub

    '--------------------------------------------------------------------------

    Private Function Get_Shutter_State(ByVal Shutter_Selector As Byte) As CardIo.TShutterState
        ' Any selector other than 1 or 2 reports ShutterUnknown.
        Get_Shutter_State = CardIo.TShutterState.ShutterUnknown

        Select Case Shutter_Selector
            Case 1
                Get_Shutter_State = myDome.card.Shutter_1_State
            Case 2
                Get_Shutter_State = myDome.card.Shutter_2_State
        End Select

    End Function
    ''' <summary>
    ''' Blocks until the chosen shutter reports one of three accepted states; callers repeat a state
    ''' to accept only one or two. The state starts as ShutterUnknown, so at least one pause happens
    ''' before the card is first read.
    ''' </summary>
    Public Sub Wait_For_Shutter_State(ByVal Shutter_Selector As Byte, ByVal ShutterState1 As CardIo.TShutterState, ByVal ShutterState2 As CardIo.TShutterState, ByVal ShutterState3 As CardIo.TShutterState)


        Dim ShutterState As CardIo.TShutterState

        ' If the link wait times out, it leaves DomeAction at DomeDoNothing, so the abort test
        ' below ends this wait after its first pause.
        Wait_For_Shutter_Link()
        ShutterState = CardIo.TShutterState.ShutterUnknown
        Do Until ShutterState = ShutterState1 Or ShutterState = ShutterState2 Or ShutterState = ShutterState3
            Pause_Soft(1000)
            ' Standby, any of the four listed driver errors, or a DomeDoNothing action aborts the
            ' wait. The routine returns exactly as it does on success, so callers continue with
            ' their next step.
            If myDome.card.DomeState = CardIo.TDomeState.DomeOnStanBy _
                Or myDome.DriverError.ErrorNum = 1102 _
                Or myDome.DriverError.ErrorNum = 1111 _
                Or myDome.DriverError.ErrorNum = 1101 _
                Or myDome.DriverError.ErrorNum = 1110 _
                Or myDome.DomeAction = CardIo.TAction.DomeDoNothing Then
                ' Queuing DomeDoNothing and setting DomeAction make outer loops that test
                ' DomeAction stop on their next check.
                DomeAction_List_Add_Command(CardIo.TAction.DomeDoNothing, 0, 0, "")
                myDome.DomeAction = CardIo.TAction.DomeDoNothing
                Exit Sub
            End If
            ShutterState = Get_Shutter_State(Shutter_Selector)

        Loop

    End Sub
    '-------------------------------------------------------------------------------------------------------
    Public Sub myDomeShutter_Close_Top(ByVal Shutter_Selector As Byte)

        ' An already closed shutter needs nothing. With
        ' Def_Shutter_Open_Only_If_Telescope_is_Parked set, closing is refused with ErrorNum 5601
        ' when Global_Telescope is Nothing or not AtPark. Unlike the open path, a refusal here
        ' also sets DomeAction to DomeDoNothing.
        If Get_Shutter_State(Shutter_Selector) = CardIo.TShutterState.ShutterIsClose Then Exit Sub
        If My.Settings.Def_Shutter_Open_Only_If_Telescope_is_Parked And myDome.Global_Telescope Is Nothing Then
            myDome.DriverError.ErrorNum = 5601
            myDome.DomeAction = CardIo.TAction.DomeDoNothing
            Exit Sub
        End If
        If My.Settings.Def_Shutter_Open_Only_If_Telescope_is_Parked And (Not (myDome.Global_Telescope Is Nothing)) Then
            If Not myDome.Global_Telescope.AtPark Then
                myDome.DriverError.ErrorNum = 5601
                myDome.DomeAction = CardIo.TAction.DomeDoNothing
                Exit Sub
            End If
        End If

        ' This routine sets and clears the flag without testing it. Only Ascom_Shutter_Close_Top
        ' refuses to start while it is set, and Wait_For_Not_Shutter_Command_In_Progres waits on
        ' it.
        st_Ascom_Shutter_Close_InProgress = True
        Disable_Sync_Modes_Top()

        Select Case Shutter_Selector
            Case 1
                ExecuteScript_PreSet("Before Shutter 1 Close")
            Case 2
                ExecuteScript_PreSet("Before Shutter 2 Close")
        End Select
        '-----------------------------------------------------------
        FindHome_And_Wait_For_Shutter_Link()
        ' A link timeout leaves error 5500 in ErrorNum, so the dropped close is shown.
        If myDome.DriverError.ErrorNum = 5500 Then
            st_Ascom_Shutter_Close_InProgress = False
            Exit Sub
        End If

        Select Case Shutter_Selector
            Case 1
                ' The start time is stamped after homing and the link wait, so those delays are
                ' not counted in the shutter's travel time.
                myDome.timeCounter_Shutter_1_Start_Move = Now()
            Case 2
                myDome.timeCounter_Shutter_2_Start_Move = Now()
        End Select


        ' The start-time check is armed only when the shutter sits at an end position, fully
        ' closed or open. A shutter caught mid-travel gets only the move-time check below.
        If Get_Shutter_State(Shutter_Selector) = CardIo.TShutterState.ShutterIsClose _
            Or Get_Shutter_State(Shutter_Selector) = CardIo.TShutterState.ShutterIsOpen Then
            Select Case Shutter_Selector
                Case 1
                    myDome.Check_Shutter_1_StartTime = True
                Case 2
                    myDome.Check_Shutter_2_StartTime = True
            End Select
        End If
        Select Case Shutter_Selector
            Case 1
                myDome.Check_Shutter_1_MoveTime = True
            Case 2
                myDome.Check_Shutter_2_MoveTime = True
        End Select
        '-----------------------------------------------------------
        Shutter_Close(Shutter_Selector)
        '-----------------------------------------------------------
        Wait_For_Shutter_State(Shutter_Selector, CardIo.TShutterState.ShutterIsClosing, CardIo.TShutterState.ShutterIsClose, CardIo.TShutterState.ShutterIsClose)
        '-----------------------------------------------------------
        Wait_For_Shutter_State(Shutter_Selector, CardIo.TShutterState.ShutterIsClose, CardIo.TShutterState.ShutterStop, CardIo.TShutterState.ShutterStop)
        '-----------------------------------------------------------

        Select Case Shutter_Selector
            ' By here both waits have returned. The first accepts closing or closed, confirming
            ' the motor started. The second accepts closed or stop. Either may also have aborted,
            ' yet the checks are still cleared, the stop sent and the After script run.
            Case 1
                myDome.Check_Shutter_1_MoveTime = False
                myDome.Check_Shutter_1_StartTime = False
            Case 2
                myDome.Check_Shutter_2_MoveTime = False
                myDome.Check_Shutter_2_StartTime = False
        End Select
        Shutter_Stop(Shutter_Selector)

        '-----------------------------------------------------------
        Select Case Shutter_Selector
            Case 1
                ExecuteScript_PreSet("After Shutter 1 Close")
            Case 2
                ExecuteScript_PreSet("After Shutter 2 Close")
        End Select

        st_Ascom_Shutter_Close_InProgress = False

    End Sub
    Public Sub myDomeShutter_Open_Top(ByVal Shutter_Selector As Byte)
        ' Checks run in a fixed order, each with its own ErrorNum and no change to DomeAction:
        ' weather disallowing, telescope not parked when required, cloud sensor, rain sensor, then
        ' bad weather. The first failing test decides the code.
        If Get_Shutter_State(Shutter_Selector) = CardIo.TShutterState.ShutterIsOpen Then Exit Sub
        If Not myDome.m_Weather.AllowOpenShutter Then
            myDome.DriverError.ErrorNum = 5503
            Exit Sub
        End If

        If My.Settings.Def_Shutter_Open_Only_If_Telescope_is_Parked And myDome.Global_Telescope Is Nothing Then
            myDome.DriverError.ErrorNum = 5601
            Exit Sub
        End If
        If My.Settings.Def_Shutter_Open_Only_If_Telescope_is_Parked And (Not (myDome.Global_Telescope Is Nothing)) Then
            If Not myDome.Global_Telescope.AtPark Then
                myDome.DriverError.ErrorNum = 5601
                Exit Sub
            End If
        End If
        '----------------------------------
        If My.Settings.Def_Shutter_Open_Only_If_No_Cloud_Sensor And myDome.card.Input_CloudSensor_Get = CheckState.Checked Then
            myDome.DriverError.ErrorNum = 5603
            Exit Sub
        End If
        If My.Settings.Def_Shutter_Open_Only_If_No_Rain_Sensor And myDome.card.Input_RainSensor_Get = CheckState.Checked Then
            myDome.DriverError.ErrorNum = 5602
            Exit Sub
        End If
        If My.Settings.Def_Shutter_Open_Only_If_No_Bad_Weather And myDome.m_Weather.GetWeatherCondition = Weather.TWeatherCondition.stBad Then
            myDome.DriverError.ErrorNum = 5604
            Exit Sub
        End If
        '----------------------------------
        st_Ascom_Shutter_Open_InProgress = True

        Disable_Sync_Modes_Top()
        Select Case Shutter_Selector
            Case 1
                ExecuteScript_PreSet("Before Shutter 1 Open")
            Case 2
                ExecuteScript_PreSet("Before Shutter 2 Open")
        End Select
        '-----------------------------------------------------------
        FindHome_And_Wait_For_Shutter_Link()
        ' A link timeout leaves error 5500 in ErrorNum, so the dropped open is shown.
        If myDome.DriverError.ErrorNum = 5500 Then
            st_Ascom_Shutter_Open_InProgress = False
            Exit Sub
        End If

        Select Case Shutter_Selector
            Case 1
                myDome.timeCounter_Shutter_1_Start_Move = Now()
            Case 2
                myDome.timeCounter_Shutter_2_Start_Move = Now()
        End Select


        If Get_Shutter_State(Shutter_Selector) = CardIo.TShutterState.ShutterIsClose _
            Or Get_Shutter_State(Shutter_Selector) = CardIo.TShutterState.ShutterIsOpen Then
            Select Case Shutter_Selector
                Case 1
                    myDome.Check_Shutter_1_StartTime = True
                Case 2
                    myDome.Check_Shutter_2_StartTime = True
            End Select
        End If
        Select Case Shutter_Selector
            Case 1
                myDome.Check_Shutter_1_MoveTime = True
            Case 2
                myDome.Check_Shutter_2_MoveTime = True
        End Select
        '-----------------------------------------------------------
        Shutter_Open(Shutter_Selector)
        '-----------------------------------------------------------
        Wait_For_Shutter_State(Shutter_Selector, CardIo.TShutterState.ShutterIsOpening, CardIo.TShutterState.ShutterIsOpen, CardIo.TShutterState.ShutterIsOpening)
        '-----------------------------------------------------------
        Wait_For_Shutter_State(Shutter_Selector, CardIo.TShutterState.ShutterIsOpen, CardIo.TShutterState.ShutterStop, CardIo.TShutterState.ShutterStop)
        '-----------------------------------------------------------

        Select Case Shutter_Selector
            ' As in the close routine, both waits above may have aborted. The first accepts
            ' opening or open, the second open or stop. The stop and the After script still
            ' follow.
            Case 1
                myDome.Check_Shutter_1_MoveTime = False
                myDome.Check_Shutter_1_StartTime = False
            Case 2
                myDome.Check_Shutter_2_MoveTime = False
                myDome.Check_Shutter_2_StartTime = False
        End Select

        Shutter_Stop(Shutter_Selector)

        '-----------------------------------------------------------
        Select Case Shutter_Selector
            Case 1
                ExecuteScript_PreSet("After Shutter 1 Open")
            Case 2
                ExecuteScript_PreSet("After Shutter 2 Open")
        End Select

        st_Ascom_Shutter_Open_InProgress = False

    End Sub
    ''' <summary>
    ''' Stops one shutter and waits until it reports stop, closed or open. The timing checks are
    ''' cleared and CardError.ErrorNum is reset to 0 before the stop command is sent.
    ''' </summary>
    Public Sub myDomeShutter_Stop_Top(ByVal Shutter_Selector As Byte)

        st_Ascom_Shutter_Stop_InProgress = True
        Select Case Shutter_Selector
            Case 1
                myDome.Check_Shutter_1_StartTime = False
                myDome.Check_Shutter_1_MoveTime = False
            Case 2
                myDome.Check_Shutter_2_StartTime = False
                myDome.Check_Shutter_2_MoveTime = False
        End Select
        myDome.CardError.ErrorNum = 0
        '-----------------------------------------------------------
        Shutter_Stop(Shutter_Selector)
        '-----------------------------------------------------------
        Wait_For_Shutter_State(Shutter_Selector, CardIo.TShutterState.ShutterStop, CardIo.TShutterState.ShutterIsClose, CardIo.TShutterState.ShutterIsOpen)
        '-----------------------------------------------------------
        st_Ascom_Shutter_Stop_InProgress = False
    End Sub
    ''' <summary>
    ''' Rounds the card's angle with Math.Round, which sends halves to the even neighbour: 44.5
    ''' becomes 44 and 45.5 becomes 46. Unknown selectors give 0.
    ''' </summary>
    Private Function GetCurrentShutterAngle(ByVal Shutter_Selector As Byte) As Long
        GetCurrentShutterAngle = 0
        Select Case Shutter_Selector
            Case 1
                GetCurrentShutterAngle = CLng(Math.Round(myDome.card.Shutter_1_Degrees_Position, 0))
            Case 2
                GetCurrentShutterAngle = CLng(Math.Round(myDome.card.Shutter_2_Degrees_Position, 0))
        End Select

    End Function
    ''' <summary>
    ''' Moves a shutter to a whole-degree angle by starting an open or close and polling the
    ''' reported angle until it reaches or passes the target.
    ''' </summary>
    Public Sub myDomeShutter_GoTo_Angle_Top(ByVal Shutter_Selector As Byte, ByVal GoTo_ShutterAngle As Double)

        '------------------------------------------
        Select Case Shutter_Selector
            Case 1
                myDome.log.AddToLog(CardIo.TAction.Shutter_1_GoToAlt, myDome.DomeAzCounter, "Shutter 1 GoTo Alt.: " & GoTo_ShutterAngle)
                myDome.DomeAction = CardIo.TAction.Shutter_1_GoToAlt
            Case 2
                myDome.log.AddToLog(CardIo.TAction.Shutter_2_GoToAlt, myDome.DomeAzCounter, "Shutter 2 GoTo Alt.: " & GoTo_ShutterAngle)
                myDome.DomeAction = CardIo.TAction.Shutter_2_GoToAlt
        End Select

        st_Ascom_Shutter_SlewToAlt_InProgress = True
        GoTo_ShutterAngle = My_CDbl(GoTo_ShutterAngle)
        ' The target is rounded the same way as the current angle. A target of 30.4 against a
        ' reported 29.6 compares 30 with 30, so nothing moves.
        GoTo_ShutterAngle = (Math.Round(GoTo_ShutterAngle, 0))
        Dim current_angle As Long = GetCurrentShutterAngle(Shutter_Selector)
        If GoTo_ShutterAngle = current_angle Then
            st_Ascom_Shutter_SlewToAlt_InProgress = False
            Exit Sub
        End If
        ' A higher target opens the shutter. The loop reads the angle with no pause between reads
        ' until it reaches the target. If the shutter reports ShutterStop meanwhile, the routine
        ' returns without the final stop.
        If GoTo_ShutterAngle > current_angle Then
            FindHome_And_Wait_For_Shutter_Link()
            Shutter_Open(Shutter_Selector)
            Wait_For_Shutter_State(Shutter_Selector, CardIo.TShutterState.ShutterIsOpening, CardIo.TShutterState.ShutterIsOpen, CardIo.TShutterState.ShutterIsOpening)
            Do Until current_angle >= GoTo_ShutterAngle
                current_angle = GetCurrentShutterAngle(Shutter_Selector)
                If Get_Shutter_State(Shutter_Selector) = CardIo.TShutterState.ShutterStop Then
                    st_Ascom_Shutter_SlewToAlt_InProgress = False
                    Exit Sub
                End If
            Loop
        End If
        ' After the opening loop, current_angle is at least the target, so at most one of the two
        ' branches moves the shutter.
        If GoTo_ShutterAngle < current_angle Then
            FindHome_And_Wait_For_Shutter_Link()
            Shutter_Close(Shutter_Selector)
            Wait_For_Shutter_State(Shutter_Selector, CardIo.TShutterState.ShutterIsClosing, CardIo.TShutterState.ShutterIsClose, CardIo.TShutterState.ShutterIsClose)
            Do Until current_angle <= GoTo_ShutterAngle
                current_angle = GetCurrentShutterAngle(Shutter_Selector)
                If Get_Shutter_State(Shutter_Selector) = CardIo.TShutterState.ShutterStop Then
                    st_Ascom_Shutter_SlewToAlt_InProgress = False
                    Exit Sub
                End If
            Loop
        End If
        ' myDomeShutter_Stop_Top already waits for stop, closed or open. The repeated wait checks
        ' the link again and reads the state after one more pause.
        myDomeShutter_Stop_Top(Shutter_Selector)
        Wait_For_Shutter_State(Shutter_Selector, CardIo.TShutterState.ShutterStop, CardIo.TShutterState.ShutterIsClose, CardIo.TShutterState.ShutterIsOpen)
        st_Ascom_Shutter_SlewToAlt_InProgress = False


    End Sub
    '-----------------------------------------------------------------------------------------------


    Public Sub Ascom_Dome_Stop_Top()

        ' Guarded against reentry. After the dome stop, the open, close and slew flags are
        ' cleared, so Wait_For_Not_Shutter_Command_In_Progres and the Ascom open and close guards
        ' no longer treat those commands as running. The shutter stop flag is left as it is.
        If st_Ascom_Dome_Stop_InProgress Then Exit Sub

        st_Ascom_Dome_Stop_InProgress = True

        MyDome_Stop_Top()

        st_Ascom_Dome_Stop_InProgress = False

        st_Ascom_Shutter_Close_InProgress = False
        st_Ascom_Shutter_Open_InProgress = False
        st_Ascom_Shutter_SlewToAlt_InProgress = False
    End Sub
    Public Sub Ascom_Shutter_Stop_Top()
        If st_Ascom_Shutter_Stop_InProgress Then Exit Sub

        st_Ascom_Shutter_Stop_InProgress = True

        ' Clearing these flags lets Ascom_Shutter_Open_Top and Ascom_Shutter_Close_Top accept a
        ' new call.
        st_Ascom_Shutter_Open_InProgress = False
        st_Ascom_Shutter_Close_InProgress = False

        ' With one shutter, only shutter 1 is stopped. With two, shutter 1 is stopped and waited
        ' on before shutter 2. myDomeShutter_Stop_Top clears st_Ascom_Shutter_Stop_InProgress when
        ' it returns, so the flag reads False while shutter 2 is being handled.
        If Not My.Settings.Def_Use_Two_Shutters Then
            myDomeShutter_Stop_Top(1)
            Wait_For_Shutter_State(1, CardIo.TShutterState.ShutterStop, CardIo.TShutterState.ShutterIsClose, CardIo.TShutterState.ShutterIsOpen)
        Else
            myDomeShutter_Stop_Top(1)
            Wait_For_Shutter_State(1, CardIo.TShutterState.ShutterStop, CardIo.TShutterState.ShutterIsClose, CardIo.TShutterState.ShutterIsOpen)
            myDomeShutter_Stop_Top(2)
            Wait_For_Shutter_State(2, CardIo.TShutterState.ShutterStop, CardIo.TShutterState.ShutterIsClose, CardIo.TShutterState.ShutterIsOpen)
        End If

        st_Ascom_Shutter_Stop_InProgress = False
    End Sub

    Public Sub Ascom_Shutter_Open_Top()

        If st_Ascom_Shutter_Open_InProgress Then Exit Sub

        st_Ascom_Shutter_Open_InProgress = True
        'Now Opening shuter
        myDome.Mode = CardIo.TAction.Shutter_Ascom_Open

        ' The open runs only when MiveViaMainForm is set; the close routine has no such condition.
        If (Not myDome.MiveViaMainForm Is Nothing) Then
            If Not My.Settings.Def_Use_Two_Shutters Then
                myDomeShutter_Open_Top(1)
            Else
                ' With two shutters, the two sequence settings name the first and second shutter
                ' to open. A value other than 1 or 2 skips that step. Naming the same shutter
                ' twice makes the second call return at once if the shutter already reports open.
                Select Case My.Settings.Def_Shutter_Sequence_Open_1
                    Case 1
                        myDomeShutter_Open_Top(1)
                    Case 2
                        myDomeShutter_Open_Top(2)
                End Select
                Select Case My.Settings.Def_Shutter_Sequence_Open_2

                    Case 1
                        myDomeShutter_Open_Top(1)
                    Case 2
                        myDomeShutter_Open_Top(2)
                End Select
            End If
        End If
        st_Ascom_Shutter_Open_InProgress = False
    End Sub
    Public Sub Ascom_Shutter_Close_Top()

        If st_Ascom_Shutter_Close_InProgress Then Exit Sub

        st_Ascom_Shutter_Close_InProgress = True

        'Now Closing shuter
        myDome.Mode = CardIo.TAction.Shutter_Ascom_Close

        ' Closing follows the same sequence rules as opening; a second close of the same shutter
        ' returns at once if it already reports closed.
        If Not My.Settings.Def_Use_Two_Shutters Then
            myDomeShutter_Close_Top(1)
        Else
            Select Case My.Settings.Def_Shutter_Sequence_Close_1
                Case 1
                    myDomeShutter_Close_Top(1)
                Case 2
                    myDomeShutter_Close_Top(2)
            End Select
            Select Case My.Settings.Def_Shutter_Sequence_Close_2
                Case 1
                    myDomeShutter_Close_Top(1)
                Case 2
                    myDomeShutter_Close_Top(2)
            End Select
        End If

        st_Ascom_Shutter_Close_InProgress = False
    End Sub
    '----------------------------------------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------------------------------

    Public Sub Reset_DerotateCounter_Top()
        ' Does nothing unless the card is present. The counter is zeroed in the settings and on
        ' the card, then read back, so DomeRotateCounter holds what the card reports after its
        ' reset.
        If Not MiveViaUSB_cardExists_Top(myDome.card) Then Exit Sub
        My.Settings.Def_Dome_Counter_Rotate = 0
        myDome.card.CardRotateCounter_Reset()
        myDome.DomeRotateCounter = 0
        myDome.DomeRotateCounter = CLng(myDome.card.CardRotateCounter_Read)
    End Sub

    Public Sub Reset_DomeCounter_Top()
        ' Resets the card counter chosen by Def_Sensor_Role_Number_01_Az_Counter. DomeAzCounter is
        ' set to 0 without reading the card back.
        If Not MiveViaUSB_cardExists_Top(myDome.card) Then Exit Sub
        My.Settings.Def_Dome_Counter_Az = 0
        myDome.card.CardResetCounter(My.Settings.Def_Sensor_Role_Number_01_Az_Counter)
        myDome.DomeAzCounter = 0
    End Sub
    ''' <summary>
    ''' Shows a message form for MessageTime seconds with a countdown in its title, and blocks the
    ''' caller until the time is up.
    ''' </summary>
    Public Sub MyMessageWindow( _
          ByVal MessageTXT As String, _
          ByVal MessageTime As String, _
        Optional ByVal Title As String = "Script Message")

        ' Shown, refreshed and closed on the main window's thread, which pumps its messages.
        Dim fMessage_Form As New Message_Form
        fMessage_Form.Label_Info.Text = MessageTXT
        myDome.MiveViaMainForm.BeginInvoke(New MethodInvoker(AddressOf fMessage_Form.Show))
        ' MessageTime is converted with My_CDbl. A result of 0 falls back to 5 seconds. A negative
        ' value fails the loop test before the first pass, so the form is shown and closed at
        ' once.
        Dim sec_to_wait As Double = My_CDbl(MessageTime)
        If sec_to_wait = 0 Then sec_to_wait = 5
        Dim Time_Start As Date = Now
        Dim Time_ As Long = 0
        Do Until Time_ >= sec_to_wait
            ' Time_ is the number of whole seconds elapsed. With sec_to_wait at 5 and two seconds
            ' gone, the title reads "Script Message : 3". The loop test comes before the update,
            ' so the last title is the one where elapsed time has reached sec_to_wait, normally 0.
            Time_ = DateDiff(DateInterval.Second, Time_Start, Now)
            myDome.MiveViaMainForm.BeginInvoke(New Action(Of Message_Form, String)(AddressOf Message_Window_Title), fMessage_Form, Title & " : " & (sec_to_wait - Time_))
            Pause_Soft(1000)
        Loop
        myDome.MiveViaMainForm.BeginInvoke(New MethodInvoker(AddressOf fMessage_Form.Close))
        fMessage_Form = Nothing
    End Sub
    ''' <summary>
    ''' Refresh repaints the form straight after the title change.
    ''' </summary>
    Private Sub Message_Window_Title(ByVal fMessage_Form As Message_Form, ByVal Title As String)
        fMessage_Form.Text = Title
        fMessage_Form.Refresh()
    End Sub
    ''' <summary>
    ''' Only queues a Wait action with the milliseconds as its first value; the caller is not
    ''' delayed here.
    ''' </summary>
    Public Sub MyDome_Wait_Top(ByVal DomeWaitForMiliseconds As Long)
        DomeAction_List_Add_Command(CardIo.TAction.Wait, DomeWaitForMiliseconds, 0, "")
    End Sub
    ''' <summary>
    ''' Blocks while any of the shutter open, close, stop or slew flags is set, testing once per
    ''' Pause_Soft(1000). The Pause_Soft(150) runs before the first test, and a DomeDoNothing action
    ''' ends the wait early.
    ''' </summary>
    Public Sub Wait_For_Not_Shutter_Command_In_Progres()
        Pause_Soft(150)
        Do While st_Ascom_Shutter_Close_InProgress _
            Or st_Ascom_Shutter_Open_InProgress _
            Or st_Ascom_Shutter_Stop_InProgress _
            Or st_Ascom_Shutter_SlewToAlt_InProgress
            If myDome.DomeAction = CardIo.TAction.DomeDoNothing Then Exit Sub
            Pause_Soft(1000)
        Loop


    End Sub

End Module
