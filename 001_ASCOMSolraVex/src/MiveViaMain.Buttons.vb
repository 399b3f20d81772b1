' Turns the main form's button, mouse and checkbox events into dome, shutter, relay and telescope
' actions. Most handlers queue a command with DomeAction_List_Add_Command or
' Telescope_Action_List_Add_Command and set myDome.mode, while a few act at once by setting card
' relay properties or calling the stop routines. State is shared through myDome: its card, its
' mode, both action lists and the telescope object that the periodic display routine reads. Some
' actions need a set order: sync modes stop the dome and wait before they start, and a card
' restart stops the background workers before it reconnects.
Imports ASCOM.DeviceInterface
Imports ASCOM.SolraVex.Dome_TopLevel_Command
Imports ASCOM.SolraVex.CardIo
Partial Public Class MiveViaMain
    Inherits System.Windows.Forms.Form


#Region " Dome Component Button "

    ''' <summary>
    ''' Reads the target from CurrentDomeGoToPosition and queues a go-to. The text "Home" or "Park"
    ''' selects a position saved in the settings. Any other text is an azimuth; a trailing "+" or
    ''' "-" makes it relative to myDome.DomeAz.
    ''' </summary>
    Private Sub GoToList()

        ' Created is False until the form's handle exists, so nothing is queued before the form is
        ' shown.
        If Not Created Then

            Exit Sub

        End If

        ' Errors are ignored from here on and Err is left set, so the check in the Case Else
        ' branch sees a failed conversion, or a failed Substring on empty text, and queues
        ' nothing.
        On Error Resume Next


        Dim GoToAz As Double = 0
        Dim DomeGoToAzTxt As String = CurrentDomeGoToPosition.Text


        ' Comma, dot and space are all mapped to the current culture's decimal separator, so
        ' "12.5", "12,5" and "12 5" all parse the same under any culture.
        Dim DecimalSeparator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        DomeGoToAzTxt = DomeGoToAzTxt.Replace(",", DecimalSeparator)
        DomeGoToAzTxt = DomeGoToAzTxt.Replace(".", DecimalSeparator)
        DomeGoToAzTxt = DomeGoToAzTxt.Replace(" ", DecimalSeparator)
        DomeGoToAzTxt = DomeGoToAzTxt.Trim


        Dim GoToLast As String = ""

        ' Takes the last character to detect relative mode. On empty text this Substring raises an
        ' error, GoToLast stays "" and Err stays set.
        GoToLast = DomeGoToAzTxt.Substring(DomeGoToAzTxt.Length - 1, 1)

        If GoToLast = "+" Then
            ' Example: DomeAz 350 and text "20+" gives "370". The sum is passed on as it is,
            ' without wrapping it into a 0–360 range here.
            DomeGoToAzTxt = CStr(myDome.DomeAz + My_CDbl(DomeGoToAzTxt.Substring(0, DomeGoToAzTxt.Length - 1)))
        End If

        If GoToLast = "-" Then
            DomeGoToAzTxt = CStr(myDome.DomeAz - My_CDbl(DomeGoToAzTxt.Substring(0, DomeGoToAzTxt.Length - 1)))
        End If

        ' The raw control text is matched, not the normalized copy, so "Home" and "Park" must
        ' match exactly, including case and spaces.
        Select Case CurrentDomeGoToPosition.Text
            Case "Home"
                GoToAz = My.Settings.Def_DomeHomePosition
                myDome.mode = TAction.Dome_GoToHomePosition
                ' The saved home azimuth travels as the command's first string parameter. The
                ' second parameter is unused here and is sent as "0".
                DomeAction_List_Add_Command(TAction.Dome_GoToHomePosition, CStr(GoToAz), CStr(0), "")


            Case "Park"
                GoToAz = My.Settings.Def_DomeParkPosition
                myDome.mode = TAction.Dome_GoToParkPosition
                DomeAction_List_Add_Command(TAction.Dome_GoToParkPosition, CStr(GoToAz), CStr(0), "")
            Case Else
                ' The string is converted to Double implicitly, using the current culture. If that
                ' throws, nothing is queued.
                GoToAz = DomeGoToAzTxt
                If Err.Number <> 0 Then Exit Sub
                myDome.mode = TAction.Dome_GoToAzPosition
                DomeAction_List_Add_Command(TAction.Dome_GoToAzPosition, CStr(GoToAz), CStr(0), "")
        End Select

        ' Restores normal error handling after an azimuth command has been queued.
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Queues a rotation to a raw encoder count. Empty input means 0, and a trailing "+" or "-" is
    ''' added to or taken from the card's current rotate counter. Example: counter 1000 and input
    ''' "250-" gives 750.
    ''' </summary>
    Sub MyDome_ENC_GoTo_Click(Optional ByVal GoToEnc As String = "")

        Dim strGoToEnc As String


        If GoToEnc <> "" Then
            strGoToEnc = GoToEnc
        Else
            strGoToEnc = "0"
        End If

        Dim NewGoToEncoderValue As Long = 0
        Dim DecimalSeparator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        strGoToEnc = strGoToEnc.Replace(",", DecimalSeparator)
        strGoToEnc = strGoToEnc.Replace(".", DecimalSeparator)
        strGoToEnc = strGoToEnc.Replace(" ", DecimalSeparator)
        strGoToEnc = strGoToEnc.Trim

        Dim GoToLast As String = ""
        GoToLast = strGoToEnc.Substring(strGoToEnc.Length - 1, 1)


        ' The absolute value is computed first. It is then replaced when the last character marks
        ' a relative move.
        NewGoToEncoderValue = CLng(My_CDbl(strGoToEnc))

        If GoToLast = "+" Then
            NewGoToEncoderValue = CLng(myDome.card.CardRotateCounter_Get + My_CDbl(strGoToEnc.Substring(0, strGoToEnc.Length - 1)))
        End If


        If GoToLast = "-" Then
            NewGoToEncoderValue = CLng(myDome.card.CardRotateCounter_Get - My_CDbl(strGoToEnc.Substring(0, strGoToEnc.Length - 1)))
        End If


        ' The target is saved to the settings before it is queued, so the last encoder target
        ' persists. CLng rounds halves to even, e.g. 2.5 becomes 2.
        My.Settings.Def_GoTo_Encoder_Value = CLng(My_CDbl(CStr(NewGoToEncoderValue)))
        My.Settings.Save()
        myDome.mode = TAction.Dome_GoToEncoderValue
        ' In this mode DomeGoToAz holds an encoder count, not degrees.
        myDome.DomeGoToAz = My.Settings.Def_GoTo_Encoder_Value
        DomeAction_List_Add_Command(TAction.Dome_GoToEncoderValue, CStr(myDome.DomeGoToAz), CStr(0), "")
    End Sub

    ''' <summary>
    ''' Checked queues sync-on and sets the mode. Unchecked queues sync-off and leaves the mode
    ''' unchanged. Indeterminate queues nothing, yet the pause still runs.
    ''' </summary>
    Sub MyDome_ScopeSync_Click(ByVal RelayState As CheckState)
        Select Case RelayState
            Case CheckState.Checked

                DomeAction_List_Add_Command(TAction.Dome_SyncWithScope_On, CStr(0), CStr(0), "")
                myDome.mode = TAction.Dome_SyncWithScope_On
            Case CheckState.Unchecked

                DomeAction_List_Add_Command(TAction.Dome_SyncWithScope_Off, CStr(0), CStr(0), "")
        End Select

        Pause_Soft(500)
    End Sub

    ' Manupulate with CW CCW
    ' --------------------------
    Private Sub ButtonCCW_MouseDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCCW.MouseDown

        ' Ignores repeated MouseDown events while the CCW relay is already on.
        If myDome.card.DomeRotateCCW = CheckState.Checked Then
            Exit Sub
        End If

        ' For card types where OldCardTypes() is true, these hold-to-rotate buttons do nothing on
        ' press or release.
        If OldCardTypes() Then

            Exit Sub

        End If

        myDome.log.AddToLog(TAction.DomeRotateCCW, myDome.DomeAzCounter, "Mouse CCW Down")

        ' Sets the relay on the card directly instead of queueing a command, so rotation starts at
        ' once and lasts until MouseUp.
        myDome.card.DomeRotateCCW = CheckState.Checked
    End Sub

    Private Sub ButtonCCW_MouseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCCW.MouseUp

        If OldCardTypes() Then

            Exit Sub

        End If
        myDome.log.AddToLog(TAction.DomeStop, myDome.DomeAzCounter, "Mouse CCW Up")

        ' Stops on every release, even when the press was ignored because the relay was already
        ' on.
        MyDome_Stop_Top()
    End Sub

    Private Sub ButtonCW_MouseDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCW.MouseDown

        If myDome.card.DomeRotateCW = CheckState.Checked Then
            Exit Sub
        End If

        If OldCardTypes() Then

            Exit Sub

        End If


        myDome.log.AddToLog(TAction.DomeRotateCW, myDome.DomeAzCounter, "Mouse CW Down")
        ' Sets the CW relay on the card directly, so the dome turns at once and keeps turning
        ' until the button is released.
        myDome.card.DomeRotateCW = CheckState.Checked
    End Sub

    Private Sub ButtonCW_MouseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCW.MouseUp
        If OldCardTypes() Then
            Exit Sub
        End If

        myDome.log.AddToLog(TAction.DomeStop, myDome.DomeAzCounter, "Mouse CW Up")
        ' As with CCW, the release always stops the dome.
        MyDome_Stop_Top()
    End Sub

