' Polls a fixed set of dome safety conditions and turns one that stays bad into a pending
' shutter-close error. The conditions are card inputs, battery voltages, the USB card link,
' weather, an internet check, the clock, session length and a cloud-sensor log.
' Shutters_Event_Errors_Set runs the twelve checks through Card_Inputs_Shutter_Close_selector.
' Each check is throttled by its own module-level Timer_ field through Check_Timer, and most also
' have a Counter_ field that Card_Inputs_Bad_State_Counter uses to require several consecutive bad
' readings. A tripped check writes DriverError.ErrorNum and logs it.
' Shutters_Event_Errors_Close_Shutter later reads that shared error, queues a close, waits for it,
' and runs the matching "Post" script.
Option Explicit On
Imports System.Threading
Imports System.Net.Sockets
Imports ASCOM.Utilities.Profile
Imports ASCOM.Utilities
Imports System.Math
Imports System.Threading.Thread
Imports Microsoft.Win32
Imports System.Management
Imports ASCOM.OCH
Imports ASCOM.Utilities.TraceLogger
Imports VB = Microsoft.VisualBasic
Imports ASCOM.Controls
Imports Microsoft.VisualBasic.CompilerServices
Imports System.Timers

Partial Module Dome_TopLevel_Command

    ''' <summary>
    ''' Integer values of the card types. The first member has no explicit value, so it takes 0; no
    ''' member has the value 8.
    ''' </summary>
    Enum CardTypes
        stMiveViaUSBCard_Simulator
        stMiveViaUSBCard_v10 = 1
        stMiveViaUSBCard_v11 = 2
        stMiveViaUSBCard_v12 = 3
        stMiveViaUSBCard_v20 = 4
        stMiveViaUSBCard_v201 = 5
        stMiveViaUSBCard_v09 = 6
        stMiveViaUSBCard_v21 = 7
        stMiveViaUSBCard_21_RollOffRoof = 9
        stAudurino_RollOffRoof = 10

    End Enum


