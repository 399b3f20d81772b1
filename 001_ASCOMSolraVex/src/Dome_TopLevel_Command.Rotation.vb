' Drives dome rotation through the shared myDome object and its card: stop, manual CW/CCW moves,
' azimuth GoTo, encoder GoTo, home, park, derotate, calibration, motor-inertia calibration and
' scope and sky sync. Most higher-level routines share one pattern: check the card and slewing
' state, clear the sync modes, call myDome_GoTo_Top and settle with Wait_For_Dome_Stop.
' myDome.DomeAction is the shared cancel signal; setting it to DomeDoNothing, as MyDome_Stop_Top
' does, ends the GoTo, home and wait loops. Several routines lower DomePositionComparePrecision
' for one GoTo and must restore the saved value on every exit path. The module flags
' st_ScopeSyncInProgress and st_SkySyncInProgress stop the sync routines from running twice at
' once.
#Region "Imports"
Imports System.Runtime.InteropServices
Imports System.Threading
Imports ASCOM
Imports ASCOM.Astrometry
Imports ASCOM.Astrometry.Transform
Imports System.Math
Imports ASCOM.Utilities

#End Region

Partial Module Dome_TopLevel_Command

#Region "Global declarations"

#End Region

#Region "TopLevelFunctions"
    ''' <summary>
    ''' Blocks for the configured stop pause through Pause_Soft.
    ''' </summary>
    Public Function Delay_Dome_Stop_Interval() As Integer
        Pause_Soft(My.Settings.Def_DomeStopPause)
    End Function

    ''' <summary>
    ''' Turns loose text into a number: spaces, the word "degrees" and the group separator are
    ''' removed, then both comma and dot become DecimalSeparator. Empty or placeholder text becomes
    ''' 0, and any text CDbl rejects also returns 0 instead of throwing. Example: " 12.5 degrees"
    ''' becomes "12.5degrees", then "12.5", which parses as 12.5.
    ''' </summary>
    Public Function My_CDbl(s As String) As Double
        Dim NewS
        s = s.Replace(" ", "")
        If s = "" Then s = "0"
        If s = "None" Then s = "0"
        If s = "Unknown" Then s = "0"
        If s = "Not Set" Then s = "0"
        If s = "NotSet" Then s = "0"
        NewS = s.ToString
        NewS = NewS.Replace("degrees", "")

        ' The group separator is removed before commas are mapped. If GroupSeparator is ",", then
        ' "1,234.5" becomes "1234.5" rather than gaining two decimal marks.
        NewS = NewS.Replace(GroupSeparator, "")

        NewS = NewS.Replace(",", DecimalSeparator)
        NewS = NewS.Replace(".", DecimalSeparator)
        Try
            Return CDbl(NewS)
        Catch ex As Exception
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Send command to drive thread
    ''' </summary>
    Public Sub DomeAction_List_Add_Command(ByVal command As CardIo.TAction, ByVal param1 As String,
                                           ByVal param2 As String, Optional ByVal ScriptInfo As String = "")
        ' Each call wraps its arguments in a new TDomeAction record and appends it to
        ' myDome.DomeAction_List. Callers that add several commands queue them in the order of
        ' their calls.
        Dim Command1 As New myDome.TDomeAction
        Command1.dome_action_command = command
        Command1.param1 = param1
        Command1.param2 = param2
        Command1.ScriptInfo = ScriptInfo
        myDome.DomeAction_List.Add(Command1)

    End Sub

    ''' <summary>
    ''' Clears the card error, sets both the card command and Direction to stop, ticks the card's
    ''' stop flag and sets DomeAction to DomeDoNothing. That last step is what makes the GoTo, home
    ''' and wait loops in this module end early.
    ''' </summary>
    Public Sub MyDome_Stop_Top()


        myDome.CardError.ErrorNum = 0
        myDome.card.DomeCommand = CardIo.TDomeState.DomeStop
        myDome.Direction = CardIo.TDomeState.DomeStop

        myDome.card.DomeStop = CheckState.Checked
        myDome.DomeAction = CardIo.TAction.DomeDoNothing

    End Sub


    Public Sub myDome_MoveCCW_Top()

        ' Old card types ignore manual rotation requests entirely.
        If OldCardTypes() Then Exit Sub

        ' Sync modes are cleared first so tracking cannot send a new target while the manual move
        ' runs.
        Disable_Sync_Modes_Top()

        ' Stopping before setting Mode clears any direction or action left by an earlier move.
        ' SaveStartMovePosition then records the start point before the card flag starts motion.
        MyDome_Stop_Top()
        myDome.Mode = CardIo.TAction.DomeRotateCCW
        myDome.SaveStartMovePosition()
        myDome.card.DomeRotateCCW = CheckState.Checked

    End Sub


    Public Sub myDome_MoveCW_Top()


        If OldCardTypes() Then Exit Sub

        Disable_Sync_Modes_Top()

        MyDome_Stop_Top()
        myDome.Mode = CardIo.TAction.DomeRotateCW
        myDome.SaveStartMovePosition()
        myDome.card.DomeRotateCW = CheckState.Checked

    End Sub

    ''' <param name="state1">TDomeState</param>
    ''' <param name="state2">TDomeState</param>
    ''' <param name="state3">TDomeState</param>
    Public Sub Wait_For_Dome_State(ByVal state1 As CardIo.TDomeState,
                                ByVal state2 As CardIo.TDomeState,
                                ByVal state3 As CardIo.TDomeState)

        ' Polls every 500 ms until the card reports any of the three states. Callers that wait for
        ' one state pass it three times. There is no timeout: the loop ends early only on card
        ' standby, a cancelled DomeAction or driver error number 1000, and in those cases it
        ' queues a Stop command first.
        While Not (myDome.card.DomeState = state1 Or
                  myDome.card.DomeState = state2 Or
                  myDome.card.DomeState = state3)
            Pause_Soft(500)

            If myDome.card.DomeState = CardIo.TDomeState.DomeOnStanBy Or
               myDome.DomeAction = CardIo.TAction.DomeDoNothing Or
               myDome.DriverError.ErrorNum = 1000 Then
                DomeAction_List_Add_Command(CardIo.TAction.DomeStop, 0, 0)
                Exit Sub
            End If
        End While
    End Sub

    ''' <summary>
    ''' Wait for a1 or a2 action ,processing all application event
    ''' </summary>
    ''' <param name="a1">TAction</param>
    ''' <param name="a2">TAction</param>
    Public Sub Wait_For_Dome_Action(ByVal a1 As CardIo.TAction,
                                    ByVal a2 As CardIo.TAction)

        ' Polls every 10 ms and pumps the message loop so UI handlers can change DomeAction. The
        ' loop has no timeout, so it blocks until a1 or a2 appears.
        While Not (myDome.DomeAction = a1 Or myDome.DomeAction = a2)
            Pause_Soft(10)
            Application.DoEvents()

        End While

    End Sub

    ''' <summary>
    ''' Judges the dome stopped when DomeAzCounter reads the same twice, across the configured stop
    ''' pause. The seeds s = 0 and n = 1 force at least one sample. Example: readings 1200 then 1215
    ''' loop again, and 1200 then 1200 leave the loop; the routine then waits for the card state to
    ''' report DomeStop.
    ''' </summary>
    Public Sub Wait_For_Dome_Stop()
        Dim s As Long
        Dim n As Long
        s = 0
        n = 1
        While Not (s = n)
            ' A card on standby will never report motion again, so a Stop followed by DoNothing is
            ' queued and the wait ends.
            If myDome.card.DomeState = CardIo.TDomeState.DomeOnStanBy Then
                DomeAction_List_Add_Command(CardIo.TAction.DomeStop, 0, 0)
                DomeAction_List_Add_Command(CardIo.TAction.DomeDoNothing, 0, 0)

                Exit Sub
            End If
            Pause_Soft(300)
            s = myDome.DomeAzCounter
            Pause_Soft(My.Settings.Def_DomeStopPause)
            n = myDome.DomeAzCounter
        End While
        Wait_For_Dome_State(CardIo.TDomeState.DomeStop, CardIo.TDomeState.DomeStop, CardIo.TDomeState.DomeStop)
    End Sub


    ''' <summary>
    ''' Disable sync modes is one
    ''' </summary>
    Public Sub Disable_Sync_Modes_Top()

        ' All three sync modes are cleared together, so only the caller's own move drives the
        ' dome.
        myDome.card.ScopeSync = CheckState.Unchecked
        myDome.card.WindSync = CheckState.Unchecked
        myDome.card.TrackSky = CheckState.Unchecked

    End Sub

    ''' <param name="GoToAz">Double</param>
    Public Sub myDome_GoTo_Top(ByVal GoToAz As Double)

        ' Counts passes of the GoTo loop. The loop quits once the count exceeds 5, so a target
        ' that is never reached gets at most six attempts.
        Dim set360_recovery As Integer

        ' Mod360 is followed by two folds that put the target in [0, 360). For example, -10
        ' becomes 350 and 360 becomes 0.
        GoToAz = myDome.Mod360(GoToAz)
        If GoToAz >= 360 Then GoToAz = GoToAz - 360.0

        If GoToAz < 0 Then GoToAz = 360.0 + GoToAz

        ' The routine does nothing except stop when a slew is already under way (an error-type
        ' card excepted) or the dome is already within DomePositionComparePrecision of the target.
        ' Callers that set the precision to 0 force an exact match here and in the loop.
        If (myDome.Slewing() And myDome.card.CardType <> CardIo.TCardTypes.stDomeCardError) Or myDome.AngleIsEqual(myDome.DomeAz, GoToAz, myDome.DomePositionComparePrecision) Then
            MyDome_Stop_Top()
            myDome.DomeAction = CardIo.TAction.DomeDoNothing
            Exit Sub
        End If

        ' DomeAction is set to Dome_GoToAzPosition here. A stop elsewhere resets it to
        ' DomeDoNothing, and the loop checks that value to abort.
        myDome.DomeGoToAz = GoToAz
        myDome.DomeAction = CardIo.TAction.Dome_GoToAzPosition
        set360_recovery = 0
        myDome.log.AddToLog(CardIo.TAction.Dome_GoToAzPosition, myDome.DomeAzCounter, "GoTo Az: " & Format(GoToAz, "000.00"))

        ' Each pass checks limits, picks a direction and rotates, then waits for the stop. The
        ' loop ends when the dome is within precision of the target or after the sixth pass.
        While Not (myDome.AngleIsEqual(myDome.DomeAz, GoToAz, myDome.DomePositionComparePrecision) Or set360_recovery > 5)
            Dim Angle1 As Double
            Dim Angle2 As Double
            Dim Angle3 As Double


            ' When the card reports the current azimuth and turn count out of limits, and a
            ' maximum derotate angle is configured, the dome first unwinds the excess. It turns in
            ' the direction given by the sign of DomeRotateCounter.
            If (myDome.card.DomeAz_OutOff_Limits(myDome.DomeAz, myDome.DomeRotateCounter)) Then

                If My.Settings.Def_Max_Derotate_Angle > 0 Then
                    If myDome.DomeRotateCounter > 0 Then myDome.Direction = CardIo.TDomeState.DomeRotateCW
                    If myDome.DomeRotateCounter < 0 Then myDome.Direction = CardIo.TDomeState.DomeRotateCCW

                    Angle2 = System.Math.Abs(myDome.GetDomeRotateAngle(myDome.DomeRotateCounter))
                    ' Converts the excess angle into counts. Example: with 3600 counts per 360
                    ' degrees (0.1 degree per count), a turn of 400 degrees and a maximum of 360
                    ' give (400 - 360) / 0.1 = 400 counts.
                    Angle3 = (Angle2 - My.Settings.Def_Max_Derotate_Angle) / (360 / My.Settings.Def_DomeAzCounterFor360)
                    myDome.SaveStartMovePosition()

                    myDome.card.DomeRotate(myDome.Direction, Angle3)
                    Wait_For_Dome_Stop()
                End If

            End If

            ' The pass is counted before any move, so passes that do not rotate still count toward
            ' the limit.
            set360_recovery = set360_recovery + 1
            Angle1 = 0
            myDome.card.DomeCommand = CardIo.TDomeState.DomeRotateTo

            ' DeltaAzCounter goes into the cross-limits check. It is recomputed below only when
            ' the direction is flipped.
            myDome.Dome_GoToAz_Is_Cross_Limits = myDome.card.GoToAz_Cross_From_To_Limits(myDome.DomeAz,
                                                                                  myDome.DomeGoToAz,
                                                                                  myDome.Direction,
                                                                                  Angle1,
                                                                                  myDome.DeltaAzCounter)


            myDome.Dome_GoToAz_Is_In_Range = myDome.card.GoToAz_In_Range(myDome.DomeAz, myDome.DomeGoToAz, myDome.Direction)

            myDome.Dome_GoToAz_Is_In_DerotateAngle = myDome.card.Derotate_Angle_In_Range(myDome.DomeAz, myDome.DomeGoToAz, myDome.Direction)

            ' If the target is in range but the chosen direction would exceed the derotate angle,
            ' the opposite direction is tried, and the derotate check and count delta are redone
            ' for it.
            If Not myDome.Dome_GoToAz_Is_In_DerotateAngle And myDome.Dome_GoToAz_Is_In_Range Then

                ' Try move in oposite direction
                myDome.Direction = myDome.card.Opisite_Direction(myDome.Direction)
                myDome.Dome_GoToAz_Is_In_DerotateAngle = myDome.card.Derotate_Angle_In_Range(myDome.DomeAz, myDome.DomeGoToAz, myDome.Direction)

                myDome.DeltaAzCounter = myDome.card.Delta_Az_Counter(myDome.DomeAz, myDome.DomeGoToAz, myDome.Direction)
            End If


            ' The rotate command goes out only when range, derotate and limit checks all pass and
            ' the move was not cancelled. Otherwise the pass just waits and counts toward the
            ' six-pass limit.
            If myDome.Dome_GoToAz_Is_In_Range And myDome.Dome_GoToAz_Is_In_DerotateAngle And
               Not myDome.Dome_GoToAz_Is_Cross_Limits And
                Not myDome.DomeAction = CardIo.TAction.DomeDoNothing Then

                myDome.SaveStartMovePosition()
                myDome.card.DomeRotate(myDome.Direction, myDome.DeltaAzCounter)
            End If

            ' A stop during the pass leaves at once, without waiting and without resetting
            ' Direction.
            If myDome.DomeAction = CardIo.TAction.DomeDoNothing Then Exit Sub
            Wait_For_Dome_Stop()
        End While
        ' The dome has stopped: the direction goes back to stop, as MyDome_Stop_Top sets it. The
        ' Simulator turns on in a direction left here while the next command runs.
        myDome.Direction = CardIo.TDomeState.DomeStop

    End Sub


    ''' <summary>
    ''' GoTo specified encoder positiom (if exists)
    ''' </summary>
    ''' <param name="EncGoTo">Double</param>
    Public Sub myDome_GoTo_Encoder_Value_Top(ByVal EncGoTo As Double)
        ' Needs a card present and a DomeAction other than DomeDoNothing, so callers must set an
        ' action first. A slew in progress also makes it return without moving.
        Dim LastPrec1
        Dim GoToAZ As Double

        If Not MiveViaUSB_cardExists_Top(myDome.card) Then Exit Sub
        If myDome.DomeAction = CardIo.TAction.DomeDoNothing Then Exit Sub


        If myDome.Slewing() Then Exit Sub

        Disable_Sync_Modes_Top()
        myDome.log.AddToLog(myDome.DomeAction, myDome.DomeAzCounter, "GoTo Enc. Val: " & EncGoTo)

        ' The precision is saved, set to 0 so the GoTo demands an exact match, and restored
        ' afterwards. st_ReadExtCounter is true only for the length of this move.
        LastPrec1 = myDome.DomePositionComparePrecision
        myDome.DomePositionComparePrecision = 0
        st_ReadExtCounter = True
        myDome.DomeGoToAz_Encoder = EncGoTo
        ' The current direction and position are read first. The encoder value is then turned into
        ' an azimuth and handed to the normal GoTo.
        myDome.GetDomeMoveDirectionAndDomeAzPosition(myDome.Direction)

        GoToAZ = myDome.GetDomeAzPosition(EncGoTo)
        myDome_GoTo_Top(GoToAZ)

        myDome.DomePositionComparePrecision = LastPrec1
        st_ReadExtCounter = False

    End Sub
    ''' <summary>
    ''' Find dome home position sensor 
    ''' </summary>
    Public Sub myDome_FindHome_Top()

        ' Returns at once when the dome is slewing, no card is found, or the home sensor is
        ' already active.
        If myDome.Slewing() Then Exit Sub

        If Not MiveViaUSB_cardExists_Top(myDome.card) Then Exit Sub

        If myDome.Slewing() Then Exit Sub

        If myDome.card(CardIo.TInpRole.AtHome) = CheckState.Checked Then
            Exit Sub
        End If

        myDome.DomeAction = CardIo.TAction.Dome_FindHome
        myDome.SaveStartMovePosition()
        Disable_Sync_Modes_Top()
        myDome.log.AddToLog(myDome.DomeAction, myDome.DomeAzCounter, "Find Home")

        ' These three card types search for home on the card itself. Any other card turns CCW here
        ' while the home input is polled every 100 ms; the search aborts if the card disappears or
        ' the action is cancelled.
        If myDome.card.CardType = CardIo.TCardTypes.stMiveViaUSBCard_v20 Or
           myDome.card.CardType = CardIo.TCardTypes.stMiveViaUSBCard_v21 Or
           myDome.card.CardType = CardIo.TCardTypes.stMiveViaUSBCard_v201 Then
            myDome.card.FindHome()
        Else
            myDome.card.DomeRotateCCW = CheckState.Checked
            Pause_Soft(100)

            While Not myDome.card(CardIo.TInpRole.AtHome) = CheckState.Checked
                If Not MiveViaUSB_cardExists_Top(myDome.card) Then Exit Sub
                If myDome.DomeAction = CardIo.TAction.DomeDoNothing Then Exit Sub

                Pause_Soft(100)
            End While
            MyDome_Stop_Top()
            Wait_For_Dome_Stop()

        End If
        ' Several waits with a pause between them let the dome settle after the search before the
        ' final positioning.
        Wait_For_Dome_Stop()
        Pause_Soft(500)

        Wait_For_Dome_Stop()
        ' An exact GoTo, with precision 0, to the configured home azimuth; the caller's precision
        ' is put back afterwards.
        Dim LastPrec1 = myDome.DomePositionComparePrecision
        myDome.DomePositionComparePrecision = 0
        myDome_GoTo_Top(My.Settings.Def_DomeHomePosition)

        myDome.DomePositionComparePrecision = LastPrec1
        Wait_For_Dome_Stop()
        MyDome_Stop_Top()
        Wait_For_Dome_Stop()

        ' The turn counter is reset only when the home sensor confirms the dome is at home.
        If myDome.card(CardIo.TInpRole.AtHome) = CheckState.Checked Then
            myDome.card.CardRotateCounter_Reset()
        End If

    End Sub

    ''' <summary>
    ''' GoTo dome home position
    ''' </summary>
    Public Sub myDome_GoTo_Home_Top()

        ' Returns early when no card is found, a slew is under way (error cards excepted) or the
        ' dome is already at home.
        If Not MiveViaUSB_cardExists_Top(myDome.card) Then Exit Sub

        If myDome.Slewing() And myDome.card.CardType <> CardIo.TCardTypes.stDomeCardError Then Exit Sub
        If myDome.card(CardIo.TInpRole.AtHome) = CheckState.Checked Then Exit Sub

        Disable_Sync_Modes_Top()

        Wait_For_Dome_Stop()
        ' A Stop during the Simulator's turn home ends the move here.
        If myDome.DomeAction = CardIo.TAction.DomeDoNothing Then Exit Sub
        ' The "Before Home" and "After Home" scripts bracket the move. Both run only when the move
        ' is not cancelled before it starts.
        ExecuteScript_PreSet("Before Home")

        myDome.log.AddToLog(myDome.DomeAction, myDome.DomeAzCounter, "GoTo Home")

        ' The GoTo runs at precision 0, so it ends on the exact home azimuth; the caller's
        ' precision is restored after it.
        Dim LastPrec1 = myDome.DomePositionComparePrecision
        myDome.DomePositionComparePrecision = 0

        Wait_For_Dome_Stop()
        myDome_GoTo_Top(My.Settings.Def_DomeHomePosition)
        Wait_For_Dome_Stop()

        myDome.DomePositionComparePrecision = LastPrec1
        ExecuteScript_PreSet("After Home")

    End Sub

    ''' <summary>
    ''' GoTo to Park the Dome
    ''' </summary>
    Public Sub myDome_Park_Top()

        ' Park uses the caller's current precision, unlike home, and brackets the GoTo with the
        ' park scripts.
        If Not MiveViaUSB_cardExists_Top(myDome.card) Then Exit Sub

        If myDome.Slewing() And myDome.card.CardType <> CardIo.TCardTypes.stDomeCardError Then Exit Sub

        Disable_Sync_Modes_Top()

        ExecuteScript_PreSet("Before Park")

        myDome.log.AddToLog(myDome.DomeAction, myDome.DomeAzCounter, "Park")
        Wait_For_Dome_Stop()
        myDome_GoTo_Top(My.Settings.Def_DomeParkPosition)
        Wait_For_Dome_Stop()
        ExecuteScript_PreSet("After Park")
    End Sub

    ''' <summary>
    ''' Derotate the Dome
    ''' </summary>
    Public Sub myDome_Derotate_Top()


        ' The slewing check comes after the "Before Derotate" script and the log entry. A dome
        ' that is slewing therefore runs the first script but not "After Derotate".
        If Not MiveViaUSB_cardExists_Top(myDome.card) Then Exit Sub

        Disable_Sync_Modes_Top()

        ExecuteScript_PreSet("Before Derotate")
        myDome.log.AddToLog(myDome.DomeAction, myDome.DomeAzCounter, "Derotate")

        If myDome.Slewing() Then Exit Sub

        ' The unwind size is the absolute turn count, and its sign sets the direction. Example: a
        ' counter of -250 gives 250 counts CCW. A counter of 0 moves nothing and leaves Direction
        ' as it was.
        myDome.DeltaAzCounter = System.Math.Abs(myDome.DomeRotateCounter)
        If myDome.DomeRotateCounter > 0 Then myDome.Direction = CardIo.TDomeState.DomeRotateCW
        If myDome.DomeRotateCounter < 0 Then myDome.Direction = CardIo.TDomeState.DomeRotateCCW
        If myDome.DeltaAzCounter > 0 Then
            myDome.card.DomeRotate(myDome.Direction, myDome.DeltaAzCounter)
            Wait_For_Dome_Stop()
            myDome.Direction = CardIo.TDomeState.DomeStop
        End If

        ExecuteScript_PreSet("After Derotate")
    End Sub

    ''' <summary>
    ''' Calibrate and save encoders values
    ''' </summary>
    Public Sub myDome_Calibrate_Top()
        Dim LastPrec1

        ' Calibration starts only when the user confirms the dialog.
        If MsgBox("Do you want start dome calibration?" & vbCrLf &
            "Do not manually move dome while calibration in progress !!!",
            MsgBoxStyle.OkCancel,
            "Calibrate Dome") <> MsgBoxResult.Ok Then

            Exit Sub

        End If

        ' Precision is widened to 50 for the calibration run; the saved value is restored on the
        ' early exit and at the end.
        LastPrec1 = myDome.DomePositionComparePrecision
        myDome.DomePositionComparePrecision = 50
        If Not MiveViaUSB_cardExists_Top(myDome.card) Then myDome.DomePositionComparePrecision = LastPrec1 : Exit Sub
        Disable_Sync_Modes_Top()
        myDome.waitForHomeSensor = 0
        myDome.SaveStartMovePosition()
        myDome.log.AddToLog(myDome.DomeAction, myDome.DomeAzCounter, "Calibrate")
        ' The dome is first sent to 10 degrees beyond the home position. DomeAction is set to
        ' Dome_Calibrate only after that GoTo, because the GoTo sets DomeAction itself.
        myDome_GoTo_Top(My.Settings.Def_DomeHomePosition + 10)
        Wait_For_Dome_Stop()
        myDome.DomeAction = CardIo.TAction.Dome_Calibrate

        Select Case myDome.card.CardType
            ' These two card types calibrate on the card. The new counts-per-360 value is written
            ' to the card, the ASCOM profile and the settings only if the user accepts it.
            Case CardIo.TCardTypes.stMiveViaUSBCard_v21, CardIo.TCardTypes.stMiveViaUSBCard_v201
                myDome.card.FullSystemCal()
                If MsgBox("Do you want to save new DomeAz counter for 360 degree value: " & My.Settings.Def_DomeAzCounterFor360, MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                    myDome.card.DomeAzCounterFor360 = My.Settings.Def_DomeAzCounterFor360
                    myDome.DomeProfile.WriteValue(myDome.csDriverID, "Def_DomeAzCounterFor360", My.Settings.Def_DomeAzCounterFor360)
                    My.Settings.Save()
                    My.Settings.Reload()
                End If


            Case Else

                ' The turn is a CCW rotation. A stop left in the card command (the GoTo above
                ' stops when the dome is near or moving) would keep DomeState at Stop, so
                ' CalibrateDome would wait for CCW for ever.
                myDome.card.DomeCommand = CardIo.TDomeState.DomeRotateCCW
                ' CalibrateDome is called repeatedly until it, or a stop, sets DomeAction to
                ' DomeDoNothing.
                While Not (myDome.DomeAction = CardIo.TAction.DomeDoNothing)
                    myDome.CalibrateDome()
                End While
                ' The turn ends with the direction still CCW; the full stop clears it, or the wait
                ' below would wait on a dome that is still driven.
                MyDome_Stop_Top()
        End Select

        Wait_For_Dome_Stop()

        ' DoNothing is both queued and set directly, so the drive thread and this thread end in
        ' the same idle state.
        DomeAction_List_Add_Command(CardIo.TAction.DomeDoNothing, 0, 0)
        myDome.DomeAction = CardIo.TAction.DomeDoNothing
        myDome.DomePositionComparePrecision = LastPrec1

    End Sub

    ''' <summary>
    ''' Requests a rotation of steps counts and returns how far DomeRotateCounter actually moved,
    ''' which includes the motor's overrun. When the action is already DomeDoNothing, it returns 0
    ''' without moving.
    ''' </summary>
    Private Function myDome_Calibrate_Dome_Inertia_Get_Counter(ByVal steps As Long, ByVal direction As CardIo.TDomeState, ByVal previousStepValue As Long) As Long
        Dim NewCounter

        Dim ii As Integer = 0

        If myDome.DomeAction = CardIo.TAction.DomeDoNothing Then
            Exit Function
        End If
        Dome_Inertia_Current_Step = steps
        myDome.SaveStartMovePosition()
        Dim LastCounter As Long = myDome.DomeRotateCounter
        myDome.card.DomeRotate(direction, steps)
        ' Two waits in a row give the dome a second chance to coast to rest before the counter is
        ' read.
        Wait_For_Dome_Stop()
        Wait_For_Dome_Stop()
        Dim CurrentCounter As Long = myDome.DomeRotateCounter
        ' Example: with steps 20, a counter going from 1000 to 1026 gives 26. The log then shows
        ' an overrun of 6 and an increase over the previous entry of 26 minus previousStepValue.
        NewCounter = Math.Abs(LastCounter - CurrentCounter)
        ' For 1 and 2 requested counts, the measured value is replaced by the request itself.
        If steps = 1 Then NewCounter = 1 ' previous value always 1
        If steps = 2 Then NewCounter = 2 ' previous value always 2
        Dim StepsInc As Long = NewCounter - previousStepValue

        myDome.log.AddToLog(CardIo.TAction.Dome_Calibrate_Motor_Inertia,
                            steps,
                            LastCounter & " | " & NewCounter & " | " & (NewCounter - steps) & " | " & StepsInc)

        Return NewCounter

    End Function

    ''' <summary>
    ''' Calibrate dome_Inertia
    ''' </summary>
    Public Sub myDome_Calibrate_Dome_Inertia_Top()
        ' Builds the inertia table: for each index i it requests a CCW move of i counts, measured
        ' from near home, and records the counts actually travelled.
        Dim PreviousDomePositionComparePrecision
        Dim i As Integer = 0
        Dim a As Integer = 0
        Dim c As Integer = 0
        Dim NewValue As Long

        PreviousDomePositionComparePrecision = myDome.DomePositionComparePrecision
        ' Precision is widened to 50 for the whole run and restored on every exit below.
        myDome.DomePositionComparePrecision = 50

        myDome.DomeAction = CardIo.TAction.Dome_Derotate 'not calibration mode
        myDome_Derotate_Top()

        Dome_Inertia_Table_MaxSteps = My.Settings.Def_Dome_Inertia_Calibration_Steps
        ' The table is resized to the configured step count, keeping existing entries. The table
        ' is marked missing until it is saved and reloaded.
        ReDim Preserve Dome_Inertia_Table(Dome_Inertia_Table_MaxSteps - 1)
        Dome_Inertia_Table_Exists = False
        Dome_Inertia_Current_Step = 0

        myDome.DomeAction = CardIo.TAction.Dome_GoToAzPosition
        ' Each measurement series starts 10 degrees before the home position.
        myDome_GoTo_Top(My.Settings.Def_DomeHomePosition - 10)
        Pause_Soft(2000)
        Wait_For_Dome_Stop()

        myDome.DomeAction = CardIo.TAction.Dome_Calibrate_Motor_Inertia

        c = 0
        a = 0
        ' Step i requests i counts, so index 0 requests none.
        For i = 0 To Dome_Inertia_Table_MaxSteps - 1
            myDome.DomeAction = CardIo.TAction.Dome_Calibrate_Motor_Inertia

            ' The previous measured value goes in so the log can show how much each step grew.
            NewValue = myDome_Calibrate_Dome_Inertia_Get_Counter(i, CardIo.TDomeState.DomeRotateCCW, c)
            Dome_Inertia_Table(i) = NewValue
            c = NewValue

            a = a + i
            If Not My.Settings.Def_Dome_Inertia_Disable_Derotate Then
                Dim ds As Double = Abs(myDome.DomeRotateCounter)
                ' Once the dome has turned more than half a revolution, it is unwound and sent
                ' back near home before the next step. Example: with 3600 counts per 360 degrees,
                ' this happens above 1800 counts; the setting Def_Dome_Inertia_Disable_Derotate
                ' skips this.
                If ds > (My.Settings.Def_DomeAzCounterFor360 / 2) Then
                    myDome.DomeAction = CardIo.TAction.Dome_Derotate  'not calibration mode
                    myDome_Derotate_Top()
                    Wait_For_Dome_Stop()
                    myDome.DomeAction = CardIo.TAction.Dome_GoToAzPosition
                    myDome_GoTo_Top(My.Settings.Def_DomeHomePosition - 10)
                    Wait_For_Dome_Stop()
                    Pause_Soft(1000)
                    a = 0
                    If myDome.Mode = CardIo.TAction.DomeStop Then myDome.DomePositionComparePrecision = PreviousDomePositionComparePrecision : Exit Sub
                End If
            End If
            ' A user stop shows up as Mode DomeStop. It ends the run without saving the table and
            ' restores the precision.
            If myDome.Mode = CardIo.TAction.DomeStop Then
                myDome.DomePositionComparePrecision = PreviousDomePositionComparePrecision
                Exit Sub
            End If

        Next

        Pause_Soft(2000)
        Wait_For_Dome_Stop()
        ' The table is saved and then read back through DomeInertia_Table_Load, which sets
        ' Dome_Inertia_Table_Exists by whether its own file is found.
        DomeInertia_Table_Save()
        DomeInertia_Table_Load()

        myDome.DomeAction = CardIo.TAction.Dome_Derotate 'not calibration mode

        myDome_Derotate_Top()
        Pause_Soft(2000)
        Wait_For_Dome_Stop()

        myDome.DomePositionComparePrecision = PreviousDomePositionComparePrecision
        DomeAction_List_Add_Command(CardIo.TAction.DomeDoNothing, 0, 0)
    End Sub

    ''' <summary>
    ''' Save domeInertia table to file
    ''' </summary>
    Public Sub DomeInertia_Table_Save()
        ' The file is deleted and rewritten one line per entry as "index; value;". Example: index
        ' 5 with value 26 gives "5  ; 26        ; ".
        Dim f1 = myDome.log.GetLogFileName("C:\MiveVia\" & Dome_Inertia_Table_FileName, Dome_Inertia_Table_FileName)
        If My.Computer.FileSystem.FileExists(f1) Then My.Computer.FileSystem.DeleteFile(f1)
        For i As Long = 0 To Dome_Inertia_Table_MaxSteps - 1

            Dim V1 As String = Dome_Inertia_Table(i).ToString
            My.Computer.FileSystem.WriteAllText(f1, i.ToString.PadRight(3) & "; " & V1.PadRight(10) & "; " & vbCrLf, True)

        Next

    End Sub

    ''' <summary>
    ''' Reads the table from the parent folder of the executable's folder. Dome_Inertia_Table must
    ''' already hold Dome_Inertia_Table_MaxSteps entries.
    ''' </summary>
    Public Sub DomeInertia_Table_Load()
        Dim fn As String
        Dim iniFN
        fn = My.Computer.FileSystem.GetParentPath(My.Computer.FileSystem.GetParentPath(Application.ExecutablePath) & "\") & "\"
        iniFN = myDome.log.GetLogFileName(fn & Dome_Inertia_Table_FileName, Dome_Inertia_Table_FileName)
        Dome_Inertia_Table_Exists = False
        ' The Exists flag follows only the file's presence. Unreadable values still load as 0,
        ' because My_CDbl returns 0 for them.
        If My.Computer.FileSystem.FileExists(iniFN) Then
            Dome_Inertia_Table_Exists = True
            Dim scriptNum As String
            Dim a As String = My.Computer.FileSystem.ReadAllText(iniFN)
            Dim i As Long = 0
            Dim val1 As String
            For i = 0 To Dome_Inertia_Table_MaxSteps - 1

                ' Each line yields two semicolon values: the index, which is read and discarded,
                ' and the value stored at position i.
                scriptNum = myDome.m_Weather.ReadNextSemiColonValue(a)
                val1 = myDome.m_Weather.ReadNextSemiColonValue(a)

                Dome_Inertia_Table(i) = CLng(My_CDbl(val1))

            Next
        End If

    End Sub


    ''' <summary>
    ''' Start and stop scope sync mode
    ''' </summary>
    ''' <param name="state">CheckState</param>
    Public Sub myDome_Sync_Scope_Top(ByVal state As CheckState)

        ' Unchecking ends scope sync completely: it clears the in-progress flag, the card flag and
        ' Mode, then stops the dome.
        If state = CheckState.Unchecked Then
            st_ScopeSyncInProgress = False
            myDome.card.ScopeSync = CheckState.Unchecked
            myDome.Mode = CardIo.TAction.DomeDoNothing
            MyDome_Stop_Top()
            Exit Sub
        End If

        ' A sync pass already running makes this call return, so passes never overlap.
        If st_ScopeSyncInProgress Then Exit Sub
        myDome.card.ScopeSync = state

        ' The card flag is read again after the pause because the user may have cleared it in the
        ' meantime.
        Pause_Soft(500)
        If myDome.card.ScopeSync = CheckState.Unchecked Then Exit Sub

        If myDome.Slewing() Then Exit Sub

        myDome.Mode = CardIo.TAction.Dome_SyncWithScope_On
        st_ScopeSyncInProgress = True


        myDome.card.WindSync = CheckState.Unchecked
        myDome.card.TrackSky = CheckState.Unchecked
        ' With no telescope object, connect and wait commands are queued. This pass then moves the
        ' dome only if the telescope object exists by the next check.
        If myDome.Global_Telescope Is Nothing Then
            Telescope_Action_List_Add_Command(myDome.Telescope_Cmd.Connect, 0, 0, 0, 0, "myDome_Sync_Scope_Top")
            Telescope_Action_List_Add_Command(myDome.Telescope_Cmd.Wait_For_Connect, 0, 0, 0, 0, "myDome_Sync_Scope_Top")
        End If

        If myDome.Global_Telescope IsNot Nothing Then
            If myDome.Global_Telescope.Connect Then
                ' With the async setting on, the dome follows even while the telescope slews.
                If Not myDome.Global_Telescope.Slewing Or
                   My.Settings.Def_ASCOM_Use_Async_ScopeSync Then
                    ' Alt, Az and HourAngle all at 0 are taken as no telescope data, and the dome
                    ' is not moved.
                    If myDome.Global_Telescope.Alt <> 0 Or
               myDome.Global_Telescope.Az <> 0 Or
               myDome.Global_Telescope.HourAngle <> 0 Then

                        Dim ScopeAlt As Double = Math.Round(myDome.Global_Telescope.Alt, 4)
                        Dim ScopeAz As Double = Math.Round(myDome.Global_Telescope.Az, 4)

                        Dim ScopeHourAngle As Double = Math.Round(myDome.Global_Telescope.HourAngle, 4)
                        Dim ScopeDec As Double = Math.Round(myDome.Global_Telescope.Dec, 4)
                        Dim ScopeSideOfPier As DeviceInterface.PierSide = myDome.Global_Telescope.SideOfPier
                        Dim ScopePartOfTheSky = myDome.Global_Telescope.PartOfTheSky

                        Dim NewDomePosition As Double = 0
                        ' TelescopeToDomePosition returns radians; the result is converted to
                        ' degrees, rounded to four places and used as the GoTo target.
                        NewDomePosition = Math.Round(
                            Astro32.raddeg(myDome.TelescopeToDomePosition(ScopeAlt,
                                                                         ScopeAz,
                                                                         ScopeHourAngle,
                                                                         ScopeDec,
                                                                         ScopeSideOfPier,
                                                                         CByte(ScopePartOfTheSky))), 4)

                        myDome_GoTo_Top(NewDomePosition)

                    End If
                End If
            End If
        End If


        ' Mode follows the card flag after the move, so a flag cleared during the GoTo leaves sync
        ' off.
        If myDome.card.ScopeSync = CheckState.Checked Then
            myDome.Mode = CardIo.TAction.Dome_SyncWithScope_On
        Else
            myDome.Mode = CardIo.TAction.DomeDoNothing
        End If
        st_ScopeSyncInProgress = False

    End Sub

    ''' <summary>
    ''' Start and stop sky_synk mode
    ''' </summary>
    Public Sub myDome_Sync_Sky_Top()
        ' Each call advances the dome by at most one fixed sky step, timed against the
        ' module-level SkySyncOldTime.
        Dim IntervalRotateBySec As Integer
        Dim DegreeForSec As Double
        Dim Degree360AsSec As Integer = 86400
        Dim NewTime As DateTime
        Dim Secs As Double

        ' Mode is set before the re-entry guard, so a call that returns at the guard still leaves
        ' sky sync as the mode.
        myDome.Mode = CardIo.TAction.Dome_SyncWithSky_On

        If st_SkySyncInProgress Then Exit Sub

        ' An unchecked TrackSky flag ends sky sync and queues DoNothing.
        If myDome.card.TrackSky = CheckState.Unchecked Then

            myDome.Mode = CardIo.TAction.DomeDoNothing

            DomeAction_List_Add_Command(CardIo.TAction.DomeDoNothing, 0, 0)
            st_SkySyncInProgress = False
            Exit Sub

        End If

        If myDome.Slewing() Then Exit Sub
        st_SkySyncInProgress = True
        myDome.card.ScopeSync = CheckState.Unchecked
        myDome.card.WindSync = CheckState.Unchecked

        ' This check ends sync if a stop has reset Mode since it was set at the top of this
        ' routine.
        If myDome.Mode = CardIo.TAction.DomeDoNothing Then
            myDome.card.TrackSky = CheckState.Unchecked
            st_SkySyncInProgress = False
            Exit Sub
        End If
        IntervalRotateBySec = 6

        DegreeForSec = 0

        ' 360 degrees over 86400 seconds is about 0.0041667 degrees per second. Times the 6-second
        ' interval, each step is 0.025 degrees.
        DegreeForSec = 360 / Degree360AsSec

        DegreeForSec = IntervalRotateBySec * DegreeForSec

        NewTime = Now
        Secs = NewTime.Subtract(SkySyncOldTime).TotalSeconds
        ' Only one step is taken per call, however long the gap. After 60 seconds without calls,
        ' the target still grows by just 0.025 degrees.
        If Secs > IntervalRotateBySec Then
            ' TrackSkyStartAz keeps growing past 360; myDome_GoTo_Top folds it back into [0, 360).
            TrackSkyStartAz = TrackSkyStartAz + DegreeForSec
            SkySyncOldTime = NewTime
            myDome_GoTo_Top(TrackSkyStartAz)
        End If

        Wait_For_Dome_Stop()

        st_SkySyncInProgress = False
        If myDome.card.TrackSky = CheckState.Checked Then
            myDome.Mode = CardIo.TAction.Dome_SyncWithSky_On
        Else
            myDome.Mode = CardIo.TAction.DomeDoNothing
        End If

    End Sub

#End Region


End Module