#End Region

    ''' <summary>
    ''' Full stop: clears the driver error, stops motion and the sync modes, then empties both
    ''' queues so that no pending command runs after the stop. A running script is flagged to
    ''' cancel.
    ''' </summary>
    Private Sub ButtonDomeStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDomeStop.Click

        myDome.DriverError.ErrorNum = 0
        myDome_Stop_Click()
        Disable_Sync_Modes_Top()
        myDome.DomeAction_List.Clear()
        myDome.Telescope_Action_List.Clear()
        If myDome.mode = TAction.Script_Execution Then
            DomeScriptProcesor.CancelScriptExecution = True
        End If

    End Sub
    ''' <summary>
    ''' Same clearing as the dome stop, but the stop is routed through Ascom_Dome_Stop_Top and the
    ''' mode is set to shutter-stop first.
    ''' </summary>
    Private Sub Button_ASCOM_Shutter_Stop_Click(sender As Object, e As EventArgs) Handles Button_ASCOM_Shutter_Stop.Click

        myDome.DriverError.ErrorNum = 0
        myDome.mode = TAction.Shutter_Ascom_Stop
        Disable_Sync_Modes_Top()
        myDome.DomeAction_List.Clear()
        myDome.Telescope_Action_List.Clear()
        Ascom_Dome_Stop_Top()

    End Sub

    Private Sub Button_ASCOM_Shutter_Open_Click(sender As Object, e As EventArgs) Handles Button_ASCOM_Shutter_Open.Click

        DomeAction_List_Add_Command(TAction.Shutter_Ascom_Open, CStr(0), CStr(0), "")


    End Sub

    Private Sub Button_ASCOM_Shutter_Close_Click(sender As Object, e As EventArgs) Handles Button_ASCOM_Shutter_Close.Click
        DomeAction_List_Add_Command(TAction.Shutter_Ascom_Close, CStr(0), CStr(0), "")
    End Sub

    'Park Button Click event
    Private Sub ButtonPark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPark.Click

        myDome.mode = TAction.Dome_GoToParkPosition
        ' Unlike the "Park" text in GoToList, this sends 0 as the position parameter.
        DomeAction_List_Add_Command(TAction.Dome_GoToParkPosition, CStr(0), CStr(0), "")
    End Sub

    Private Sub ButtonHome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHome.Click

        ' The confirmation appears only when the shutter is not powered by cable; cable-powered
        ' setups find home without a prompt.
        If Not My.Settings.Def_Shutter_Powered_By_Cable Then

            If Not MsgBox("This function can rotate dome out of the limits range" & vbNewLine & "It always work in CCW direction", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                Exit Sub
            End If

        End If


        myDome.mode = TAction.Dome_FindHome
        DomeAction_List_Add_Command(TAction.Dome_FindHome, CStr(0), CStr(0), "")
    End Sub

    Private Sub ButtonDerotate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDerotate.Click
        myDome.mode = TAction.Dome_Derotate
        DomeAction_List_Add_Command(TAction.Dome_Derotate, CStr(0), CStr(0), "")
    End Sub


#Region " GoTo "

    ''' <summary>
    ''' The azimuth, relative offset or "Home"/"Park" is read from CurrentDomeGoToPosition inside
    ''' GoToList.
    ''' </summary>
    Private Sub ButtonGoTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGoTo.Click

        GoToList()

    End Sub

    Private Sub Button_ENC_GoTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_ENC_GoTo.Click

        ' Passes the textbox content, which may be empty (treated as 0) or end in "+" or "-".
        MyDome_ENC_GoTo_Click(GoTo_Encoder_Value.Text)

    End Sub

    ''' <summary>
    ''' Without a card the sync state cannot be read or toggled. The dome is stopped and waited for,
    ''' and then the opposite of the card's current ScopeSync state is requested.
    ''' </summary>
    Private Sub ButtonSyncScope_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSyncScope.Click
        If myDome.card Is Nothing Then Exit Sub

        MyDome_Stop_Top()
        Wait_For_Dome_Stop()
        MyDome_ScopeSync_Click(ToggleCheckstate(myDome.card.ScopeSync))

    End Sub

    Private Sub ButtonSkyTrack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSkyTrack.Click
        MyDome_Stop_Top()
        Wait_For_Dome_Stop()
        ' Stops and waits like scope sync, but passes Indeterminate rather than an explicit target
        ' state.
        myDome_TrackSky_Click(CheckState.Indeterminate)

    End Sub

    Private Sub ButtonWindSync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonWindSync.Click

        MyDome_Stop_Top()
        Wait_For_Dome_Stop()
        ' Passes Indeterminate after the same stop and wait.
        myDome_WindSync_Click(CheckState.Indeterminate)
    End Sub

    Private Sub Button_Weather_Protect_Click(sender As Object, e As EventArgs) Handles Button_Weather_Protect.Click
        MyDome_Stop_Top()
        Wait_For_Dome_Stop()
        ' Passes Indeterminate after the same stop and wait.
        myDome_Weather_Protect_Click(CheckState.Indeterminate)
    End Sub
#End Region

    Private Sub Button_PowerOnOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_PowerOnOff.Click 'Power on/Off toggle


        ' When power is on, all relays are released and there is a pause before the toggle, so the
        ' relays are switched off before the power changes.
        If MiveViaUSB_cardExists_Top(myDome.card) Then

            If myDome.card.Power_OnOff_Get() = CheckState.Checked Then
                SetAllRelase(CheckState.Unchecked)
                Pause_Soft(1000)
            End If

            myDome.card.Power_OnOff_Set(ToggleCheckstate(myDome.card.Power_OnOff_Get()))
        End If

    End Sub

    Private Sub Button_DomeMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_DomeMap.Click  'Show DomeMap Window Click

        ' Creates the map window only once and reuses that instance on later clicks.
        If myDome.F_DomeMap Is Nothing Then myDome.F_DomeMap = New DomeMap
        myDome.F_DomeMap.Show()
    End Sub

#Region "Shutter functions"
    Private Sub ButtonShuter_1_On_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Shuter_1_On.Click

        ' Opening is queued, so it runs after any commands already in the dome list.
        DomeAction_List_Add_Command(TAction.Shutter_1_Open, CStr(0), CStr(0), "")
        myDome.mode = TAction.Shutter_1_Open

    End Sub

    Private Sub ButtonShuter_1_Stop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Shuter_1_Stop.Click
        myDome.mode = TAction.Shutter_1_Stop
        ' The stop bypasses the queue and takes effect at once.
        Ascom_Dome_Stop_Top()
    End Sub

    Private Sub ButtonShuter_1_Off_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Shuter_1_Off.Click
        DomeAction_List_Add_Command(TAction.Shutter_1_Close, CStr(0), CStr(0), "")
        myDome.mode = TAction.Shutter_1_Close
    End Sub

    Private Sub ButtonShuter_2_Stop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Shuter_2_Stop.Click
        myDome.mode = TAction.Shutter_2_Stop
        Ascom_Dome_Stop_Top()
    End Sub

    Private Sub ButtonShuter_2_On_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Shutter_2_On.Click
        myDome.mode = TAction.Shutter_2_Open
        DomeAction_List_Add_Command(TAction.Shutter_2_Open, CStr(0), CStr(0), "")
    End Sub

    Private Sub ButtonShuter_2_Off_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Shutter_2_Off.Click
        myDome.mode = TAction.Shutter_2_Close
        DomeAction_List_Add_Command(TAction.Shutter_2_Close, CStr(0), CStr(0), "")
    End Sub

#End Region

    Private Sub ButtonExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves the main form's position and then shows the config dialog modally. The dialog opens
    ''' only when no config form instance exists.
    ''' </summary>
    Sub OpenConfigWindow()
        Form_Location_Point_Save(Me, Dome_TopLevel_Command.FormNameId.MiveViaMain)
        If myDome.ConfigForm Is Nothing Then
            myDome.ConfigForm = New Config
            myDome.ConfigForm.ShowDialog()

        End If
    End Sub
    Private Sub button_Config_Click(ByVal sender As Object, ByVal e As EventArgs) Handles button_Config.Click

        OpenConfigWindow()
        ' Runs only after the modal dialog has closed.
        SaveDomeCounters()


    End Sub

    Private Sub Shutter_1_Counter_Reset_Click(sender As Object, e As EventArgs) Handles Shutter_1_Counter_Reset.Click
        ' Resets the counter to 0 and its stored maximum to 1.
        myDome.card.Shutter_1_Counter_Set(0)
        myDome.card.Shutter_1_Counter_MaxValue = 1
    End Sub

    Private Sub Shutter_2_Counter_Reset_Click(sender As Object, e As EventArgs) Handles Shutter_2_Counter_Reset.Click
        myDome.card.Shutter_2_Counter_Set(0)
        myDome.card.Shutter_2_Counter_MaxValue = 1
    End Sub

    Private Sub Button_Shutter_1_Angle_GoTo_Click(sender As Object, e As EventArgs) Handles Button_Shutter_1_Angle_GoTo.Click
        ' The parsed angle is stored on myDome and also sent as the command's first string
        ' parameter.
        myDome.Shutter_1_GoTo_Angle = My_CDbl(Shutter_1_Angle_GoTo.Text)
        DomeAction_List_Add_Command(TAction.Shutter_1_GoToAlt, CStr(myDome.Shutter_1_GoTo_Angle), CStr(0), "")

    End Sub

    Private Sub Button_Shutter_2_Angle_GoTo_Click(sender As Object, e As EventArgs) Handles Button_Shutter_2_Angle_GoTo.Click
        ' The parsed angle is stored on myDome and also sent as the command's first string
        ' parameter.
        myDome.Shutter_2_GoTo_Angle = My_CDbl(Shutter_2_Angle_GoTo.Text)
        DomeAction_List_Add_Command(TAction.Shutter_2_GoToAlt, CStr(myDome.Shutter_2_GoTo_Angle), CStr(0), "")
    End Sub

    Private Sub Button_Restart_USB_Card_Click(sender As Object, e As EventArgs) Handles Button_Restart_USB_Card.Click
        ' Both background workers are stopped before the card reconnects and restarted only after
        ' it. The counters are saved first, as on closing, because a card that keeps no counters
        ' (the Simulator, v10) restores them from the settings when it opens.
        Background_Worker_Stop_Dome_Command()
        Background_Worker_Stop_Dome_State()
        SaveDomeCounters()
        DomeCardConnect_Top(True, GetCardTypeFromSettings())
        Background_Worker_Start_Dome_Command()
        Background_Worker_Start_Dome_State()

    End Sub

    ''' <summary>
    ''' Recomputes OnOffAllState from the telescope, CCD, fan and light relays only; REL_1 to REL_4
    ''' do not count. It is Checked only when all four are on, and the button text then offers the
    ''' opposite action.
    ''' </summary>
    Sub onOffAllRelays_SetLabel()
        If Not myDome.card Is Nothing Then

            If (myDome.card.TelescopeOnOff = CheckState.Checked And myDome.card.CCDOnOff = CheckState.Checked And myDome.card.FanOnOff = CheckState.Checked And myDome.card.LightOnOff = CheckState.Checked) Then

                myDome.card.OnOffAllState = CheckState.Checked

            Else

                myDome.card.OnOffAllState = CheckState.Unchecked

            End If

            If myDome.card.OnOffAllState = CheckState.Checked Then
                ButtonOnOff_All.Text = "OFF All"
            Else
                ButtonOnOff_All.Text = "ON All"
            End If

        End If

    End Sub

    ''' <summary>
    ''' The state is refreshed from the relays first and then flipped. Example: scope on and CCD off
    ''' gives Unchecked, which flips to Checked, so SetAllRelase turns everything on.
    ''' </summary>
    Sub OnOffAllRelays()


        onOffAllRelays_SetLabel()

        ' The label routine has its own card check, so calling it before this guard is harmless
        ' without a card.
        If myDome.card Is Nothing Then Exit Sub

        If myDome.card.OnOffAllState = CheckState.Checked Then
            myDome.card.OnOffAllState = CheckState.Unchecked
        Else
            myDome.card.OnOffAllState = CheckState.Checked
        End If


        SetAllRelase(myDome.card.OnOffAllState)

    End Sub

