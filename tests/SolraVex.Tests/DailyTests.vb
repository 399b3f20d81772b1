Imports ASCOM.SolraVex.My
Imports ASCOM.SolraVex.CardIo
Imports ASCOM.SolraVex.Dome_TopLevel_Command

''' <summary>
''' Daily operations: Daily_Start and Daily_Finish at a time or at the Sun's rise and set plus
''' an offset on the enabled weekdays, the script of each minute, the telescope slew to the Sun, and the rise and set
''' the Config window shows for Tallinn. The daily run saves the settings and the profile, so each test puts both back.
''' </summary>
Public Class DailyTests
    Implements IDisposable

    Private ReadOnly Saved As Dictionary(Of String, Object())
    Private ReadOnly Scripts As String = IO.Path.Combine(My.Computer.FileSystem.CurrentDirectory, "Scripts")
    Private ReadOnly Written As New List(Of String)

    Public Sub New()
        Dim Started As MiveViaMain = Main

        Saved = KeepSettings()
        Dim s = MySettings.Default
        ' The site stays as it is: the daily run works out the Sun for it once a day. The scripts folder is a full
        ' path, as Mono maps the backslash the driver adds only in a full path.
        s.Def_Daily_Object_Selector = "SUN"
        s.Def_Script_Directory = Scripts
        s.Def_Daily_Start_Script_Was_Rised = False : s.Def_Daily_Finish_Script_Was_Rised = False
        s.Def_Daily_Start_On_Time = False : s.Def_Daily_Start_On_Object_Rise = False : s.Def_Daily_Telescope_Slew_To_Object = False
        s.Def_Daily_Finish_On_Time = False : s.Def_Daily_Finish_On_Object_Set = False
        For Each d In [Enum].GetNames(GetType(DayOfWeek))
            s("Def_Daily_Day_" & d) = True
        Next
        IO.Directory.CreateDirectory(Scripts)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        MySettings.Default.Def_Daily_Activate_Daily_Scripts = False
        For Each f In Written
            IO.File.Delete(f)
        Next
        ' The telescope is let go through its queue, once the slew queued to it is over, as its Disconnect button does.
        WaitFor(Function() myDome.Telescope_Action_List.Count = 0 AndAlso myDome.Telescope_Action_Command = myDome.Telescope_Cmd.DoNothing, 150)
        Ui(Sub()
               RestoreSettings(Saved)
               If myDome.Global_Telescope IsNot Nothing Then Telescope_Action_List_Add_Command(myDome.Telescope_Cmd.Disconnect, 0, 0, 0, 0, "")
               For Each a In {TAction.Relay_Light_Off, TAction.Relay_Fan_Off, TAction.Relay_CCD_Off}
                   DomeAction_List_Add_Command(a, "0", "0", "")
               Next
           End Sub)
        WaitFor(Function() myDome.card.LightOnOff = CheckState.Unchecked And myDome.card.FanOnOff = CheckState.Unchecked And myDome.card.CCDOnOff = CheckState.Unchecked AndAlso
                    myDome.Global_Telescope Is Nothing AndAlso myDome.Telescope_Action_List.Count = 0, 30)
    End Sub

    Private Sub Script(ByVal Name As String, ByVal Relay As String)
        Dim f As String = IO.Path.Combine(Scripts, Name & ".txt")
        IO.File.WriteAllText(f, "RELAY " & Relay & " ON" & vbCrLf)
        Written.Add(f)
    End Sub

    ''' <summary>Hours as the signed "HH:mm" of the offset settings.</summary>
    Private Shared Function Offset(ByVal Hours As Double) As String
        Dim m As Integer = CInt(Math.Floor(Math.Abs(Hours) * 60))
        Return If(Hours < 0, "-", "+") & (m \ 60).ToString("00") & ":" & (m Mod 60).ToString("00")
    End Function

    Private Shared Function Sun() As Planet_Struct
        Dim p As Planet_Struct = Get_Planet("SUN")
        Calculate_Current_Sun_Moon_Position(p, Now)
        Return p
    End Function

    Private Shared ReadOnly Property NowHours As Double
        Get
            Return Now.TimeOfDay.TotalHours
        End Get
    End Property

    ''' <summary>Sunrise and sunset in UT hours from the NOAA solar calculator's formulas (the upper limb at -0.833°).</summary>
    Private Shared Function NoaaRiseSet(ByVal Day As Date, ByVal Lat As Double, ByVal Lon As Double) As Double()
        Dim r As Double = Math.PI / 180
        Dim t As Double = (Day.Date.ToOADate() + 2415018.5 + 0.5 - 2451545.0) / 36525.0
        Dim L0 As Double = (280.46646 + t * (36000.76983 + t * 0.0003032)) Mod 360
        Dim M As Double = 357.52911 + t * (35999.05029 - 0.0001537 * t)
        Dim e As Double = 0.016708634 - t * (0.000042037 + 0.0000001267 * t)
        Dim C As Double = Math.Sin(M * r) * (1.914602 - t * (0.004817 + 0.000014 * t)) + Math.Sin(2 * M * r) * (0.019993 - 0.000101 * t) + Math.Sin(3 * M * r) * 0.000289
        Dim Omega As Double = 125.04 - 1934.136 * t
        Dim Lambda As Double = L0 + C - 0.00569 - 0.00478 * Math.Sin(Omega * r)
        Dim Eps As Double = 23 + (26 + (21.448 - t * (46.815 + t * (0.00059 - t * 0.001813))) / 60) / 60 + 0.00256 * Math.Cos(Omega * r)
        Dim Decl As Double = Math.Asin(Math.Sin(Eps * r) * Math.Sin(Lambda * r))
        Dim y As Double = Math.Tan(Eps * r / 2) ^ 2
        Dim EqTime As Double = 4 / r * (y * Math.Sin(2 * L0 * r) - 2 * e * Math.Sin(M * r) + 4 * e * y * Math.Sin(M * r) * Math.Cos(2 * L0 * r) - 0.5 * y * y * Math.Sin(4 * L0 * r) - 1.25 * e * e * Math.Sin(2 * M * r))
        Dim Ha As Double = Math.Acos(Math.Cos(90.833 * r) / (Math.Cos(Lat * r) * Math.Cos(Decl)) - Math.Tan(Lat * r) * Math.Tan(Decl)) / r
        Dim Noon As Double = 720 - 4 * Lon - EqTime
        Return {(Noon - 4 * Ha) / 60, (Noon + 4 * Ha) / 60}
    End Function

    <Fact>
    Public Sub Daily_start_at_its_time_runs_Daily_Start_and_a_finish_before_it_waits_for_the_next_morning()
        Dim s = MySettings.Default
        Script("Daily_Start", "Light")
        Script("Daily_Finish", "Fan")
        s.Def_Daily_Start_On_Time = True : s.Def_Daily_Start_On_Time_Offset = Format(Now, "HH:mm")
        ' An overnight session: the finish time of day lies before the start.
        s.Def_Daily_Finish_On_Time = True : s.Def_Daily_Finish_On_Time_Offset = "00:00"
        s.Def_Daily_Activate_Daily_Scripts = True
        WaitFor(Function() myDome.card.LightOnOff = CheckState.Checked, 20)
        Assert.True(s.Def_Daily_Start_Script_Was_Rised)
        Threading.Thread.Sleep(3000)
        Assert.False(s.Def_Daily_Finish_Script_Was_Rised)
    End Sub

    <Fact>
    Public Sub Daily_finish_at_its_time_runs_Daily_Finish()
        Dim s = MySettings.Default
        Script("Daily_Finish", "Fan")
        s.Def_Daily_Start_Script_Was_Rised = True
        s.Def_Daily_Finish_On_Time = True : s.Def_Daily_Finish_On_Time_Offset = Format(Now, "HH:mm")
        s.Def_Daily_Activate_Daily_Scripts = True
        WaitFor(Function() myDome.card.FanOnOff = CheckState.Checked, 20)
        Assert.True(s.Def_Daily_Finish_Script_Was_Rised)
    End Sub

    <Fact>
    Public Sub Each_minute_runs_the_script_named_for_it()
        Script(Format(Now, "HH_mm"), "CCD")
        Script(Format(Now.AddMinutes(1), "HH_mm"), "CCD")
        MySettings.Default.Def_Daily_Activate_Daily_Scripts = True
        ' A minute already passed over is not run again, so this may take until the next minute.
        WaitFor(Function() myDome.card.CCDOnOff = CheckState.Checked, 70)
    End Sub

    <Fact>
    Public Sub Daily_start_slews_the_telescope_to_the_Sun()
        Dim s = MySettings.Default
        ' The telescope driver the Chooser would have picked.
        Dim Profile As New ASCOM.Utilities.Profile With {.DeviceType = "Dome"}
        Dim Chosen As String = Profile.GetValue(myDome.csDriverID, "Telescope ProgId")
        Profile.WriteValue(myDome.csDriverID, "Telescope ProgId", "ASCOM.Simulator.Telescope")
        Try
            s.Def_Daily_Telescope_Slew_To_Object = True
            s.Def_Daily_Start_On_Time = True : s.Def_Daily_Start_On_Time_Offset = Format(Now, "HH:mm")
            s.Def_Daily_Activate_Daily_Scripts = True
            Dim Target As Planet_Struct = Sun()
            WaitFor(Function() myDome.Global_Telescope IsNot Nothing AndAlso Math.Abs(myDome.Global_Telescope.Ra - Target.Ra) < 0.01 AndAlso Math.Abs(myDome.Global_Telescope.Dec - Target.Dec) < 0.1, 30)
        Finally
            Profile.WriteValue(myDome.csDriverID, "Telescope ProgId", Chosen)
        End Try
    End Sub

    <Fact>
    Public Sub Sun_rise_and_set_shown_in_Config_match_the_site()
        ' Tallinn, 59°26'13" N, 24°44'42" E.
        Dim s = MySettings.Default
        s.Def_Site_Latitude_Degrees = 59 : s.Def_Site_Latitude_Minutes = 26 : s.Def_Site_Latitude_Seconds = 13 : s.Def_Site_Latitude_Direction = "N"
        s.Def_Site_Longitude_Degrees = 24 : s.Def_Site_Longitude_Minutes = 44 : s.Def_Site_Longitude_Seconds = 42 : s.Def_Site_Longitude_Direction = "E"
        WaitFor(Function() Ui(Function() Main.button_Config.Enabled), 60)
        Main.BeginInvoke(New MethodInvoker(Sub() Main.button_Config.PerformClick()))
        WaitFor(Function() Ui(Function() myDome.ConfigForm IsNot Nothing AndAlso myDome.ConfigForm.Visible), 30)
        Dim Cfg As Config = myDome.ConfigForm
        Dim Shown As String() = Ui(Function()
                                       Cfg.Def_Daily_Object_Selector.SelectedItem = "MOON"
                                       Cfg.Def_Daily_Object_Selector.SelectedItem = "SUN"
                                       Dim r = {Cfg.Planet_Rise_Label.Text, Cfg.Planet_Set_Label.Text}
                                       Cfg.zn_DefUpdated = False
                                       Cfg.Button_Exit.PerformClick()
                                       Return r
                                   End Function)
        WaitFor(Function() myDome.ConfigForm Is Nothing, 10)
        Dim Zone As Double = TimeZoneInfo.Local.GetUtcOffset(Now).TotalHours
        Dim Expected = NoaaRiseSet(Now, 59 + 26 / 60 + 13 / 3600, 24 + 44 / 60 + 42 / 3600)
        For i = 0 To 1
            Assert.InRange(TimeSpan.Parse(Shown(i)).TotalHours, Expected(i) + Zone - 2 / 60, Expected(i) + Zone + 2 / 60)
        Next
    End Sub

    <Fact>
    Public Sub Start_waits_for_the_rise_plus_its_offset_on_an_enabled_weekday()
        Dim s = MySettings.Default
        Script("Daily_Start", "Light")
        Dim Rise As Double = Sun().Rise_Time
        s.Def_Daily_Start_On_Object_Rise = True
        ' Ten minutes ahead: nothing yet.
        s.Def_Daily_Start_On_Object_Rise_Offset = Offset(NowHours - Rise + 10 / 60)
        s.Def_Daily_Activate_Daily_Scripts = True
        Threading.Thread.Sleep(2000)
        Assert.False(s.Def_Daily_Start_Script_Was_Rised)
        ' Passed, but not on a weekday that is ticked.
        s.Def_Daily_Start_On_Object_Rise_Offset = Offset(NowHours - Rise - 2 / 60)
        Dim Today As String = "Def_Daily_Day_" & Now.DayOfWeek.ToString
        s(Today) = False
        Threading.Thread.Sleep(2000)
        Assert.False(s.Def_Daily_Start_Script_Was_Rised)
        s(Today) = True
        WaitFor(Function() myDome.card.LightOnOff = CheckState.Checked, 20)
    End Sub

    <Fact>
    Public Sub Finish_comes_at_the_set_plus_its_offset()
        Dim s = MySettings.Default
        Script("Daily_Finish", "Fan")
        Dim SetTime As Double = Sun().Set_Time
        s.Def_Daily_Start_Script_Was_Rised = True
        s.Def_Daily_Finish_On_Object_Set = True
        s.Def_Daily_Finish_On_Object_Set_Offset = Offset(NowHours - SetTime + 10 / 60)
        s.Def_Daily_Activate_Daily_Scripts = True
        Threading.Thread.Sleep(2000)
        Assert.False(s.Def_Daily_Finish_Script_Was_Rised)
        s.Def_Daily_Finish_On_Object_Set_Offset = Offset(NowHours - SetTime - 2 / 60)
        WaitFor(Function() myDome.card.FanOnOff = CheckState.Checked, 20)
    End Sub

    <Fact>
    Public Sub Start_follows_the_object_selected_after_the_day_began()
        Dim s = MySettings.Default
        Script("Daily_Start", "Light")
        ' The day's object is worked out on the Sun first; then the Moon is selected.
        s.Def_Daily_Activate_Daily_Scripts = True
        Threading.Thread.Sleep(2000)
        Dim Moon As Planet_Struct = Get_Planet("MOON")
        Calculate_Current_Sun_Moon_Position(Moon, Now)
        s.Def_Daily_Object_Selector = "MOON"
        s.Def_Daily_Start_On_Object_Rise = True
        ' Ten minutes ahead of the Moon's rise plus offset: nothing yet; then passed.
        s.Def_Daily_Start_On_Object_Rise_Offset = Offset(NowHours - Moon.Rise_Time + 10 / 60)
        Threading.Thread.Sleep(2000)
        Assert.False(s.Def_Daily_Start_Script_Was_Rised)
        s.Def_Daily_Start_On_Object_Rise_Offset = Offset(NowHours - Moon.Rise_Time - 2 / 60)
        WaitFor(Function() myDome.card.LightOnOff = CheckState.Checked, 20)
    End Sub

End Class
