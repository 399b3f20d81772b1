' Drives each MiveVia USB card type through the main and Config windows against the DCMlib card,
' then reads back what the driver did through that card's own library version. Every test is
' bracketed by Keep and Restore. Keep takes a snapshot of the settings named in Kept; Restore
' clears the card's inputs and power, writes the snapshot back by index and reconnects the
' Simulator card. UseCard picks the library and firmware through environment variables, sets the
' card name and relay roles, then clicks Restart USB Card on the window thread and waits for the
' new card. The test thread writes Card.Inputs to play the end and home switches.
Imports ASCOM.SolraVex.CardIo
Imports ASCOM.SolraVex.Dome_TopLevel_Command
Imports ASCOM.SolraVex.My
Imports DCMlib

''' <summary>
''' Each card driver on its DCMlib stand-in card, switched in as a user does it (card name in the
''' settings, Restart USB Card), and back to the Simulator afterwards.
''' </summary>
Public Class CardDriverTests

    ''' <summary>
    ''' The card the tests drive by hand: inputs, sensor readings, link strength and power. Restore
    ''' sets its inputs and power state back to 0 after each test.
    ''' </summary>
    Private Shared ReadOnly Card As DCMCard = DCMCard.Current
    ''' <summary>
    ''' Input bits the tests raise as shutter 1's open and close end switches. Shutter 2 in
    ''' OpenAndClose uses bits 26 and 27 instead.
    ''' </summary>
    Private Const ShutterOpenSwitch As ULong = 1UL << 14, ShutterCloseSwitch As ULong = 1UL << 15

    ' Settings the tests change, or the drivers (a v2.0 card copies its thermostats into them on connect).
    Private Shared ReadOnly Kept() As String = {"Def_Relays_Role_Number_01_Rotation_CCW", "Def_Relays_Role_Number_02_Rotation_CW", "Def_Relays_Role_Number_03_Shutter_1_Open",
        "Def_Relays_Role_Number_04_Shutter_1_Close", "Def_Relays_Role_Number_07_Light_On_Off", "Def_Sensor_Role_Number_04_Shutter_1_Open", "Def_Sensor_Role_Number_05_Shutter_1_Close",
        "Def_Use_Two_Shutters", "Def_Shutter_1_Counter_MaxValue", "Def_Shutter_2_Counter_MaxValue", "Def_Internal_Sensors_Read_Interval",
        "Def_Temp_In_Treshold", "Def_Temp_In_ActiveRelay1", "Def_Temp_In_ActiveRelay2", "Def_Temp_In_Active_If_Biger_Lower", "Def_Temp_In_Hist",
        "Def_Temp_Out_Treshold", "Def_Temp_Out_ActiveRelay1", "Def_Temp_Out_ActiveRelay2", "Def_Temp_Out_Active_If_Biger_Lower", "Def_Temp_Out_Hist",
        "Def_Temp_Hum_Treshold", "Def_Temp_Hum_ActiveRelay1", "Def_Temp_Hum_ActiveRelay2", "Def_Temp_Hum_Active_If_Biger_Lower", "Def_Temp_Hum_Hist",
        "Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable", "Def_CloseShutter_Automatically_Card_Rain_Sensor_CMax", "Def_CloseShutter_Automatically_Card_Rain_Sensor_Period",
        "Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable", "Def_CloseShutter_Automatically_Card_Cloud_Sensor_CMax"}

    ''' <summary>
    ''' Each row gives the card type, the library version placed in DCMLIB_CARD, the firmware text
    ''' placed in DCMLIB_FIRMWARE, and the type Card_Type_Detect must report. The v1.0 row expects
    ''' v1.1; every other row expects the card itself.
    ''' </summary>
    <Theory>
    <InlineData(TCardTypes.stMiveViaUSBCard_v10, "1.0", "1.9", TCardTypes.stMiveViaUSBCard_v11)>
    <InlineData(TCardTypes.stMiveViaUSBCard_v11, "1.0", "1.9", TCardTypes.stMiveViaUSBCard_v11)>
    <InlineData(TCardTypes.stMiveViaUSBCard_v12, "1.0", "2.1", TCardTypes.stMiveViaUSBCard_v12)>
    <InlineData(TCardTypes.stMiveViaUSBCard_v20, "2.0", "2.9", TCardTypes.stMiveViaUSBCard_v20)>
    <InlineData(TCardTypes.stMiveViaUSBCard_v201, "3.0", "3.5", TCardTypes.stMiveViaUSBCard_v201)>
    <InlineData(TCardTypes.stMiveViaUSBCard_v21, "3.51", "3.52,3.6", TCardTypes.stMiveViaUSBCard_v21)>
    Public Sub Card_picked_in_Config_turns_the_dome_runs_the_shutters_sets_a_relay_shows_an_input_and_is_detected(ByVal Type As TCardTypes, ByVal Library As String, ByVal Firmware As String, ByVal Detected As TCardTypes)
        ' Taken before any setting is touched, so the Finally block can put every one of them
        ' back.
        Dim Saved() As Object = Keep()
        ' Cards on library 1.0 get relay roles 2,1,4,3,7, run one shutter only and use their own
        ' relay bit layout in the checks below.
        Dim V1Card As Boolean = Library = "1.0"
        Try
            Card.Inputs = ShutterCloseSwitch
            Card.LinkStrength = 100
            MySettings.Default.Def_Use_Two_Shutters = True
            UseCard(Type, Library, Firmware, If(V1Card, {2, 1, 4, 3, 7}, {1, 2, 3, 4, 6}))
            WaitFor(Function() Ui(Function() Main.Sensor5.CheckState) = CheckState.Checked, 10)

            Ui(Sub()
                   Main.CurrentDomeGoToPosition.Text = "90"
                   Main.ButtonGoTo.PerformClick()
               End Sub)
            ' Done once the driver's azimuth is within 1° of 90 and the dome has stopped slewing.
            WaitFor(Function() Math.Abs(myDome.DomeAz - 90) < 1 AndAlso Not myDome.Slewing(), 60)
            ' The raw counter can be negative after a CCW approach. Adding a turn's count wraps
            ' it: with 360 counts per turn, -270 becomes 90, which GetDomeAzPosition must place
            ' between 89° and 91°.
            Dim Counter As Integer = CardCounter(Library)
            Assert.InRange(myDome.GetDomeAzPosition(If(Counter < 0, Counter + MySettings.Default.Def_DomeAzCounterFor360, Counter)), 89, 91)
            WaitFor(Function() Ui(Function() Main.LabelCurrentDomePosition.Text).StartsWith("90"), 10)

            ' On library 1.0 the open-relay mask has bit 19, plus bit 17 only for firmware "1.9"
            ' (the v10 and v11 rows). The checks compare with the whole mask, so every bit in it
            ' must be set.
            OpenAndClose(Library, Function() myDome.card.Shutter_1_State, Function() myDome.card.Shutter_1_Counter_Get, Function() Not myDome.Check_Shutter_1_StartTime, Main.Button_Shuter_1_On, Main.Button_Shuter_1_Off,
                         If(V1Card, (1UL << 19) Or If(Firmware = "1.9", 1UL << 17, 0UL), 1UL << 2), If(V1Card, 1UL << 17, 1UL << 3), ShutterOpenSwitch, ShutterCloseSwitch)
            ' Only cards on later libraries run a second shutter, with its own relay and switch
            ' bits.
            If Not V1Card Then
                OpenAndClose(Library, Function() myDome.card.Shutter_2_State, Function() myDome.card.Shutter_2_Counter_Get, Function() Not myDome.Check_Shutter_2_StartTime, Main.Button_Shutter_2_On, Main.Button_Shutter_2_Off,
                             1UL << 24, 1UL << 25, 1UL << 26, 1UL << 27)
            End If

            ' The light bit follows the role number UseCard gave it. On 1.0 role 7 is shifted by
            ' 15, giving bit 22. Elsewhere role 6 is shifted down by one, giving bit 5.
            Dim LightRelay As ULong = 1UL << If(V1Card, 7 + 15, 6 - 1)
            Click(Main.Relay_Light)
            WaitFor(Function() (CardWord(Library) And LightRelay) <> 0, 10)

            ' The detection runs on the window thread with the dome command and state workers
            ' stopped, and both are started again before the result is compared.
            Assert.Equal(Detected, Ui(Function()
                                          Background_Worker_Stop_Dome_Command()
                                          Background_Worker_Stop_Dome_State()
                                          Dim Found As TCardTypes = Card_Type_Detect()
                                          Background_Worker_Start_Dome_Command()
                                          Background_Worker_Start_Dome_State()
                                          Return Found
                                      End Function))
        Finally
            ' Puts the settings back and reconnects the Simulator card even when an assertion
            ' failed.
            Restore(Saved)
        End Try
    End Sub

    ''' <summary>
    ''' The same card rows as above, without the detected type.
    ''' </summary>
    <Theory>
    <InlineData(TCardTypes.stMiveViaUSBCard_v10, "1.0", "1.9")>
    <InlineData(TCardTypes.stMiveViaUSBCard_v11, "1.0", "1.9")>
    <InlineData(TCardTypes.stMiveViaUSBCard_v12, "1.0", "2.1")>
    <InlineData(TCardTypes.stMiveViaUSBCard_v20, "2.0", "2.9")>
    <InlineData(TCardTypes.stMiveViaUSBCard_v201, "3.0", "3.5")>
    <InlineData(TCardTypes.stMiveViaUSBCard_v21, "3.51", "3.52,3.6")>
    Public Sub Card_jogs_CCW_while_the_button_is_held_and_finds_home(ByVal Type As TCardTypes, ByVal Library As String, ByVal Firmware As String)
        Dim Saved() As Object = Keep()
        Dim V1Card As Boolean = Library = "1.0"
        Try
            UseCard(Type, Library, Firmware, If(V1Card, {2, 1, 4, 3, 7}, {1, 2, 3, 4, 6}))
            Dim Mouse As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
            ' The v10 card is left out of the jog part; it only goes through the home search.
            If Type <> TCardTypes.stMiveViaUSBCard_v10 Then
                Dim Start As Integer = CardCounter(Library)
                ' Mouse down and up are raised on the button itself, as holding it does, rather
                ' than a click.
                Ui(Sub() Raise(Main.ButtonCCW, "OnMouseDown", Mouse))
                ' The jog must have run CCW and gained more than 20 counts before the button is
                ' let go.
                WaitFor(Function() myDome.card.DomeRotateCCW = CheckState.Checked AndAlso CardCounter(Library) > Start + 20, 10)
                Ui(Sub() Raise(Main.ButtonCCW, "OnMouseUp", Mouse))
                WaitFor(Function() myDome.card.DomeStop = CheckState.Checked, 10)
                ' The counter taken at the stop must not move during the following half second;
                ' that shows the motor relay is really off.
                Dim Stopped As Integer = CardCounter(Library)
                Threading.Thread.Sleep(500)
                Assert.Equal(Stopped, CardCounter(Library))
            End If
            Ui(Sub() Main.ButtonHome.PerformClick())
            ' Only on 1.0 library cards does the test end the home search. It raises input bit 13
            ' once the dome is seen turning CCW.
            If V1Card Then
                WaitFor(Function() myDome.card.DomeRotateCCW = CheckState.Checked, 10)
                Card.Inputs = 1UL << 13
            End If
            ' Home is reached when the driver's azimuth is within 1° of Def_DomeHomePosition and
            ' the dome reports stopped.
            WaitFor(Function() Not myDome.Slewing() AndAlso myDome.card.DomeStop = CheckState.Checked AndAlso Math.Abs(myDome.DomeAz - MySettings.Default.Def_DomeHomePosition) < 1, 60)
        Finally
            ' A dome still turning after a failed wait is stopped before the card is swapped.
            Click(Main.ButtonDomeStop)
            Restore(Saved)
        End Try
    End Sub

    ''' <summary>
    ''' Only cards on libraries 2.0, 3.0 and 3.51 are run here.
    ''' </summary>
    <Theory>
    <InlineData(TCardTypes.stMiveViaUSBCard_v20, "2.0", "2.9")>
    <InlineData(TCardTypes.stMiveViaUSBCard_v201, "3.0", "3.5")>
    <InlineData(TCardTypes.stMiveViaUSBCard_v21, "3.51", "3.52,3.6")>
    Public Sub Card_shows_its_sensors_takes_thermostats_and_auto_close_from_settings_and_powers_off_and_on(ByVal Type As TCardTypes, ByVal Library As String, ByVal Firmware As String)
        Dim Saved() As Object = Keep()
        Dim S As MySettings = MySettings.Default
        ' The probe reads the card through the 3.51 library whichever Type is being tested.
        Dim Probe As New DCMlib_3_51.DCMClass_3_51(), Err As UInteger
        Try
            Card.TempIn = 21.5F : Card.Pressure = 1013 : Card.LinkStrength = 77 : Card.MainAnalog1 = 12.6F
            ' A read interval of 0 makes the internal sensors be read on every state pass, so the
            ' labels fill quickly.
            S.Def_Internal_Sensors_Read_Interval = 0
            S.Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable = True
            S.Def_CloseShutter_Automatically_Card_Rain_Sensor_CMax = 3
            S.Def_CloseShutter_Automatically_Card_Rain_Sensor_Period = 20
            S.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable = True
            S.Def_CloseShutter_Automatically_Card_Cloud_Sensor_CMax = 1
            UseCard(Type, Library, Firmware, {1, 2, 3, 4, 6})
            ' The auto-close time the driver writes on connect is CMax times Period: 3 × 20 = 60.
            WaitFor(Function() Probe.GetAutoCloseTime(Err) = 60, 10)
            ' The label formats: link strength padded to three digits ("077"), pressure with one
            ' decimal, battery with two.
            WaitFor(Function() Ui(Function() Main.Label_TemperatureInDome.Text.StartsWith("21.5") AndAlso Main.Label_ShutterLinkStrength.Text.StartsWith("077") AndAlso Main.Label_Preassure.Text.StartsWith("1013.0") AndAlso Main.Label_CardBatteryPower.Text.StartsWith("12.60")), 20)

            S.Def_Temp_In_Treshold = 5.5 : S.Def_Temp_In_ActiveRelay1 = "Fan" : S.Def_Temp_In_Active_If_Biger_Lower = "Lower" : S.Def_Temp_In_Hist = 2
            Ui(Sub()
                   myDome.card.Thermostats_Set_Settings_In_Card()
                   myDome.card.Shutter_AutoClose_Events = 1
               End Sub)
            ' The card stores threshold 5.5, output 5 for relay "Fan", mode 1 for "Lower" and
            ' hysteresis 2.
            Assert.Equal(New Single() {5.5F, 5, 1, 2}, New Single() {Probe.GetTherm1Val(Err), Probe.GetTherm1Out1(Err), Probe.GetTherm1Mode(Err), Probe.GetTherm1Hist(Err)})
            Assert.Equal(3, CInt(Probe.GetAutoCloseEvents(Err)))

            ' Each click toggles the card's power. The button caption names the next action, so it
            ' reads "Power OFF" while power is on.
            Ui(Sub() Main.Button_PowerOnOff.PerformClick())
            WaitFor(Function() Probe.GetPowerState(Err) = 1 AndAlso Ui(Function() Main.Button_PowerOnOff.Text) = "Power OFF", 20)
            Ui(Sub() Main.Button_PowerOnOff.PerformClick())
            WaitFor(Function() Probe.GetPowerState(Err) = 0 AndAlso Ui(Function() Main.Button_PowerOnOff.Text) = "Power ON", 20)
        Finally
            Restore(Saved)
        End Try
    End Sub

    <Fact>
    Public Sub Relays_and_inputs_follow_their_role_numbers()
        Dim Saved() As Object = Keep()
        Try
            ' The shutter 1 sensor roles are swapped, so the open switch on input 14 must light
            ' Sensor5 and leave Sensor4 off.
            MySettings.Default.Def_Sensor_Role_Number_04_Shutter_1_Open = 5
            MySettings.Default.Def_Sensor_Role_Number_05_Shutter_1_Close = 4
            Card.Inputs = ShutterOpenSwitch
            UseCard(TCardTypes.stMiveViaUSBCard_v21, "3.51", "3.52,3.6", {1, 2, 3, 4, 21})
            WaitFor(Function() Ui(Function() Main.Sensor5.CheckState = CheckState.Checked AndAlso Main.Sensor4.CheckState = CheckState.Unchecked), 10)
            Dim Err As UInteger
            ' All outputs are cleared behind the driver's back. The Light check box must follow
            ' the card to Unchecked before it is clicked.
            Call New DCMlib_3_51.DCMClass_3_51().ClearAllDigital(Err)
            WaitFor(Function() Ui(Function() Main.Relay_Light.CheckState) = CheckState.Unchecked, 10)
            Click(Main.Relay_Light)
            ' Light has role 21 here, so its bit is 21 - 1 = 20.
            WaitFor(Function() (CardWord("3.51") And (1UL << 20)) <> 0, 10)
        Finally
            Restore(Saved)
        End Try
    End Sub

    <Fact>
    Public Sub Full_system_calibration_on_a_3_51_card_saves_the_new_turn_only_when_the_user_agrees()
        Dim Saved() As Object = Keep()
        Dim Err As UInteger
        Try
            UseCard(TCardTypes.stMiveViaUSBCard_v21, "3.51", "3.52,3.6", {1, 2, 3, 4, 21})
            ' The card is set to 400 impulses per turn, so the calibration measures a turn unlike
            ' the stored 360.
            Call New DCMlib_3_51.DCMClass_3_51().SetImpPerTurn(400, Err)
            Call New Dome().Action("Calibrate_Dome_Az_Encoder", "")
            Answer("Do you want start dome calibration?", "OK", 60)
            Answer("Calibration Done", "OK", 120)
            ' Cancel declines the save, so the profile must still hold "360" afterwards.
            Answer("Do you want to save new DomeAz counter", "Cancel", 30)
            WaitFor(Function() Idle(), 60)
            Assert.Equal("360", myDome.DomeProfile.GetValue(myDome.csDriverID, "Def_DomeAzCounterFor360"))
        Finally
            ' The setting may hold the measured turn after the calibration, so it is set back
            ' before Restore.
            MySettings.Default.Def_DomeAzCounterFor360 = 360
            Restore(Saved)
        End Try
    End Sub

    ''' <summary>
    ''' Opens, then closes, one shutter from the main window; the test sets the card's end switches
    ''' as the shutter leaves them (once the driver has seen it leave: Started) and reaches them.
    ''' </summary>
    Private Shared Sub OpenAndClose(ByVal Library As String, ByVal State As Func(Of TShutterState), ByVal Counter As Func(Of Long), ByVal Started As Func(Of Boolean), ByVal OpenButton As Button, ByVal CloseButton As Button,
                                    ByVal OpenRelay As ULong, ByVal CloseRelay As ULong, ByVal OpenSwitch As ULong, ByVal CloseSwitch As ULong)
        ' The shutter starts on its close switch so the driver sees it closed first.
        Card.Inputs = CloseSwitch
        WaitFor(Function() State() = TShutterState.ShutterIsClose, 10)
        Click(OpenButton)
        ' Opening must switch on every bit of the open-relay mask.
        WaitFor(Function() State() = TShutterState.ShutterIsOpening AndAlso (CardWord(Library) And OpenRelay) = OpenRelay, 20)
        ' Dropping all inputs plays the shutter leaving its end switch. The test waits on Started
        ' before it raises the far switch.
        Card.Inputs = 0
        WaitFor(Started, 10)
        Card.Inputs = OpenSwitch
        ' Open counts only once the open relay is off again and the shutter counter has gone above
        ' 0.
        WaitFor(Function() State() = TShutterState.ShutterIsOpen AndAlso (CardWord(Library) And OpenRelay) = 0 AndAlso Counter() > 0, 20)
        Click(CloseButton)
        ' While closing, exactly the close bits may be on among the open and close relay bits.
        ' With the "1.9" mask that means bit 19 off and bit 17 on.
        WaitFor(Function() State() = TShutterState.ShutterIsClosing AndAlso (CardWord(Library) And (OpenRelay Or CloseRelay)) = CloseRelay, 20)
        Card.Inputs = 0
        WaitFor(Started, 10)
        Card.Inputs = CloseSwitch
        ' Closed requires the close relay off and the shutter counter back at 0.
        WaitFor(Function() State() = TShutterState.ShutterIsClose AndAlso (CardWord(Library) And CloseRelay) = 0 AndAlso Counter() = 0, 20)
    End Sub

    ''' <summary>
    ''' The stand-in card of library version Library with its firmware plugged in; Config: the card
    ''' name and relay role numbers (CCW, CW, shutter 1 open, close, light) as the card's defaults
    ''' give them; then Restart USB Card.
    ''' </summary>
    Private Shared Sub UseCard(ByVal Type As TCardTypes, ByVal Library As String, ByVal Firmware As String, ByVal Roles() As Integer)
        ' The main window must have loaded before its buttons and the card are used.
        Assert.True(Main.loaded)
        ' Restore passes Nothing for the library and firmware, which removes both variables for
        ' the Simulator card.
        Environment.SetEnvironmentVariable("DCMLIB_CARD", Library)
        Environment.SetEnvironmentVariable("DCMLIB_FIRMWARE", Firmware)
        Dim S As MySettings = MySettings.Default
        S.Def_Card_Name = CardType_To_Txt(Type)
        ' Restore passes no roles, which leaves the role numbers it has just restored untouched.
        If Roles IsNot Nothing Then
            S.Def_Relays_Role_Number_01_Rotation_CCW = Roles(0)
            S.Def_Relays_Role_Number_02_Rotation_CW = Roles(1)
            S.Def_Relays_Role_Number_03_Shutter_1_Open = Roles(2)
            S.Def_Relays_Role_Number_04_Shutter_1_Close = Roles(3)
            S.Def_Relays_Role_Number_07_Light_On_Off = Roles(4)
        End If
        ' The card is not swapped while the dome action queue still holds work.
        WaitFor(Function() myDome.DomeAction_List.Count = 0, 30)
        Dim Done As Boolean
        ' The click is posted to the window thread without waiting for it, so this thread can
        ' poll. Done tells that the click's handler has returned.
        Main.BeginInvoke(Sub()
                             Click(Main.Button_Restart_USB_Card)
                             Done = True
                         End Sub)
        ' Ready once the card exists, has the asked type and the state worker runs again.
        WaitFor(Function() Done AndAlso Ui(Function() myDome.card.CardExists AndAlso myDome.card.CardType = Type AndAlso Main.BackGround_Dome_State.IsBusy), 30)
    End Sub

    ''' <summary>The kept settings, read once the driver has started and copied its profile into them.</summary>
    Private Shared Function Keep() As Object()
        Assert.True(Main.loaded)
        ' The values keep Kept's order; Restore matches them back by index.
        Return Kept.Select(Function(Name) MySettings.Default(Name)).ToArray()
    End Function

    ''' <summary>The card's inputs cleared and its power on, the kept settings back on it, the Simulator plugged in again.</summary>
    Private Shared Sub Restore(ByVal Saved() As Object)
        Card.Inputs = 0
        Card.PowerState = 0
        For i As Integer = 0 To Kept.Length - 1
            MySettings.Default(Kept(i)) = Saved(i)
        Next
        ' The card keeps the auto-close events it was given, and the next card connected reads them back into the
        ' settings: they are put back too.
        Ui(Sub() myDome.card.Shutter_AutoClose_Events = 0)
        ' The Simulator card is reconnected last, after the settings it will read are back.
        UseCard(TCardTypes.stMiveViaUSBCard_Simulator, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>The stand-in card's state word and azimuth counter, read through the card's own library.</summary>
    Private Shared Function CardWord(ByVal Library As String) As ULong
        Dim Err As UInteger
        ' Cards on libraries 3.0 and 3.51 both fall to Case Else and are read through the 3.0
        ' library.
        Select Case Library
            Case "1.0" : Return New DCMlib_1_0.DCMClass_1_0().ReadAllDigital(1, Err)
            Case "2.0" : Return New DCMlib_2_0.DCMClass_2_0().ReadAllDigitalExt(1, Err)
            Case Else : Return New DCMlib_3_0.DCMClass_3_0().GetAllDigitalExt(Err)
        End Select
    End Function

    ''' <summary>
    ''' The azimuth counter, read through the same library choice as CardWord.
    ''' </summary>
    Private Shared Function CardCounter(ByVal Library As String) As Integer
        Dim Err As UInteger
        Select Case Library
            Case "1.0" : Return New DCMlib_1_0.DCMClass_1_0().ReadCounter(1, Err)
            Case "2.0" : Return New DCMlib_2_0.DCMClass_2_0().ReadCounter(1, Err)
            Case Else : Return New DCMlib_3_0.DCMClass_3_0().GetCounter(Err)
        End Select
    End Function

    <Fact>
    Public Sub Shutter_1_opens_and_closes_to_its_end_switches_and_a_stop_leaves_the_queue_free()
        Dim Saved() As Object = Keep()
        ' Light has role 6 on this card, so its relay is bit 5.
        Dim Light As Func(Of Boolean) = Function() (CardWord("3.51") And (1UL << 5)) <> 0
        Try
            UseCard(TCardTypes.stMiveViaUSBCard_v21, "3.51", "3.52,3.6", {1, 2, 3, 4, 6})
            Card.Inputs = ShutterCloseSwitch
            WaitFor(Function() Ui(Function() Main.Label_Shutter_1_State_Txt.Text) = "Close", 10)
            ' The expected position text is the maximum opening rounded to whole degrees, with a
            ' degree sign.
            Dim Max As String = Math.Round(MySettings.Default.Def_Shutter_1_MaxOpening_Degree).ToString & "°"
            Click(Main.Button_Shuter_1_On)
            WaitFor(Function() Ui(Function() Main.Label_Shutter_1_State_Txt.Text = "Open" AndAlso Main.Label_Shutter_1_Position_In_Degree.Text = Max), 30)
            Click(Main.Button_Shuter_1_Off)
            WaitFor(Function() Ui(Function() Main.Label_Shutter_1_State_Txt.Text = "Close" AndAlso Main.Label_Shutter_1_Position_In_Degree.Text = "0°"), 30)
            ' The light is toggled between the moves to show that the command queue still takes
            ' new work.
            Dim Was As Boolean = Light()
            Click(Main.Relay_Light)
            WaitFor(Function() Light() <> Was, 5)

            ' A shutter stopped while opening must settle in the stop state. The light toggle
            ' after it must still go through, so the stop left no work blocking the queue.
            Click(Main.Button_Shuter_1_On)
            WaitFor(Function() myDome.card.Shutter_1_State = TShutterState.ShutterIsOpening, 10)
            Click(Main.Button_Shuter_1_Stop)
            WaitFor(Function() myDome.card.Shutter_1_State = TShutterState.ShutterStop, 10)
            Click(Main.Relay_Light)
            WaitFor(Function() Light() = Was, 5)
        Finally
            Restore(Saved)
        End Try
    End Sub

End Class