#Region " Relay Control Buttons "


    ' All Relay 
    ' -------------------------------------------
    Private Sub Relay5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Relay_Scope.Click

        ' Each handler sends its control's current CheckState to the relay named in the call. The
        ' handler names do not match the relays; the Handles clause decides which control fires
        ' each one.
        Relay_Set_State(Relays.SCOPE, Relay_Scope.CheckState, "")
    End Sub

    Private Sub Relay6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Relay_CCD.Click
        Relay_Set_State(Relays.CCD, Relay_CCD.CheckState, "")
    End Sub

    Private Sub Relay7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Relay_Light.Click
        Relay_Set_State(Relays.LIGHT, Relay_Light.CheckState, "")
    End Sub

    Private Sub Relay8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Relay_Fan.Click
        Relay_Set_State(Relays.FAN, Relay_Fan.CheckState, "")
    End Sub

    Private Sub Relay9_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Relay_Rel_1.Click
        Relay_Set_State(Relays.REL_1, Relay_Rel_1.CheckState, "")
    End Sub

    Private Sub Relay10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Relay_Rel_2.Click
        Relay_Set_State(Relays.REL_2, Relay_Rel_2.CheckState, "")
    End Sub

    Private Sub Relay11_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Relay_Rel_3.Click
        Relay_Set_State(Relays.REL_3, Relay_Rel_3.CheckState, "")
    End Sub

    Private Sub Relay12_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Relay_Rel_4.Click
        Relay_Set_State(Relays.REL_4, Relay_Rel_4.CheckState, "")
    End Sub

    Private Sub Relay13_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Relay13.Click
        ' Relay13 drives the shutter 2 open relay, and Relay14 drives the shutter 2 close relay.
        Relay_Set_State(Relays.REL_SHUTTER_2_OPEN, Relay13.CheckState, "")
    End Sub

    Private Sub Relay14_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Relay14.Click
        Relay_Set_State(Relays.REL_SHUTTER_2_CLOSE, Relay14.CheckState, "")
    End Sub

    Private Sub Relay3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Relay3.Click
        ' Relay3 drives the shutter 1 open relay, and Relay4 drives the shutter 1 close relay.
        Relay_Set_State(Relays.REL_SHUTTER_1_OPEN, Relay3.CheckState, "")
    End Sub

    Private Sub Relay4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Relay4.Click
        Relay_Set_State(Relays.REL_SHUTTER_1_CLOSE, Relay4.CheckState, "")
    End Sub

    ' Dome special 
    ' -------------------------------------------
    Private Sub Relay1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Relay_Dome_CCW.Click
        ' Drives the rotation relay directly from the checkbox, without the guards used by the
        ' mouse buttons.
        Relay_Set_State(Relays.DOME_CCW, Relay_Dome_CCW.CheckState, "")
    End Sub

    Private Sub Relay2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Relay_Dome_CW.Click
        Relay_Set_State(Relays.DOME_CW, Relay_Dome_CW.CheckState, "")
    End Sub

    Private Sub ButtonOnOff_All_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOnOff_All.Click
        ' Clears the card error before switching, so an earlier failure does not stay set.
        myDome.CardError.ErrorNum = 0
        OnOffAllRelays()
    End Sub

