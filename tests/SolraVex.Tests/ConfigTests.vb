' Exercises the Config window opened from the main window on the Simulator card. The jobs click
' its buttons and check My.Settings, the ASCOM profile, the card, the main window or the simulator
' telescope; the Rules region checks the profile round trip and each card's defaults directly. The
' constructor takes a snapshot of the settings and derotates a wound dome. Dispose declines any
' open message box, closes Config and restores the snapshot. Clicks go through StartClick, which
' posts them with BeginInvoke so the test thread stays free to answer the message boxes they raise
' and to wait on the dome.
Imports System.Reflection
Imports ASCOM.SolraVex.My

''' <summary>
''' The Config window's jobs on the window the main window's Config button opens, on the Simulator
''' card, and the rules they rest on: the settings to and from the ASCOM profile by type, and the
''' defaults of each card. Each test puts My.Settings and the profile back as it found them.
''' </summary>
Public Class ConfigTests
    Implements IDisposable

    ''' <summary>
    ''' The settings taken in the constructor, put back in Dispose.
    ''' </summary>
    Private ReadOnly Saved As Dictionary(Of String, Object())
    ''' <summary>
    ''' A simulator telescope object the tests use to set and read what the driver's telescope sees.
    ''' </summary>
    Private ReadOnly Scope As New ASCOM.Simulator.Telescope

    ''' <summary>
    ''' Reading Main makes the driver start before the settings are read.
    ''' </summary>
    Public Sub New()
        Dim Started As MiveViaMain = Main
        Saved = KeepSettings()
        ' Save Settings refuses a derotate limit that the cable is wound past, as a class before may leave it.
        Unwind()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' A failed test may leave a question open: declined, so the next test starts clean.
        For Each Box As Form In Boxes()
            ' Sorting on Text <> "Cancel" puts False first, so a box's Cancel button is clicked if
            ' it has one, otherwise its first button.
            Box.Invoke(New MethodInvoker(Sub() Box.Controls.OfType(Of Button)().OrderBy(Function(b) b.Text <> "Cancel").First().PerformClick()))
        Next
        ' Config is closed before the settings are restored.
        If myDome.ConfigForm IsNot Nothing Then CloseConfig()
        Ui(Sub()
               RestoreSettings(Saved)
           End Sub)
    End Sub

