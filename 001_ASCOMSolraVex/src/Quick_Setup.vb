''' <summary>
''' Runs a first-run setup wizard with four steps, enabled one after another, that configure the
''' dome driver for the detected card and check the hardware. Step 1 fills a Config form with
''' defaults picked by the dome-type combo and the card type, saves them to My.Settings and the
''' registry profile, then restarts the background workers and reconnects the card. Step 2 checks
''' the home sensor and the radio link, zeroes the counters, and drives the dome to encoder 200 and
''' back to 0 through a driver instance. Steps 3 and 4 queue the encoder and inertia calibrations.
''' Each step's button unlocks the next step, and progress goes through Info into a rolling
''' eight-line label.
''' </summary>
Public Class Quick_Setup
    ''' <summary>
    ''' Starts as the simulator type and is replaced in the constructor; it drives the label colour,
    ''' the defaults chosen in step 1 and the card connect call.
    ''' </summary>
    Dim Detected_Card_Type As Dome_TopLevel_Command.CardTypes = CardTypes.stMiveViaUSBCard_Simulator
    ''' <summary>
    ''' Rolling buffer of progress lines, changed only by Info.
    ''' </summary>
    Dim steps_info As New List(Of String)

    ''' <summary>
    ''' Reads the card type from myDome.MiveViaMainForm, so that form must already exist when this
    ''' wizard is constructed.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Detected_Card_Type = myDome.MiveViaMainForm.Detected_Card_Type

    End Sub

    ''' <summary>
    ''' The Dome_Types instance is used only to fill the dome-type combo, and its text later selects
    ''' the step 1 defaults and the inertia table.
    ''' </summary>
    Private Sub Quick_Setup_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Form_Location_Point_Set(Me, Dome_TopLevel_Command.FormNameId.QuickSetup)
        Label_Detected_Card_Type.Text = Dome_TopLevel_Command.CardType_To_Txt(Detected_Card_Type)
        If (Detected_Card_Type = CardTypes.stMiveViaUSBCard_Simulator) Then
            Label_Detected_Card_Type.ForeColor = Color.Maroon
            Label_Detected_Card_Type.Enabled = True
        End If


        Dim Dome_Type_frm As New Dome_Types

        Dome_Type_frm.Set_Combo_Box_List(Dome_Type)

    End Sub

    ''' <summary>
    ''' Whatever closes the wizard (Exit, Advanced Setup or the window box) also closes the main
    ''' form through this handler.
    ''' </summary>
    Private Sub Quick_Setup_Closed(sender As System.Object, e As System.EventArgs) Handles MyBase.Closed
        myDome.MiveViaMainForm.Close()
    End Sub


    ''' <summary>
    ''' Any change, checking or unchecking, clears the first-run flag and saves at once;
    ''' Button_Done_4 checks the box, which fires this handler.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_Do_Not_Show_This_Window.CheckedChanged
        My.Settings.Def_Driver_First_Run = False
        My.Settings.Save()

    End Sub

    Private Sub Button_Exit_With_No_Changes_Click(sender As System.Object, e As System.EventArgs) Handles Button_Exit_With_No_Changes.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Appends the line with CRLF and drops the oldest once there are more than eight. The ninth
    ''' call removes the first line, so eight stay, and the label is rebuilt from all of them.
    ''' </summary>
    Private Sub Info(s As String)
        steps_info.Add(s + vbCrLf)
        If steps_info.Count > 8 Then
            steps_info.RemoveAt(0)
        End If
        Dim text__1 As String = ""
        For Each text__2 As String In steps_info
            text__1 = text__1 + text__2
        Next
        Label_Info.Text = text__1
    End Sub

    ''' <summary>
    ''' The Config form is shown first so its controls exist. RestoreDefaultsSettings runs before
    ''' the dome-type and card overrides below, so those values replace the restored defaults.
    ''' </summary>
    Private Sub Button_Done_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Done_1.Click
        Dim Frm_Config1 As New Config
        Frm_Config1.Show()
        Frm_Config1.Def_Card_Name.Text = CardType_To_Txt(Detected_Card_Type)
        My.Settings.Def_Card_Name = CardType_To_Txt(Detected_Card_Type)
        Frm_Config1.RestoreDefaultsSettings(Detected_Card_Type)
        Config_Read_Write_to_Registry(myDome.DomeProfile, csDriverID, csDriverDescription, TReadWriteSelector.selSave)

        Dim DT As String = Dome_Type.Text

        ' Exact, case-sensitive match on the combo text. Text that matches no case, including
        ' empty, goes to Case Else, which leaves the inertia steps as restored by
        ' RestoreDefaultsSettings.
        Select Case DT
            Case "2M"
                Frm_Config1.Def_DomeRadius.Text = 1000
                Frm_Config1.Def_DomeAzCounterFor360.Text = 3240
                Frm_Config1.Def_Shutter_Powered_By_Cable.CheckState = CheckState.Checked
                Frm_Config1.Def_Dome_Inertia_Calibration_Steps.Text = 120

            Case "3M"
                Frm_Config1.Def_DomeRadius.Text = 1500
                Frm_Config1.Def_DomeAzCounterFor360.Text = 3280
                Frm_Config1.Def_Shutter_Powered_By_Cable.CheckState = CheckState.Checked
                Frm_Config1.Def_Dome_Inertia_Calibration_Steps.Text = 120

            Case "4M"
                Frm_Config1.Def_DomeRadius.Text = 2000
                Frm_Config1.Def_DomeAzCounterFor360.Text = 4579
                Frm_Config1.Def_Shutter_Powered_By_Cable.CheckState = CheckState.Unchecked
                Frm_Config1.Def_Dome_Inertia_Calibration_Steps.Text = 150

            Case "55M"
                Frm_Config1.Def_DomeRadius.Text = 2750
                Frm_Config1.Def_DomeAzCounterFor360.Text = 5803
                Frm_Config1.Def_Shutter_Powered_By_Cable.CheckState = CheckState.Unchecked
                Frm_Config1.Def_Dome_Inertia_Calibration_Steps.Text = 160

            Case "Custom Dome"
                Frm_Config1.Def_DomeRadius.Text = 1500
                Frm_Config1.Def_DomeAzCounterFor360.Text = 3280
                Frm_Config1.Def_Shutter_Powered_By_Cable.CheckState = CheckState.Unchecked
                Frm_Config1.Def_Use_Two_Shutters.CheckState = CheckState.Checked
                Frm_Config1.Def_Dome_Inertia_Calibration_Steps.Text = 120

            ' Roll-off roofs also disable the calibration request and allow opening only while the
            ' telescope is parked.
            Case "Roll Off Roof"
                Frm_Config1.Def_Card_Disable_Calibration_Request.CheckState = CheckState.Checked
                Frm_Config1.Def_Shutter_Open_Only_If_Telescope_is_Parked.CheckState = CheckState.Checked

                Frm_Config1.Def_DomeRadius.Text = 1500
                Frm_Config1.Def_DomeAzCounterFor360.Text = 3280
                Frm_Config1.Def_Shutter_Powered_By_Cable.CheckState = CheckState.Checked
                Frm_Config1.Def_Dome_Inertia_Calibration_Steps.Text = 120

            Case Else
                Frm_Config1.Def_DomeRadius.Text = 1500
                Frm_Config1.Def_DomeAzCounterFor360.Text = 3280
                Frm_Config1.Def_Shutter_Powered_By_Cable.CheckState = CheckState.Checked


        End Select

        ' From the count per turn just set above. With 3280: max 13120, min -13120, precision
        ' Round(3280 / 720) = 5, about one count step per half degree.
        Frm_Config1.Def_DomeAzCounter_Max.Text = 4 * CDbl(Frm_Config1.Def_DomeAzCounterFor360.Text)
        Frm_Config1.Def_DomeAzCounter_Min.Text = -4 * CDbl(Frm_Config1.Def_DomeAzCounterFor360.Text)
        ' Math.Round rounds halves to even: 3240 / 720 = 4.5 gives 4, 4579 / 720 ≈ 6.36 gives 6,
        ' and 5803 / 720 ≈ 8.06 gives 8.
        Frm_Config1.Def_Precision.Text = Math.Round(CDbl(Frm_Config1.Def_DomeAzCounterFor360.Text) / 720)

        'repair DomeAzCounterMax for some cards
        If ((Detected_Card_Type = CardTypes.stMiveViaUSBCard_v09) Or (Detected_Card_Type = CardTypes.stMiveViaUSBCard_v10) Or (Detected_Card_Type = CardTypes.stMiveViaUSBCard_v11) Or (Detected_Card_Type = CardTypes.stMiveViaUSBCard_v12)) Then
            ' For these four card versions the range is fixed at ±9000 instead of four turns (4M
            ' would otherwise give 18316), and the dome type's inertia step count is replaced by
            ' 100.
            Frm_Config1.Def_DomeAzCounter_Max.Text = 9000
            Frm_Config1.Def_DomeAzCounter_Min.Text = -9000
            Frm_Config1.Def_Dome_Inertia_Calibration_Steps.Text = 100
        End If


        ' v2.0 and v2.01 share one heating preset and v2.1 has its own; every other card type has
        ' heating disabled.
        Select Case Detected_Card_Type

            Case CardTypes.stMiveViaUSBCard_v20, CardTypes.stMiveViaUSBCard_v201
                Frm_Config1.Heat_Card_2_0_Preset()

            Case CardTypes.stMiveViaUSBCard_v21
                Frm_Config1.Heat_Card_2_1_Preset()

            Case Else
                Frm_Config1.Heat_Disable()

        End Select


        ' Order: My.Settings, the Config form's settings, the inertia table from them, then the registry.
        My.Settings.Save()
        Frm_Config1.SaveSettings()
        Dim DT_tabel As New Dome_Types
        ' Takes the same combo text as the Select above.
        DT_tabel.Dome_Inertia_Table_Load_Default(Dome_Type.Text)
        Config_Read_Write_to_Registry(myDome.DomeProfile, csDriverID, csDriverDescription, TReadWriteSelector.selSave)

        Frm_Config1.zn_DefUpdated = False
        Frm_Config1.Close()
        Frm_Config1 = Nothing

        ' Settings are reloaded from the registry just saved. The workers are stopped before the
        ' card reconnects and restarted only after it.
        Config_Read_Write_to_Registry(myDome.DomeProfile, csDriverID, csDriverDescription, TReadWriteSelector.selLoad)
        Background_Worker_Stop_Dome_Command()
        Background_Worker_Stop_Dome_State()
        DomeCardConnect_Top(True, Detected_Card_Type)

        Background_Worker_Start_Dome_Command()
        Background_Worker_Start_Dome_State()

        Info("Config steps action results")
        Info("Step no. 1 - ok. - done")
        ' Step 1 controls stay disabled, so step 1 cannot be rerun from this form.
        Label1.Enabled = False
        Button_Done_1.Enabled = False
        Dome_Type.Enabled = False
        Label2.Enabled = True
        Button_Done_2.Enabled = True

    End Sub

    ''' <summary>
    ''' Every failure path writes hints, leaves Button_Done_2 enabled for a retry, disconnects any
    ''' driver created, and returns before settings are saved. Only full success unlocks step 3.
    ''' </summary>
    Private Sub Button_Done_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Done_2.Click

        Dim domeDriver As ASCOM.SolraVex.Dome


        ' card must exist and report CardExists before any reading of it.
        If card Is Nothing Then
            Info("Step no. 2 - Bad - please connect MiveVia card and run program again")
            Return
        End If

        If Not (card.CardExists) Then
            Info("Step no. 2 - Bad - please connect MiveVia card and run program again")
            Return
        End If

        ' The test needs the dome at home. On success the button is disabled for the run, and any
        ' later failure enables it again.
        If card(TInpRole.AtHome) = CheckState.Checked Then
            Info("Step no. 2 - Ok. - Dome AtHome Sensor is On")
            Button_Done_2.Enabled = False
        Else
            Info("Step no. 2 - Bad - DomeAt Home Sensor is not active")
            Info("Step no. 2 - Inf - Your HomeSensor have a same problem")
            Info("Step no. 2 - Inf - Check HomeSensor wires")
            Info("Step no. 2 - Inf - Check HomeSensor configuration into Config window")
            Info("Step no. 2 - Inf - Config>Card>NegativeHomeSensor checkbox")
            Info("Step no. 2 - Inf - Please try again")
            Info("Step no. 2 - Inf - AtHome label must be in Red colour")

            Button_Done_2.Enabled = True
            Return
        End If


        ' Azimuth and rotate counters are zeroed in settings, on the card and in myDome, so the
        ' later targets 200 and 0 are measured from home. The rotate counter is then read back
        ' from the card.
        My.Settings.Def_Dome_Counter_Az = 0
        card.CardResetCounter(My.Settings.Def_Sensor_Role_Number_01_Az_Counter)
        myDome.DomeAzCounter = 0

        My.Settings.Def_Dome_Counter_Rotate = 0

        card.CardRotateCounter_Reset()
        myDome.DomeRotateCounter = 0
        myDome.DomeRotateCounter = card.CardRotateCounter_Read()

        Info("Step no. 2 - Act - check radio connection to shutter part")
        ' A link strength below 30 stops the step before the dome moves.
        If (card.Multimeter_LinkStrength_Get < 30) Then
            Info("-------------------------------------------------------")
            Info("Step no. 2 - Bad - radio connection not works well")
            Info("Step no. 2 - Inf - please check shutter part of the card")
            Info("-------------------------------------------------------")
            Button_Done_2.Enabled = True
            Return
        Else
            Info("Step no. 2 - Ok. - radio connection works well")

        End If


        ' The driver connects and gets a 2 s pause before the first command.
        domeDriver = New ASCOM.SolraVex.Dome
        domeDriver.Connected = True
        Pause_Soft(2000)


        Info("Step no. 2 - Act - now rotate dome to Enc=200")

        ' A fixed 10 s pause comes before waiting for the dome to return to DomeDoNothing.
        domeDriver.CommandString("Enc_GoTo 200", False)
        Pause_Soft(10000)

        Wait_For_Dome_Action(TAction.DomeDoNothing, TAction.DomeDoNothing)

        ' The target 200 passes when the counter lies in the window 150 to 250 handed to InRange.
        If Not (myDome.InRange(150, 250, card.CardRotateCounter_Get)) Then
            Info("Step no. 2 - Bad - check dome rotate motor and encoder")

            Button_Done_2.Enabled = True
            domeDriver.Connected = False
            domeDriver = Nothing
            Return
        End If
        Info("Step no. 2 - Ok. - dome succesfully rotate to Enc=200")

        ' Away from home the sensor must read off. If it still reads on, the sensor is stuck or
        ' its polarity is inverted, which is why the hints point to NegativeHomeSensor.
        If card(TInpRole.AtHome) = CheckState.Checked Then
            Info("Step no. 2 - Bad - Your HomeSensor have a same problem")
            Info("Step no. 2 - Inf - Check HomeSensor wires")
            Info("Step no. 2 - Inf - Check HomeSensor configuration into Config window")
            Info("Step no. 2 - Inf - Config>Card>NegativeHomeSensor checkbox")

            Button_Done_2.Enabled = True
            domeDriver.Connected = False
            domeDriver = Nothing
            Return
        Else
            Info("Step no. 2 - Ok. - Home Sensor is not Active on Enc=200")
            Pause_Soft(2000)
            Wait_For_Dome_Action(TAction.DomeDoNothing, TAction.DomeDoNothing)
        End If

        Info("Step no. 2 - Act - now rotate dome back to Enc=0")

        domeDriver.CommandString("Enc_GoTo 0", False)
        Pause_Soft(10000)

        Wait_For_Dome_Action(TAction.DomeDoNothing, TAction.DomeDoNothing)

        ' The return to 0 uses a window of -50 to 50.
        If Not (myDome.InRange(-50, 50, card.CardRotateCounter_Get)) Then
            Info("Step no. 2 - Bad - check dome rotate motor and encoder")

            Button_Done_2.Enabled = True
            domeDriver.Connected = False
            domeDriver = Nothing
            Return
        End If
        Info("Step no. 2 - Ok. - dome succesfully rotate to Enc=0")

        ' Settings and registry are saved only on this full-success path.
        domeDriver.Connected = False
        domeDriver = Nothing

        My.Settings.Save()
        Config_Read_Write_to_Registry(myDome.DomeProfile, csDriverID, csDriverDescription, TReadWriteSelector.selSave)

        Label2.Enabled = False
        Button_Done_2.Enabled = False
        Label3.Enabled = True
        Label5.Enabled = True
        Button_Done_3.Enabled = True
        Button_Calibration_Encoder.Enabled = True
    End Sub

    ''' <summary>
    ''' Moves the UI to step 4 and does not check that the encoder calibration ran.
    ''' </summary>
    Private Sub Button_Done_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Done_3.Click
        Label3.Enabled = False
        Button_Done_3.Enabled = False
        Button_Calibration_Encoder.Enabled = False
        Label4.Enabled = True
        Button_Done_4.Enabled = True
        Button_Calibration_Inertia.Enabled = True
    End Sub

    ''' <summary>
    ''' Checking the box fires CheckedChanged, which clears the first-run flag and saves, so the
    ''' wizard is not shown on the next run.
    ''' </summary>
    Private Sub Button_Done_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Done_4.Click
        Label4.Enabled = False
        Button_Done_4.Enabled = False
        Button_Calibration_Inertia.Enabled = False
        CheckBox_Do_Not_Show_This_Window.Checked = True

        Info("---")
        Info("If you want to return to Quick Setup in the future,")
        Info("please select checkbox 'Driver First Run' ")
        Info("in the Config>Program window.")
        Info("---")
        Info("Quick Setup finished")
        Info("Please press Exit button")
    End Sub

    ''' <summary>
    ''' Sets Mode and queues the inertia calibration, then waits. Done 4 comes back afterwards, but
    ''' the calibration button stays disabled, so it runs once per visit.
    ''' </summary>
    Private Sub Button_Calibration_Inertia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Calibration_Inertia.Click
        Info("Step no. 4 - Act - Calibrate Dome Inertia")
        myDome.Mode = TAction.Dome_Calibrate_Motor_Inertia

        DomeAction_List_Add_Command(TAction.Dome_Calibrate_Motor_Inertia, 0, 0, "")
        Button_Calibration_Inertia.Enabled = False
        Button_Done_4.Enabled = False

        Pause_Soft(10000)
        Wait_For_Dome_Action(TAction.DomeDoNothing, TAction.DomeDoNothing)

        Button_Done_4.Enabled = True
        Info("Step no. 4 - Ok.- Calibrate Dome Inertia Done")
    End Sub
    ''' <summary>
    ''' Cancel in the OK/Cancel prompt returns with nothing queued. On OK, waitForHomeSensor is
    ''' reset before the calibrate command is queued, then a derotate is sent through a fresh driver
    ''' instance, and settings and registry are saved.
    ''' </summary>
    Private Sub Button_Calibration_Encoder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Calibration_Encoder.Click

        If MsgBox("Do you want start Dome Encoder Calibration?", MsgBoxStyle.OkCancel, "Calibrate Dome") = MsgBoxResult.Ok Then

            Info("Step no. 3 - Act - calibrate dome encoder")


            myDome.waitForHomeSensor = 0
            DomeAction_List_Add_Command(TAction.Dome_Calibrate, 0, 0, "")
            myDome.Mode = TAction.Dome_Calibrate
            Pause_Soft(1000)
            Button_Calibration_Encoder.Enabled = False
            Button_Done_3.Enabled = False

        Else

            Return
        End If

        Pause_Soft(10000)
        Wait_For_Dome_Action(TAction.DomeDoNothing, TAction.DomeDoNothing)

        'Derotate Dome
        Dim domeDriver As New ASCOM.SolraVex.Dome
        domeDriver.Connected = True

        Info("Step no. 3 - Act - dome derotate ")
        domeDriver.CommandString("Dome_Derotate", False)
        Pause_Soft(10000)
        Wait_For_Dome_Action(TAction.DomeDoNothing, TAction.DomeDoNothing)
        Info("Step no. 3 - Ok. - dome derotated ")

        Button_Done_3.Enabled = True

        domeDriver.Connected = False
        domeDriver = Nothing

        My.Settings.Save()
        Config_Read_Write_to_Registry(myDome.DomeProfile, csDriverID, csDriverDescription, TReadWriteSelector.selSave)

    End Sub

    ''' <summary>
    ''' Starts Setup.exe without waiting for it, then closes this form, which also closes the main
    ''' form through the Closed handler.
    ''' </summary>
    Private Sub Button_Advanced_Setup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Advanced_Setup.Click
        Dim intReturnValue As Integer
        intReturnValue = Shell("Setup.exe", AppWinStyle.NormalFocus, False)

        Me.Close()
    End Sub
End Class