#End Region

#Region "Control Icon "

    Private Sub Ico_Telescope_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ico_Telescope.Click
        ' The icons request the opposite of the matching checkbox's current state, so the checkbox
        ' is the reference for on or off.
        Relay_Set_State(Relays.SCOPE, ToggleCheckstate(Relay_Scope.CheckState), "")
    End Sub

    Private Sub Ico_CCD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ico_CCD.Click
        Relay_Set_State(Relays.CCD, ToggleCheckstate(Relay_CCD.CheckState), "")
    End Sub

    Private Sub Ico_Light_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ico_Light.Click
        Relay_Set_State(Relays.LIGHT, ToggleCheckstate(Relay_Light.CheckState), "")
    End Sub

    Private Sub Ico_Fan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ico_Fan.Click
        Relay_Set_State(Relays.FAN, ToggleCheckstate(Relay_Fan.CheckState), "")
    End Sub

    Private Sub Ico_REL1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_REL1.Click
        Relay_Set_State(Relays.REL_1, ToggleCheckstate(Relay_Rel_1.CheckState), "")
    End Sub

    Private Sub Ico_REL2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_REL2.Click
        Relay_Set_State(Relays.REL_2, ToggleCheckstate(Relay_Rel_2.CheckState), "")
    End Sub

    Private Sub Ico_REL3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_REL3.Click
        Relay_Set_State(Relays.REL_3, ToggleCheckstate(Relay_Rel_3.CheckState), "")
    End Sub

    Private Sub Ico_REL4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_REL4.Click
        Relay_Set_State(Relays.REL_4, ToggleCheckstate(Relay_Rel_4.CheckState), "")
    End Sub

