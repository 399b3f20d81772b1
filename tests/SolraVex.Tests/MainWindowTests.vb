' UI tests for the main window running on the Simulator card. xUnit builds a new instance for each
' test. The constructor saves the stop pause and shutter run times, shortens them, and settles the
' dome; Dispose settles it again and restores them. Tests click controls through Ui on the UI
' thread, with PerformClick or by raising protected On* handlers through Raise. They then poll
' myDome and myDome.card with WaitFor. Movement helpers build on each other: GoToAz types and
' clicks, WaitAt polls for arrival, and StandAt combines them so a test starts from a known
' azimuth. The GoTo-rule tests call the card's range functions directly and restore the card
' fields afterwards.
Imports System.Drawing
Imports System.Reflection
Imports System.Threading
Imports ASCOM.SolraVex.CardIo
Imports ASCOM.SolraVex.My

''' <summary>
''' The dome jobs of the main window on the Simulator card, clicked as a user clicks them, and the
''' GoTo rules they rest on. Each test starts from a stopped dome and leaves it stopped.
''' </summary>
Public Class MainWindowTests
    Implements IDisposable

    ''' <summary>
    ''' Holds the values found at construction, which Dispose writes back after the test.
    ''' </summary>
    Private ReadOnly StopPause As Integer
    Private ReadOnly Shutter1Time As Integer
    Private ReadOnly Shutter2Time As Integer

    ' Shorter waits than the defaults so that a test takes seconds, not minutes: the stop pause
    ' (the wait for a still dome) and the shutter run time (the Simulator has no end switches, a
    ' shutter ends when its run time is over).
    Public Sub New()
        ' Reading Main makes sure the window and driver have started before their settings are
        ' read; the variable itself is not used again.
        Dim Started As MiveViaMain = Main
        StopPause = MySettings.Default.Def_DomeStopPause
        Shutter1Time = MySettings.Default.Def_Shutter_1_MaxOpeningTime
        Shutter2Time = MySettings.Default.Def_Shutter_2_MaxOpeningTime
        MySettings.Default.Def_DomeStopPause = 300
        ' A 2 s run time lets a full shutter open or close end within seconds on the Simulator.
        MySettings.Default.Def_Shutter_1_MaxOpeningTime = 2
        MySettings.Default.Def_Shutter_2_MaxOpeningTime = 2
        ' Tests run with one shutter; the shutter 2 test switches this on itself and restarts the
        ' window.
        MySettings.Default.Def_Use_Two_Shutters = False
        Settle()
        ' Waits up to 60 s for Idle, so a test does not start while an earlier move or queued
        ' action is still running.
        WaitFor(Function() Idle(), 60)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Settles before restoring, so any move a test left running is stopped while the short
        ' stop pause still applies.
        Settle()
        MySettings.Default.Def_DomeStopPause = StopPause
        MySettings.Default.Def_Shutter_1_MaxOpeningTime = Shutter1Time
        MySettings.Default.Def_Shutter_2_MaxOpeningTime = Shutter2Time
    End Sub

#Region "Helpers"

    ' Card powered, main tab shown, dome stopped, queue empty, sync modes off.
    Private Shared Sub Settle()
        ' The card is powered first, because the Stop click and the slew wait need a powered card,
        ' and a test may end with it off.
        If myDome.card.Power_OnOff_Get() = CheckState.Unchecked Then myDome.card.Power_OnOff_Set(CheckState.Checked)
        Ui(Sub()
               Main.TabControl1.SelectedTab = Main.TabPage_Main
               Main.ButtonDomeStop.PerformClick()
           End Sub)
        ' The Stop click only queues the stop; this waits up to 20 s for the rotation to end.
        WaitFor(Function() Not myDome.Slewing(), 20)
    End Sub

    Private Shared Function Near(ByVal a As Double, ByVal b As Double) As Boolean
        ' Allows 1.5 degrees of difference, which is the tolerance every arrival check uses.
        Return AngleOff(a, b) <= 1.5
    End Function

    Private Shared Sub GoToAz(ByVal Text As String)
        Ui(Sub()
               ' The combo text is parsed by the GoTo click, so forms such as "90", "30+" and
               ' "50-" all pass through here.
               Main.CurrentDomeGoToPosition.Text = Text
               Main.ButtonGoTo.PerformClick()
           End Sub)
    End Sub

    Private Shared Sub WaitAt(ByVal Az As Double, Optional ByVal Seconds As Double = 60)
        ' Requires Idle as well as being near the target, so a dome only passing through the
        ' azimuth does not count as arrived.
        WaitFor(Function() Near(myDome.DomeAz, Az) AndAlso Idle(), Seconds)
    End Sub

    Private Shared Sub StandAt(ByVal Az As Double)
        GoToAz(CStr(Az))
        WaitAt(Az)
    End Sub

    ''' <summary>
    ''' Presses, waits and releases through the protected mouse handlers, because the jog buttons
    ''' turn the dome only between press and release.
    ''' </summary>
    Private Shared Sub Hold(ByVal Target As Object, ByVal Seconds As Double)
        Dim Press As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
        Raise(Target, "OnMouseDown", Press)
        Thread.Sleep(CInt(Seconds * 1000))
        Raise(Target, "OnMouseUp", Press)
    End Sub

    Private Shared Function Shown(ByVal Read As Func(Of String)) As String
        Return Ui(Read)
    End Function

    ' The colour in the middle of an icon: green for On, grey for Off.
    Private Shared Function IconColor(ByVal Icon As PictureBox) As Color
        ' Samples the pixel at (5,5) of the icon's background image on the UI thread.
        Return Ui(Function() CType(Icon.BackgroundImage, Bitmap).GetPixel(5, 5))
    End Function

    Private Shared Sub WaitShutter1(ByVal State As TShutterState, Optional ByVal Seconds As Double = 30)
        Try
            ' Waits for an empty action list and no current action as well, so the run counts as
            ' finished, not merely as having reached the state.
            WaitFor(Function() myDome.card.Shutter_1_State = State AndAlso myDome.DomeAction_List.Count = 0 AndAlso myDome.DomeAction = TAction.DomeDoNothing, Seconds)
            ' A second, as a user takes before the next click: a run that ends on its run time is
            ' finished by the window's check, on its next pass.
            Thread.Sleep(1000)
        Catch ex As TimeoutException
            ' The timeout is rethrown with the shutter state, current action and error number, to
            ' show where the run stalled.
            Throw New TimeoutException("shutter 1 not " & State.ToString & " but " & myDome.card.Shutter_1_State.ToString & ", action " & myDome.DomeAction.ToString & ", error " & myDome.DriverError.ErrorNum)
        End Try
    End Sub

#End Region

#Region "GoTo"

    <Fact>
    Public Sub GoTo_90_brings_the_dome_and_its_labels_to_90()
        Ui(Sub()
               Main.CurrentDomeGoToPosition.Text = "90"
               Main.ButtonGoTo.PerformClick()
           End Sub)
        ' Waits up to 60 s for the azimuth to be within 1 degree of 90 with no slew.
        WaitFor(Function() Math.Abs(myDome.DomeAz - 90) < 1 AndAlso Not myDome.Slewing(), 60)
        Dim Shown As String = ""
        ' The position label is updated on a later window pass, so its text is polled until it
        ' starts with 90.
        WaitFor(Function()
                    Shown = Ui(Function() Main.LabelCurrentDomePosition.Text)
                    Return Shown.StartsWith("90")
                End Function, 10)
        ' Text that is no azimuth moves nothing.
        Ui(Sub()
               Main.CurrentDomeGoToPosition.Text = "abc"
               Main.ButtonGoTo.PerformClick()
           End Sub)
        ' Three seconds is enough for a queued move to have begun; an azimuth still within 89..91
        ' shows the invalid text started none.
        Threading.Thread.Sleep(3000)
        Assert.InRange(myDome.DomeAz, 89, 91)
    End Sub

    <Fact>
    Public Sub GoTo_n_plus_and_n_minus_step_from_where_the_dome_stands()
        StandAt(100)
        ' The offset is relative to where the dome stands: 100 + 30 = 130, then 130 − 50 = 80.
        GoToAz("30+")
        WaitAt(130)
        GoToAz("50-")
        WaitAt(80)
        WaitFor(Function() Shown(Function() Main.LabelCurrentDomePosition.Text).StartsWith("80"), 10)
    End Sub

    <Fact>
    Public Sub GoTo_menu_item_goes_to_the_azimuth_in_the_combo()
        StandAt(20)
        Ui(Sub()
               Main.CurrentDomeGoToPosition.Text = "150"
               Main.GoToToolStripMenuItem.PerformClick()
           End Sub)
        WaitAt(150)
        ' The GoTo target label must also show 150, not just the dome.
        Assert.StartsWith("150", Shown(Function() Main.LabelDomeGoToPosition.Text))
    End Sub

    <Fact>
    Public Sub Park_from_the_combo_the_button_and_the_menu_goes_to_the_park_azimuth()
        Dim ParkAz As Integer = MySettings.Default.Def_DomeParkPosition
        MySettings.Default.Def_DomeParkPosition = 40
        Try
            StandAt(70)
            ' Choosing the Park item in the combo starts the park on its own, without a GoTo
            ' click.
            Ui(Sub() Main.CurrentDomeGoToPosition.SelectedItem = "Park")
            WaitAt(40)
            WaitFor(Function() Ui(Function() Main.Label_AtPark.Visible), 10)
            StandAt(70)
            Ui(Sub() Main.ButtonPark.PerformClick())
            WaitAt(40)
            StandAt(70)
            Ui(Sub() Main.ParkToolStripMenuItem.PerformClick())
            WaitAt(40)
        Finally
            MySettings.Default.Def_DomeParkPosition = ParkAz
        End Try
    End Sub

    <Fact>
    Public Sub Home_from_the_combo_goes_to_the_home_azimuth()
        ' The Simulator homes counter-clockwise until its counters read 0; both are set to 0 at
        ' home first, so that the way home is the 30 degrees back.
        StandAt(0)
        ' Both counters are zeroed while at azimuth 0, so home lies at counter 0 when the combo
        ' asks for Home.
        Dome_TopLevel_Command.Reset_DomeCounter_Top()
        Dome_TopLevel_Command.Reset_DerotateCounter_Top()
        StandAt(30)
        Ui(Sub() Main.CurrentDomeGoToPosition.SelectedItem = "Home")
        WaitAt(0)
        WaitFor(Function() Ui(Function() Main.Label_AtHome.Visible), 10)
    End Sub

    <Fact>
    Public Sub Encoder_GoTo_turns_the_dome_to_the_encoder_count()
        StandAt(0)
        Ui(Sub()
               Main.TabControl1.SelectedTab = Main.TabPage_Relays
               Main.GoTo_Encoder_Value.Text = "100"
               Main.Button_ENC_GoTo.PerformClick()
           End Sub)
        ' The expected azimuth is the one the dome computes for 100 counts, so the test does not
        ' depend on the counts-per-360 setting.
        WaitAt(myDome.GetDomeAzPosition(100))
        ' The encoder target typed in the box is also saved to the settings, as a Long.
        Assert.Equal(100L, MySettings.Default.Def_GoTo_Encoder_Value)
    End Sub

    <Fact>
    Public Sub Stop_ends_a_GoTo_short_of_its_target()
        StandAt(0)
        GoToAz("170")
        ' The stop is clicked only once the dome is between 30 and 170, so it lands mid-turn.
        WaitFor(Function() myDome.DomeAz > 30 AndAlso myDome.DomeAz < 170, 30)
        Ui(Sub() Main.ButtonDomeStop.PerformClick())
        WaitFor(Function() Not myDome.Slewing(), 10)
        Dim Stopped As Double = myDome.DomeAz
        Thread.Sleep(1500)
        ' An azimuth unchanged 1.5 s after the slew ended shows nothing resumed the GoTo.
        Assert.Equal(Stopped, myDome.DomeAz)
        ' Below 160 shows the stop did not simply come as the dome arrived.
        Assert.True(Stopped < 160, "stopped at " & Stopped)
        Assert.Equal("Stop", Shown(Function() Main.DomeMoveDirection.Text))
    End Sub

#End Region

#Region "Jog, home sensor, derotate"

    <Fact>
    Public Sub CW_and_CCW_buttons_turn_the_dome_while_held()
        StandAt(90)
        Hold(Main.ButtonCW, 1.5)
        WaitFor(Function() Not myDome.Slewing(), 10)
        Dim AfterCW As Double = myDome.DomeAz
        ' Held for 1.5 s from 90, the dome must pass 100; the one-second wait after shows it stops
        ' on release rather than drifting.
        Assert.True(AfterCW > 100, "after CW " & AfterCW)
        Thread.Sleep(1000)
        Assert.Equal(AfterCW, myDome.DomeAz)
        Hold(Main.ButtonCCW, 1.5)
        WaitFor(Function() Not myDome.Slewing(), 10)
        ' The CCW hold must bring the dome back more than 10 degrees below where the CW hold left
        ' it.
        Assert.True(myDome.DomeAz < AfterCW - 10, "after CCW " & myDome.DomeAz)
    End Sub

    <Fact>
    Public Sub Find_Home_turns_to_the_home_sensor_and_resets_the_cable_counter()
        Dim ByCable As Boolean = MySettings.Default.Def_Shutter_Powered_By_Cable
        ' Cable-powered mode is switched on for this test, so homing resets the cable counter; the
        ' user's value is restored in Finally.
        MySettings.Default.Def_Shutter_Powered_By_Cable = True
        Try
            StandAt(40)
            Ui(Sub() Main.ButtonHome.PerformClick())
            WaitAt(0)
            Assert.Equal(0L, myDome.DomeRotateCounter)
            ' The card's AtHome input must read Checked once the dome is home.
            Assert.Equal(CheckState.Checked, myDome.card(TInpRole.AtHome))
        Finally
            MySettings.Default.Def_Shutter_Powered_By_Cable = ByCable
        End Try
    End Sub

    <Fact>
    Public Sub Derotate_unwinds_the_cable_counter()
        StandAt(90)
        ' At 90 the cable counter must not be zero, or there would be nothing to unwind.
        Assert.NotEqual(0L, myDome.DomeRotateCounter)
        Ui(Sub() Main.ButtonDerotate.PerformClick())
        WaitFor(Function() myDome.DomeRotateCounter = 0 AndAlso Idle(), 30)
        ' Unwinding brings the dome back near azimuth 0, where the cable counter reads 0.
        Assert.True(Near(myDome.DomeAz, 0), "az " & myDome.DomeAz)
    End Sub

#End Region

#Region "Modes"

    <Fact>
    Public Sub Sky_track_switches_on_steps_its_target_and_switches_off()
        Ui(Sub() Main.ButtonSkyTrack.PerformClick())
        ' The click sets the card's sky-track flag before returning, so it is asserted at once;
        ' the button text follows on a later pass.
        Assert.Equal(CheckState.Checked, myDome.card.TrackSky)
        WaitFor(Function() Shown(Function() Main.ButtonSkyTrack.Text) = "Sky Sync ON", 10)
        Dim Start As Double = CDbl(Dome_TopLevel_Command.TrackSkyStartAz)
        ' Sidereal rate: 0.025 degree every 6 s.
        WaitFor(Function() CDbl(Dome_TopLevel_Command.TrackSkyStartAz) >= Start + 0.02, 15)
        Ui(Sub() Main.ButtonSkyTrack.PerformClick())
        Assert.Equal(CheckState.Unchecked, myDome.card.TrackSky)
        WaitFor(Function() Shown(Function() Main.ButtonSkyTrack.Text) = "Sky Sync OFF", 10)
    End Sub

    <Fact>
    Public Sub Wind_sync_turns_the_dome_to_the_wind_and_switches_off()
        Dim Wind As Double = myDome.m_Weather.HW_Wind_Direction
        ' Starts 60 degrees clockwise of the wind, wrapped past 360; a wind of 330 starts the dome
        ' at 30.
        StandAt((Wind + 60) Mod 360)
        Ui(Sub() Main.ButtonWindSync.PerformClick())
        Assert.Equal(CheckState.Checked, myDome.card.WindSync)
        ' With wind sync on, the dome must turn to within 1.5 degrees of the station's wind
        ' direction and stop.
        WaitFor(Function() Near(myDome.DomeAz, Wind) AndAlso Not myDome.Slewing(), 30)
        WaitFor(Function() Shown(Function() Main.ButtonWindSync.Text) = "Wind Sync ON", 10)
        Ui(Sub() Main.ButtonWindSync.PerformClick())
        Assert.Equal(CheckState.Unchecked, myDome.card.WindSync)
        WaitFor(Function() Shown(Function() Main.ButtonWindSync.Text) = "Wind Sync OFF", 10)
    End Sub

    <Fact>
    Public Sub Weather_protect_switches_on_and_off()
        Ui(Sub() Main.Button_Weather_Protect.PerformClick())
        ' The flag is set by the click itself, and the button text is polled because the window
        ' updates it later.
        Assert.Equal(CheckState.Checked, myDome.card.WeatherProtect)
        WaitFor(Function() Shown(Function() Main.Button_Weather_Protect.Text) = "Weather Prot. ON", 10)
        Ui(Sub() Main.Button_Weather_Protect.PerformClick())
        Assert.Equal(CheckState.Unchecked, myDome.card.WeatherProtect)
        WaitFor(Function() Shown(Function() Main.Button_Weather_Protect.Text) = "Weather Prot. OFF", 10)
    End Sub

#End Region

#Region "Shutters"

    ' A closed shutter whose full opening counted 400 (about 18 s) and a run time of 20 s, so that
    ' a stop comes while it moves; then the short run time again for a full open and close.
    Private Shared Sub ClosedShutter1()
        ' With a 20 s run time, the state stays Opening long enough for the Stop click to catch
        ' the shutter moving.
        MySettings.Default.Def_Shutter_1_MaxOpeningTime = 20
        myDome.card.Shutter_1_Counter_Set(0)
        myDome.card.Shutter_1_Counter_MaxValue = 400
        myDome.card.Shutter_1_State = TShutterState.ShutterIsClose
    End Sub

    <Fact>
    Public Sub Shutter_1_buttons_open_stop_and_close()
        ClosedShutter1()
        Ui(Sub() Main.Button_Shuter_1_On.PerformClick())
        WaitFor(Function() myDome.card.Shutter_1_State = TShutterState.ShutterIsOpening, 10)
        Ui(Sub() Main.Button_Shuter_1_Stop.PerformClick())
        WaitShutter1(TShutterState.ShutterStop)
        WaitFor(Function() Shown(Function() Main.Label_Shutter_1_State_Txt.Text) = "Stopped", 10)
        ' The run time goes back to 2 s before the next open, so the open ends on its run time
        ' within seconds.
        MySettings.Default.Def_Shutter_1_MaxOpeningTime = 2
        Ui(Sub() Main.Button_Shuter_1_On.PerformClick())
        ' Opening from Stopped must reach Open; WaitShutter1 also waits for the queue to empty and
        ' a second more.
        WaitShutter1(TShutterState.ShutterIsOpen)
        WaitFor(Function() Shown(Function() Main.Label_Shutter_1_State_Txt.Text) = "Open", 10)
        Ui(Sub() Main.Button_Shuter_1_Off.PerformClick())
        WaitShutter1(TShutterState.ShutterIsClose)
        WaitFor(Function() Shown(Function() Main.Label_Shutter_1_State_Txt.Text) = "Close", 10)
    End Sub

    <Fact>
    Public Sub ASCOM_shutter_buttons_open_stop_and_close()
        ' The ASCOM buttons are checked against the same shutter 1 states as the window's own
        ' buttons.
        ClosedShutter1()
        Ui(Sub() Main.Button_ASCOM_Shutter_Open.PerformClick())
        WaitFor(Function() myDome.card.Shutter_1_State = TShutterState.ShutterIsOpening, 10)
        Ui(Sub() Main.Button_ASCOM_Shutter_Stop.PerformClick())
        WaitShutter1(TShutterState.ShutterStop)
        MySettings.Default.Def_Shutter_1_MaxOpeningTime = 2
        Ui(Sub() Main.Button_ASCOM_Shutter_Open.PerformClick())
        WaitShutter1(TShutterState.ShutterIsOpen)
        ' The ASCOM status label is checked only by its ending, Open here and Closed after the
        ' close.
        WaitFor(Function() Shown(Function() Main.Label_Ascom_Shutter_Status.Text).EndsWith("Open"), 10)
        Ui(Sub() Main.Button_ASCOM_Shutter_Close.PerformClick())
        WaitShutter1(TShutterState.ShutterIsClose)
        WaitFor(Function() Shown(Function() Main.Label_Ascom_Shutter_Status.Text).EndsWith("Closed"), 10)
    End Sub

    <Fact>
    Public Sub Shutter_angle_GoTo_stops_the_shutter_near_the_angle()
        ' 45 degrees is 200 counts. The move is watched once a second, so it ends within a
        ' second's travel of the angle.
        ClosedShutter1()
        Ui(Sub()
               Main.Shutter_1_Angle_GoTo.Text = "45"
               Main.Button_Shutter_1_Angle_GoTo.PerformClick()
           End Sub)
        WaitFor(Function() myDome.card.Shutter_1_State = TShutterState.ShutterIsOpening, 10)
        WaitShutter1(TShutterState.ShutterStop)
        ' With 45 degrees at 200 of 400 counts, the stop must land within 10 degrees either side.
        Assert.InRange(CDbl(myDome.card.Shutter_1_Degrees_Position), 35.0, 55.0)
        WaitFor(Function() Shown(Function() Main.Label_Shutter_1_State_Txt.Text) = "Stopped", 10)
        MySettings.Default.Def_Shutter_1_MaxOpeningTime = 2
        ' After the angle stop, the shutter is closed with the short run time, so the next test
        ' finds it closed.
        Ui(Sub() Main.Button_Shuter_1_Off.PerformClick())
        WaitShutter1(TShutterState.ShutterIsClose)
    End Sub

    <Fact>
    Public Sub Shutter_counter_reset_sets_the_counter_to_0_and_its_maximum_to_1()
        ' A counter and maximum other than 0 and 1 first, so the reset's effect can be seen.
        myDome.card.Shutter_1_Counter_Set(30)
        myDome.card.Shutter_1_Counter_MaxValue = 60
        Ui(Sub() Main.Shutter_1_Counter_Reset.PerformClick())
        Assert.Equal(0L, CLng(myDome.card.Shutter_1_Counter_Get))
        Assert.Equal(1L, CLng(myDome.card.Shutter_1_Counter_MaxValue))
        WaitFor(Function() Shown(Function() Main.Label_Shutter_1_Counter_Value.Text) = "0", 10)
    End Sub

    <Fact>
    Public Sub Shutter_2_buttons_work_when_the_dome_has_two_shutters()
        MySettings.Default.Def_Use_Two_Shutters = True
        Try
            ' The restart makes the window start with two shutters; the assertion that follows
            ' checks the shutter 2 group is enabled.
            ExitAndStartAgain()
            Assert.True(Ui(Function() Main.GroupBox_Shutter_2.Enabled))
            MySettings.Default.Def_Shutter_2_MaxOpeningTime = 20
            myDome.card.Shutter_2_Counter_Set(0)
            myDome.card.Shutter_2_Counter_MaxValue = 400
            myDome.card.Shutter_2_State = TShutterState.ShutterIsClose
            Ui(Sub() Main.Button_Shutter_2_On.PerformClick())
            WaitFor(Function() myDome.card.Shutter_2_State = TShutterState.ShutterIsOpening, 10)
            Ui(Sub() Main.Button_Shuter_2_Stop.PerformClick())
            ' Shutter 2 has no helper, so each step waits for its state together with Idle and
            ' then pauses a second before the next click.
            WaitFor(Function() myDome.card.Shutter_2_State = TShutterState.ShutterStop AndAlso Idle(), 30)
            Thread.Sleep(1000)
            MySettings.Default.Def_Shutter_2_MaxOpeningTime = 2
            Ui(Sub() Main.Button_Shutter_2_On.PerformClick())
            WaitFor(Function() myDome.card.Shutter_2_State = TShutterState.ShutterIsOpen AndAlso Idle(), 30)
            Thread.Sleep(1000)
            Ui(Sub() Main.Button_Shutter_2_Off.PerformClick())
            WaitFor(Function() myDome.card.Shutter_2_State = TShutterState.ShutterIsClose AndAlso Idle(), 30)
            WaitFor(Function() Shown(Function() Main.Label_Shutter_2_State_Txt.Text) = "Close", 10)
        Finally
            ' Started again with one shutter, so that the saved settings say one shutter again.
            MySettings.Default.Def_Use_Two_Shutters = False
            ' A restart with one shutter restores both the window layout and the saved setting.
            ExitAndStartAgain()
        End Try
    End Sub

#End Region

#Region "Relays and power"

    <Fact>
    Public Sub Relay_boxes_switch_their_relays_and_icons()
        Ui(Sub() Main.TabControl1.SelectedTab = Main.TabPage_Relays)
        ' Raising OnClick on the relay box toggles it as a user click would.
        Raise(Main.Relay_Fan, "OnClick", EventArgs.Empty)
        WaitFor(Function() myDome.card.FanOnOff = CheckState.Checked, 10)
        ' The icon's green channel reads 139 when the relay is on and 128 when it is off.
        WaitFor(Function() IconColor(Main.Ico_Fan).G = 139, 10)
        Raise(Main.Relay_Rel_3, "OnClick", EventArgs.Empty)
        WaitFor(Function() myDome.card.REL3_OnOff = CheckState.Checked, 10)
        Raise(Main.Relay_Fan, "OnClick", EventArgs.Empty)
        Raise(Main.Relay_Rel_3, "OnClick", EventArgs.Empty)
        WaitFor(Function() myDome.card.FanOnOff = CheckState.Unchecked AndAlso myDome.card.REL3_OnOff = CheckState.Unchecked, 10)
        WaitFor(Function() IconColor(Main.Ico_Fan).G = 128, 10)
        ' The relay box must also show unchecked once the card's fan is off.
        WaitFor(Function() Not Ui(Function() Main.Relay_Fan.Checked), 10)
    End Sub

    <Fact>
    Public Sub Relay_icons_and_REL_buttons_toggle_their_relays()
        Ui(Sub() Main.TabControl1.SelectedTab = Main.TabPage_Relays)
        Raise(Main.Ico_CCD, "OnClick", EventArgs.Empty)
        WaitFor(Function() myDome.card.CCDOnOff = CheckState.Checked, 10)
        ' Clicking the CCD icon must switch the card relay and also check the matching relay box.
        WaitFor(Function() Ui(Function() Main.Relay_CCD.Checked), 10)
        Ui(Sub() Main.Button_REL2.PerformClick())
        WaitFor(Function() myDome.card.REL2_OnOff = CheckState.Checked, 10)
        WaitFor(Function() Ui(Function() Main.Relay_Rel_2.Checked), 10)
        Raise(Main.Ico_CCD, "OnClick", EventArgs.Empty)
        Ui(Sub() Main.Button_REL2.PerformClick())
        WaitFor(Function() myDome.card.CCDOnOff = CheckState.Unchecked AndAlso myDome.card.REL2_OnOff = CheckState.Unchecked, 10)
    End Sub

    <Fact>
    Public Sub All_on_and_off_switch_the_seven_relays()
        ' Reads the seven relay states fresh on each call, so the two checks see the states after
        ' each click.
        Dim Seven As Func(Of CheckState()) = Function() {myDome.card.TelescopeOnOff, myDome.card.CCDOnOff, myDome.card.FanOnOff, myDome.card.LightOnOff, myDome.card.REL2_OnOff, myDome.card.REL3_OnOff, myDome.card.REL4_OnOff}
        Ui(Sub()
               Main.TabControl1.SelectedTab = Main.TabPage_Relays
               Main.ButtonOnOff_All.PerformClick()
           End Sub)
        ' Asserted with no wait, because the All click switches the card relays before it returns.
        Assert.All(Seven(), Sub(s) Assert.Equal(CheckState.Checked, s))
        WaitFor(Function() Shown(Function() Main.ButtonOnOff_All.Text) = "OFF All", 10)
        ' The menu item toggles all seven relays too, here switching them back off.
        Ui(Sub() Main.ToolStripMenuOnOffAll.PerformClick())
        Assert.All(Seven(), Sub(s) Assert.Equal(CheckState.Unchecked, s))
        WaitFor(Function() Shown(Function() Main.ButtonOnOff_All.Text) = "ON All", 10)
    End Sub

    <Fact>
    Public Sub Card_power_switches_off_to_standby_and_on_again()
        Ui(Sub() Main.Button_PowerOnOff.PerformClick())
        WaitFor(Function() myDome.card.Power_OnOff_Get() = CheckState.Unchecked, 10)
        ' With the card off, the position label shows StandBy instead of an azimuth.
        WaitFor(Function() Shown(Function() Main.LabelCurrentDomePosition.Text) = "StandBy", 10)
        WaitFor(Function() Shown(Function() Main.Button_PowerOnOff.Text) = "Power OFF", 10)
        Ui(Sub() Main.Button_PowerOnOff.PerformClick())
        WaitFor(Function() myDome.card.Power_OnOff_Get() = CheckState.Checked, 10)
        ' After power returns, the label shows a position again.
        WaitFor(Function() Shown(Function() Main.LabelCurrentDomePosition.Text) <> "StandBy", 10)
        WaitFor(Function() Shown(Function() Main.Button_PowerOnOff.Text) = "Power ON", 10)
    End Sub

    <Fact>
    Public Sub Restart_USB_card_reopens_the_card_where_the_dome_stands()
        StandAt(80)
        Dim Before As CardIo = myDome.card
        Ui(Sub()
               Main.TabControl1.SelectedTab = Main.TabPage_Relays
               Main.Button_Restart_USB_Card.PerformClick()
           End Sub)
        ' The restart must create a new card object and start both background workers again.
        Assert.NotSame(Before, myDome.card)
        Assert.True(Main.BackGround_Dome_State.IsBusy AndAlso Main.BackGround_Dome_Command.IsBusy)
        Thread.Sleep(1000)
        ' One second after the restart, the azimuth must still be near 80, so the new card reads
        ' the dome where it stood.
        Assert.True(Near(myDome.DomeAz, 80), "az " & myDome.DomeAz)
        ' A move after the restart shows the new card turns the dome.
        StandAt(100)
    End Sub

#End Region

#Region "Window, help and exit"

    <Fact>
    Public Sub Window_size_cycles_through_its_three_sizes_and_top_most_toggles()
        Dim Wide As Integer = Ui(Function() Main.Width)
        Dim Widths As New List(Of Integer)
        For i As Integer = 1 To 3
            Ui(Sub() Main.ButtonMinMaxInterface.PerformClick())
            ' Each click moves to the next of three sizes; the width is recorded after every
            ' click.
            Widths.Add(Ui(Function() Main.Width))
        Next
        ' The third click brings the width back to where it started.
        Assert.Equal(Widths(2), Wide)
        Assert.Contains(235, Widths)
        ' After three clicks, the saved size state reads 1.
        Assert.Equal(1, MySettings.Default.Def_FormSizeState)
        Dim Top As Boolean = Ui(Function() Main.TopMost)
        Ui(Sub() Main.ButtonTopMost.PerformClick())
        ' TopMost is toggled and saved to the settings; the second click restores the original
        ' state.
        Assert.Equal(Not Top, Ui(Function() Main.TopMost))
        Assert.Equal(Not Top, MySettings.Default.Def_FormTopMostState)
        Ui(Sub() Main.ButtonTopMost.PerformClick())
        Assert.Equal(Top, Ui(Function() Main.TopMost))
    End Sub

    <Fact>
    Public Sub About_shows_the_about_box()
        Ui(Sub() Main.AboutToolStripMenuItem.PerformClick())
        ' The about box is looked up among the open forms on the UI thread and closed afterwards,
        ' so no window is left open.
        Dim Box As Form = Ui(Function() System.Windows.Forms.Application.OpenForms.OfType(Of MiveViaAboutBox)().FirstOrDefault())
        Assert.NotNull(Box)
        Ui(Sub() Box.Close())
    End Sub

    ' The two help links start Internet Explorer by its full path under the Program Files folder
    ' (/opt under Mono), where the iexplore.exe stand-in is linked. The stand-in shows the address;
    ' the test ends the window it opened.
    <Fact>
    Public Sub Help_links_open_the_two_web_sites()
        ' Maps each help menu item to the address that must appear in a started process's command
        ' line.
        Dim Links As New Dictionary(Of ToolStripMenuItem, String) From {
            {Main.MiveViaToolStripMenuItem, "http://www.vendor.example"},
            {Main.ASCOMToolStripMenuItem, "http://www.ascom-standards.org"}}
        For Each Link In Links
            Ui(Sub() Link.Key.PerformClick())
            Dim Opened As Process = Nothing
            WaitFor(Function()
                        ' The process list is scanned on every poll until one command line
                        ' contains the address.
                        Opened = Process.GetProcesses().FirstOrDefault(Function(p) CommandLine(p.Id).Contains(Link.Value))
                        Return Opened IsNot Nothing
                    End Function, 10)
            ' The process that was found is ended before the next link is tried.
            Opened.Kill()
        Next
    End Sub

    Private Shared Function CommandLine(ByVal Pid As Integer) As String
        Try
            ' A command line in /proc separates its arguments with NUL characters; replacing them
            ' with spaces allows a substring search.
            Return File.ReadAllText("/proc/" & Pid & "/cmdline").Replace(ChrW(0), " ")
        Catch ex As Exception
            ' Processes that are gone or unreadable give an empty string and match nothing.
            Return ""
        End Try
    End Function

    <Fact>
    Public Sub Exit_closes_the_window_and_the_next_start_comes_back_with_the_saved_counters()
        StandAt(75)
        ' The degrees where it stopped, within the GoTo's precision of 75, as the window writes them.
        Dim Degrees As String = Astro32.FmtSexa(myDome.DomeAz, False).Split(":"c)(0) & ":"
        Dim AzCounter As Long = myDome.DomeAzCounter
        Dim RotateCounter As Long = myDome.DomeRotateCounter
        Dim Log As String = MyLog.m_LogFilename_Program
        ExitAndStartAgain()
        ' The log read before the restart must record the driver end.
        Assert.Contains("-Driver End-", File.ReadAllText(Log))
        Assert.Equal(AzCounter, myDome.DomeAzCounter)
        ' Both counters must come back from the saved settings unchanged.
        Assert.Equal(RotateCounter, myDome.DomeRotateCounter)
        WaitFor(Function() Shown(Function() Main.LabelCurrentDomePosition.Text).StartsWith(Degrees), 10)
    End Sub

#End Region

#Region "GoTo rules"

    ' The shortest way, unless it passes the end of the rotation range (Def_Rotate_Range_From/To,
    ' from the card's fields); the way in counts follows Def_DomeAzCounterFor360.
    <Fact>
    Public Sub GoTo_takes_the_shorter_way_inside_the_rotation_range()
        Dim Card As CardIo = myDome.card
        Dim From As Double = Card.Rotate_Range_From, Upto As Double = Card.Rotate_Range_To
        Dim Counts As Integer = MySettings.Default.Def_DomeAzCounterFor360
        Dim Command As TDomeState = Card.DomeCommand
        ' Formats the rule's result as "Crosses Direction Angle Count" for the comparisons below.
        Dim Way As Func(Of Double, Double, String) =
            Function(Az, Target)
                Dim Direction As TDomeState, Angle As Double, Count As Long
                Dim Crosses As Boolean = Card.GoToAz_Cross_From_To_Limits(Az, Target, Direction, Angle, Count)
                Return Crosses & " " & Direction.ToString & " " & Angle & " " & Count
            End Function
        Try
            ' The rule is checked with the card's command set to RotateTo; the card's earlier
            ' command is restored in Finally.
            Card.DomeCommand = TDomeState.DomeRotateTo
            ' A range of 0 to 0 sets no limit, so 350 to 10 takes the 20-degree CW way.
            Card.Rotate_Range_From = 0 : Card.Rotate_Range_To = 0
            Assert.Equal("False DomeRotateCW 20 20", Way(350, 10))
            Assert.Equal("False DomeRotateCCW 20 20", Way(10, 350))
            Assert.Equal("False DomeRotateCCW 180 180", Way(0, 180))
            MySettings.Default.Def_DomeAzCounterFor360 = 720
            ' With 720 counts per 360, the same 20 degrees is 40 counts.
            Assert.Equal("False DomeRotateCW 20 40", Way(350, 10))
            MySettings.Default.Def_DomeAzCounterFor360 = Counts
            ' Allowed 300..360..60: the short way stays inside it.
            Card.Rotate_Range_From = 300 : Card.Rotate_Range_To = 60
            Assert.Equal("False DomeRotateCW 30 30", Way(350, 20))
            Assert.Equal("False DomeRotateCCW 40 40", Way(20, 340))
            ' A target outside the range is refused.
            Assert.Equal("True 0 0", Way(350, 180).Replace(" DomeRotateCCW", ""))
            ' Allowed 0..270: 10 to 260 the short way (110 CCW) passes 270..360, so CW 250.
            Card.Rotate_Range_From = 0 : Card.Rotate_Range_To = 270
            ' The CCW way from 10 to 260 is 110 degrees but passes 270..360, so the rule turns 250
            ' degrees CW instead.
            Assert.Equal("False DomeRotateCW 250 250", Way(10, 260))
        Finally
            MySettings.Default.Def_DomeAzCounterFor360 = Counts
            Card.Rotate_Range_From = From : Card.Rotate_Range_To = Upto
            Card.DomeCommand = Command
        End Try
    End Sub

    <Fact>
    Public Sub Azimuth_is_out_of_limits_past_the_derotate_angle_or_outside_the_range()
        Dim Card As CardIo = myDome.card
        Dim From As Double = Card.Rotate_Range_From, Upto As Double = Card.Rotate_Range_To
        Dim MaxCounter As Object = Card.Max_Derotate_Counter
        Try
            Card.Max_Derotate_Counter = 180
            Card.Rotate_Range_From = 0 : Card.Rotate_Range_To = 0
            ' With a derotate limit of 180, a counter of 180 is allowed and −181 is out of limits.
            Assert.False(Card.DomeAz_OutOff_Limits(100, 180))
            Assert.True(Card.DomeAz_OutOff_Limits(100, -181))
            Card.Rotate_Range_From = 300 : Card.Rotate_Range_To = 60
            ' Within the range 300..60, azimuth 10 is allowed and 100 is outside it.
            Assert.False(Card.DomeAz_OutOff_Limits(10, 0))
            Assert.True(Card.DomeAz_OutOff_Limits(100, 0))
        Finally
            Card.Rotate_Range_From = From : Card.Rotate_Range_To = Upto
            Card.Max_Derotate_Counter = MaxCounter
        End Try
    End Sub

    ' Def_Max_Derotate_Angle 180: from 100 (cable -100) the short way to 270 is 170 CW, which
    ' would wind the cable to -270, so the dome turns 190 CCW and the cable ends at +90.
    <Fact>
    Public Sub GoTo_takes_the_long_way_round_when_the_short_way_passes_the_cable_limit()
        Assert.Equal(180.0, CDbl(myDome.card.Max_Derotate_Angle))
        StandAt(100)
        ' At 100, the cable counter reads −100, the starting point of the trace above.
        Assert.Equal(-100L, myDome.DomeRotateCounter)
        GoToAz("270")
        WaitAt(270)
        Assert.Equal(90L, myDome.DomeRotateCounter)
        ' The dome is returned to 0 so later tests start from a low cable count.
        StandAt(0)
    End Sub

#End Region

    <Fact>
    Public Sub Version_History_shows_Version_txt_from_beside_the_program_through_notepad()
        Ui(Sub() Main.VersionHistoryToolStripMenuItem.PerformClick())
        Dim Shown As String = ""
        ' The notepad.exe stand-in shows the file with xmessage: its command line, read from /proc.
        WaitFor(Function()
                    For Each p As Process In Process.GetProcesses()
                        Dim Args As String = ""
                        Try
                            ' A process can end between listing and reading, so the read error is
                            ' ignored and the process skipped.
                            Args = File.ReadAllText("/proc/" & p.Id & "/cmdline").Replace(ChrW(0), " ")
                        Catch ex As IOException
                        End Try
                        ' Only a command line starting with xmessage and naming Version.txt
                        ' counts; that process is ended once its line is kept.
                        If Args.StartsWith("xmessage") AndAlso Args.Contains("Version.txt") Then
                            Shown = Args
                            p.Kill()
                        End If
                    Next
                    Return Shown <> ""
                End Function, 10)
        ' The file shown must be the Version.txt beside the program's assembly.
        Assert.Contains("-file " & Path.Combine(Path.GetDirectoryName(GetType(MiveViaMain).Assembly.Location), "Version.txt"), Shown)
    End Sub

    <Fact>
    Public Sub Home_from_the_menu_ends_at_home_after_the_worker_cleared_its_mode_and_Stop_ends_it()
        StandAt(0)
        Dome_TopLevel_Command.Reset_DomeCounter_Top()
        Dome_TopLevel_Command.Reset_DerotateCounter_Top()
        StandAt(30)
        ' Queued with the card off: the command worker's passes clear the mode the click set before it takes the move.
        myDome.card.Power_OnOff_Set(CheckState.Unchecked)
        WaitFor(Function() myDome.card.Power_OnOff_Get() = CheckState.Unchecked, 10)
        Ui(Sub() Main.HomeToolStripMenuItem.PerformClick())
        ' The worker clears the mode set by the click while the card is off; the dome must still
        ' reach 0 once power returns.
        WaitFor(Function() myDome.Mode = TAction.DomeDoNothing, 10)
        myDome.card.Power_OnOff_Set(CheckState.Checked)
        WaitAt(0)
        ' Stop during the turn home ends it where it stands: no GoTo follows.
        StandAt(30)
        Ui(Sub() Main.HomeToolStripMenuItem.PerformClick())
        ' The stop is clicked only once the homing turn has begun.
        WaitFor(Function() myDome.Slewing(), 10)
        Ui(Sub() Main.ButtonDomeStop.PerformClick())
        WaitFor(Function() Idle(), 30)
        Dim StoppedAt As Double = myDome.DomeAz
        ' Five seconds idle near the stop point, away from 0, shows no GoTo home followed the
        ' stop.
        Thread.Sleep(5000)
        Assert.True(Idle() AndAlso Near(myDome.DomeAz, StoppedAt) AndAlso Not Near(StoppedAt, 0), "stopped at " & StoppedAt & ", now " & myDome.DomeAz)
        ' The dome is left at home for the next test.
        StandAt(0)
    End Sub

End Class
