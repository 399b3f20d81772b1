' Turns script and user requests for dome shutters, the telescope and relays into entries on the
' dome and telescope action queues, and runs named scripts around relay changes. Relay_Set_State
' runs a PRE script, switches the card relay, queues telescope connect or disconnect steps when
' the SCOPE relay changes, runs a POST script and logs the change. ExecuteScript loads and runs a
' script only if it exists, and keeps myDome.Mode as it was before the run. The telescope wrappers
' share the single myDome.Global_Telescope object and do nothing while it is Nothing. The wait
' routines poll its status every 100 units of Pause_Soft until a condition holds or a limit in
' seconds runs out.
Partial Module Dome_TopLevel_Command


    '*****************************************************************************************************************
    '*****************************************************************************************************************
    '*****************************************************************************************************************
    '  Dome Shutter high level Commands 
    '  !!!! This is used only by Scripts !!!!
    '****************************************************************************************************************
    '****************************************************************************************************************
    '****************************************************************************************************************
    Public Sub myDomeShutter_Top_For_Scripts(ByVal ShutterSelector As Byte, ByVal command As String, ByVal parameter As String, ByVal ScriptInfo As String)

        ' command is upper-cased, so "open" and "Open" both match. Any other command, or a
        ' ShutterSelector other than 1 or 2, queues nothing. command must not be Nothing, because
        ' ToUpper is called on it.
        Select Case command.ToUpper
            Case "OPEN"
                If ShutterSelector = 1 Then
                    ' Only the OPEN case passes ScriptInfo on to the queued entry. CLOSE, STOP and
                    ' GOTOALTITUDE queue an empty string in its place.
                    DomeAction_List_Add_Command(CardIo.TAction.Shutter_1_Open, 0, 0, ScriptInfo)
                End If
                If ShutterSelector = 2 Then
                    DomeAction_List_Add_Command(CardIo.TAction.Shutter_2_Open, 0, 0, ScriptInfo)
                End If

            Case "CLOSE"
                If ShutterSelector = 1 Then
                    DomeAction_List_Add_Command(CardIo.TAction.Shutter_1_Close, 0, 0, "")
                End If
                If ShutterSelector = 2 Then
                    DomeAction_List_Add_Command(CardIo.TAction.Shutter_2_Close, 0, 0, "")
                End If

            Case "STOP"
                If ShutterSelector = 1 Then
                    DomeAction_List_Add_Command(CardIo.TAction.Shutter_1_Stop, 0, 0, "")
                End If
                If ShutterSelector = 2 Then
                    DomeAction_List_Add_Command(CardIo.TAction.Shutter_2_Stop, 0, 0, "")
                End If

            Case "GOTOALTITUDE"
                If ShutterSelector = 1 Then
                    ' The altitude text is converted by My_CDbl into the first numeric argument,
                    ' and the second argument stays 0. For example, parameter "45" queues
                    ' Shutter_1_GoToAlt with 45 and 0.
                    DomeAction_List_Add_Command(CardIo.TAction.Shutter_1_GoToAlt, My_CDbl(parameter), 0, "")
                End If
                If ShutterSelector = 2 Then
                    DomeAction_List_Add_Command(CardIo.TAction.Shutter_2_GoToAlt, My_CDbl(parameter), 0, "")
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Does nothing when the card check fails. Otherwise it loads the script and, only when
    ''' ScriptExists confirms it, logs a Start entry, runs every line, restores Mode and logs an End
    ''' entry.
    ''' </summary>
    Public Sub ExecuteScript(ByVal ScriptName As String)
        If Not MiveViaUSB_cardExists_Top(myDome.card) Then
            Exit Sub
        End If

        ' A new processor is made on each call, so nothing loaded by one run carries into the
        ' next.
        Dim myScriptProcesor As New DomeScriptProcesor

        ' Load the script instructions in the class from file 
        myScriptProcesor.ScriptLoad(ScriptName, myScriptProcesor)
        ' Names with no script behind them are skipped with no log entry. This keeps the PRE and
        ' POST hooks from Relay_Set_State optional for each relay and state.
        If myScriptProcesor.ScriptExists(ScriptName) Then

            myDome.log.AddToLog(CardIo.TAction.Script_Execution, myDome.DomeAzCounter, ScriptName & " - Start")

            ' script has been loaded, now will be executed by this routine
            If Not MiveViaUSB_cardExists_Top(myDome.card) Then
                ' The card is checked again after the Start entry is written. If this check fails,
                ' the log shows a Start with no matching End.
                Exit Sub
            End If
            ' Queuing the lines sets Mode to Script_Execution; a preset script runs inside another
            ' action (Home, Derotate, an inertia step), whose Mode is put back.
            Dim LastMode As CardIo.TAction = myDome.Mode
            myScriptProcesor.RunScript(myScriptProcesor)
            ' Mode is restored even though RunScript changed it, so an action that called a script
            ' (for example a relay change) keeps its own Mode afterwards.
            myDome.Mode = LastMode

            myDome.log.AddToLog(CardIo.TAction.Script_Execution, myDome.DomeAzCounter, ScriptName & " - End")
        End If

        myScriptProcesor = Nothing

    End Sub


    Public Sub ExecuteScript_PreSet(ByVal ScriptName As String)
        ' Delegates to ExecuteScript with no change. Relay_Set_State uses it for its PRE and POST
        ' hooks.
        ExecuteScript(ScriptName)
    End Sub


    '*********************************************************************************************************
    '*********************************************************************************************************
    '*********************************************************************************************************
    '    Telescope Functions 
    '    Adds a Telescope command to the Telescope queue
    '    In this way it is possible to emulate commands info in bulk ,or from scripts
    '*********************************************************************************************************
    '*********************************************************************************************************
    '*********************************************************************************************************
    Public Sub Telescope_Action_List_Add_Command(ByVal command As myDome.Telescope_Cmd, ByVal ra As Double, ByVal dec As Double, alt As Double, az As Double, ByVal ScriptInfo As String)
        ' Builds one queue record and appends it to the end of Telescope_Action_List. The command
        ' is only queued, not run here. Callers pass 0 for the coordinates a command does not use.
        Dim myTelescopeAction As myDome.TTelescopeAction
        myTelescopeAction = New myDome.TTelescopeAction

        myTelescopeAction.telescope_action_command = command
        myTelescopeAction.ra = ra
        myTelescopeAction.dec = dec
        myTelescopeAction.alt = alt
        myTelescopeAction.az = az
        myTelescopeAction.ScriptInfo = ScriptInfo
        myDome.Telescope_Action_List.Add(myTelescopeAction)
    End Sub

    ''' <summary>
    ''' Blocks the caller until the selected condition holds or MaxLoopTime whole seconds have
    ''' passed, then returns with no result. A timeout therefore looks the same to the caller as
    ''' success. With MaxLoopTime 0 or less, the loop never runs and only the first status read and
    ''' one pause happen.
    ''' </summary>
    Public Sub Global_Telescope_Wait_For_State(ByVal Telescop_State_Selector As myDome.Telescope_Cmd, ByVal MaxLoopTime As Integer)

        If myDome.Global_Telescope Is Nothing Then
            Exit Sub
        End If

        Dim flag As Boolean = False
        Dim startTime As Date = Now()
        Dim Passed As Integer = 0

        ' get the status and wait a cycle 
        myDome.Global_Telescope.Get_Telescope_Status()
        ' The status is read once before the loop, so the first test of flag already sees current
        ' values.
        Pause_Soft(100)

        ' now do the wait loop
        Do While ((flag = False) And (Passed < MaxLoopTime))
            ' Passed is the whole number of seconds since startTime. With a limit of 60 the loop
            ' stops once Passed reaches 60, after roughly 600 passes of 100.
            Passed = CInt(DateDiff(DateInterval.Second, startTime, Now()))

            ' Each pass tests flag against the status read at the end of the previous pass, then
            ' refreshes it at the bottom of the loop.
            Select Case (Telescop_State_Selector)
                Case myDome.Telescope_Cmd.Connect
                    flag = myDome.Global_Telescope.Connect
                Case myDome.Telescope_Cmd.Disconnect
                    flag = Not myDome.Global_Telescope.Connect
                Case myDome.Telescope_Cmd.Park
                    flag = myDome.Global_Telescope.AtPark
                Case myDome.Telescope_Cmd.Unpark
                    flag = Not myDome.Global_Telescope.AtPark
                Case myDome.Telescope_Cmd.Wait_For_Start_Slewing
                    flag = myDome.Global_Telescope.Slewing
                Case myDome.Telescope_Cmd.Wait_For_Stop_Slewing
                    flag = Not myDome.Global_Telescope.Slewing
                Case myDome.Telescope_Cmd.Wait_For_Operations_Finish
                    ' This case does not read the telescope at all. It holds when the queue is
                    ' empty and the current telescope command is DoNothing.
                    flag = (myDome.Telescope_Action_List.Count = 0) And (myDome.Telescope_Action_Command = myDome.Telescope_Cmd.DoNothing)
            End Select


            myDome.Global_Telescope.Get_Telescope_Status()
            Pause_Soft(100)
        Loop

    End Sub


    Public Sub Global_Telescope_Wait_For_Connect()
        ' Connect, disconnect, park and unpark waits allow 60 seconds.
        Global_Telescope_Wait_For_State(myDome.Telescope_Cmd.Connect, 60)
    End Sub
    Public Sub Global_Telescope_Wait_For_disConnect()
        Global_Telescope_Wait_For_State(myDome.Telescope_Cmd.Disconnect, 60)
    End Sub
    Public Sub Global_Telescope_Wait_For_Park()
        Global_Telescope_Wait_For_State(myDome.Telescope_Cmd.Park, 60)
    End Sub
    Public Sub Global_Telescope_Wait_For_UnPark()
        Global_Telescope_Wait_For_State(myDome.Telescope_Cmd.Unpark, 60)
    End Sub
    Public Sub Global_Telescope_Wait_For_Start_Slewing()
        ' Start of slewing is given only 10 seconds, while stop of slewing below is given 120.
        Global_Telescope_Wait_For_State(myDome.Telescope_Cmd.Wait_For_Start_Slewing, 10)
    End Sub
    Public Sub Global_Telescope_Wait_For_Stop_Slewing()
        Global_Telescope_Wait_For_State(myDome.Telescope_Cmd.Wait_For_Stop_Slewing, 2 * 60)
    End Sub
    Public Sub Global_Telescope_Wait_For_Operations_Finish(ByVal maxWaitTime As Integer)
        ' A maxWaitTime of 0 means the default of 2 * 60 = 120 seconds. Any other value, negative
        ' ones included, is passed through unchanged.
        If maxWaitTime = 0 Then
            maxWaitTime = 2 * 60
        End If
        Global_Telescope_Wait_For_State(myDome.Telescope_Cmd.Wait_For_Operations_Finish, maxWaitTime)
    End Sub
    ' 
    ' Initialize the Global_Telescope ' 
    Public Sub Global_Telescope_Init()
        ' Creates the telescope object
        ' only if the telescope does not exist yet
        Try
            ' The object is built only once. If the constructor throws, Global_Telescope stays
            ' Nothing, so every wrapper below skips its call.
            If myDome.Global_Telescope Is Nothing Then
                myDome.Global_Telescope = New Class_Telescope(My.Settings.Def_Telescope_Type)
            End If
        Catch ex As Exception
            myDome.Global_Telescope = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Does nothing when a telescope object already exists, even one that is not connected.
    ''' Global_Telescope_DisConnect clears the reference, so the next call here builds and connects
    ''' a new object.
    ''' </summary>
    Public Sub Global_Telescope_Connect()

        If myDome.Global_Telescope Is Nothing Then
            ' Connected before it is shared: the display drops a telescope that it reads as not
            ' connected, and would drop this one while it is still connecting.
            Dim Telescope As New Class_Telescope(My.Settings.Def_Telescope_Type)
            Telescope.Connect = True
            myDome.Global_Telescope = Telescope
        End If

    End Sub

    Public Sub Global_Telescope_DisConnect()

        ' Sets Connect to False before clearing the reference, so the object is disconnected while
        ' it can still be reached.
        If Not (myDome.Global_Telescope Is Nothing) Then
            ' I am sure that the telescope was put in park before this command is called
            ' so I can disconnect the relay that actually disconnect the power
            myDome.Global_Telescope.Connect = False
            ' Dropping the reference means the next Global_Telescope_Connect builds a fresh object.
            myDome.Global_Telescope = Nothing
        End If

    End Sub

    Public Sub Global_Telescope_Park_On()

        ' The park, home, slew and rate wrappers all forward to Global_Telescope and are silently
        ' ignored while it is Nothing.
        If Not (myDome.Global_Telescope Is Nothing) Then
            myDome.Global_Telescope.Park = True
        End If

    End Sub
    Public Sub Global_Telescope_Park_Off()

        If Not (myDome.Global_Telescope Is Nothing) Then
            myDome.Global_Telescope.Park = False
        End If

    End Sub

    Public Sub Global_Telescope_Home()
        If Not (myDome.Global_Telescope Is Nothing) Then
            myDome.Global_Telescope.FindHome()
        End If
    End Sub

    Public Sub Global_Telescope_GoTo_AltAz(ByVal alt As Double, az As Double, sync As Boolean)
        If Not (myDome.Global_Telescope Is Nothing) Then
            ' sync is passed through unchanged to Slew_To_AltAz. Its meaning is decided there.
            myDome.Global_Telescope.Slew_To_AltAz(alt, az, sync)
        End If
    End Sub

    Public Sub Global_Telescope_GoTo_RaDec(ByVal ra As Double, dec As Double, sync As Boolean)
        If Not (myDome.Global_Telescope Is Nothing) Then
            myDome.Global_Telescope.Slew_To_RaDec(ra, dec, sync)
        End If
    End Sub

    Public Sub Global_Telescope_SetRates(ByVal ra As Double, dec As Double)
        If Not (myDome.Global_Telescope Is Nothing) Then
            myDome.Global_Telescope.SetRates(ra, dec)
        End If
    End Sub


    '**********************************************************************************************************************************
    '**********************************************************************************************************************************
    '**********************************************************************************************************************************
    '   Relay Functions 
    '**********************************************************************************************************************************
    '**********************************************************************************************************************************
    '**********************************************************************************************************************************


    Public Enum Relays
        ''' <summary>
        ''' As the first member, Unknown_Relay has value 0, so a Relays variable that was never
        ''' assigned reads as Unknown_Relay.
        ''' </summary>
        Unknown_Relay 'This allows you to pass an illegal value if desired
        CCD
        FAN
        LIGHT
        SCOPE
        REL_1
        REL_2
        REL_3
        REL_4
        REL_SHUTTER_1_CLOSE
        REL_SHUTTER_1_OPEN
        REL_SHUTTER_2_CLOSE
        REL_SHUTTER_2_OPEN
        DOME_CW
        DOME_CCW
    End Enum

    ''' <summary>
    ''' Returns each member's own name as text. Unknown_Relay and any value outside the enum fall to
    ''' Case Else and give "Unknown_Relay".
    ''' </summary>
    Public Function Relay_To_Name(ByVal Relay As Relays) As String
        Select Case Relay
            Case Relays.CCD
                Relay_To_Name = "CCD"
            Case Relays.FAN
                Relay_To_Name = "FAN"
            Case Relays.LIGHT
                Relay_To_Name = "LIGHT"
            Case Relays.SCOPE
                Relay_To_Name = "SCOPE"
            Case Relays.REL_1
                Relay_To_Name = "REL_1"
            Case Relays.REL_2
                Relay_To_Name = "REL_2"
            Case Relays.REL_3
                Relay_To_Name = "REL_3"
            Case Relays.REL_4
                Relay_To_Name = "REL_4"
            Case Relays.REL_SHUTTER_1_CLOSE
                Relay_To_Name = "REL_SHUTTER_1_CLOSE"
            Case Relays.REL_SHUTTER_1_OPEN
                Relay_To_Name = "REL_SHUTTER_1_OPEN"
            Case Relays.REL_SHUTTER_2_CLOSE
                Relay_To_Name = "REL_SHUTTER_2_CLOSE"
            Case Relays.REL_SHUTTER_2_OPEN
                Relay_To_Name = "REL_SHUTTER_2_OPEN"
            Case Relays.DOME_CW
                Relay_To_Name = "DOME_CW"
            Case Relays.DOME_CCW
                Relay_To_Name = "DOME_CCW"
            Case Else
                Relay_To_Name = "Unknown_Relay"
        End Select

    End Function

    ''' <summary>
    ''' Reverses Relay_To_Name without regard to case, so "fan" gives Relays.FAN. Any text it does
    ''' not recognise gives Unknown_Relay. Relay_Name_To_Relay(Relay_To_Name(r)) returns r for every
    ''' member.
    ''' </summary>
    Public Function Relay_Name_To_Relay(ByVal Name As String) As Relays
        Dim Rel As Relays
        Rel = Relays.Unknown_Relay

        Select Case Name.ToUpper
            Case "CCD"
                Rel = Relays.CCD
            Case "FAN"
                Rel = Relays.FAN
            Case "LIGHT"
                Rel = Relays.LIGHT
            Case "SCOPE"
                Rel = Relays.SCOPE
            Case "REL_1"
                Rel = Relays.REL_1
            Case "REL_2"
                Rel = Relays.REL_2
            Case "REL_3"
                Rel = Relays.REL_3
            Case "REL_4"
                Rel = Relays.REL_4
            Case "REL_SHUTTER_1_CLOSE"
                Rel = Relays.REL_SHUTTER_1_CLOSE
            Case "REL_SHUTTER_1_OPEN"
                Rel = Relays.REL_SHUTTER_1_OPEN
            Case "REL_SHUTTER_2_CLOSE"
                Rel = Relays.REL_SHUTTER_2_CLOSE
            Case "REL_SHUTTER_2_OPEN"
                Rel = Relays.REL_SHUTTER_2_OPEN
            Case "DOME_CW"
                Rel = Relays.DOME_CW
            Case "DOME_CCW"
                Rel = Relays.DOME_CCW
            Case Else
                Rel = Relays.Unknown_Relay
        End Select

        Return (Rel)

    End Function

    ''' <summary>
    ''' Starts as DomeDoNothing and keeps that value for Unknown_Relay or an Indeterminate state.
    ''' The two dome motor relays share DomeStop when unchecked, so the log does not show which
    ''' direction was stopped.
    ''' </summary>
    Public Function Relays_To_Dome_Action(ByVal Relay As Relays, ByVal state As CheckState) As CardIo.TAction
        Relays_To_Dome_Action = CardIo.TAction.DomeDoNothing
        Select Case Relay
            Case Relays.CCD
                If state = CheckState.Checked Then
                    Relays_To_Dome_Action = CardIo.TAction.Relay_CCD_On
                End If
                If state = CheckState.Unchecked Then
                    Relays_To_Dome_Action = CardIo.TAction.Relay_CCD_Off
                End If
            Case Relays.FAN
                If state = CheckState.Checked Then
                    Relays_To_Dome_Action = CardIo.TAction.Relay_Fan_On
                End If
                If state = CheckState.Unchecked Then
                    Relays_To_Dome_Action = CardIo.TAction.Relay_Fan_Off
                End If
            Case Relays.LIGHT
                If state = CheckState.Checked Then
                    Relays_To_Dome_Action = CardIo.TAction.Relay_Light_On
                End If
                If state = CheckState.Unchecked Then
                    Relays_To_Dome_Action = CardIo.TAction.Relay_Light_Off
                End If
            Case Relays.SCOPE
                If state = CheckState.Checked Then
                    Relays_To_Dome_Action = CardIo.TAction.Relay_Telescope_On
                End If
                If state = CheckState.Unchecked Then
                    Relays_To_Dome_Action = CardIo.TAction.Relay_Telescope_Off
                End If
            Case Relays.REL_1
                If state = CheckState.Checked Then
                    Relays_To_Dome_Action = CardIo.TAction.Relay_Rel_1_On
                End If
                If state = CheckState.Unchecked Then
                    Relays_To_Dome_Action = CardIo.TAction.Relay_Rel_1_Off
                End If
            Case Relays.REL_2
                If state = CheckState.Checked Then
                    Relays_To_Dome_Action = CardIo.TAction.Relay_Rel_2_On
                End If
                If state = CheckState.Unchecked Then
                    Relays_To_Dome_Action = CardIo.TAction.Relay_Rel_2_Off
                End If
            Case Relays.REL_3
                If state = CheckState.Checked Then
                    Relays_To_Dome_Action = CardIo.TAction.Relay_Rel_3_On
                End If
                If state = CheckState.Unchecked Then
                    Relays_To_Dome_Action = CardIo.TAction.Relay_Rel_3_Off
                End If
            Case Relays.REL_4
                If state = CheckState.Checked Then
                    Relays_To_Dome_Action = CardIo.TAction.Relay_Rel_4_On
                End If
                If state = CheckState.Unchecked Then
                    Relays_To_Dome_Action = CardIo.TAction.Relay_Rel_4_Off
                End If
            Case Relays.REL_SHUTTER_1_CLOSE
                If state = CheckState.Checked Then
                    Relays_To_Dome_Action = CardIo.TAction.Relay_Shutter_1_Close_On
                End If
                If state = CheckState.Unchecked Then
                    Relays_To_Dome_Action = CardIo.TAction.Relay_Shutter_1_Close_Off
                End If
            Case Relays.REL_SHUTTER_1_OPEN
                If state = CheckState.Checked Then
                    Relays_To_Dome_Action = CardIo.TAction.Relay_Shutter_1_Open_On
                End If
                If state = CheckState.Unchecked Then
                    Relays_To_Dome_Action = CardIo.TAction.Relay_Shutter_1_Open_Off
                End If
            Case Relays.REL_SHUTTER_2_CLOSE
                If state = CheckState.Checked Then
                    Relays_To_Dome_Action = CardIo.TAction.Relay_Shutter_2_Close_On
                End If
                If state = CheckState.Unchecked Then
                    Relays_To_Dome_Action = CardIo.TAction.Relay_Shutter_2_Close_Off
                End If
            Case Relays.REL_SHUTTER_2_OPEN
                If state = CheckState.Checked Then
                    Relays_To_Dome_Action = CardIo.TAction.Relay_Shutter_2_Open_On
                End If
                If state = CheckState.Unchecked Then
                    Relays_To_Dome_Action = CardIo.TAction.Relay_Shutter_2_Open_Off
                End If
            Case Relays.DOME_CW
                If state = CheckState.Checked Then
                    Relays_To_Dome_Action = CardIo.TAction.DomeRotateCW
                End If
                If state = CheckState.Unchecked Then
                    Relays_To_Dome_Action = CardIo.TAction.DomeStop
                End If
            Case Relays.DOME_CCW
                If state = CheckState.Checked Then
                    Relays_To_Dome_Action = CardIo.TAction.DomeRotateCCW
                End If
                If state = CheckState.Unchecked Then
                    Relays_To_Dome_Action = CardIo.TAction.DomeStop
                End If

        End Select
    End Function

    ''' <summary>
    ''' Builds the hook name as relay name, state suffix, then phase suffix. For example, FAN,
    ''' Checked, "PRE" gives "FAN_ON_PRE", and SCOPE, Unchecked, "POST" gives "SCOPE_OFF_POST".
    ''' </summary>
    Public Function Relay_To_Script_Name(ByVal Relay As Relays, ByVal State As CheckState, ByVal Pre_Post As String) As String
        ' This function is used to extract the corresponding script name for a relay,state command

        Relay_To_Script_Name = Relay_To_Name(Relay)

        Select Case State
            Case CheckState.Checked
                Relay_To_Script_Name = Relay_To_Script_Name & "_ON"
            Case CheckState.Unchecked
                Relay_To_Script_Name = Relay_To_Script_Name & "_OFF"
            Case CheckState.Indeterminate
                Relay_To_Script_Name = Relay_To_Script_Name & "_UNKNOWN"
        End Select

        ' Pre_Post is compared with exact case, so "pre" or any other text adds no suffix, the
        ' same as "".
        Select Case Pre_Post
            Case ""
                Relay_To_Script_Name = Relay_To_Script_Name & ""
            Case "PRE"
                Relay_To_Script_Name = Relay_To_Script_Name & "_PRE"
            Case "POST"
                Relay_To_Script_Name = Relay_To_Script_Name & "_POST"
        End Select

    End Function

    ' Sets a relay to any state 
    Sub Relay_Set_State(ByVal Relay As Relays, ByVal State As CheckState, Optional ByVal ScriptInfo As String = "")

        ' if a relay was requested to be on , then I have to check 
        ' what action to do before setting it on 
        Dim old_State As CheckState
        Dim My_Script_Name As String

        ' Get Relay State 
        old_State = Relay_Get_State(Relay)

        ' Execute a script before turning on or before turning off 
        My_Script_Name = Relay_To_Script_Name(Relay, State, "PRE")
        ' The PRE script runs to the end before the relay is switched. A script can therefore
        ' prepare for the change, for example park the telescope before SCOPE power is cut.
        ExecuteScript_PreSet(My_Script_Name)

        ' Set the state to be on 
        Card_Relay_Set_State(Relay, State, ScriptInfo)

        ' Action ( Let's parse the relay name and see if some action is required on special relays 
        If Relay = Relays.SCOPE Then

            ' Only the SCOPE relay triggers telescope work. Other relays go straight from the card
            ' call to the POST script.
            If (State = CheckState.Unchecked) Then
                ' make the telescope not connected but only if it exists
                If Not myDome.Global_Telescope Is Nothing Then
                    ' Disconnect and its wait are only queued on Telescope_Action_List, behind
                    ' anything already there. This method returns without waiting for the
                    ' telescope to drop, and queues nothing when no telescope object exists.
                    Telescope_Action_List_Add_Command(myDome.Telescope_Cmd.Disconnect, 0, 0, 0, 0, "Telescope_Relay_Set_State")
                    Telescope_Action_List_Add_Command(myDome.Telescope_Cmd.Wait_For_DisConnect, 0, 0, 0, 0, "Telescope_Relay_Set_State")
                End If
            End If

            ' A Checked SCOPE relay queues Connect only when Def_Telescope_Init_After_Power_It_On
            ' is set. Otherwise power-on leaves the telescope unconnected.
            If (State = CheckState.Checked) Then
                ' be sure the delay from the power on can be executed
                If My.Settings.Def_Telescope_Init_After_Power_It_On Then
                    ' The pause runs after the relay is switched and before Connect is queued, so
                    ' the mount has power for that time first. A setting of 5 gives
                    ' Pause_Soft(5000), and this call blocks for that long.
                    Pause_Soft(1000 * My.Settings.Def_TelescopeWakeUpPause)
                    Telescope_Action_List_Add_Command(myDome.Telescope_Cmd.Connect, 0, 0, 0, 0, "ASCOM_Interface")
                    Telescope_Action_List_Add_Command(myDome.Telescope_Cmd.Wait_For_Connect, 0, 0, 0, 0, "ASCOM_Interface")
                End If
            End If

        End If

        ' Execute a script after turning on or after turning off 
        My_Script_Name = Relay_To_Script_Name(Relay, State, "POST")
        ' My_Script_Name now holds the POST name, and that name goes into the log entry that
        ' follows. An Indeterminate state is logged as DomeDoNothing because of
        ' Relays_To_Dome_Action.
        ExecuteScript_PreSet(My_Script_Name)

        ' Add the command to the log 
        myDome.log.AddToLog(Relays_To_Dome_Action(Relay, State), myDome.DomeAzCounter, My_Script_Name)

    End Sub

End Module