#End Region

#Region "Telescope"
    ''' <summary>
    ''' Besides resetting the labels, this drops the telescope reference, so the next Connect click
    ''' queues a fresh Connect.
    ''' </summary>
    Private Sub Global_Telescope_Display_Info_For_Disconnected_Telescope()

        ButtonTelescopeConnect.Text = "Conn"

        Telescope_Status.Text = "Not Connected"


        TelescopeAlt.Text = "?---.--.--"
        TelescopeAz.Text = "?---.--.--"

        TelescopeRa.Text = "?---.--.--"
        TelescopeDec.Text = "?---.--.--"
        Scope_Pier_Side.Text = "SideOfPier"
        myDome.Global_Telescope = Nothing

    End Sub
    ''' <summary>
    ''' Refreshes the telescope labels from myDome.Global_Telescope. If that object exists but is
    ''' not connected, the disconnected display clears the reference, and the next call then takes
    ''' the Nothing branch and blanks the status strip.
    ''' </summary>
    Public Sub Global_Telescope_Display_Telescope_Status_For_Background_Worker()


        If Not myDome.Global_Telescope Is Nothing Then

            If myDome.Global_Telescope.Connect Then

                ButtonTelescopeConnect.Text = "Disc"
                TelescopeAlt.Text = myDome.Global_Telescope.Alt_Txt
                TelescopeAz.Text = myDome.Global_Telescope.Az_Txt
                TelescopeRa.Text = myDome.Global_Telescope.Ra_Txt
                TelescopeDec.Text = myDome.Global_Telescope.Dec_Txt
                Telescope_Status.Text = myDome.Global_Telescope.TelescopeStatusTxt

                If myDome.Global_Telescope.AtPark Then
                    ButtonTelescopePark.Text = "UnPark"
                Else
                    ButtonTelescopePark.Text = "Park"
                End If

                ' SideOfPier_ToString turns the pier side into the label text.
                Scope_Pier_Side.Text = myDome.Global_Telescope.SideOfPier_ToString(myDome.Global_Telescope.SideOfPier)

                S_Label_Scope_Status.Text = myDome.Global_Telescope.ObjectInfo & " |"
            Else
                Global_Telescope_Display_Info_For_Disconnected_Telescope()
            End If
        Else
            Global_Telescope_Display_Info_For_Disconnected_Telescope()
            S_Label_Scope_Status.Text = ""
        End If


        If Not myDome.F_DomeMap Is Nothing Then


            ' The map position is recalculated only while the map window exists and the dome
            ' is in sync-with-scope mode.
            If myDome.F_DomeMap.Created And myDome.Mode = TAction.Dome_SyncWithScope_On Then
                ' The scope position is read first, because the dome position is calculated from
                ' it.
                myDome.F_DomeMap.Get_Current_Scope_Position()
                myDome.F_DomeMap.Calculate_Dome_Position()
            End If

        End If

    End Sub

    ''' <summary>
    ''' No telescope object means Connect is queued; otherwise Disconnect is queued. Both go through
    ''' the telescope action list, not straight to the device.
    ''' </summary>
    Private Sub ButtonTelescopeConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTelescopeConnect.Click

        If myDome.Global_Telescope Is Nothing Then

            Telescope_Action_List_Add_Command(Telescope_Cmd.Connect, 0, 0, 0, 0, "Connect Button")

        Else

            If myDome.Global_Telescope Is Nothing Then

            Else
                Telescope_Action_List_Add_Command(Telescope_Cmd.Disconnect, 0, 0, 0, 0, "Connect Button")

            End If

        End If

    End Sub

    Private Sub ButtonTelescopeHome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTelescopeHome.Click
        ' Home is queued even when no telescope object exists.
        Telescope_Action_List_Add_Command(Telescope_Cmd.Home, 0, 0, 0, 0, "Home Button")
    End Sub

    Private Sub ButtonTelescopePark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTelescopePark.Click

        ' AtPark chooses between Unpark and Park. With no telescope object, nothing is queued.
        If Not myDome.Global_Telescope Is Nothing Then

            If myDome.Global_Telescope.AtPark Then

                Telescope_Action_List_Add_Command(Telescope_Cmd.Unpark, 0, 0, 0, 0, "Connect Button")

            Else

                If Not myDome.Global_Telescope.AtPark Then

                    Telescope_Action_List_Add_Command(Telescope_Cmd.Park, 0, 0, 0, 0, "Connect Button")

                Else

                End If

            End If

        Else


        End If

    End Sub

#End Region


End Class