#Region "Drive Dome Special Features"

    ''' <summary>
    ''' Evaluates one safety condition chosen by selector. Most cases follow the same pattern: read
    ''' the Enable, Period and CMax settings, sample only when Check_Timer says Period seconds have
    ''' passed, and show the reading on the emergency label. The case then hands the reading to
    ''' Card_Inputs_Bad_State_Counter. When that returns True, the case sets DriverError.ErrorNum
    ''' and logs it, which is what Shutters_Event_Errors_Close_Shutter looks for. A disabled
    ''' condition leaves its timer and counter untouched.
    ''' </summary>
    Sub Card_Inputs_Shutter_Close_selector(ByVal selector As TAction)

        Dim UseThisInput, State As Boolean
        Dim CMax, Period As Integer
        Dim Error_ As st_Errors
        Dim action As TAction

        action = selector
        Select Case selector


            Case TAction.Info_Close_Shutter_On_Cloud_Sensor
                Error_ = (st_Errors.Shutters_Close_On_Cloud_Sensor)
                CMax = My.Settings.Def_CloseShutter_Automatically_Card_Cloud_Sensor_CMax
                Period = My.Settings.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Period
                UseThisInput = My.Settings.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable
                If UseThisInput = True Then

                    ' Check_Timer also resets Timer_Cloud_Sensor to Now when it returns True. With
                    ' Period = 10, the input is sampled at most once every 10 seconds, however
                    ' often this runs.
                    If Check_Timer(Timer_Cloud_Sensor, Period) = True Then
                        State = CBool(card.Input_CloudSensor_Get)
                        If State = True Then
                            ' The label is built before the counter is incremented below. On the
                            ' third consecutive bad reading it therefore still shows "Counter: 2".
                            MiveViaMainForm.Label_Shutter_Emergency_Error.Text = (DriverError.Error2Txt(Error_)) + " | Period: " + CStr(Period) + " | Counter: " + CStr(Shutters_Event_Errors_Close_Shutter_Counter_Selector(Error_))
                        End If

                        ' With CMax = 2, the third consecutive bad sample trips the close. Any
                        ' good sample in between restarts the count from 0.
                        If Card_Inputs_Bad_State_Counter(UseThisInput, State, CMax, Counter_Cloud_Sensor) = True Then
                            ' DriverError.ErrorNum holds a single value, so a condition tripped
                            ' later in the same pass of Shutters_Event_Errors_Set replaces this
                            ' one.
                            DriverError.ErrorNum = Error_
                            log.AddToLog(action, DomeAzCounter, DriverError.Error2Txt(Error_))
                        End If
                    End If
                End If

            Case TAction.Info_Close_Shutter_On_Rain_Sensor

                Error_ = (st_Errors.Shutters_Close_On_Rain_Sensor)
                CMax = My.Settings.Def_CloseShutter_Automatically_Card_Rain_Sensor_CMax
                Period = My.Settings.Def_CloseShutter_Automatically_Card_Rain_Sensor_Period
                UseThisInput = My.Settings.Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable
                If UseThisInput = True Then

                    If Check_Timer(Timer_Rain_Sensor, Period) = True Then
                        ' Same pattern as the cloud sensor, with its own timer, counter and
                        ' settings, so each input is throttled and counted independently.
                        State = CBool(card.Input_RainSensor_Get)
                        If State = True Then
                            MiveViaMainForm.Label_Shutter_Emergency_Error.Text = (DriverError.Error2Txt(Error_)) + " | Period: " + CStr(Period) + " | Counter: " + CStr(Shutters_Event_Errors_Close_Shutter_Counter_Selector(Error_))
                        End If

                        If Card_Inputs_Bad_State_Counter(UseThisInput, State, CMax, Counter_Rain_Sensor) = True Then
                            DriverError.ErrorNum = Error_
                            log.AddToLog(action, DomeAzCounter, DriverError.Error2Txt(Error_))
                        End If
                    End If
                End If

            Case TAction.Info_Close_Shutter_On_Free_Input

                Error_ = (st_Errors.Shutters_Close_On_Free_Input)
                CMax = My.Settings.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_CMax
                Period = My.Settings.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Period
                UseThisInput = My.Settings.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable
                If UseThisInput = True Then

                    If Check_Timer(Timer_Free_Input, Period) = True Then

                        ' The free card input is treated as bad whenever it reads True.
                        State = CBool(card.Input_FreeInputSensor_Get)
                        If State = True Then
                            MiveViaMainForm.Label_Shutter_Emergency_Error.Text = (DriverError.Error2Txt(Error_)) + " | Period: " + CStr(Period) + " | Counter: " + CStr(Shutters_Event_Errors_Close_Shutter_Counter_Selector(Error_))
                        End If

                        If Card_Inputs_Bad_State_Counter(UseThisInput, State, CMax, Counter_Free_Input) = True Then
                            DriverError.ErrorNum = Error_
                            log.AddToLog(action, DomeAzCounter, DriverError.Error2Txt(Error_))
                        End If
                    End If
                End If

            Case TAction.Info_Close_Shutter_On_No_Power

                Error_ = (st_Errors.Shutters_Close_On_No_Power)
                CMax = My.Settings.Def_CloseShutter_Automatically_Card_NoPower_Sensor_CMax
                Period = My.Settings.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Period
                UseThisInput = My.Settings.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable
                If UseThisInput = True Then

                    If Check_Timer(Timer_No_Power, Period) = True Then
                        ' The power-failure input counts as bad when True. Its counter only
                        ' advances on sampled calls, so the delay before closing is roughly Period
                        ' × (CMax + 1) seconds.
                        State = CBool(card.Input_PowerFailure_Get)
                        If State = True Then
                            MiveViaMainForm.Label_Shutter_Emergency_Error.Text = (DriverError.Error2Txt(Error_)) + " | Period: " + CStr(Period) + " | Counter: " + CStr(Shutters_Event_Errors_Close_Shutter_Counter_Selector(Error_))
                        End If

                        If Card_Inputs_Bad_State_Counter(UseThisInput, State, CMax, Counter_No_Power) = True Then
                            DriverError.ErrorNum = Error_
                            log.AddToLog(action, DomeAzCounter, DriverError.Error2Txt(Error_))
                        End If
                    End If
                End If


            Case TAction.Info_Close_Shutter_On_Low_Dome_Battery

                Error_ = (st_Errors.Shutters_Close_On_Low_Dome_Battery)
                CMax = My.Settings.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_CMax
                Period = My.Settings.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Period
                UseThisInput = My.Settings.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable
                If UseThisInput = True Then
                    ' In this case the plain error text is written before the timer check. While
                    ' the check is enabled, the label shows the low-battery text on every call,
                    ' even when the voltage is fine and no sample is due.
                    MiveViaMainForm.Label_Shutter_Emergency_Error.Text = (DriverError.Error2Txt(Error_))
                    If Check_Timer(Timer_Low_Dome_Battery, Period) = True Then

                        ' Bad means strictly below the threshold. A reading equal to the threshold
                        ' counts as good and resets the counter.
                        If card.Multimeter_PowerSource12V_Battery_Main_Get < My_CDbl(My.Settings.Def_Low_Battery_Treshold_Dome) Then
                            State = True
                        Else
                            State = False
                        End If

                        If State = True Then
                            MiveViaMainForm.Label_Shutter_Emergency_Error.Text = (DriverError.Error2Txt(Error_)) + " | Period: " + CStr(Period) + " | Counter: " + CStr(Shutters_Event_Errors_Close_Shutter_Counter_Selector(Error_))
                        End If

                        If Card_Inputs_Bad_State_Counter(UseThisInput, State, CMax, Counter_Low_Dome_Battery) = True Then
                            DriverError.ErrorNum = Error_
                            log.AddToLog(action, DomeAzCounter, DriverError.Error2Txt(Error_))
                        End If
                    End If
                End If


            Case TAction.Info_Close_Shutter_On_Low_Shutter_Battery

                Error_ = (st_Errors.Shutters_Close_On_Low_Shutter_Battery)
                CMax = My.Settings.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_CMax
                Period = My.Settings.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Period
                UseThisInput = My.Settings.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable
                If UseThisInput = True Then

                    If Check_Timer(Timer_Low_Shutter_Battery, Period) = True Then
                        ' Same strict comparison as the dome battery, using the shutter battery
                        ' reading and its own threshold setting.
                        If card.Multimeter_PowerSource12V_Battery_Shutter_Get < My_CDbl(My.Settings.Def_Low_Battery_Treshold_Shutter) Then
                            State = True
                        Else
                            State = False
                        End If

                        If State = True Then
                            MiveViaMainForm.Label_Shutter_Emergency_Error.Text = (DriverError.Error2Txt(Error_)) + " | Period: " + CStr(Period) + " | Counter: " + CStr(Shutters_Event_Errors_Close_Shutter_Counter_Selector(Error_))
                        End If

                        If Card_Inputs_Bad_State_Counter(UseThisInput, State, CMax, Counter_Low_Shutter_Battery) = True Then
                            DriverError.ErrorNum = Error_
                            log.AddToLog(action, DomeAzCounter, DriverError.Error2Txt(Error_))
                        End If
                    End If
                End If

            Case TAction.Info_Close_Shutter_On_Lost_USB_Connection

                Error_ = (st_Errors.Shutters_Close_On_Lost_USB_Connection)
                CMax = My.Settings.Def_CloseShutter_Automatically_Card_PCLink_Sensor_CMax
                Period = My.Settings.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Period
                UseThisInput = My.Settings.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable
                If UseThisInput = True Then

                    If Check_Timer(Timer_Lost_USB_Connection, Period) = True Then

                        ' The link is counted as bad when the card is not present or when
                        ' CardError.ErrorNum equals any of the three listed codes. VB's Or
                        ' evaluates every operand here.
                        State = (Not (card.CardExists) Or CardError.ErrorNum = 3001 Or CardError.ErrorNum = 2 Or CardError.ErrorNum = 3)

                        If State = True Then
                            MiveViaMainForm.Label_Shutter_Emergency_Error.Text = (DriverError.Error2Txt(Error_)) + " | Period: " + CStr(Period) + " | Counter: " + CStr(Shutters_Event_Errors_Close_Shutter_Counter_Selector(Error_))
                        End If

                        If Card_Inputs_Bad_State_Counter(UseThisInput, State, CMax, Counter_Lost_USB_Connection) = True Then
                            DriverError.ErrorNum = Error_
                            log.AddToLog(action, DomeAzCounter, DriverError.Error2Txt(Error_))
                        End If
                    End If
                End If


            Case TAction.Info_Close_Shutter_On_Bad_Weather


                Error_ = (st_Errors.Shutters_Close_On_Bad_Weather)
                CMax = My.Settings.Def_CloseShutter_Automatically_Bad_Weather_CMax
                Period = My.Settings.Def_CloseShutter_Automatically_Bad_Weather_Period
                UseThisInput = My.Settings.Def_CloseShutter_Automatically_Bad_Weather_Enable
                If UseThisInput = True Then

                    If Check_Timer(Timer_Bad_Weather, Period) = True Then

                        m_Weather.GetWeatherCondition = Weather.TWeatherCondition.stBad

                        If m_Weather.GetWeatherCondition = Weather.TWeatherCondition.stBad Then
                            State = True
                        Else
                            State = False
                        End If

                        If State = True Then
                            MiveViaMainForm.Label_Shutter_Emergency_Error.Text = (DriverError.Error2Txt(Error_)) + " | Period: " + CStr(Period) + " | Counter: " + CStr(Shutters_Event_Errors_Close_Shutter_Counter_Selector(Error_))
                        End If

                        If Card_Inputs_Bad_State_Counter(UseThisInput, State, CMax, Counter_Bad_Weather) = True Then
                            DriverError.ErrorNum = Error_
                            log.AddToLog(action, DomeAzCounter, DriverError.Error2Txt(Error_))
                        End If
                    End If
                End If



            Case TAction.Info_Close_Shutter_On_Lost_Internet_Connection

                Error_ = (st_Errors.Shutters_Close_On_Lost_Internet_Connection)
                CMax = My.Settings.Def_CloseShutter_Automatically_On_Lost_Internet_Connection_CMax
                Period = My.Settings.Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Period
                UseThisInput = My.Settings.Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Enable
                ' counter2 starts at 0 on every call and is only passed on to the availability
                ' check, so nothing in it carries over between calls.
                Dim counter2 As Integer = 0
                If UseThisInput = True Then

                    If Check_Timer(Timer_Lost_Internet_Connection, Period) = True Then


                        ' State is the negation of the availability result, so a site that cannot
                        ' be reached counts as one bad reading toward CMax.
                        State = Not (MiveViaMainForm.IsOneOffHttpConnectionsIsAvailable(My.Settings.Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Site_ToCheck, counter2))
                        If State = True Then
                            MiveViaMainForm.Label_Shutter_Emergency_Error.Text = (DriverError.Error2Txt(Error_)) + " | Period: " + CStr(Period) + " | Counter: " + CStr(Shutters_Event_Errors_Close_Shutter_Counter_Selector(Error_))
                        End If

                        If Card_Inputs_Bad_State_Counter(UseThisInput, State, CMax, Counter_Lost_Internet_Connection) = True Then
                            DriverError.ErrorNum = Error_
                            log.AddToLog(action, DomeAzCounter, DriverError.Error2Txt(Error_))
                        End If

                    End If

                End If

            ' This case uses no timer and no counter. It decides on the clock alone each time it
            ' runs.
            Case TAction.Info_Close_Shutter_On_Time

                'Closing Time
                Error_ = (st_Errors.Shutters_Close_On_Time)
                UseThisInput = My.Settings.Def_CloseShutter_Automatically_On_Time_Enable
                If UseThisInput = True Then
                    Dim CloseTime As Date = CDate(My.Settings.Def_CloseShutter_Automatically_On_Time_HH_MM)
                    ' Both times are reduced to seconds since midnight. For a setting of 22:30:00,
                    ' CloseTimeSecond is 3600·22 + 60·30 = 81000.
                    Dim CloseTimeSecond As Integer = 3600 * CloseTime.Hour + 60 * CloseTime.Minute + CloseTime.Second

                    Dim NowTimeSecond As Integer = 3600 * Now.Hour + 60 * Now.Minute + Now.Second

                    ' At 22:31:00, NowTimeSecond is 81060 and the delta is 60. Before the close
                    ' time the delta is negative.
                    Dim Temporary_Time_Delta As Integer = NowTimeSecond - CloseTimeSecond

                    MiveViaMainForm.Label_Shutter_Emergency_Error.Text = "Shutter will be closed at: " + CStr(CloseTime)
                    ' The close fires when the delta falls within the 0–120 second window checked
                    ' by InRange. Because seconds since midnight do not wrap, a close time of
                    ' 23:59:00 gives a delta of −86310 at 00:00:30 and does not fire.
                    If InRange(0, 120, Temporary_Time_Delta) Then
                        DriverError.ErrorNum = Error_
                        log.AddToLog(action, DomeAzCounter, DriverError.Error2Txt(Error_))
                    End If
                End If

            Case TAction.Info_Close_Shutter_On_Session_To_Long

                'Close after time in hours
                Error_ = (st_Errors.Shutters_Close_On_Shutter_Open_To_Long)
                UseThisInput = My.Settings.Def_CloseShutter_Automatically_Time_In_Hours_Enable

                If UseThisInput = True Then
                    ' Only the time-of-day part of the parsed setting is used, so the limit is
                    ' under 24 hours.
                    Dim CloseTime As Date = CDate(My.Settings.Def_CloseShutter_Automatically_Time_In_Hours_HH)
                    ' Elapsed seconds since Timer_Session_Start, rounded to the nearest whole
                    ' second by CInt.
                    Dim CurrentDuration As Integer = CInt(Now.Subtract(Timer_Session_Start).TotalSeconds)

                    ' A setting of "02:30" gives 2·3600 + 30·60 = 9000 seconds.
                    Dim SetDuration As Integer = (CloseTime.Hour * 60 * 60) + (CloseTime.Minute * 60) + CloseTime.Second
                    Dim msg As String = "Open: " + CStr(CurrentDuration) + "s, will be closed at: " + CStr(SetDuration) + "s"
                    MiveViaMainForm.Label_Shutter_Emergency_Error.Text = msg
                    System.Console.WriteLine(msg)

                    ' Strictly greater, so with a limit of 9000 the close trips at 9001 seconds or
                    ' more.
                    If CurrentDuration > SetDuration Then
                        DriverError.ErrorNum = Error_
                        log.AddToLog(action, DomeAzCounter, DriverError.Error2Txt(Error_))
                        ' Restarting the session clock means the next close for this reason needs
                        ' another full SetDuration of elapsed time.
                        Timer_Session_Start = Now
                    End If

                End If

            Case TAction.Info_Close_Shutter_On_CloudSensorLog

                Error_ = (st_Errors.Shutters_Close_On_CloudSensorLog)
                CMax = My.Settings.Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_CMax
                Period = My.Settings.Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_Period
                UseThisInput = My.Settings.Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_Enable

                If UseThisInput Then
                    If Check_Timer(Timer_CloudSensorLog, Period) Then

                        ' The log counts as unsafe only when its status text is exactly "Closed".
                        ' Any other text, including an empty one, counts as good and resets the
                        ' counter.
                        If m_Weather.SwitchStatusTxt = "Closed" Then
                            State = True
                        Else
                            State = False
                        End If

                        If State = True Then
                            MiveViaMainForm.Label_Shutter_Emergency_Error.Text = (DriverError.Error2Txt(Error_)) + " | Period: " + CStr(Period) + " | Counter: " + CStr(Shutters_Event_Errors_Close_Shutter_Counter_Selector(Error_))
                        End If

                        If Card_Inputs_Bad_State_Counter(UseThisInput, State, CMax, Counter_CloudSensorLog) = True Then
                            DriverError.ErrorNum = Error_
                            log.AddToLog(action, DomeAzCounter, DriverError.Error2Txt(Error_))
                        End If
                    End If
                End If

        End Select
    End Sub


    ''' <summary>
    ''' Rate-limits a check. It returns True when at least Time_Interval_In_Seconds have passed
    ''' since Timer and then moves Timer to Now, so the next True needs a full interval again.
    ''' </summary>
    Function Check_Timer(ByRef Timer As Date, ByVal Time_Interval_In_Seconds As Integer) As Boolean

        Dim Temp_A As Double
        Dim Temp_B As TimeSpan

        ' A Timer still at its default Date value gives a very large elapsed time, so the first
        ' call returns True. An interval of 0 or less makes every call return True.
        Temp_B = (Now.Subtract(Timer))
        Temp_A = Temp_B.TotalSeconds
        If Temp_A >= Time_Interval_In_Seconds Then
            ' Timer restarts from the moment of the call, not from Timer + interval. A late call
            ' therefore delays all the following ones.
            Timer = Now
            Return True
        Else
            Return False
        End If

    End Function


    ''' <summary>
    ''' Debounces a bad condition: counter counts consecutive bad readings and the function returns
    ''' True only on the reading that pushes it past MaxCounter_Value.
    ''' </summary>
    Function Card_Inputs_Bad_State_Counter(ByVal UseThisInput As Boolean, ByVal CardInputState As Boolean, ByVal MaxCounter_Value As Integer, ByRef counter As Integer) As Boolean

        If UseThisInput = True Then

            If CardInputState = True Then
                counter = counter + 1
                ' With MaxCounter_Value = 3, readings bad, bad, bad, bad give counter 1, 2, 3, 4,
                ' and only the fourth returns True. A value of 0 trips on the first bad reading.
                If counter > MaxCounter_Value Then
                    ' Resetting after a trip means a condition that stays bad needs another
                    ' MaxCounter_Value + 1 bad readings to trip again.
                    counter = 0
                    Return True
                Else
                    Return False
                End If
            Else
                ' A single good reading restarts the count, so bad readings must be consecutive.
                counter = 0
                Return False
            End If
        Else
            ' When the input is disabled, the counter is left as it is rather than reset.
            Return False
        End If
    End Function


    ''' <summary>
    ''' Set while Shutters_Event_Errors_Close_Shutter closes the shutter. Its waits pump the window's
    ''' messages, so the state display, and these checks, run again inside it.
    ''' </summary>
    Private Shutters_Event_Close_In_Progress As Boolean = False

    Sub Shutters_Event_Errors_Set()

        ' Checks run only while the shutter status is not exactly "Closed" and no automatic close is
        ' running. While it is closed, counters and timers hold their last values, so a run of bad
        ' readings can carry over into the next opening.
        If GetShutterStatusTxt() <> "Closed" And Not Shutters_Event_Close_In_Progress Then
            ' Order matters here: each tripped check overwrites DriverError.ErrorNum. If both the
            ' cloud sensor and the cloud-sensor log trip in one pass, the error left for
            ' Shutters_Event_Errors_Close_Shutter is the cloud-sensor log.
            Card_Inputs_Shutter_Close_selector(TAction.Info_Close_Shutter_On_Cloud_Sensor)
            Card_Inputs_Shutter_Close_selector(TAction.Info_Close_Shutter_On_Rain_Sensor)
            Card_Inputs_Shutter_Close_selector(TAction.Info_Close_Shutter_On_No_Power)
            Card_Inputs_Shutter_Close_selector(TAction.Info_Close_Shutter_On_Free_Input)
            Card_Inputs_Shutter_Close_selector(TAction.Info_Close_Shutter_On_Low_Dome_Battery)
            Card_Inputs_Shutter_Close_selector(TAction.Info_Close_Shutter_On_Low_Shutter_Battery)
            Card_Inputs_Shutter_Close_selector(TAction.Info_Close_Shutter_On_Lost_USB_Connection)
            Card_Inputs_Shutter_Close_selector(TAction.Info_Close_Shutter_On_Bad_Weather)
            Card_Inputs_Shutter_Close_selector(TAction.Info_Close_Shutter_On_Lost_Internet_Connection)
            Card_Inputs_Shutter_Close_selector(TAction.Info_Close_Shutter_On_Time)
            Card_Inputs_Shutter_Close_selector(TAction.Info_Close_Shutter_On_Session_To_Long)
            Card_Inputs_Shutter_Close_selector(TAction.Info_Close_Shutter_On_CloudSensorLog)
        End If
    End Sub


    ''' <summary>
    ''' Runs the preset script for a close reason. Its name is the reason's base name joined with
    ''' "_" to Pre_Post_Selector, for example "Close_Shutter_On_Rain_Sensor_Post" for the rain
    ''' sensor with "Post".
    ''' </summary>
    Sub Shutters_Event_Errors_Close_Shutter_Script_Selector(ByVal d_error As st_Errors, ByVal Pre_Post_Selector As String)

        Dim Script_Name As String = ""

        Select Case d_error

            Case st_Errors.Shutters_Close_On_Bad_Weather

                Script_Name = "Close_Shutter_On_Bad_Weather"

            Case st_Errors.Shutters_Close_On_CloudSensorLog
                Script_Name = "Close_Shutter_On_Cloud_Sensor_Log_Unsafe"

            Case st_Errors.Shutters_Close_On_Cloud_Sensor

                Script_Name = "Close_Shutter_On_Cloud_Sensor"

            Case st_Errors.Shutters_Close_On_Free_Input

                Script_Name = "Close_Shutter_On_Free_Input"

            Case st_Errors.Shutters_Close_On_Lost_Internet_Connection

                Script_Name = "Close_Shutter_On_Internet_Connection_Lost"

            Case st_Errors.Shutters_Close_On_Lost_USB_Connection

                Script_Name = "Close_Shutter_On_Lost_USB_Connection"

            Case st_Errors.Shutters_Close_On_Low_Dome_Battery

                Script_Name = "Close_Shutter_On_Low_Dome_Battery"

            Case st_Errors.Shutters_Close_On_Low_Shutter_Battery

                Script_Name = "Close_Shutter_On_Low_Shutter_Battery"

            Case st_Errors.Shutters_Close_On_No_Power

                Script_Name = "Close_Shutter_On_No_Power"

            Case st_Errors.Shutters_Close_On_Rain_Sensor

                Script_Name = "Close_Shutter_On_Rain_Sensor"

            Case st_Errors.Shutters_Close_On_Shutter_Open_To_Long

                Script_Name = "Close_Shutter_On_Shutter_Open_Too_Long"

            Case st_Errors.Shutters_Close_On_Time

                Script_Name = "Close_Shutter_On_Time"

        End Select

        ' An error not listed above leaves Script_Name empty, so the name passed on becomes "_"
        ' followed by the selector text.
        Script_Name = Script_Name + "_" + Pre_Post_Selector
        ExecuteScript_PreSet(Script_Name)

    End Sub


    ''' <summary>
    ''' Maps a close reason to its current consecutive-bad-reading counter for display. It is called
    ''' before the counter is updated, and any other error yields 0.
    ''' </summary>
    Function Shutters_Event_Errors_Close_Shutter_Counter_Selector(ByVal d_error As st_Errors) As Long

        Dim counter As Long = 0
        Select Case d_error

            Case st_Errors.Shutters_Close_On_Bad_Weather

                counter = Counter_Bad_Weather
            Case st_Errors.Shutters_Close_On_CloudSensorLog
                counter = Counter_CloudSensorLog
            Case st_Errors.Shutters_Close_On_Cloud_Sensor

                counter = Counter_Cloud_Sensor

            Case st_Errors.Shutters_Close_On_Free_Input

                counter = Counter_Free_Input

            Case st_Errors.Shutters_Close_On_Lost_Internet_Connection

                counter = Counter_Lost_Internet_Connection

            Case st_Errors.Shutters_Close_On_Lost_USB_Connection

                counter = Counter_Lost_USB_Connection

            Case st_Errors.Shutters_Close_On_Low_Dome_Battery

                counter = Counter_Low_Dome_Battery

            Case st_Errors.Shutters_Close_On_Low_Shutter_Battery

                counter = Counter_Low_Shutter_Battery

            Case st_Errors.Shutters_Close_On_No_Power

                counter = Counter_No_Power

            Case st_Errors.Shutters_Close_On_Rain_Sensor

                counter = Counter_Rain_Sensor

            Case st_Errors.Shutters_Close_On_Shutter_Open_To_Long

                ' The time-based reasons have no counting in the checks above, so these two values
                ' come only from the module fields as they stand.
                counter = Counter_Session_To_Long

            Case st_Errors.Shutters_Close_On_Time

                counter = Counter_On_Time

        End Select

        ' Widened to Long only for the label text built in Card_Inputs_Shutter_Close_selector.
        Return counter

    End Function


    ''' <summary>
    ''' Acts on a pending close error left by the checks: when DriverError.ErrorNum is one of the
    ''' twelve close reasons, it replaces the queued dome actions with a single close command. It
    ''' then waits for the dome and runs that reason's "Post" script. Any other error value is left
    ''' alone.
    ''' </summary>
    Sub Shutters_Event_Errors_Close_Shutter()


        ' The twelve values tested here match the reasons that Card_Inputs_Shutter_Close_selector
        ' can set.
        If DriverError.ErrorNum = st_Errors.Shutters_Close_On_Bad_Weather Or _
          DriverError.ErrorNum = st_Errors.Shutters_Close_On_CloudSensorLog Or _
          DriverError.ErrorNum = st_Errors.Shutters_Close_On_Cloud_Sensor Or _
          DriverError.ErrorNum = st_Errors.Shutters_Close_On_Free_Input Or _
          DriverError.ErrorNum = st_Errors.Shutters_Close_On_Lost_Internet_Connection Or _
          DriverError.ErrorNum = st_Errors.Shutters_Close_On_Lost_USB_Connection Or _
          DriverError.ErrorNum = st_Errors.Shutters_Close_On_Low_Dome_Battery Or _
          DriverError.ErrorNum = st_Errors.Shutters_Close_On_Low_Shutter_Battery Or _
          DriverError.ErrorNum = st_Errors.Shutters_Close_On_No_Power Or _
          DriverError.ErrorNum = st_Errors.Shutters_Close_On_Rain_Sensor Or _
          DriverError.ErrorNum = st_Errors.Shutters_Close_On_Shutter_Open_To_Long Or _
          DriverError.ErrorNum = st_Errors.Shutters_Close_On_Time Then


            ' The reason is copied first because ErrorNum is zeroed below, and the script
            ' selection at the end still needs it.
            Dim Error_ As st_Errors = DriverError.ErrorNum
            DomeAction_List.Clear()

            ' Clearing ErrorNum before closing keeps this close from being repeated on the next pass.
            DriverError.ErrorNum = 0
            DomeAction_List.Clear()
            ' The close joins an emptied action list, so any dome action that was queued before is
            ' dropped rather than run after the close.
            DomeAction_List_Add_Command(TAction.Shutter_Ascom_Close, "0", "0", "")
            ' The 3000 ms pause comes before the wait for the dome to go idle, followed by the
            ' wait itself. The "Post" script therefore runs only after the close has finished or
            ' the wait has returned. No check triggers a new close meanwhile.
            Shutters_Event_Close_In_Progress = True
            Pause_Soft(3000)
            Wait_For_Dome_Action(TAction.DomeDoNothing, TAction.DomeDoNothing)
            Shutters_Event_Close_In_Progress = False
            ' Reaching this line means both waits have returned; the script name is built from the
            ' saved reason, for example "Close_Shutter_On_Bad_Weather_Post".
            Shutters_Event_Errors_Close_Shutter_Script_Selector(Error_, "Post")
            ' Clearing the label removes the last reading or countdown text written by the checks.
            MiveViaMainForm.Label_Shutter_Emergency_Error.Text = ""

        End If

    End Sub

#End Region


End Module
