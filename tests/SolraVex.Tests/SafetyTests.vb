' Exercises the driver's automatic shutter-close rules, weather protect and wind sync on the
' Simulator card, checking them through the driver's own shared state. Every test except the
' startup one runs inside Run, which snapshots all settings, writes post scripts that switch the
' light on, and afterwards turns the rules off, closes the shutter, switches the light off and
' writes the snapshot back. Some tests let the driver's close path run and watch the shutter and
' light; others call Card_Inputs_Shutter_Close_selector directly on the window's thread and
' collect DriverError.ErrorNum after each call, clearing it in between.
Imports ASCOM.SolraVex.My
Imports ASCOM.SolraVex.CardIo
Imports ASCOM.SolraVex.Dome_TopLevel_Command

''' <summary>
''' Automatic shutter close and safety on the Simulator card: the twelve close rules, weather protect and wind sync.
''' </summary>
Public Class SafetyTests

    ''' <summary>The scripts folder, named in full: Mono maps the backslash the driver adds only in a full path.</summary>
    Private Shared ReadOnly Scripts As String = IO.Path.Combine(My.Computer.FileSystem.CurrentDirectory, "Scripts")

    ''' <summary>
    ''' Each post script is Scripts\&lt;Name&gt;.txt, so Run can write and later delete exactly the
    ''' files a test names.
    ''' </summary>
    Private Shared Function Script(ByVal Name As String) As String
        Return IO.Path.Combine(Scripts, Name & ".txt")
    End Function

    ''' <summary>
    ''' Runs the test with a quick Simulator shutter (its end state comes after the move time) and no periodic card
    ''' input reads, then leaves the driver as it was: shutter closed, every rule, weather protect and wind sync off,
    ''' no weather source, light off, the settings as they were, no scripts of its own.
    ''' </summary>
    Private Shared Sub Run(ByVal Test As Action, ByVal ParamArray PostScripts() As String)
        ' MySettings.Default is shared with the driver, so every change a test makes here is what
        ' the driver sees.
        Dim s = MySettings.Default
        Dim Window = Main ' the driver's start loads the settings from its profile
        ' Every property is copied by name, so the Finally block undoes both the fixed changes
        ' below and anything the test itself set.
        Dim Saved As New Dictionary(Of String, Object)
        For Each p As Configuration.SettingsProperty In s.Properties
            Saved(p.Name) = s(p.Name)
        Next
        ' CreateDirectory also succeeds when the folder already exists.
        IO.Directory.CreateDirectory(Scripts)
        For Each Name In PostScripts
            ' Each post script only switches the light on, so a test knows its script ran when
            ' LightOnOff turns Checked.
            IO.File.WriteAllText(Script(Name), "RELAY Light ON" & vbCrLf)
        Next
        ' The settings change inside Try, so a failing test still restores them.
        Try
            s.Def_Script_Directory = Scripts
            ' With a move time of 2 the Simulator's shutter reaches its end state within about two
            ' seconds.
            s.Def_Shutter_1_MaxOpeningTime = 2
            s.Def_Internal_Sensors_Read_Interval = 100000
            Ui(Sub() CardInputsDry())
            Test()
        Finally
            For Each Name In PostScripts
                IO.File.Delete(Script(Name))
            Next
            ' Every setting named Def_CloseShutter_Automatically_..._Enable is turned off,
            ' whichever rules the test enabled.
            For Each p As Configuration.SettingsProperty In s.Properties
                If p.Name.StartsWith("Def_CloseShutter_Automatically_") And p.Name.EndsWith("_Enable") Then s(p.Name) = False
            Next
            ' Clearing the sensor type and log file stops later weather reads from using the
            ' test's data file.
            s.Def_Weather_CloudSensor_Type = "None" : s.Def_Weather_Current_Sky_Condition_Log_Filename = ""
            Ui(Sub()
                   CardInputsDry()
                   myDome.card.WeatherProtect = CheckState.Unchecked
                   myDome.card.WindSync = CheckState.Unchecked
                   ' A new Weather replaces whatever counters and limits the test configured.
                   myDome.m_Weather = New Weather
                   ' A trip leaves its code in ErrorNum; it is cleared before the close click.
                   myDome.DriverError.ErrorNum = 0
                   Main.Button_ASCOM_Shutter_Close.PerformClick()
               End Sub)
            ' Waits up to 30 s for the close to finish and the driver to idle before the light
            ' command is queued.
            WaitFor(Function() myDome.GetShutterStatusTxt() = "Closed" And myDome.DomeAction = TAction.DomeDoNothing, 30)
            ' A post script switches the light on, so it is switched off through the command queue
            ' and the wait confirms the card reports it off.
            Ui(Sub() Dome_TopLevel_Command.DomeAction_List_Add_Command(TAction.Relay_Light_Off, "0", "0", ""))
            WaitFor(Function() myDome.card.LightOnOff = CheckState.Unchecked, 10)
            ' The settings go back last, so the close and light commands above still run with the
            ' test's short move time.
            For Each kv In Saved
                s(kv.Key) = kv.Value
            Next
        End Try
    End Sub

    ''' <summary>An open shutter on the Simulator card: its end inputs, state and count at the open end.</summary>
    Private Shared Sub ShutterIsOpen()
        ' The close-end input, the state and the counter at its maximum are set together so every
        ' view of the shutter agrees it is open.
        Ui(Sub()
               myDome.card(TInpRole.Shutter_1_Close) = CheckState.Unchecked
               myDome.card.Shutter_1_State = TShutterState.ShutterIsOpen
               myDome.card.Shutter_1_Counter_Set(myDome.card.Shutter_1_Counter_MaxValue)
           End Sub)
        ' Polls up to 10 s until the driver's status text reports the open shutter.
        WaitFor(Function() myDome.GetShutterStatusTxt() = "Open", 10)
    End Sub

    <Fact>
    Public Sub Rain_input_rule_closes_the_open_shutter_shows_its_message_and_runs_its_post_script()
        Run(Sub()
                Dim s = MySettings.Default
                ShutterIsOpen()
                ' Period 0 puts no wait between counted readings; by the rule table test's trip
                ' rule, CMax 2 means three counted rain readings before the close.
                s.Def_CloseShutter_Automatically_Card_Rain_Sensor_Period = 0
                s.Def_CloseShutter_Automatically_Card_Rain_Sensor_CMax = 2
                s.Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable = True
                Ui(Sub() ReadUntil(Function() myDome.card.Input_RainSensor_Read, CheckState.Checked))
                Dim Shown As String = ""
                ' The label is sampled on every poll and its last non-empty text kept, because by
                ' the time the close and the post script finish the message may have changed.
                WaitFor(Function()
                            Dim t As String = Ui(Function() Main.Label_Shutter_Emergency_Error.Text)
                            If t <> "" Then Shown = t
                            Return myDome.card.LightOnOff = CheckState.Checked And myDome.GetShutterStatusTxt() = "Closed"
                        End Function, 60)
                ' The counter depends on how many passes ran, so only its first digit is matched.
                Assert.Matches("^Shutters Close On Rain Sensor Switch *\| Period: 0 \| Counter: [0-9]", Shown)
            End Sub, "Close_Shutter_On_Rain_Sensor_Post")
    End Sub

    <Fact>
    Public Sub Weather_protect_refuses_to_open_in_bad_weather_and_closes_on_a_rain_reading()
        Run(Sub()
                Dim s = MySettings.Default
                ' Cloudy and raining from the AAG log: opening is refused (5503) and the shutter stays closed.
                s.Def_Weather_CloudSensor_Type = "AAG CloudWatcher" : s.Def_Weather_Current_Sky_Condition_Log_Filename = DataFile("AAG_CloudWatcher.csv")
                Ui(Sub()
                       Main.Button_Weather_Protect.PerformClick()
                       ' A new Weather with GoToBadWeatherCounter_Max at 0, then one read of the
                       ' AAG file, so the bad reading is already in place when the open click
                       ' comes.
                       myDome.m_Weather = New Weather With {.GoToBadWeatherCounter_Max = 0}
                       myDome.m_Weather.Read_CloudSensorStatus()
                       Main.Button_ASCOM_Shutter_Open.PerformClick()
                   End Sub)
                ' The 2 s sleep matches the move time set by Run, so a shutter that had started
                ' opening would no longer read Closed.
                WaitFor(Function() myDome.DomeAction_List.Count = 0 And myDome.DomeAction = TAction.DomeDoNothing, 10)
                Threading.Thread.Sleep(2000)
                Assert.Equal("Closed", myDome.GetShutterStatusTxt())
                ' Open in good weather; a rain reading on the card then closes it and the close's post script runs.
                s.Def_Weather_CloudSensor_Type = "None"
                Ui(Sub()
                       ' The refusal's error code and the AAG-based Weather are dropped so the
                       ' second half starts from good weather.
                       myDome.DriverError.ErrorNum = 0
                       myDome.m_Weather = New Weather
                   End Sub)
                ShutterIsOpen()
                Ui(Sub() ReadUntil(Function() myDome.card.Input_RainSensor_Read, CheckState.Checked))
                ' The post script named for this test only lights the lamp, so a lit lamp with a
                ' Closed shutter shows both the close and its script.
                WaitFor(Function() myDome.GetShutterStatusTxt() = "Closed" And myDome.card.LightOnOff = CheckState.Checked, 60)
            End Sub, "After Shutter 1 Close")
    End Sub

    <Fact>
    Public Sub High_wind_turns_wind_sync_on_and_calm_turns_it_off()
        Run(Sub()
                Dim s = MySettings.Default
                ' A limit of 5 lies below the wind speed in the Boltwood file.
                s.Def_WeatherHiWindSpeed = 5
                s.Def_Weather_CloudSensor_Type = "Boltwood Cloud Sensor" : s.Def_Weather_Current_Sky_Condition_Log_Filename = DataFile("Boltwood.txt")
                Ui(Sub()
                       myDome.card.WeatherProtect = CheckState.Checked
                       myDome.m_Weather = New Weather
                       myDome.m_Weather.Read_CloudSensorStatus()
                   End Sub)
                ' 8 km/h against a limit of 5.
                WaitFor(Function() myDome.card.WindSync = CheckState.Checked, 10)
                ' Only the setting changes, with no new Weather or read, so wind sync turns off
                ' when the driver compares the same reading with the new limit.
                s.Def_WeatherHiWindSpeed = 10
                WaitFor(Function() myDome.card.WindSync = CheckState.Unchecked, 10)
            End Sub)
    End Sub

    <Fact>
    Public Sub Each_rule_trips_after_its_count_with_its_message()
        Dim s = MySettings.Default
        Dim Seen As New List(Of String)
        ' Twenty seconds in the past lies inside the close window, so the time rule trips on both
        ' passes; the expectation formats the same value through CDate.
        Dim CloseAt As String = Format(Now.AddSeconds(-20), "HH:mm:ss")
        Run(Sub()
                ' Nothing listens on 127.0.0.1:80; the batteries read 0 to 15 V against 100 V.
                s.Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Site_ToCheck = "127.0.0.1"
                s.Def_Low_Battery_Treshold_Dome = 100 : s.Def_Low_Battery_Treshold_Shutter = 100
                s.Def_Weather_CloudSensor_Type = "AAG CloudWatcher" : s.Def_Weather_Current_Sky_Condition_Log_Filename = DataFile("AAG_CloudWatcher.csv")
                s.Def_CloseShutter_Automatically_On_Time_HH_MM = CloseAt
                ' A five-second session limit; the session rule's entry puts the session start ten
                ' seconds back.
                s.Def_CloseShutter_Automatically_Time_In_Hours_HH = "00:00:05"
                ' Each entry holds the rule's action, the middle part of its setting names and an
                ' action that makes its condition true; entries that only Exit Sub rely on
                ' conditions already set up by the settings above.
                Dim Rules As New List(Of Tuple(Of TAction, String, Action)) From {
                    Tuple.Create(TAction.Info_Close_Shutter_On_Cloud_Sensor, "Card_Cloud_Sensor", CType(Sub() ReadUntil(Function() myDome.card.Input_CloudSensor_Read, CheckState.Checked), Action)),
                    Tuple.Create(TAction.Info_Close_Shutter_On_Rain_Sensor, "Card_Rain_Sensor", CType(Sub() ReadUntil(Function() myDome.card.Input_RainSensor_Read, CheckState.Checked), Action)),
                    Tuple.Create(TAction.Info_Close_Shutter_On_No_Power, "Card_NoPower_Sensor", CType(Sub() ReadUntil(Function() myDome.card.Input_PowerFailure_Read, CheckState.Checked), Action)),
                    Tuple.Create(TAction.Info_Close_Shutter_On_Free_Input, "Card_FreeInput_Sensor", CType(Sub() ReadUntil(Function() myDome.card.Input_FreeInputSensor_Read, CheckState.Checked), Action)),
                    Tuple.Create(TAction.Info_Close_Shutter_On_Low_Dome_Battery, "Low_Dome_Battery_Treshold", CType(Sub() myDome.card.Multimeter_PowerSource12V_Battery_Main_Read.ToString(), Action)),
                    Tuple.Create(TAction.Info_Close_Shutter_On_Low_Shutter_Battery, "Low_Shutter_Battery_Treshold", CType(Sub() myDome.card.Multimeter_PowerSource12V_Battery_Shutter_Read.ToString(), Action)),
                    Tuple.Create(TAction.Info_Close_Shutter_On_Lost_USB_Connection, "Card_PCLink_Sensor", CType(Sub() Exit Sub, Action)),
                    Tuple.Create(TAction.Info_Close_Shutter_On_Bad_Weather, "Bad_Weather", CType(Sub() myDome.m_Weather.Increment_GoToBadWeatherCounter(), Action)),
                    Tuple.Create(TAction.Info_Close_Shutter_On_Lost_Internet_Connection, "On_Lost_Internet_Connection", CType(Sub() Exit Sub, Action)),
                    Tuple.Create(TAction.Info_Close_Shutter_On_CloudSensorLog, "On_CloudSensorLog_Unsafe", CType(Sub() Exit Sub, Action)),
                    Tuple.Create(TAction.Info_Close_Shutter_On_Time, "On_Time", CType(Sub() Exit Sub, Action)),
                    Tuple.Create(TAction.Info_Close_Shutter_On_Session_To_Long, "Time_In_Hours", CType(Sub() Dome_TopLevel_Command.Timer_Session_Start = Now.AddSeconds(-10), Action))}
                Ui(Sub()
                       ' The counters start at 0 so each counted rule, with CMax 1, trips on its
                       ' second pass.
                       Counter_Cloud_Sensor = 0 : Counter_Rain_Sensor = 0 : Counter_No_Power = 0 : Counter_Free_Input = 0 : Counter_Low_Dome_Battery = 0
                       Counter_Low_Shutter_Battery = 0 : Counter_Lost_USB_Connection = 0 : Counter_Bad_Weather = 0 : Counter_Lost_Internet_Connection = 0
                   End Sub)
                For Each r In Rules
                    Dim Name As String = "Def_CloseShutter_Automatically_" & r.Item2
                    ' Rules without a _CMax setting have no count or period; the Properties lookup
                    ' returns Nothing for them.
                    If s.Properties(Name & "_CMax") IsNot Nothing Then
                        ' With CMax 1 and Period 0, e.g. Card_Rain_Sensor gives 0 on the first
                        ' pass and 5001 on the second.
                        s(Name & "_CMax") = 1 : s(Name & "_Period") = 0
                    End If
                    ' Only one rule is enabled at a time and it is disabled after its passes, so
                    ' each row's codes come from that rule alone.
                    s(Name & "_Enable") = True
                    Seen.Add(Ui(Function()
                                    ' Each rule starts from a fresh Weather and a new read of the
                                    ' AAG log.
                                    myDome.m_Weather = New Weather
                                    myDome.m_Weather.Read_CloudSensorStatus()
                                    r.Item3.Invoke()
                                    Dim l As New List(Of Integer)
                                    ' A lost link is a card that no longer exists: the Simulator counts no card.
                                    Dim Simulator As Object = GetType(CardIo).GetField("Card", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(myDome.card)
                                    Dim Counts As Reflection.FieldInfo = Simulator.GetType().GetField("CardCounts", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                                    ' The card count is 0 only for the lost-USB rule and is set
                                    ' back to 1 after every rule.
                                    If r.Item1 = TAction.Info_Close_Shutter_On_Lost_USB_Connection Then Counts.SetValue(Simulator, 0)
                                    ' ErrorNum is cleared after each pass, so a trip on the first
                                    ' pass cannot show again on the second.
                                    For i = 1 To 2
                                        Dome_TopLevel_Command.Card_Inputs_Shutter_Close_selector(r.Item1)
                                        l.Add(myDome.DriverError.ErrorNum)
                                        myDome.DriverError.ErrorNum = 0
                                    Next
                                    Counts.SetValue(Simulator, 1)
                                    ' Each row is the name, both codes and the message before its
                                    ' first "|", e.g. "Card_Rain_Sensor 0/5001 Shutters Close On
                                    ' Rain Sensor Switch".
                                    Return r.Item2 & " " & String.Join("/", l) & " " & Main.Label_Shutter_Emergency_Error.Text.Split("|"c)(0).Trim
                                End Function))
                    s(Name & "_Enable") = False
                Next
            End Sub)
        ' Counted rules trip on reading CMax + 1; the time of day trips on each pass in its two minutes, the session
        ' length at once, then counts again from the trip.
        Assert.Equal({"Card_Cloud_Sensor 0/5000 Shutters Close On Cloud Sensor Safe Switch",
                      "Card_Rain_Sensor 0/5001 Shutters Close On Rain Sensor Switch",
                      "Card_NoPower_Sensor 0/5003 Shutters Close On No Power Sensor",
                      "Card_FreeInput_Sensor 0/5002 Shutters Close On Free Input Signal",
                      "Low_Dome_Battery_Treshold 0/5004 Shutters Close On Low Dome Battery",
                      "Low_Shutter_Battery_Treshold 0/5005 Shutters Close On Low Shutter Battery",
                      "Card_PCLink_Sensor 0/5007 Shutters Close On Lost USB Connection",
                      "Bad_Weather 0/5006 Shutters Close On Bad Weather Signal",
                      "On_Lost_Internet_Connection 0/5008 Shutters Close On Lost Internet Connection",
                      "On_CloudSensorLog_Unsafe 0/5011 Shutters Close On Cloud Sensor Status from Cloud Sensor Log",
                      "On_Time 5010/5010 Shutter will be closed at: " & CStr(CDate(CloseAt)),
                      "Time_In_Hours 5009/0 Open: 0s, will be closed at: 5s"}, Seen)
    End Sub

    <Fact>
    Public Sub A_good_reading_restarts_the_count_and_a_rule_waits_for_its_period()
        Dim s = MySettings.Default
        Dim Seen As String = ""
        Run(Sub()
                s.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_CMax = 1
                s.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Period = 0
                s.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable = True
                Seen = Ui(Function()
                              Dim l As New List(Of Integer)
                              ' The battery is read once; each pass only changes the threshold
                              ' that the same reading is compared with.
                              myDome.card.Multimeter_PowerSource12V_Battery_Main_Read.ToString()
                              ' 100 lies above any battery reading and -1 below it: low counts 1
                              ' (0), good restarts the count (0), low counts 1 (0), low again
                              ' trips (5004).
                              For Each Threshold In {100, -1, 100, 100}
                                  s.Def_Low_Battery_Treshold_Dome = Threshold
                                  Dome_TopLevel_Command.Card_Inputs_Shutter_Close_selector(TAction.Info_Close_Shutter_On_Low_Dome_Battery)
                                  l.Add(myDome.DriverError.ErrorNum)
                                  myDome.DriverError.ErrorNum = 0
                              Next
                              ' Low twice, but the second reading comes before the hour's period is out.
                              s.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Period = 3600
                              For i = 1 To 2
                                  Dome_TopLevel_Command.Card_Inputs_Shutter_Close_selector(TAction.Info_Close_Shutter_On_Low_Dome_Battery)
                                  l.Add(myDome.DriverError.ErrorNum)
                                  myDome.DriverError.ErrorNum = 0
                              Next
                              Return String.Join("/", l)
                          End Function)
            End Sub)
        ' The last two zeros are the passes held back by the 3600 s period.
        Assert.Equal("0/0/0/5004/0/0", Seen)
    End Sub

    <Fact>
    Public Sub Cloud_sensor_log_rule_trips_while_the_bad_weather_rule_is_on_too()
        Dim s = MySettings.Default
        Dim Seen As String = ""
        Run(Sub()
                ' The AAG log's switch is closed; its cloud and rain make bad weather wait out a count of 5 meanwhile.
                s.Def_Weather_CloudSensor_Type = "AAG CloudWatcher" : s.Def_Weather_Current_Sky_Condition_Log_Filename = DataFile("AAG_CloudWatcher.csv")
                ' Bad weather needs five readings a second apart, while the log rule needs one.
                s.Def_CloseShutter_Automatically_Bad_Weather_CMax = 5 : s.Def_CloseShutter_Automatically_Bad_Weather_Period = 1
                s.Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_CMax = 1 : s.Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_Period = 1
                s.Def_CloseShutter_Automatically_Bad_Weather_Enable = True : s.Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_Enable = True
                Seen = Ui(Function()
                              myDome.m_Weather = New Weather
                              myDome.m_Weather.Read_CloudSensorStatus()
                              ' Two passes of both rules in the order the program checks them, each a period apart.
                              Dim Pass = Function()
                                             ' 1100 ms is just over the 1 s period, so each pass
                                             ' is counted.
                                             Threading.Thread.Sleep(1100)
                                             Card_Inputs_Shutter_Close_selector(TAction.Info_Close_Shutter_On_Bad_Weather)
                                             Card_Inputs_Shutter_Close_selector(TAction.Info_Close_Shutter_On_CloudSensorLog)
                                             ' One code per pass covers both rules: 0 first, then
                                             ' 5011 from the log rule while bad weather is still
                                             ' counting.
                                             Dim Tripped As Integer = myDome.DriverError.ErrorNum
                                             myDome.DriverError.ErrorNum = 0
                                             Return Tripped
                                         End Function
                              Return Pass() & "/" & Pass()
                          End Function)
            End Sub)
        Assert.Equal("0/5011", Seen)
    End Sub

    <Fact>
    Public Sub The_first_pass_reads_the_card_sensors_at_once()
        ' Start is the time the driver came up again after ExitAndStartAgain.
        Dim Start As Date = ExitAndStartAgain()
        ' The timestamps are read with either "-" or "/" as the date separator, so one ParseExact
        ' format covers both.
        Dim Stamp = Function(l As String) Date.ParseExact(l.Replace("-", "/"), "yyyy/MM/dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        Dim SensorLog As String = myDome.log.GetLogFileName("c:\MiveVia\MiveViaUSBCard_InternalSensors_Log.txt", "MiveViaUSBCard_InternalSensors_Log.txt")
        ' Reads the Old_ copy and then the current log, skipping either if it does not exist.
        Dim Lines = {IO.Path.Combine(IO.Path.GetDirectoryName(SensorLog), "Old_" & IO.Path.GetFileName(SensorLog)), SensorLog}.Where(Function(f) IO.File.Exists(f)).SelectMany(Function(f) IO.File.ReadAllLines(f))
        ' Characters 11 to 29 hold the timestamp; First throws when no line is stamped at or after
        ' Start, which fails the test.
        Dim FirstRead As Date = Lines.Select(Function(l) Stamp(l.Substring(11, 19))).First(Function(d) d >= Start)
        ' Well inside the 60 s read interval, so the close rules count on read inputs, not on the unread defaults.
        Assert.InRange((FirstRead - Start).TotalSeconds, 0, 30)
    End Sub

End Class