#Region "Jobs"
    <Fact>
    Public Sub Config_button_opens_every_page_with_captions_and_the_stored_values_and_Exit_closes_it()
        MySettings.Default.Def_DomeRadius = 1700
        ProfileSave()
        Dim Cfg As Config = OpenConfig()
        Ui(Sub()
               ' The expected tab captions in their order.
               Assert.Equal({"Dome", "Shutter", "Relays", "Sensors", "Card", "Telescope", "Weather", "Dome Heat", "Daily", "Program", "WWW"},
                            Cfg.ConfigTabs.TabPages.Cast(Of TabPage).Select(Function(p) p.Text).ToArray())
               ' Beside each input of a group a caption: a label, or the check box's own text.
               For Each Group As GroupBox In Cfg.ConfigTabs.TabPages.Cast(Of TabPage).SelectMany(Function(p) p.Controls.OfType(Of GroupBox))
                   ' Each group needs at least as many non-empty labels as it has text, combo and
                   ' masked inputs. The group's name is reported when one falls short.
                   Dim Inputs As Integer = Group.Controls.Cast(Of Control).Count(Function(c) TypeOf c Is TextBox OrElse TypeOf c Is ComboBox OrElse TypeOf c Is MaskedTextBox)
                   Assert.True(Group.Controls.OfType(Of Label).Count(Function(l) l.Text <> "") >= Inputs, Group.Name)
                   Assert.All(Group.Controls.OfType(Of CheckBox), Sub(c) Assert.NotEqual("", c.Text))
               Next
               ' The radius saved to the profile before opening is shown, so Config takes its
               ' fields from the stored values.
               Assert.Equal("1700", Cfg.Def_DomeRadius.Text)
               Assert.Equal("Simulator", Cfg.Def_Card_Name.Text)
           End Sub)
        CloseConfig()
        ' The main window's Config button becomes enabled again once Config has closed.
        WaitFor(Function() Ui(Function() Main.button_Config.Enabled), 30)
    End Sub

    <Fact>
    Public Sub Config_opened_while_the_dome_moves_says_so_closes_and_opens_again_later()
        ' Wound up by a quarter turn, so the derotate that follows takes a while.
        GoToAz((myDome.DomeAz + 90) Mod 360)
        ' The quarter turn must have wound the cable counter, or the derotate would have nothing
        ' to undo.
        Assert.NotEqual(0, myDome.DomeRotateCounter)
        ' Derotate turns the dome back through the counts it has wound: Mode holds the derotate.
        Ui(Sub() Main.ButtonDerotate.PerformClick())
        ' The dome must be seen derotating before Config is opened.
        WaitFor(Function() myDome.Slewing() AndAlso myDome.Mode = CardIo.TAction.Dome_Derotate, 30)
        ' The click is posted because it raises a message box that blocks the window thread until
        ' Answer clicks OK.
        Main.BeginInvoke(New MethodInvoker(Sub() Main.ConfigToolStripMenuItem.PerformClick()))
        Answer("Stop all dome operations before open Config window", "OK", 30)
        WaitFor(Function() myDome.ConfigForm Is Nothing, 10)
        WaitFor(Function() Idle(), 120)
        Dim Cfg As Config = OpenConfig()
        Assert.True(Ui(Function() Cfg.Visible))
    End Sub

    <Fact>
    Public Sub Save_Settings_keeps_the_edits_in_MySettings_and_the_profile_and_the_next_Config_shows_them()
        Dim WeatherFile As String = "weather_now.txt"
        Dim Cfg As Config = OpenConfig()
        Ui(Sub()
               Cfg.Def_DomeRadius.Text = "1750"
               Cfg.Def_DomeParkPosition.Text = "45"
               Cfg.Def_Weather_CurrentData_FileName.Text = WeatherFile
           End Sub)
        ' Save Settings asks first; OK goes on with the save.
        ClickAndAnswer(Cfg, Cfg.ButtonSaveSettings, "Do You want Save Settings?", "OK")
        Assert.Equal(1750, MySettings.Default.Def_DomeRadius)
        Assert.Equal(45.0, MySettings.Default.Def_DomeParkPosition)
        Assert.Equal(WeatherFile, MySettings.Default.Def_Weather_CurrentData_FileName)
        ' Each field is checked in the profile as text.
        Assert.Equal("1750", ProfileValue("Def_DomeRadius"))
        Assert.Equal("45", ProfileValue("Def_DomeParkPosition"))
        Assert.Equal(WeatherFile, ProfileValue("Def_Weather_CurrentData_FileName"))
        CloseConfig()

        ' As on the next start: the settings file holds them, and the main window then loads the
        ' profile over them.
        MySettings.Default.Reload()
        Assert.Equal(1750, MySettings.Default.Def_DomeRadius)
        Assert.Equal(WeatherFile, MySettings.Default.Def_Weather_CurrentData_FileName)
        MySettings.Default.Def_DomeRadius = 1500
        MySettings.Default.Def_DomeParkPosition = 0
        MySettings.Default.Def_Weather_CurrentData_FileName = ""
        Ui(Sub() Config_Read_Write_to_Registry(myDome.DomeProfile, myDome.csDriverID, myDome.csDriverDescription, myDome.TReadWriteSelector.selLoad))
        Cfg = OpenConfig()
        Assert.Equal({"1750", "45", WeatherFile}, Ui(Function() {Cfg.Def_DomeRadius.Text, Cfg.Def_DomeParkPosition.Text, Cfg.Def_Weather_CurrentData_FileName.Text}))
    End Sub

    <Fact>
    Public Sub Restore_Defaults_fills_the_relay_and_sensor_roles_of_the_card_in_the_settings()
        Dim Cfg As Config = OpenConfig()
        ' Restore Defaults uses the card name in My.Settings; the v2.1 card gets relay roles 1 to
        ' 4 and relay 10 named "Heat DM".
        MySettings.Default.Def_Card_Name = CardType_To_Txt(CardIo.TCardTypes.stMiveViaUSBCard_v21)
        ClickAndAnswer(Cfg, Cfg.Button_RestoreDefault, "Do You want Restore Default Settings?", "OK")
        Assert.Equal("MiveViaUSB v2.1 f3.6", Ui(Function() Cfg.Def_Card_Name.Text))
        Assert.Equal({"1", "2", "3", "4", "Heat DM"}, Ui(Function() {Cfg.Def_Relays_Role_Number_01_Rotation_CCW.Text, Cfg.Def_Relays_Role_Number_02_Rotation_CW.Text,
                                                                    Cfg.Def_Relays_Role_Number_03_Shutter_1_Open.Text, Cfg.Def_Relays_Role_Number_04_Shutter_1_Close.Text, Cfg.Def_Relays_Name_10.Text}))

        ' The Simulator card's defaults swap CCW with CW and open with close, and leave relay 10
        ' named "REL2".
        MySettings.Default.Def_Card_Name = "Simulator"
        ClickAndAnswer(Cfg, Cfg.Button_RestoreDefault, "Do You want Restore Default Settings?", "OK")
        Assert.Equal("Simulator", Ui(Function() Cfg.Def_Card_Name.Text))
        Assert.Equal({"2", "1", "4", "3", "REL2"}, Ui(Function() {Cfg.Def_Relays_Role_Number_01_Rotation_CCW.Text, Cfg.Def_Relays_Role_Number_02_Rotation_CW.Text,
                                                                 Cfg.Def_Relays_Role_Number_03_Shutter_1_Open.Text, Cfg.Def_Relays_Role_Number_04_Shutter_1_Close.Text, Cfg.Def_Relays_Name_10.Text}))
        Assert.Equal("1", Ui(Function() Cfg.Def_Sensor_Role_Number_01_Az_Counter.Text))
    End Sub

    <Fact>
    Public Sub Save_Config_To_File_then_Load_Config_From_File_brings_the_saved_values_back()
        ' A file name unique to this run in the temp folder, deleted in the Finally block.
        Dim IniFile As String = Path.Combine(Path.GetTempPath(), "ConfigTests_" & Guid.NewGuid().ToString("N") & ".ini")
        Dim Cfg As Config = OpenConfig()
        Try
            Ui(Sub()
                   Cfg.Def_Load_Save_Config_ToFile.Text = IniFile
                   Cfg.Def_DomeRadius.Text = "1750"
                   Cfg.Def_Script_Directory.Text = "c:\MiveVia\Scripts"
                   Cfg.Def_Site_Latitude_Direction.Text = "S"
                   Cfg.Def_Use_Two_Shutters.Checked = True
               End Sub)
            Click(Cfg, Cfg.Button_Save_Config_To_File)
            ' The file holds one line per setting in the form Name = "value".
            Assert.Contains("Def_DomeRadius = ""1750""", File.ReadAllLines(IniFile))
            ' The fields are spoiled so the load has something to change back.
            Ui(Sub()
                   Cfg.Def_DomeRadius.Text = "2000"
                   Cfg.Def_Script_Directory.Text = "other"
                   Cfg.Def_Site_Latitude_Direction.Text = "N"
                   Cfg.Def_Use_Two_Shutters.Checked = False
               End Sub)
            Click(Cfg, Cfg.Button_Load_Config_From_File)
            ' A check box comes back as its Checked value turned to text.
            Assert.Equal({"1750", "c:\MiveVia\Scripts", "S", "True"}, Ui(Function() {Cfg.Def_DomeRadius.Text, Cfg.Def_Script_Directory.Text, Cfg.Def_Site_Latitude_Direction.Text, CStr(Cfg.Def_Use_Two_Shutters.Checked)}))
        Finally
            File.Delete(IniFile)
        End Try
    End Sub

    <Fact>
    Public Sub Reset_Dome_Counter_zeroes_the_counter_shown_in_the_main_window()
        ' The dome is moved first so the counter is not 0 before the reset.
        GoToAz(90)
        Assert.NotEqual(0, myDome.DomeAzCounter)
        Dim Cfg As Config = OpenConfig()
        Click(Cfg, Cfg.Button_Reset_Dome_Counter)
        CloseConfig()
        ' The main window label shows the zeroed counter as "Az: 0| ".
        WaitFor(Function() Ui(Function() Main.S_Label_Dome_Counter_Az.Text = "Az: 0| "), 10)
        Assert.Equal(0L, MySettings.Default.Def_Dome_Counter_Az)

        ' For the tests after, both counters are zeroed again where the cable hangs straight.
        Ui(Sub() Main.ButtonDerotate.PerformClick())
        WaitFor(Function() myDome.DomeRotateCounter = 0 AndAlso Idle(), 90)
        Cfg = OpenConfig()
        Click(Cfg, Cfg.Button_Reset_Dome_Counter)
        CloseConfig()
    End Sub

    <Fact>
    Public Sub Reset_Derotate_Counter_zeroes_the_wound_counts()
        ' Adding 90 modulo 360 turns a quarter turn from wherever the dome stands: from 300 it
        ' goes to 30.
        GoToAz((myDome.DomeAz + 90) Mod 360)
        Assert.NotEqual(0, myDome.DomeRotateCounter)
        Dim Cfg As Config = OpenConfig()
        Click(Cfg, Cfg.Button_ResetDerotateCounter)
        ' Checked at once after the click, before Config closes.
        Assert.Equal(0, myDome.DomeRotateCounter)
        CloseConfig()
        WaitFor(Function() Ui(Function() Main.S_Label_Dome_Counter_Rotate.Text = "Enc: 0| "), 10)
    End Sub

    <Fact>
    Public Sub Set_Current_As_Park_stores_the_dome_azimuth_as_the_park_position()
        GoToAz(90)
        Dim Cfg As Config = OpenConfig()
        Click(Cfg, Cfg.ButtonSetParkPosition)
        ' Park must equal the dome azimuth to 2 decimals and show in the field as the same text.
        Assert.Equal(myDome.DomeAz, MySettings.Default.Def_DomeParkPosition, 2)
        Assert.Equal(CStr(MySettings.Default.Def_DomeParkPosition), Ui(Function() Cfg.Def_DomeParkPosition.Text))
        Assert.InRange(MySettings.Default.Def_DomeParkPosition, 89.0, 91.0)
    End Sub

    <Fact>
    Public Sub Rotate_range_Set_buttons_take_the_dome_azimuth_into_the_field_and_the_card()
        GoToAz(90)
        Dim Cfg As Config = OpenConfig()
        Dim Saved As String() = Ui(Function() {Cfg.Def_Rotate_Range_From.Text, Cfg.Def_Rotate_Range_To.Text})
        Try
            Click(Cfg, Cfg.Button_Def_Rotate_Range_From)
            ' Each Set button copies the azimuth into its field and into the card's rotate range.
            Assert.Equal(myDome.DomeAz, CDbl(Ui(Function() Cfg.Def_Rotate_Range_From.Text)), 2)
            Assert.Equal(myDome.DomeAz, CDbl(myDome.card.Rotate_Range_From), 2)
            Click(Cfg, Cfg.Button_Def_Rotate_Range_To)
            Assert.Equal(myDome.DomeAz, CDbl(Ui(Function() Cfg.Def_Rotate_Range_To.Text)), 2)
            Assert.Equal(myDome.DomeAz, CDbl(myDome.card.Rotate_Range_To), 2)
            Assert.InRange(myDome.DomeAz, 89.0, 91.0)
        Finally
            ' Closing hands the fields to the card.
            Ui(Sub()
                   Cfg.Def_Rotate_Range_From.Text = Saved(0)
                   Cfg.Def_Rotate_Range_To.Text = Saved(1)
               End Sub)
            CloseConfig()
        End Try
    End Sub

    <Fact>
    Public Sub Calibrate_Dome_Encoder_closes_Config_and_starts_the_calibration()
        Dim Cfg As Config = OpenConfig()
        Click(Cfg, Cfg.ButtonCalibrate)
        ' The button closes Config itself before the calibration starts.
        WaitFor(Function() myDome.ConfigForm Is Nothing, 10)
        ' The calibration, taken from the queue, first asks; Cancel ends it there.
        Answer("Do you want start dome calibration?", "Cancel", 30)
        ' After Cancel the queue must be empty and both DomeAction and Mode back to DomeDoNothing.
        WaitFor(Function() myDome.DomeAction_List.Count = 0 AndAlso myDome.DomeAction = CardIo.TAction.DomeDoNothing AndAlso myDome.Mode = CardIo.TAction.DomeDoNothing, 30)
    End Sub

    <Fact>
    Public Sub Calibrate_Motor_Inertia_closes_Config_and_starts_the_inertia_calibration()
        Dim Precision As Integer = myDome.DomePositionComparePrecision
        Dim Cfg As Config = OpenConfig()
        Click(Cfg, Cfg.Button_Calibrate_Engine)
        WaitFor(Function() myDome.ConfigForm Is Nothing, 10)
        ' Mode is set when the button queues the calibration, before the worker takes it.
        Assert.Equal(CardIo.TAction.Dome_Calibrate_Motor_Inertia, myDome.Mode)
        ' The worker takes it from the queue; Stop ends it.
        WaitFor(Function() myDome.DomeAction_List.Count = 0 AndAlso myDome.DomeAction <> CardIo.TAction.DomeDoNothing, 30)
        ' Stop is clicked up to five times, 3 s apart, until the action, mode and slewing have all
        ' ended.
        For i As Integer = 1 To 5
            Ui(Sub() Main.ButtonDomeStop.PerformClick())
            Threading.Thread.Sleep(3000)
            If myDome.DomeAction = CardIo.TAction.DomeDoNothing AndAlso myDome.Mode = CardIo.TAction.DomeDoNothing AndAlso Not myDome.Slewing() Then Exit For
        Next
        WaitFor(Function() myDome.DomeAction = CardIo.TAction.DomeDoNothing AndAlso myDome.Mode = CardIo.TAction.DomeDoNothing AndAlso Not myDome.Slewing(), 30)
        ' A calibration stopped half way keeps its loose compare precision of 50.
        myDome.DomePositionComparePrecision = Precision
    End Sub

    <Fact>
    Public Sub Weather_data_file_picker_puts_the_chosen_file_into_the_field()
        Dim Picked As String = Path.GetTempFileName()
        Try
            Dim Cfg As Config = OpenConfig()
            ' The button opens a modal dialog, so its click is started and only waited on after
            ' the dialog is answered.
            Dim Ended As Action(Of Double) = StartClick(Cfg, Cfg.Button_Select_Current_Wether_FileName)
            Dim Dialog As Form = Nothing
            WaitFor(Function()
                        ' The dialog's window is taken from the private field "form" of the
                        ' FileDialog in use; the wait lasts until that window is visible.
                        Dialog = CType(GetType(FileDialog).GetField("form", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Cfg.OpenFileDialog1), Form)
                        Return Dialog IsNot Nothing AndAlso Ui(Function() Dialog.Visible)
                    End Function, 10)
            Ui(Sub()
                   ' The file name is typed into the dialog's private combo box and its open
                   ' button is pressed, as a user would.
                   DialogField(Of ComboBox)(Cfg.OpenFileDialog1, "fileNameComboBox").Text = Picked
                   DialogField(Of Button)(Cfg.OpenFileDialog1, "openSaveButton").PerformClick()
               End Sub)
            ' The click must end within 10 s once the dialog has closed.
            Ended(10)
            Assert.Equal(Picked, Ui(Function() Cfg.Def_Weather_CurrentData_FileName.Text))
        Finally
            File.Delete(Picked)
        End Try
    End Sub

    <Fact>
    Public Sub View_buttons_show_the_program_log_the_ASCOM_log_and_the_map_point_file_through_notepad()
        Dim MapFile As String = Path.GetTempFileName()
        File.WriteAllText(MapFile, "ConfigTests map point")
        Try
            Dim Cfg As Config = OpenConfig()
            ' Both log names come from the driver's own name lookup, with the defaults it uses
            ' when no name is set.
            Dim ProgramLog As String = CStr(myDome.log.GetLogFileName(MySettings.Default.Def_Log_FileName, myDome.DefaultProgramLogFileName))
            Dim AscomLog As String = CStr(myDome.log.GetLogFileName(MySettings.Default.Def_Log_FileName_ASCOM, myDome.DefaultProgramLogASCOMFileName))
            Dim Shown As String = StandInOutput(Sub() Click(Cfg, Cfg.Button_ViewLog), "notepad.exe " & ProgramLog)
            ' The path is read with forward slashes on this file system. Notepad's output must
            ' contain the log's first non-blank line.
            Assert.Contains(File.ReadAllLines(ProgramLog.Replace("\", "/")).First(Function(l) l.Trim() <> ""), Shown)
            Shown = StandInOutput(Sub() Click(Cfg, Cfg.Button_ViewLog_ASCOM), "notepad.exe " & AscomLog)
            Ui(Sub() Cfg.Def_MapPoint_FileName.Text = MapFile)
            Shown = StandInOutput(Sub() Click(Cfg, Cfg.Button_View_MapPoint_File), "ConfigTests map point")
            ' The map file's path must appear in the notepad command that was shown.
            Assert.Contains("notepad.exe " & MapFile, Shown)
        Finally
            File.Delete(MapFile)
        End Try
    End Sub

    <Fact>
    Public Sub Heat_presets_set_the_thermostats_and_rename_the_heater_relays_and_Disable_undoes_them()
        Dim Outputs As CardIo.TOutRole() = {CardIo.TOutRole.Rel2, CardIo.TOutRole.Shutter_2_Open, CardIo.TOutRole.Shutter_2_Close}
        ' The current names of the three heater outputs are kept, since the presets rename them in
        ' the card.
        Dim Names As String() = Outputs.Select(Function(o) myDome.card.OutputName(o)).ToArray()
        Dim Cfg As Config = OpenConfig()
        Try
            Click(Cfg, Cfg.Button_Heat_Card_2_0_Preset)
            Assert.Equal({"none", "Rel_Shutter_2_Close", "Rel2", "Lower", "20", "Heat DM", "Heat SM"},
                         Ui(Function() {Cfg.Def_Temp_In_ActiveRelay1.Text, Cfg.Def_Temp_Out_ActiveRelay1.Text, Cfg.Def_Temp_Out_ActiveRelay2.Text, Cfg.Def_Temp_Out_Active_If_Biger_Lower.Text,
                                        Cfg.Def_Temp_Out_Treshold.Text, Cfg.Def_Relays_Name_10.Text, Cfg.Def_Relays_Name_14.Text}))
            ' The preset renames relay 10 on the main window at once.
            Assert.Equal("Heat DM", Ui(Function() Main.Label_Relay10.Text))

            Click(Cfg, Cfg.Button_Heat_Card_2_1_Preset)
            Assert.Equal({"Rel_Shutter_2_Open", "Lower", "20", "Heat SB"},
                         Ui(Function() {Cfg.Def_Temp_In_ActiveRelay1.Text, Cfg.Def_Temp_In_Active_If_Biger_Lower.Text, Cfg.Def_Temp_In_Treshold.Text, Cfg.Def_Relays_Name_13.Text}))
            ' The 2.1 preset's name also reaches the card's output names.
            Assert.Equal("Heat SB", myDome.card.OutputName(CardIo.TOutRole.Shutter_2_Open))

            Click(Cfg, Cfg.Button_Heat_Disable)
            ' Disable turns every relay back to "none", the modes to "None" and the relay names to
            ' their defaults.
            Assert.Equal({"none", "none", "None", "None", "REL2", "Shutter 2 Open", "Shutter 2 Close"},
                         Ui(Function() {Cfg.Def_Temp_In_ActiveRelay1.Text, Cfg.Def_Temp_Out_ActiveRelay1.Text, Cfg.Def_Temp_Out_Active_If_Biger_Lower.Text, Cfg.Def_Temp_CloudSensor_Active_If_Biger_Lower.Text,
                                        Cfg.Def_Relays_Name_10.Text, Cfg.Def_Relays_Name_13.Text, Cfg.Def_Relays_Name_14.Text}))
            Assert.Equal("REL2", Ui(Function() Main.Label_Relay10.Text))
        Finally
            ' The old output names are written back to the card and the main window labels are
            ' rebuilt from them.
            For i As Integer = 0 To Outputs.Length - 1
                myDome.card.OutputName(Outputs(i)) = Names(i)
            Next
            Ui(Sub() myDome.SetLabelsName())
        End Try
    End Sub

    <Fact>
    Public Sub Site_Info_goes_into_the_telescope_and_comes_back_from_it()
        Dim SavedSite As Double() = {Scope.SiteLatitude, Scope.SiteLongitude, Scope.SiteElevation}
        ' The simulator telescope is selected before Config sends or reads the site.
        Dim SavedScope As String = ChooseScope("ASCOM.Simulator.Telescope")
        Try
            Dim Cfg As Config = OpenConfig()
            Ui(Sub()
                   Cfg.Def_Site_Latitude_Direction.Text = "S"
                   Cfg.Def_Site_Latitude_Degrees.Text = "33"
                   Cfg.Def_Site_Latitude_Minutes.Text = "30"
                   Cfg.Def_Site_Latitude_Seconds.Text = "0"
                   Cfg.Def_Site_Longitude_Direction.Text = "E"
                   Cfg.Def_Site_Longitude_Degrees.Text = "151"
                   Cfg.Def_Site_Longitude_Minutes.Text = "15"
                   Cfg.Def_Site_Longitude_Seconds.Text = "0"
                   Cfg.Def_Site_Elevation.Text = "40"
               End Sub)
            Click(Cfg, Cfg.Button_Set_Site_Info_Into_Scope)
            ' S 33° 30' 0" becomes -33.5 and E 151° 15' 0" becomes 151.25.
            Assert.Equal({-33.5, 151.25, 40.0}, {Scope.SiteLatitude, Scope.SiteLongitude, Scope.SiteElevation})

            Scope.SiteLatitude = 48.5
            Scope.SiteLongitude = -3.25
            Scope.SiteElevation = 100
            Click(Cfg, Cfg.Button_Get_Site_Info_From_Scope)
            Assert.Equal({"N", "48", "30", "W", "3", "15", "100"}, Ui(Function() {Cfg.Def_Site_Latitude_Direction.Text, Cfg.Def_Site_Latitude_Degrees.Text, Cfg.Def_Site_Latitude_Minutes.Text,
                                                                               Cfg.Def_Site_Longitude_Direction.Text, Cfg.Def_Site_Longitude_Degrees.Text, Cfg.Def_Site_Longitude_Minutes.Text, Cfg.Def_Site_Elevation.Text}))
            Assert.Equal(0, CDbl(Ui(Function() Cfg.Def_Site_Latitude_Seconds.Text)), 3)
        Finally
            Scope.SiteLatitude = SavedSite(0)
            Scope.SiteLongitude = SavedSite(1)
            Scope.SiteElevation = SavedSite(2)
            ' The telescope selected before the test is put back in the profile.
            ChooseScope(SavedScope)
        End Try
    End Sub

    <Fact>
    Public Sub Get_Current_Position_and_Set_Time_work_on_the_connected_telescope()
        Dim SavedScope As String = ChooseScope("ASCOM.Simulator.Telescope")
        Try
            Scope.Unpark()
            Scope.Tracking = False
            ' ASCOM takes azimuth then altitude, so the telescope stands at azimuth 75 and
            ' altitude 30.
            Scope.SlewToAltAz(75, 30)
            Ui(Sub()
                   ' The tab that holds the connect button is shown before it is clicked.
                   Main.TabControl1.SelectedTab = Main.TabControl1.TabPages.Cast(Of TabPage).First(Function(t) t.Contains(Main.ButtonTelescopeConnect))
                   Main.ButtonTelescopeConnect.PerformClick()
               End Sub)
            ' Connected once the driver's telescope reports an altitude within 0.01 of 30.
            WaitFor(Function() myDome.Global_Telescope IsNot Nothing AndAlso myDome.Global_Telescope.Connect AndAlso Math.Abs(myDome.Global_Telescope.Alt - 30) < 0.01, 30)

            Dim Cfg As Config = OpenConfig()
            Click(Cfg, Cfg.ButtonGetCurrentPosition)
            Assert.Equal({75.0, 30.0}, {Math.Round(CDbl(Ui(Function() Cfg.Def_TelescopeAtPark_Az.Text)), 3), Math.Round(CDbl(Ui(Function() Cfg.Def_TelescopeAtPark_Alt.Text)), 3)})
            Assert.Equal(30.0, MySettings.Default.Def_TelescopeAtPark_Alt, 3)

            ' The telescope clock is moved 2 h ahead; Set Time must bring it within 5 s of UTC.
            Scope.UTCDate = Date.UtcNow.AddHours(2)
            Click(Cfg, Cfg.Button_SetTime)
            Assert.InRange((Scope.UTCDate - Date.UtcNow).TotalSeconds, -5.0, 5.0)
            CloseConfig()
        Finally
            ' The telescope is disconnected if still connected, and the wait lasts until its
            ' action queue is empty.
            If myDome.Global_Telescope IsNot Nothing Then Ui(Sub() Main.ButtonTelescopeConnect.PerformClick())
            WaitFor(Function() myDome.Global_Telescope Is Nothing AndAlso myDome.Telescope_Action_List.Count = 0, 60)
            Scope.Park()
            ChooseScope(SavedScope)
        End Try
    End Sub

#End Region

#Region "Rules"
    <Fact>
    Public Sub Profile_round_trip_gives_each_setting_back_with_its_type()
        With MySettings.Default
            .Def_Weather_CurrentData_FileName = "round trip.txt"
            .Def_DomeRadius = 2750
            ' A value above the Integer range shows that a Long survives the profile.
            .Def_Dome_Counter_Az = 12345678901
            .Def_Site_Latitude_Degrees = 50.25
            .Def_Use_Two_Shutters = True
        End With
        ProfileSave()
        With MySettings.Default
            ' The settings are spoiled so only the profile load can bring the saved values back.
            .Def_Weather_CurrentData_FileName = ""
            .Def_DomeRadius = 1
            .Def_Dome_Counter_Az = 1
            .Def_Site_Latitude_Degrees = 1
            .Def_Use_Two_Shutters = False
        End With
        Ui(Sub() Config_Read_Write_to_Registry(myDome.DomeProfile, myDome.csDriverID, myDome.csDriverDescription, myDome.TReadWriteSelector.selLoad))
        With MySettings.Default
            Assert.Equal("round trip.txt", .Def_Weather_CurrentData_FileName)
            Assert.Equal(2750, .Def_DomeRadius)
            Assert.Equal(12345678901L, .Def_Dome_Counter_Az)
            Assert.Equal(50.25, .Def_Site_Latitude_Degrees)
            Assert.True(.Def_Use_Two_Shutters)
        End With
    End Sub

    <Fact>
    Public Sub Restore_defaults_gives_each_card_its_roles_and_the_count_of_the_typed_radius()
        ' Card, relay roles of rotation CCW and scope, counts per turn for a typed radius of 2000.
        Dim Expected As New Dictionary(Of CardIo.TCardTypes, String()) From {
            {CardIo.TCardTypes.stMiveViaUSBCard_Simulator, {"2", "8", "360"}},
            {CardIo.TCardTypes.stMiveViaUSBCard_v09, {"2", "5", "4627"}},
            {CardIo.TCardTypes.stMiveViaUSBCard_v10, {"2", "5", "4627"}},
            {CardIo.TCardTypes.stMiveViaUSBCard_v11, {"2", "5", "4627"}},
            {CardIo.TCardTypes.stMiveViaUSBCard_v12, {"2", "5", "4627"}},
            {CardIo.TCardTypes.stMiveViaUSBCard_v20, {"1", "8", "4627"}},
            {CardIo.TCardTypes.stMiveViaUSBCard_v201, {"1", "8", "4627"}},
            {CardIo.TCardTypes.stMiveViaUSBCard_v21, {"1", "8", "4627"}}}
        Dim Cfg As Config = OpenConfig()
        For Each Card As CardIo.TCardTypes In Expected.Keys
            Dim Shown As String() = Ui(Function()
                                           Cfg.Def_DomeRadius.Text = "2000"
                                           ' Called on the window thread for each card in turn,
                                           ' with the typed radius set again each time.
                                           Cfg.RestoreDefaultsSettings(Card)
                                           Return {Cfg.Def_Card_Name.Text, Cfg.Def_Relays_Role_Number_01_Rotation_CCW.Text, Cfg.Def_Relays_Role_Number_05_Scope_On_Off.Text, Cfg.Def_DomeAzCounterFor360.Text}
                                       End Function)
            ' The expected array is the card's name followed by its CCW role, scope role and
            ' counts per turn.
            Assert.Equal({CardType_To_Txt(Card)}.Concat(Expected(Card)).ToArray(), Shown)
        Next
    End Sub
#End Region

#Region "Helpers"
    Private Shared Function ProfileValue(ByVal Name As String) As String
        Return Ui(Function() myDome.DomeProfile.GetValue(myDome.csDriverID, Name))
    End Function

    ''' <summary>The telescope driver Select Scope keeps in the profile.</summary>
    Private Shared Function ChooseScope(ByVal ProgId As String) As String
        ' A telescope object left by an earlier job keeps the driver it was made with: dropped first, as Disconnect does.
        If myDome.Global_Telescope IsNot Nothing Then Ui(Sub() Main.ButtonTelescopeConnect.PerformClick())
        ' No telescope object or queued telescope action may remain once the profile's telescope
        ' is changed.
        WaitFor(Function() myDome.Global_Telescope Is Nothing AndAlso myDome.Telescope_Action_List.Count = 0, 150)
        Return Ui(Function()
                      ' A new Dome profile is read and written directly; the old ProgId is
                      ' returned for the Finally block.
                      Dim p As New ASCOM.Utilities.Profile With {.DeviceType = "Dome"}
                      Dim Old As String = p.GetValue(myDome.csDriverID, "Telescope ProgId")
                      p.WriteValue(myDome.csDriverID, "Telescope ProgId", ProgId)
                      Return Old
                  End Function)
    End Function

    Private Shared Sub ProfileSave()
        ' My.Settings is written into the driver's profile as Save does.
        Ui(Sub() Config_Read_Write_to_Registry(myDome.DomeProfile, myDome.csDriverID, myDome.csDriverDescription, myDome.TReadWriteSelector.selSave))
    End Sub

    ''' <summary>Opens Config as the main window's Config button does, and gives the window.</summary>
    Private Shared Function OpenConfig() As Config
        ' The wait covers Config still closing after an earlier test.
        WaitFor(Function() Ui(Function() Main.button_Config.Enabled), 60)
        ' The click is posted so a message box it may raise does not block this thread.
        Main.BeginInvoke(New MethodInvoker(Sub() Main.button_Config.PerformClick()))
        ' The window the driver keeps in ConfigForm must exist and be visible.
        WaitFor(Function() Ui(Function() myDome.ConfigForm IsNot Nothing AndAlso myDome.ConfigForm.Visible), 30)
        Return myDome.ConfigForm
    End Function

    ''' <summary>Exit, leaving the edits unsaved.</summary>
    Private Shared Sub CloseConfig()
        Dim Cfg As Config = myDome.ConfigForm
        Ui(Sub()
               ' The update flag is cleared before Exit is clicked.
               Cfg.zn_DefUpdated = False
               Cfg.Button_Exit.PerformClick()
           End Sub)
        ' Closed once the driver has let go of ConfigForm.
        WaitFor(Function() myDome.ConfigForm Is Nothing, 10)
    End Sub

    ''' <summary>A click on a button of Config, on the page that holds it, as a user makes it.</summary>
    Private Shared Sub Click(ByVal Cfg As Config, ByVal Target As Button)
        ' The click must end within 30 s.
        StartClick(Cfg, Target)(30)
    End Sub

    ''' <summary>
    ''' Starts the click on the window's thread; the action returned waits until the click has
    ''' ended and passes on what it threw, so a message box left open fails the test.
    ''' </summary>
    Private Shared Function StartClick(ByVal Cfg As Config, ByVal Target As Button) As Action(Of Double)
        ' Both are set on the window thread and read by the waiting action on the test thread.
        Dim Ended As Boolean = False
        Dim Failure As Exception = Nothing
        Main.BeginInvoke(New MethodInvoker(Sub()
                                               Try
                                                   ShowAndClick(Cfg, Target)
                                               Catch ex As Exception
                                                   Failure = ex
                                               End Try
                                               Ended = True
                                           End Sub))
        Return Sub(Seconds As Double)
                   Dim Until As Date = Now.AddSeconds(Seconds)
                   Do Until Ended
                       ' On timeout the texts of all open message boxes are listed, showing which
                       ' question held up the click.
                       If Now > Until Then Throw New TimeoutException(Target.Name & " did not end; message boxes open: " & String.Join(" | ", Boxes().Select(Function(b) BoxText(b))))
                       Threading.Thread.Sleep(100)
                   Loop
                   ' An exception thrown inside the click is raised again on the test thread, with
                   ' the original as inner exception.
                   If Failure IsNot Nothing Then Throw New InvalidOperationException(Target.Name & " threw " & Failure.Message, Failure)
               End Sub
    End Function

    Private Shared Sub ShowAndClick(ByVal Cfg As Config, ByVal Target As Button)
        ' Walks up the parents to the tab page holding the button and selects that page before
        ' clicking.
        Dim Page As Control = Target.Parent
        Do Until Page Is Nothing OrElse TypeOf Page Is TabPage
            Page = Page.Parent
        Loop
        If Page IsNot Nothing Then Cfg.ConfigTabs.SelectedTab = CType(Page, TabPage)
        Target.PerformClick()
    End Sub

    ''' <summary>A click on a button that asks first, and the answer to its message box.</summary>
    Private Shared Sub ClickAndAnswer(ByVal Cfg As Config, ByVal Target As Button, ByVal Text As String, ByVal Button As String)
        Dim Ended As Action(Of Double) = StartClick(Cfg, Target)
        ' The question is answered while the click is still running on the window thread.
        Answer(Text, Button, 30)
        Ended(30)
    End Sub

    Private Shared Function DialogField(Of T)(ByVal Dialog As FileDialog, ByVal Name As String) As T
        ' A private field of the FileDialog, read by its name.
        Return CType(GetType(FileDialog).GetField(Name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Dialog), T)
    End Function

    ''' <summary>A dome wound more than a quarter turn is derotated.</summary>
    Private Shared Sub Unwind()
        ' Over a quarter turn of counts counts as wound: with 360 counts per turn, more than 90
        ' either way.
        If Math.Abs(myDome.DomeRotateCounter) > MySettings.Default.Def_DomeAzCounterFor360 / 4 Then
            Ui(Sub() Main.ButtonDerotate.PerformClick())
            WaitFor(Function() Idle(), 90)
        End If
    End Sub

    ''' <summary>
    ''' GoTo on the main window, waiting until the dome stands at the azimuth; a dome wound more than
    ''' a quarter turn is derotated first, so the card's derotate limit never turns it away.
    ''' </summary>
    Private Shared Sub GoToAz(ByVal Az As Double)
        Unwind()
        Ui(Sub()
               Main.CurrentDomeGoToPosition.Text = CStr(Math.Round(Az))
               Main.ButtonGoTo.PerformClick()
           End Sub)
        WaitFor(Function() Math.Abs(myDome.DomeAz - Math.Round(Az)) < 1 AndAlso Idle(), 90)
    End Sub

    ''' <summary>Hours or degrees from "[-]d:mm:ss".</summary>
    Private Declare Function Dup Lib "libc" Alias "dup" (ByVal Fd As Integer) As Integer
    ''' <summary>
    ''' The C library calls StandInOutput uses to save, redirect and restore the process's standard
    ''' output and error.
    ''' </summary>
    Private Declare Function Dup2 Lib "libc" Alias "dup2" (ByVal Fd As Integer, ByVal Fd2 As Integer) As Integer
    Private Declare Function CloseFd Lib "libc" Alias "close" (ByVal Fd As Integer) As Integer
    Private Declare Function OpenFd Lib "libc" Alias "open" (ByVal Name As String, ByVal Flags As Integer, ByVal Mode As Integer) As Integer

    ''' <summary>
    ''' Runs a click that starts a host-program stand-in with the program's output going to a file
    ''' and no display, so the stand-in writes what it shows there; gives that once it holds Expected.
    ''' </summary>
    Private Shared Function StandInOutput(ByVal Click As Action, ByVal Expected As String) As String
        Dim FileName As String = Path.GetTempFileName()
        Dim Display As String = Environment.GetEnvironmentVariable("DISPLAY")
        ' The temp file is opened with the flags and mode given here; its descriptor becomes the
        ' new output.
        Dim Fd As Integer = OpenFd(FileName, &H241, &O644)
        ' Copies of descriptors 1 and 2 are kept so the process's own output can be put back.
        Dim Out As Integer = Dup(1), Err As Integer = Dup(2)
        Try
            ' With DISPLAY cleared and descriptors 1 and 2 aimed at the file, what the clicked
            ' program prints lands in the file.
            Environment.SetEnvironmentVariable("DISPLAY", Nothing)
            Dup2(Fd, 1)
            Dup2(Fd, 2)
            Click()
            Dim Text As String = ""
            ' The file is read again until it holds Expected or 10 s pass.
            WaitFor(Function()
                        Text = File.ReadAllText(FileName)
                        Return Text.Contains(Expected)
                    End Function, 10)
            Return Text
        Finally
            ' Outputs are restored before the saved copies and the file are closed, then DISPLAY
            ' is put back and the file deleted.
            Dup2(Out, 1)
            Dup2(Err, 2)
            CloseFd(Out)
            CloseFd(Err)
            CloseFd(Fd)
            Environment.SetEnvironmentVariable("DISPLAY", Display)
            File.Delete(FileName)
        End Try
    End Function
#End Region

    <Fact>
    Public Sub Weather_Display_is_picked_from_the_station_list_and_saved()
        Dim Cfg As Config = OpenConfig()
        ' The station type is picked by its list text, not by a fixed index.
        Ui(Sub() Cfg.Def_Weather_StationType.SelectedIndex = Cfg.Def_Weather_StationType.Items.IndexOf("Weather Display"))
        ClickAndAnswer(Cfg, Cfg.ButtonSaveSettings, "Do You want Save Settings?", "OK")
        Assert.Equal("Weather Display", MySettings.Default.Def_Weather_StationType)
    End Sub

    <Fact>
    Public Sub Save_Settings_checks_the_limits_before_it_saves()
        Dim Cfg As Config = OpenConfig()
        Ui(Sub() Cfg.Def_DomeHomePosition.Text = "400")
        Dim Ended As Action(Of Double) = StartClick(Cfg, Cfg.ButtonSaveSettings)
        Answer("Do You want Save Settings?", "OK", 30)
        ' A home position of 400 is turned down after the save question with this message, so the
        ' setting stays 0.
        Answer("HomeSensor position value must be positive", "OK", 30)
        Ended(30)
        Assert.Equal(0.0, MySettings.Default.Def_DomeHomePosition)
    End Sub

    <Fact>
    Public Sub Daily_times_typed_as_digits_are_saved_as_HH_MM_and_offsets_keep_their_sign()
        Dim Cfg As Config = OpenConfig()
        Ui(Sub()
               Cfg.Def_Daily_Start_On_Time_Offset.Text = "2350"
               Cfg.Def_Daily_Start_On_Object_Rise_Offset.Text = "-01:30"
           End Sub)
        ClickAndAnswer(Cfg, Cfg.ButtonSaveSettings, "Do You want Save Settings?", "OK")
        ' "2350" is stored as "23:50", and an offset typed as "-01:30" keeps its sign.
        Assert.Equal("23:50", MySettings.Default.Def_Daily_Start_On_Time_Offset)
        Assert.Equal("-01:30", MySettings.Default.Def_Daily_Start_On_Object_Rise_Offset)
    End Sub

End Class
