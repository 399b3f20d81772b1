' Tests the Weather reader by pointing it at sample files from Data/Weather, at a local HTTP
' server and at the ASCOM simulator hub, then comparing the text it produces and the main window's
' labels. Every test sets its station, cloud-sensor and SQM sources through WithSources, whose
' Finally always resets all three to None with empty file names, so no test leaves a source behind
' for the next. Readers that build a dated file name get a temporary folder from DatedCopy.
' Readings for the hub are written into the simulator's profile by HubReadings before the read.
' Any other setting a test changes is saved first and put back in a Finally block.
Imports ASCOM.SolraVex.My

''' <summary>
''' Weather: each station, cloud-sensor and SQM source read from its sample file in Data/Weather, the weather
''' tab and the main window's labels, the wind average and classes, the condition and Allow Open Shutter.
''' </summary>
Public Class WeatherTests

    ''' <summary>Sets the sources, runs the action on the window's thread, then puts every source back to None.</summary>
    Private Shared Function WithSources(Of T)(ByVal Station As String, ByVal StationFile As String, ByVal Cloud As String, ByVal CloudFile As String,
                                             ByVal Sqm As String, ByVal SqmFile As String, ByVal Read As Func(Of T)) As T
        Dim s = MySettings.Default
        ' The interval is saved here because the Finally block restores it, while the source
        ' settings are not saved and always go back to None and empty names.
        Dim Interval As Integer = s.Def_Internal_Sensors_Read_Interval
        Try
            s.Def_Internal_Sensors_Read_Interval = 100000
            ' The inputs are set before any source is assigned, and the read happens only after
            ' all six source settings are written, so Read sees the complete configuration.
            Ui(Sub() CardInputsDry())
            s.Def_Weather_StationType = Station : s.Def_Weather_CurrentData_FileName = StationFile
            s.Def_Weather_CloudSensor_Type = Cloud : s.Def_Weather_Current_Sky_Condition_Log_Filename = CloudFile
            s.Def_Weather_SQM_Type = Sqm : s.Def_Weather_SQM_Status_FileName = SqmFile
            Return Ui(Read)
        Finally
            ' These are reset to fixed defaults rather than to their previous values, so a test
            ' that needs a source must always pass it in again.
            s.Def_Weather_StationType = "None" : s.Def_Weather_CurrentData_FileName = ""
            s.Def_Weather_CloudSensor_Type = "None" : s.Def_Weather_Current_Sky_Condition_Log_Filename = ""
            s.Def_Weather_SQM_Type = "None" : s.Def_Weather_SQM_Status_FileName = ""
            s.Def_Internal_Sensors_Read_Interval = Interval
        End Try
    End Function

    ''' <summary>
    ''' Joins eleven fields with " | " in the order the expected strings use, starting with the data
    ''' timestamp; reordering them breaks every expected station string below.
    ''' </summary>
    Private Shared Function StationShown(ByVal w As Weather) As String
        Return String.Join(" | ", {w.WeatherStationData_Txt, w.HW_WindSpeed_Average_txt, w.HW_Wind_Direction_Txt, w.HW_OutdorTemperature_Txt,
                                   w.HW_IndorTemperature_Txt, w.HW_OutDorHumidity_Txt, w.HW_InDorHumidity_Txt, w.HW_DevPoint_Txt,
                                   w.HW_PressureAbsolute_Txt, w.HW_Rain_Txt, w.RainSensorStatusTxt})
    End Function

    ''' <summary>Copies a sample into a new folder under the name the reader builds from today's date.</summary>
    Private Shared Function DatedCopy(ByVal Sample As String, ByVal DatedName As String) As String
        ' The GUID in "N" format is 32 hex digits with no hyphens, which gives each call its own
        ' folder so parallel or repeated runs never share a dated file.
        Dim Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "SolraVexWeather_" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(Folder)
        ' Only the dated copy exists in the folder, so a reader that opened the configured file
        ' name itself would find nothing; callers must delete the folder.
        IO.File.Copy(DataFile(Sample), IO.Path.Combine(Folder, DatedName))
        Return Folder
    End Function

    ''' <summary>
    ''' Each argument has the form "Name=Value" and is split at "="; only the first two pieces are
    ''' used, so a value containing another "=" would be cut short.
    ''' </summary>
    Private Shared Sub HubReadings(ByVal ParamArray NameValue() As String)
        Dim hub As New ASCOM.Simulator.ObservingConditions With {.Connected = True}
        Dim prof As New ASCOM.Utilities.Profile With {.DeviceType = "ObservingConditions"}
        For Each kv In NameValue
            ' The values go into the ASCOM Profile under the simulator's ObservingConditions
            ' ProgID, where the simulator hub keeps the readings it reports.
            prof.WriteValue("ASCOM.Simulator.ObservingConditions", kv.Split("="c)(0), kv.Split("="c)(1))
        Next
    End Sub

    <Fact>
    Public Sub Weather_tab_shows_the_values_of_the_station_file()
        Dim Shown = WithSources("Davis Vantage Pro", DataFile("DavisVantagePro.txt"), "None", "", "None", "",
                                Function()
                                    myDome.m_Weather = Nothing
                                    ' Selecting the Main tab first makes the Weather selection a
                                    ' real change, since WinForms raises no selection events when
                                    ' the tab already selected is set again.
                                    Main.TabControl1.SelectedTab = Main.TabPage_Main
                                    Main.TabControl1.SelectedTab = Main.TabPage_Weather
                                    Main.DisplayWeatherData()
                                    ' Newlines in the Allow Open Shutter label become spaces,
                                    ' which is why the expected text has two spaces after "Good
                                    ' Weather": the label has a space before its line break.
                                    Return String.Join(" | ", {Main.Label_WeatherStationData.Text, Main.Label_HW_WindSpeed.Text, Main.Label_HW_WindDirection.Text,
                                                               Main.Label_Hw_OutDor_Temp.Text, Main.Label_HW_Indor_Temp.Text, Main.Label_Hw_Outdor_Hum.Text,
                                                               Main.Label_HW_Indor_Hum.Text, Main.Label_Hw_Dew_Point.Text, Main.Label_Hw_Preassure.Text,
                                                               Main.Label_Hw_Rain.Text, Main.Label_Wind.Text, Main.Label_Allow_Open_Shutter.Text.Replace(vbCrLf, " ")})
                                End Function)
        ' 2 mph, 50 °F, 68 °F and 41 °F in the file.
        Assert.Equal("2024/06/15 22:30:00 | 3 km/h | 180° | 10 °C | 20 °C | 70 % | 45 % | 5 °C | 1013 hpa | 0 mm/h | Wind: 3 km/h | 180° | Good Weather  you can open shutter", Shown)
    End Sub

    ''' <summary>
    ''' The expected timestamps keep each source's own format, such as "2024/6/15 22:30:0" or
    ''' "15.06.2024", so a change that rewrote dates into one form would break these rows. Only the
    ''' AAG row also sets a cloud sensor, of the same type as the station.
    ''' </summary>
    <Theory>
    <InlineData("Davis Vantage Pro", "DavisVantagePro.txt", "None", "2024/06/15 22:30:00 | 3 km/h | 180° | 10 °C | 20 °C | 70 % | 45 % | 5 °C | 1013 hpa | 0 mm/h | Unknown")>
    <InlineData("Weather Display", "WeatherDisplay_lg.txt", "None", "2024/6/15 22:30 | 8 km/h | 225° | 12.5 °C | 21.5 °C | 80 % | 41 % | 9.1 °C | 1011 hpa | 0 mm/h | No Rain")>
    <InlineData("Boltwood Cloud Sensor", "Boltwood.txt", "None", "2024-06-15 22:30:00.00 | 8 km/h | 0° | 12.5 °C | 12.5 °C | 65 % | 0 % | 6.1 °C | 0 hpa | 0 mm/h | No Rain")>
    <InlineData("Cumulus", "Cumulus_realtime.txt", "None", "15/06/24 22:30:00 | 19 km/h | 90° | 12.5 °C | 21.5 °C | 72 % | 43 % | 7.33 °C | 1015 hpa | 0 mm/h | No Rain")>
    <InlineData("Davis Ventage Vue (WeatherLink)", "DavisVentageVue.txt", "None", "15/06/24 22:30 | 10 km/h | 202° | 12 °C | 21.5 °C | 70 % | 45 % | 6.7 °C | 1013 hpa | 0 mm/h | No Rain")>
    <InlineData("EasyWeather v6.2", "EasyWeather.dat", "None", "2024-06-15 22:30:00 | 9 km/h | 135° | 11 °C | 22 °C | 75 % | 40 % | 6.7 °C | 1009 hpa | 1 mm/h | Unknown")>
    <InlineData("Heavy Weather", "HeavyWeather_currdat.lst", "None", "15.06.2024 22:30:00 | 14 km/h | 292° | 9.8 °C | 21.4 °C | 68 % | 47 % | 4.1 °C | 1008 hpa | 0 mm/h | Unknown")>
    <InlineData("Sentinel Weather Station", "Sentinel.txt", "None", "2024/06/15 22:30:00 | 12 km/h | 135° | 0 °C | 0 °C | 77 % | 0 % | 5.2 °C | 0 hpa | 0 mm/h | Raining")>
    <InlineData("Sirene", "Sirene_weather.dat", "None", "15/06/2024 22:30:00 | 12 km/h | 310° | 8.7 °C | 0 °C | 82 % | 0 % | 0 °C | 1005 hpa | 0 mm/h | No Rain")>
    <InlineData("Virtual Weather Station", "VirtualWeatherStation.csv", "None", "2024/6/15 22:30:0 | 10 km/h | 200° | 12 °C | 21 °C | 66 % | 42 % | 6 °C | 1012 hpa | 0 mm/h | No Rain")>
    <InlineData("AAG CloudWatcher", "AAG_CloudWatcher.csv", "AAG CloudWatcher", "2024-06-15 22:30:00 | 6 km/h | 0° | 12.2 °C | 0 °C | 0 % | 0 % | 0 °C | 0 hpa | 2800 mm/h | Raining")>
    Public Sub Each_station_type_reads_its_file(ByVal Station As String, ByVal File As String, ByVal Cloud As String, ByVal Expected As String)
        ' A new Weather object is built inside the delegate, so each row starts with no earlier
        ' readings in its wind average.
        Dim Shown = WithSources(Station, DataFile(File), Cloud, "", "None", "",
                                Function()
                                    Dim w As New Weather
                                    w.Read_WeatherStationStatus()
                                    Return StationShown(w)
                                End Function)
        Assert.Equal(Expected, Shown)
    End Sub

    <Fact>
    Public Sub HeavyWeather_PRO_and_the_hub_read_without_a_dated_log()
        ' The PRO's INI file carries no time, and the hub no file: both are stamped with the poll time.
        Dim Pro = WithSources("HeavyWeather PRO WS 2800", DataFile("HeavyWeatherPro_currdat.lst"), "None", "", "None", "",
                              Function()
                                  Dim w As New Weather
                                  w.Read_WeatherStationStatus()
                                  ' Substring(20) drops the 19-character poll-time stamp and the
                                  ' space after it, so the result starts at "| " and doesn't
                                  ' depend on when the test runs.
                                  Return StationShown(w).Substring(20)
                              End Function)
        ' The expected text shows 2 mm/h of rain alongside the rain sensor's "Unknown", so rain
        ' rate and rain sensor status are reported as separate fields.
        Assert.Equal("| 4 km/h | 45° | 7.3 °C | 22.6 °C | 70 % | 38 % | 2.2 °C | 1021 hpa | 2 mm/h | Unknown", Pro)

        ' CloudCover 80 is expected to show as Cloudy and SkyBrightness 0 as Night in the
        ' assertion below.
        HubReadings("Temperature=9.5", "Humidity=61", "DewPoint=2.3", "Pressure=1008", "WindSpeed=5", "WindDirection=250", "RainRate=0",
                    "CloudCover=80", "SkyBrightness=0", "SkyQuality=19.8")
        Dim Hub = WithSources("ASCOM Observing Condition Hub", "", "None", "", "None", "",
                              Function()
                                  Dim w As New Weather
                                  w.Read_WeatherStationStatus()
                                  Return StationShown(w).Substring(20) & " | " & w.CloudSensorClearCloudy_Txt & " | " & w.CloudSensorDayNight_Txt
                              End Function)
        ' 5 m/s is 18 km/h.
        Assert.Equal("| 18 km/h | 250° | 9.5 °C | 0 °C | 61 % | 0 % | 2.3 °C | 1008 hpa | 0 mm/h | No Rain | Cloudy | Night", Hub)
    End Sub

    <Fact>
    Public Sub EMA_station_reads_the_log_named_for_this_month()
        ' For a run in June 2024 the dated name is "EMA_06_2024.txt"; the configured
        ' "EMA_station.txt" is never created, so the reader must take only the folder from the
        ' setting.
        Dim Folder = DatedCopy("EMA_station.txt", "EMA_" & Format(Now, "MM_yyyy") & ".txt")
        Try
            Dim Shown = WithSources("EMA", IO.Path.Combine(Folder, "EMA_station.txt"), "None", "", "None", "",
                                    Function()
                                        Dim w As New Weather
                                        w.Read_WeatherStationStatus()
                                        ' The EMA station also fills the cloud, day/night and
                                        ' switch fields, which are appended here to show that a
                                        ' single station read sets them.
                                        Return StationShown(w) & " | " & w.CloudSensorClearCloudy_Txt & " | " & w.CloudSensorDayNight_Txt & " | " & w.SwitchStatusTxt
                                    End Function)
            Assert.Equal("15/06/2024 22:30:00 | 7 km/h | 270° | 11.5 °C | 0 °C | 68 % | 0 % | 5.8 °C | 1013 hpa | 5 mm/h | No Rain | Clear | Night | Opened", Shown)
        Finally
            IO.Directory.Delete(Folder, True)
        End Try
    End Sub

    <Theory>
    <InlineData("Boltwood Cloud Sensor", "Boltwood.txt", "2024-06-15 22:30:00.00 | Clear | Night | No Rain | Opened")>
    <InlineData("AAG CloudWatcher", "AAG_CloudWatcher.csv", "2024-06-15 22:30:00 | Cloudy | Day | Raining | Closed")>
    <InlineData("Virtual Weather Station", "VirtualWeatherStation.csv", "2024/6/15 22:30:0 | Clear | Unknown | No Rain | Unknown")>
    <InlineData("Tektite", "Tektite.xml", "| Clear | Unknown | Unknown | Unknown")>
    Public Sub Each_cloud_sensor_type_reads_its_log(ByVal Cloud As String, ByVal File As String, ByVal Expected As String)
        ' The station is None here, so every field compared comes from Read_CloudSensorStatus
        ' alone.
        Dim Shown = WithSources("None", "", Cloud, DataFile(File), "None", "",
                                Function()
                                    Dim w As New Weather
                                    w.Read_CloudSensorStatus()
                                    Return String.Join(" | ", {w.CloudSensorData_Txt, w.CloudSensorClearCloudy_Txt, w.CloudSensorDayNight_Txt, w.RainSensorStatusTxt, w.SwitchStatusTxt})
                                End Function)
        ' For Tektite everything before the first separator is dropped, so only the four status
        ' fields after the data text are compared.
        If Cloud = "Tektite" Then Shown = Shown.Substring(Shown.IndexOf("|"))
        Assert.Equal(Expected, Shown)
    End Sub

    <Fact>
    Public Sub EMA_and_hub_cloud_sensors_read_without_a_file_of_their_own_name()
        Dim Folder = DatedCopy("EMA_station.txt", "EMA_" & Format(Now, "MM_yyyy") & ".txt")
        Try
            ' The cloud sensor path again names a file that doesn't exist; only the month-dated
            ' copy in the same folder can be read.
            Dim Ema = WithSources("None", "", "EMA", IO.Path.Combine(Folder, "EMA_station.txt"), "None", "",
                                  Function()
                                      Dim w As New Weather
                                      w.Read_CloudSensorStatus()
                                      Return String.Join(" | ", {w.CloudSensorData_Txt, w.CloudSensorClearCloudy_Txt, w.CloudSensorDayNight_Txt, w.RainSensorStatusTxt, w.SwitchStatusTxt})
                                  End Function)
            Assert.Equal("15/06/2024 22:30:00 | Clear | Night | No Rain | Opened", Ema)
        Finally
            IO.Directory.Delete(Folder, True)
        End Try
        ' Only four names are written, so the hub's other readings are whatever the profile
        ' already holds; only these three results are asserted: cover 5 shows Clear, brightness
        ' 120 shows Day and rain rate 1.5 shows Raining.
        HubReadings("RainRate=1.5", "CloudCover=5", "SkyBrightness=120", "WindSpeed=1")
        Dim Hub = WithSources("None", "", "ASCOM Observing Condition Hub", "", "None", "",
                              Function()
                                  Dim w As New Weather
                                  w.Read_CloudSensorStatus()
                                  Return String.Join(" | ", {w.CloudSensorClearCloudy_Txt, w.CloudSensorDayNight_Txt, w.RainSensorStatusTxt})
                              End Function)
        Assert.Equal("Clear | Day | Raining", Hub)
    End Sub

    <Fact>
    Public Sub Each_SQM_type_reads_its_value()
        ' The daily log is named like "20240615.log" for 15 June 2024, and the EMA monthly log is
        ' copied into the same folder so both dated readers can run from it.
        Dim Folder = DatedCopy("SQM_daily.log", Format(Now, "yyyyMMdd") & ".log")
        IO.File.Copy(DataFile("EMA_station.txt"), IO.Path.Combine(Folder, "EMA_" & Format(Now, "MM_yyyy") & ".txt"))
        Try
            ' Each call runs a full WithSources, so every SQM type is read with the other sources
            ' reset and with a new Weather object.
            Dim ReadSqm = Function(Type As String, File As String)
                              Return WithSources("None", "", "None", "", Type, File,
                                                 Function()
                                                     Dim w As New Weather
                                                     w.Read_SqmStatus()
                                                     Return CStr(w.HW_SQM_Val_Txt)
                                                 End Function)
                          End Function
            ' "SQM.dat" doesn't exist in the folder; 21.25mag can only come from the dated daily
            ' log beside it.
            Assert.Equal("21.25mag", ReadSqm("SQM", IO.Path.Combine(Folder, "SQM.dat")))
            Assert.Equal("21.35mag", ReadSqm("EMA", IO.Path.Combine(Folder, "EMA_station.txt")))
            ' SQM Reader 2 reads its sample file directly under its own name, with no dated copy.
            Assert.Equal("20.75mag", ReadSqm("SQM Reader 2", DataFile("SQMReader2.txt")))
            HubReadings("SkyQuality=19.8")
            ' The hub value 19.8 written just above comes back with "mag" appended and no
            ' rounding.
            Assert.Equal("19.8mag", ReadSqm("ASCOM Observing Condition Hub", ""))
        Finally
            IO.Directory.Delete(Folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub Sirene_downloads_its_data_from_a_url()
        ' The served bytes are the same as the Sirene file row in the station theory, and the
        ' expected string matches that row, so reading from a URL and from a file must give the
        ' same result.
        Using Server As New OneFileServer(IO.File.ReadAllBytes(DataFile("Sirene_weather.dat")))
            Dim Shown = WithSources("Sirene", Server.Url & "weather.dat", "None", "", "None", "",
                                    Function()
                                        Dim w As New Weather
                                        w.Read_WeatherStationStatus()
                                        Return StationShown(w)
                                    End Function)
            Assert.Equal("15/06/2024 22:30:00 | 12 km/h | 310° | 8.7 °C | 0 °C | 82 % | 0 % | 0 °C | 1005 hpa | 0 mm/h | No Rain", Shown)
        End Using
    End Sub

    <Fact>
    Public Sub All_sky_image_comes_from_a_url_or_a_file()
        ' The Main tab is selected first so that the Weather selection further down is a change
        ' and loads the sky image.
        Ui(Sub() Main.TabControl1.SelectedTab = Main.TabPage_Main)
        Dim s = MySettings.Default
        Dim Address As String = s.Def_Weather_AllSky_Camera_Ip_Address
        ' GetTempFileName creates an empty .tmp file; it is overwritten with PNG data, and the
        ' extension is not what makes the image readable here.
        Dim Png As String = IO.Path.GetTempFileName()
        ' A 7 by 5 image is served first and a 3 by 9 one is read from disk next; the sizes
        ' differ, so each assertion shows which image was actually loaded.
        Using b As New Drawing.Bitmap(7, 5)
            b.Save(Png, Drawing.Imaging.ImageFormat.Png)
        End Using
        Try
            Using Server As New OneFileServer(IO.File.ReadAllBytes(Png))
                s.Def_Weather_AllSky_Camera_Ip_Address = Server.Url & "allsky.png"
                Ui(Sub() Main.TabControl1.SelectedTab = Main.TabPage_Weather)
                ' The served URL ends in "allsky.png", but the server answers every request with
                ' the same body, whatever the path.
                Assert.Equal(New Drawing.Size(7, 5), Ui(Function() Main.PictureBox_CurrentSkyImage.Image.Size))
            End Using
            Using b As New Drawing.Bitmap(3, 9)
                b.Save(Png, Drawing.Imaging.ImageFormat.Png)
            End Using
            ' The same temporary path now holds the 3 by 9 image, and the setting holds that local
            ' path rather than a URL.
            s.Def_Weather_AllSky_Camera_Ip_Address = Png
            Ui(Sub()
                   ' Switching away and back is needed because the Weather tab is still selected
                   ' from the URL step, and setting it again would not reload the picture.
                   Main.TabControl1.SelectedTab = Main.TabPage_Main
                   Main.TabControl1.SelectedTab = Main.TabPage_Weather
               End Sub)
            Assert.Equal(New Drawing.Size(3, 9), Ui(Function() Main.PictureBox_CurrentSkyImage.Image.Size))
        Finally
            ' Only the address is restored; the temporary PNG is deleted after it.
            s.Def_Weather_AllSky_Camera_Ip_Address = Address
            IO.File.Delete(Png)
        End Try
    End Sub

    <Fact>
    Public Sub Dew_point_follows_the_Magnus_formula()
        ' 20 °C at 50 % gives 9.27 °C; with T/(H+c) in the first term it gave 7.25.
        Assert.Equal(9.27, New Weather().Dew_Point(20, 50), 2)
    End Sub

    <Fact>
    Public Sub Wind_is_averaged_over_five_readings_and_classed_by_its_limits()
        Dim Window = Main ' the driver's start loads the settings from its profile
        Dim s = MySettings.Default
        Dim Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "SolraVexWind_" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(Folder)
        Dim Ini As String = IO.Path.Combine(Folder, "currdat.lst")
        ' Both limits are saved so the Finally block can restore them; with 15 and 17 set below,
        ' an average under 15 is "No wind", 15 up to 17 is "Windy", and 17 or more is "Hi Wind".
        Dim Mid As Double = s.Def_WeatherMidWindSpeed, Hi As Double = s.Def_WeatherHiWindSpeed
        Try
            s.Def_WeatherMidWindSpeed = 15 : s.Def_WeatherHiWindSpeed = 17
            Dim Seen = WithSources("Heavy Weather", Ini, "None", "", "None", "",
                                   Function()
                                       ' One Weather object is reused for all seven polls, because
                                       ' the five-reading average is carried between reads on the
                                       ' same object.
                                       Dim w As New Weather
                                       Dim l As New List(Of String)
                                       For Each Speed In {10, 12, 14, 16, 18, 20, 40}
                                           ' The file is rewritten before each poll in the Heavy
                                           ' Weather INI layout, with a direction of ten times the
                                           ' speed, from 100 to 400 degrees.
                                           IO.File.WriteAllText(Ini, "[wind_speed]" & vbCrLf & "kmh = " & Speed & vbCrLf & "[wind_direction]" & vbCrLf & "deg = " & (Speed * 10) & vbCrLf)
                                           w.Read_WeatherStationStatus()
                                           l.Add(w.HW_WindSpeed_Average & "/" & w.HW_Wind_Direction & " " & w.WindSensorStatusTxt)
                                       Next
                                       Return String.Join(", ", l)
                                   End Function)
            ' Means of the last five: 10 to 14, then 16 once the 10 drops out, then 21.6 once the 12 does.
            Assert.Equal("10/100 No wind, 11/110 No wind, 12/120 No wind, 13/130 No wind, 14/140 No wind, 16/160 Windy, 22/216 Hi Wind", Seen)
        Finally
            s.Def_WeatherMidWindSpeed = Mid : s.Def_WeatherHiWindSpeed = Hi
            IO.Directory.Delete(Folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub Condition_is_good_on_one_good_sensor_and_bad_after_its_count_on_any_bad_one()
        Dim Window = Main ' the driver's start loads the settings from its profile
        Dim s = MySettings.Default
        Dim CMax As Integer = s.Def_CloseShutter_Automatically_Bad_Weather_CMax
        Dim Unsafe As Boolean = s.Def_Weather_Use_Unsafe_From_Logs
        Try
            ' CMax 2 means the condition stays stGoToBad for two polls before it becomes stBad.
            s.Def_CloseShutter_Automatically_Bad_Weather_CMax = 2
            ' Clear, dry and calm: good, and opening is allowed with weather protect on.
            Dim Good = WithSources("None", "", "Boltwood Cloud Sensor", DataFile("Boltwood.txt"), "None", "",
                                   Function()
                                       Dim w As New Weather
                                       w.Read_CloudSensorStatus()
                                       ' Weather protect is checked only around the check of
                                       ' AllowOpenShutter and unchecked again before returning, so
                                       ' later tests start with it off.
                                       myDome.card.WeatherProtect = CheckState.Checked
                                       Dim r = w.GetWeatherCondition.ToString & " " & w.AllowOpenShutter & " " & w.WeatherConditionTxt.Replace(vbCrLf, "")
                                       myDome.card.WeatherProtect = CheckState.Unchecked
                                       Return r
                                   End Function)
            Assert.Equal("stGood True Good Weather you can open shutter", Good)
            ' Cloudy, raining, closed switch: going bad for CMax polls, then bad; opening is refused only with weather protect on.
            s.Def_Weather_Use_Unsafe_From_Logs = True
            Dim Bad = WithSources("None", "", "AAG CloudWatcher", DataFile("AAG_CloudWatcher.csv"), "None", "",
                                  Function()
                                      Dim w As New Weather
                                      w.Read_CloudSensorStatus()
                                      Dim l As New List(Of String)
                                      For i = 1 To 4
                                          ' The counter is raised after each check, so checks 1
                                          ' and 2 see counts 0 and 1 (stGoToBad), while checks 3
                                          ' and 4 see 2 and 3 (stBad). AllowOpenShutter stays True
                                          ' all along because weather protect is off.
                                          l.Add(w.GetWeatherCondition.ToString & " " & w.AllowOpenShutter)
                                          w.Increment_GoToBadWeatherCounter()
                                      Next
                                      myDome.card.WeatherProtect = CheckState.Checked
                                      ' With weather protect checked and the condition bad,
                                      ' opening is refused, giving the final False.
                                      l.Add(w.AllowOpenShutter.ToString)
                                      myDome.card.WeatherProtect = CheckState.Unchecked
                                      Return String.Join(", ", l)
                                  End Function)
            Assert.Equal("stGoToBad True, stGoToBad True, stBad True, stBad True, False", Bad)
        Finally
            s.Def_CloseShutter_Automatically_Bad_Weather_CMax = CMax
            s.Def_Weather_Use_Unsafe_From_Logs = Unsafe
        End Try
    End Sub

    ''' <summary>Serves one body on 127.0.0.1 at a free port, for the URL sources.</summary>
    Private NotInheritable Class OneFileServer
        Implements IDisposable
        ''' <summary>
        ''' The listener is bound to the loopback address, so only this machine can reach the served
        ''' body.
        ''' </summary>
        Private ReadOnly Listener As Net.Sockets.TcpListener
        Private ReadOnly Body As Byte()
        Public ReadOnly Url As String

        Public Sub New(ByVal Body As Byte())
            Me.Body = Body
            ' Port 0 lets the system pick any free port; the actual port is known only after Start
            ' and is read from LocalEndpoint to build Url.
            Listener = New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            Listener.Start()
            Url = "http://127.0.0.1:" & CType(Listener.LocalEndpoint, Net.IPEndPoint).Port & "/"
            ' Accepting is asynchronous, so the constructor returns at once while the reader's
            ' request is served on a thread-pool thread.
            Listener.BeginAcceptTcpClient(AddressOf Serve, Nothing)
        End Sub

        Private Sub Serve(ByVal r As IAsyncResult)
            Try
                Using c = Listener.EndAcceptTcpClient(r), st = c.GetStream()
                    ' The next accept is armed before this request is answered, so a reader that
                    ' polls again finds the server still listening.
                    Listener.BeginAcceptTcpClient(AddressOf Serve, Nothing)
                    Dim Request(4095) As Byte
                    ' A single read of up to 4096 bytes takes the request; its contents are never
                    ' parsed, so every path and method gets the same body.
                    st.Read(Request, 0, Request.Length)
                    ' An HTTP/1.0 header with Content-Length and "Connection: close" lets the
                    ' client know where the body ends, and the connection then closes when the
                    ' Using block disposes it.
                    Dim Head = Text.Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Content-Length: " & Body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                    st.Write(Head, 0, Head.Length)
                    st.Write(Body, 0, Body.Length)
                End Using
            Catch ex As Exception
            End Try
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Listener.Stop()
        End Sub
    End Class

    <Fact>
    Public Sub A_one_line_Boltwood_log_is_read()
        Dim Log As String = IO.Path.GetTempFileName()
        ' Only the last line of the sample is written, so the log holds a single data line and no
        ' earlier lines.
        IO.File.WriteAllText(Log, IO.File.ReadAllLines(DataFile("Boltwood.txt")).Last & vbCrLf)
        Try
            Dim Shown = WithSources("None", "", "Boltwood Cloud Sensor", Log, "None", "",
                                    Function()
                                        Dim w As New Weather
                                        w.Read_CloudSensorStatus()
                                        Return w.CloudSensorData_Txt & " | " & w.CloudSensorClearCloudy_Txt
                                    End Function)
            ' The result matches the full-file row in the cloud sensor theory, so a log with a
            ' single line reads the same as the complete sample.
            Assert.Equal("2024-06-15 22:30:00.00 | Clear", Shown)
        Finally
            IO.File.Delete(Log)
        End Try
    End Sub

    <Fact>
    Public Sub A_line_cut_short_keeps_the_wind_of_the_last_good_line()
        Dim Log As String = IO.Path.GetTempFileName()
        Dim Lines As String() = IO.File.ReadAllLines(DataFile("EasyWeather.dat"))
        Try
            Dim Seen = WithSources("EasyWeather v6.2", Log, "None", "", "None", "",
                                   Function()
                                       Dim w As New Weather
                                       Dim l As New List(Of String)
                                       ' The first pass writes the real data line; the two later
                                       ' passes write the same three-field line, showing that a
                                       ' second failing read still keeps the wind.
                                       For Each Last In {Lines(1), "1,30,45458.93750", "1,30,45458.93750"}
                                           IO.File.WriteAllText(Log, Lines(0) & vbCrLf & Last & vbCrLf)
                                           w.Read_WeatherStationStatus()
                                           l.Add(w.HW_WindSpeed_Average_txt)
                                       Next
                                       Return String.Join(", ", l)
                                   End Function)
            ' 2.5 m/s is 9 km/h; each cut line gives the error window and no new wind.
            Assert.Equal("9 km/h, 9 km/h, 9 km/h", Seen)
        Finally
            IO.File.Delete(Log)
        End Try
    End Sub

End Class
