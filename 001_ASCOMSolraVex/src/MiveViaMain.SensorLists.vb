' Runs the main form's life cycle and keeps the sensor history that its graphs and temperature
' readers use. On load it opens the logs and then does one of two things: it starts the first-run
' setup, or it connects to the card named in the settings. It then powers the card, starts the
' background workers, runs the "Driver Start" script and may ask for a calibration. On closing it
' runs the "Driver End" script, waits for queued commands, saves counters and profile settings and
' stops the workers; once closed it stops and disconnects the card. InternalSensors_AddPoints adds
' one timestamped sample per sensor, drops known bad readings, trims every list and then drives
' the heating relays, and the temperature getters read the newest points of those lists.
Option Strict Off
Option Explicit On

Imports ASCOM.DeviceInterface

Imports System.Drawing.Drawing2D
Imports  System.Runtime.InteropServices

Imports ZedGraph

Partial Class MiveViaMain
    Inherits System.Windows.Forms.Form

Private  Sub MiveVia_Main_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

    ' The splash screen is shown and refreshed at once so that it paints before the long setup
    ' below holds the UI thread; it is closed only after every load step has run.
    Dim x As New SplashScreen1

        x.Show() 

        x.Refresh() 

        ' The dome-way counter is restored from the value that SaveDomeCounters wrote at the last
        ' clean close.
        myDome.DomeAzCounter_DomeWay = My.Settings.Def_DomeAzCounter_DomeWay

        ' Each log must be created before the first AddToLog or AddToASCOMLog call below; the
        ' third log takes its file name from the card error object.
        myDome.log.CreateLog(My.Settings.Def_Log_FileName) 
        myDome.log.CreateLog(My.Settings.Def_Log_FileName_ASCOM)

        Dim fileName As String = myDome.CardError.GetErrorLogFileName
        myDome.log.CreateLog(fileName)

        myDome.log.AddToLog(TAction.Info_ProgramStart, 0, "--------------") 
        myDome.log.AddToLog(TAction.Info_ProgramStart, 0, "-Driver Start-") 
        myDome.log.AddToLog(TAction.Info_ProgramStart, 0, "--------------") 
        myDome.log.AddToLog(TAction.Info_ProgramStart, myDome.DomeAzCounter, "")

        myDome.log.AddToLog(TAction.Info_CardType, myDome.DomeAzCounter, My.Settings.Def_Card_Name)

        myDome.log.AddToASCOMLog("--------------", "", "")
        myDome.log.AddToASCOMLog("-Driver Start-", "", "")
        myDome.log.AddToASCOMLog("--------------", "", "")

        Form_Location_Point_Set(Me, FormNameId.MiveViaMain)

        ' Quick Setup is shown non-modally, so loading carries on while it is open; in both
        ' branches Detected_Card_Type ends up holding the type that later checks test.
        If My.Settings.Def_Driver_First_Run Then
            ' First Start Of Driver. Run Quick Setup
            Detected_Card_Type = Card_Type_Detect()
            Dim frm_ As New Quick_Setup
            frm_.Show()
        Else
            ' Not First start of drive. Load setting and connect to the card.
            DomeCardConnect_Top(True, GetCardTypeFromSettings_Top)
            Detected_Card_Type = GetCardTypeFromSettings_Top()
        End If
        ' The simulator notice appears whichever branch chose the card type.
        If Detected_Card_Type = TCardTypes.stMiveViaUSBCard_Simulator Then
            MyMessageWindow("Driver works in Dome Simulator mode", MsgBoxStyle.RetryCancel, "Script Message")
        End If

        ' A present but unpowered card is switched on here, before the firmware and power checks
        ' further down read it.
        If MiveViaUSB_cardExists_Top(myDome.card) Then
            If myDome.card.Power_OnOff_Get <> CheckState.Checked Then
                myDome.card.Power_OnOff_Set(CheckState.Checked)
            End If
        End If

        Weather_GetCondition()
        If My.Settings.Def_MapPoint_UseMapPoint Then
            myDome.Map_Point_LoadPoints()
        End If

        ' Only firmware strictly newer than mNewFirmvareVersion turns on SavePosition; an equal
        ' version leaves it as it was.
        If MiveViaUSB_cardExists_Top(myDome.card) Then
            If myDome.card.CardVersionFirmware > myDome.mNewFirmvareVersion Then
                myDome.card.SavePosition = True
            End If
        End If
        ' An idle command is queued before any worker starts.
        DomeAction_List_Add_Command(TAction.DomeDoNothing, 0, 0, "")

        MinMaxInterface()

        SetTopMost()

        InternalSensors_Display()
        ' The bad-weather progress bar gets its maximum only when a weather object exists;
        ' otherwise it keeps its designer value.
        If Not (myDome.m_Weather Is Nothing) Then
            ProgressBar_GoToBadWeatherCounter.Maximum = myDome.m_Weather.GoToBadWeatherCounter_Max
        End If

        MyBase.Show()

        Pause_Soft(500)


        ' The second-shutter labels and groups are enabled only when two shutters are configured.
        If My.Settings.Def_Use_Two_Shutters Then
            Label_Shutter_2_State_Txt.Visible = True 
            Label_Shutter_2_Position_In_Degree.Visible = True 
            GroupBox_Shutter_2.Enabled = True
            GroupBox_Shutter_2_Sensors.Enabled = True 
        End If

        myDome.SetLabelsName() 

        Label_Shutter_Emergency_Error.Text = ""
        GoTo_Encoder_Value.Text = CStr(My.Settings.Def_GoTo_Encoder_Value)

        myDome.card.ScopeSync = CheckState.Unchecked
        myDome.card.PowerOnOff_Read()

        ' The workers start before the "Driver Start" script runs, because script lines are only
        ' queued and the command worker is what carries them out.
        Background_Worker_Start_Telescope_State()
        Background_Worker_Start_FTP()
        Background_Worker_Start_Dome_State()
        Background_Worker_Start_Dome_Command()

        CurrentScriptName.Text = ""
        S_Label_FTP_Status.Text = ""

        ExecuteScript_PreSet("Driver Start")  

        ' The firmware check runs only for a present, powered card; the message gives the required
        ' main and rotary versions for its card type, but loading still continues.
        If MiveViaUSB_cardExists_Top(myDome.card) Then
            If myDome.card.PowerOnOff_Read = CheckState.Checked Then
                If Not Card_Proper_FirmwareVersion_Check() Then
                    MsgBox("Please install new Card Firmware " & vbCrLf & "from c:\MiveVia\Card_Firmware directory," & vbCrLf & _
                           "MiveVia driver can works only with proper firmware" & vbCrLf & vbCrLf & _
                           "Current version for " & myDome.card.CardName & " is " & vbCrLf & "Main: " & _
                           CStr(Card_Proper_FirmwareVersion_Main_Get(myDome.card.CardType)) & vbCrLf & "Rotary: " & _
                           CStr(Card_Proper_FirmwareVersion_Rotary_Get(myDome.card.CardType)))
                End If
            End If
        End If
         
        ' If the user accepts, waitForHomeSensor is reset, a calibrate command is queued and the
        ' mode is set to match; Cancel, or the disable setting, leaves the encoder uncalibrated.
        If myDome.card.IsFullSystemCalReq Then  ' Card Connected and not calibrated
            If My.Settings.Def_Card_Disable_Calibration_Request = False Then

                If vbOK = MsgBox("Please calibrate dome position encoder", MsgBoxStyle.OkCancel, "Calibrate Dome Encoder") Then
                    myDome.waitForHomeSensor = 0
                     
                    DomeAction_List_Add_Command(TAction.Dome_Calibrate, 0, 0, "")

                    myDome.Mode = TAction.Dome_Calibrate
                     
                    Pause_Soft(1000)

                End If

            End If
        End If
         

        ' loaded becomes True only after every step above has finished.
        loaded = True

      
         x.Close()
         
    End Sub

#Region "Form Main Events"
    Private Sub MiveVia_Main_Before_Close() Handles Me.FormClosing

        Dim P As Point
        P = New Point

        P = Me.Location

        ' The position is saved only when both coordinates are positive; a form at (0, 200), or
        ' one at negative coordinates, keeps the previously saved position.
        If (P.X > 0) And (P.Y > 0) Then
            My.Settings.Def_Window_Pos_X = P.X
            My.Settings.Def_Window_Pos_Y = P.Y
            My.Settings.Save()
        End If

        ExecuteScript_PreSet("Driver End")
        ' The end script only queues its lines: the command worker carries them out before the
        ' counters and settings are saved and the workers stop.
        Do While (myDome.DomeAction_List.Count > 0 Or myDome.DomeAction <> TAction.DomeDoNothing) And BackGround_Dome_Command.IsBusy And myDome.card.Power_OnOff_Get() = CheckState.Checked
            Pause_Soft(100)
        Loop
        ' Counters are saved after the wait, so they include any moves made by the end script.
        SaveDomeCounters()

        ' Settings are written back to the ASCOM profile after the end script has run and before
        ' the workers stop.
        myDome.Config_Read_Write_to_Registry(DomeProfile, csDriverID, csDriverDescription, TReadWriteSelector.selSave)

        ' The workers are stopped only when MiveViaMainForm is set.
        If Not myDome.MiveViaMainForm Is Nothing Then
            Background_Worker_Stop_Telescope_State() 
            Background_Worker_Stop_Ftp() 
            Background_Worker_Stop_Dome_Command()
            Background_Worker_Stop_Dome_State()
        End If
    End Sub
    Private Sub MiveVia_Main_Closed() Handles Me.FormClosed

        ' Scope, wind and sky following are switched off before the stop, and an idle command is
        ' queued on both sides of it.
        DomeAction_List_Add_Command(TAction.DomeDoNothing, 0, 0, "") 
        If MiveViaUSB_cardExists_Top(myDome.card) Then
            myDome.card.ScopeSync = CheckState.Unchecked
            myDome.card.WindSync = CheckState.Unchecked
            myDome.card.TrackSky = CheckState.Unchecked

            MyDome_Stop_Top() 
            DomeAction_List_Add_Command(TAction.DomeDoNothing, 0, 0, "") 

            ' The thermostat settings are written into the card while it is still connected,
            ' before the disconnect below.
            myDome.card.Thermostats_Set_Settings_In_Card()

          End If

        DomeCardDisconnect_Top(False) 

        ' If Points is Nothing or the release throws, the error is ignored and closing still
        ' reaches the end-of-driver log lines.
        Try
           myDome.Points.MapPointsRelaseMemory()

            myDome.Points = Nothing

         Catch ex As Exception
        End Try

        myDome.log.AddToLog(TAction.Info_ProgramEnd, myDome.DomeAzCounter, "------------")
        myDome.log.AddToLog(TAction.Info_ProgramEnd, myDome.DomeAzCounter, "-Driver End-")
        myDome.log.AddToLog(TAction.Info_ProgramEnd, myDome.DomeAzCounter, "------------")
      
       myDome.log.AddToASCOMLog("------------", "Close Main Screen", "")
        myDome.log.AddToASCOMLog("-Driver End-", "Close Main Screen", "")
        myDome.log.AddToASCOMLog("------------", "Close Main Screen", "")
          
      End Sub
#End Region

#Region "Card configuration"


    ''' <summary>
    ''' Set during load either from hardware detection (first run) or from the saved settings; the
    ''' simulator check reads it.
    ''' </summary>
    Public Property Detected_Card_Type As TCardTypes
        Get
            Return m_Detected_Card_Type
        End Get
        Set(ByVal Value As TCardTypes)
            m_Detected_Card_Type = Value
        End Set

    End Property

#End Region

    ''' <summary>
    ''' Nothing is written while the card reports an error number other than 0. An exception from
    ''' any card read is swallowed; in that case Save is never reached, so the stored file keeps its
    ''' previous values.
    ''' </summary>
    Public Sub SaveDomeCounters()
        Try

            If myDome.CardError.ErrorNum = 0 Then
                My.Settings.Def_Dome_Counter_Rotate = myDome.DomeRotateCounter
                My.Settings.Def_Dome_Counter_Az = myDome.DomeAzCounter
                My.Settings.Def_DomeAzCounter_DomeWay = myDome.DomeAzCounter_DomeWay


                My.Settings.Def_Shutter_1_Counter = myDome.card.Shutter_1_Counter_Get
                My.Settings.Def_Shutter_2_Counter = myDome.card.Shutter_2_Counter_Get

                My.Settings.Def_Shutter_1_Counter_MaxValue = myDome.card.Shutter_1_Counter_MaxValue
                My.Settings.Def_Shutter_2_Counter_MaxValue = myDome.card.Shutter_2_Counter_MaxValue

                My.Settings.Save()
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Returns the Y of the newest point, or 0 for an empty list; for points with Y 18.4 then 19.1
    ''' it returns 19.1.
    ''' </summary>
    Public Function GetLastPoint_Y(ByVal list As PointPairList) As Double
        Dim Res As Double
        Res = 0
        If list.Count > 0 Then Res = list.Item(list.Count - 1).Y
        Return Res
    End Function

    ''' <summary>
    ''' Only the newest point is tested, by exact equality, against seven values: fixed constants,
    ''' and the same constants plus each temperature offset. Each list is compared with all seven,
    ''' so a humidity reading equal to 85 plus the indoor offset is dropped too. With an indoor
    ''' offset of 2, readings of 87 or 3278.7 are removed. The early exit means at most one point
    ''' goes per call.
    ''' </summary>
    Private Sub RemoveBadValues(ByRef List As PointPairList)
        If List.Count > 0 Then
            Dim Value As Double
            Value = List(List.Count - 1).Y
            Dim a As Double() = {327.67, _
                85 + My.Settings.Def_Temp_Offset_In, _
                85 + My.Settings.Def_Temp_Offset_Out, _
                85 + My.Settings.Def_Temp_Offset_Humidity, _
                3276.7 + My.Settings.Def_Temp_Offset_In, _
                3276.7 + My.Settings.Def_Temp_Offset_Out, _
                3276.7 + My.Settings.Def_Temp_Offset_Humidity}
            For Each element In a
                If Value = element Then
                    List.RemoveAt(List.Count - 1)
                    Exit Sub
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Only the oldest point is removed, and only when the count exceeds the setting; since each
    ''' sample adds one point, once a list reaches the limit each new point pushes out the oldest.
    ''' With a limit of 500, the 501st point removes the first.
    ''' </summary>
    Private Sub ListCut(ByRef List As PointPairList)

        If List.Count > My.Settings.Def_Max_Graph_List_Count Then
            List.RemoveAt(0)
        End If

    End Sub

    ''' <summary>
    ''' Called once per sample; every list gets the same OLE Automation date as its X, so the graphs
    ''' line up on one instant.
    ''' </summary>
    Private Sub InternalSensors_AddPoints()

        If myDome.card Is Nothing Then Exit Sub

        Dim date_ As Double
        date_ = Now.ToOADate

        ' Card readings are rounded to two decimals before they are stored, which is what
        ' RemoveBadValues later compares against.
        If Not myDome.card Is Nothing Then List_PowerFailure.Add(date_, Math.Round(CDec(myDome.card.Input_PowerFailure_Get), 2))
        If Not myDome.card Is Nothing Then List_ShutterLinkStrength.Add(date_, Math.Round(myDome.card.Multimeter_LinkStrength_Get, 2))
        If Not myDome.card Is Nothing Then List_CardBatteryPower.Add(date_, Math.Round(myDome.card.Multimeter_PowerSource12V_Battery_Main_Get, 2))
        If Not myDome.card Is Nothing Then List_CardInternalPower.Add(date_, Math.Round(myDome.card.Multimeter_PowerSource12V_Internal_Main_Get, 2))


        If Not myDome.card Is Nothing Then List_ShutterBatteryPower.Add(date_, Math.Round(myDome.card.Multimeter_PowerSource12V_Battery_Shutter_Get, 2))
        If Not myDome.card Is Nothing Then List_ShutterInternalPower.Add(date_, Math.Round(myDome.card.Multimeter_PowerSource12V_Internal_Shutter_Get, 2))

        If Not myDome.card Is Nothing Then List_TemperatureInDome.Add(date_, Math.Round(myDome.card.Multimeter_Temperature_In_Get, 2))
        If Not myDome.card Is Nothing Then List_TemperatureOutSideDome.Add(date_, Math.Round(myDome.card.Multimeter_Temperature_Out_Get, 2))

        If Not myDome.card Is Nothing Then List_Preassure.Add(date_, Math.Round(myDome.card.Multimeter_Preassure_Get, 2))
        If Not myDome.card Is Nothing Then List_Humidity.Add(date_, Math.Round(myDome.card.Multimeter_Humidity_Get, 2))
        If Not myDome.card Is Nothing Then List_TemperatureHumSensor.Add(date_, Math.Round(myDome.card.Multimeter_Temperature_HumiditySensor_Get, 2))


        If Not myDome.card Is Nothing Then List_ShutterState.Add(date_, Math.Round(CDec(myDome.card.Shutter_1_State), 2))
        If Not myDome.card Is Nothing Then List_DomeAzimuth.Add(date_, Math.Round(myDome.DomeAz, 2))


        ' Weather and cloud lists grow only while a weather object exists; the rain, wind and
        ' cloud statuses are rounded to whole numbers.
        If Not myDome.m_Weather Is Nothing Then

            List_Cloud_Sensor_Day_Night.Add(date_, myDome.m_Weather.DayNight_SensorStatus)
            List_Cloud_Sensor_Rain.Add(date_, Math.Round(CDec((myDome.m_Weather.RainSensorStatus)), 0))
            List_Cloud_Sensor_Wind.Add(date_, Math.Round(CDec(myDome.m_Weather.WindSensorStatus), 0))
            List_Cloud_Sensor_Clouds.Add(date_, Math.Round(CDec(myDome.m_Weather.CloudSensorStatus), 0))

            List_Weather_Station_Wind_Speed.Add(date_, Math.Round(myDome.m_Weather.HW_WindSpeed_Average, 2))
            List_Weather_Station_Wind_Direction.Add(date_, Math.Round(myDome.m_Weather.HW_Wind_Direction, 2))
            List_Weather_Station_Temp_In.Add(date_, Math.Round(myDome.m_Weather.HW_IndorTemperature, 2))
            List_Weather_Station_Temp_Out.Add(date_, Math.Round(myDome.m_Weather.HW_OutdorTemperature, 2))
            List_SQM_Meter.Add(date_, Math.Round(myDome.m_Weather.HW_SQM_Val, 2))

        End If

        ' Bad readings are removed before trimming and before the delta is worked out. A dropped
        ' reading therefore does not count toward the list length, and the delta uses the last
        ' kept reading instead.
        RemoveBadValues(List_TemperatureInDome)
        RemoveBadValues(List_TemperatureOutSideDome)
        RemoveBadValues(List_TemperatureHumSensor)
        RemoveBadValues(List_Humidity)
        RemoveBadValues(List_Preassure)

        ListCut(List_PowerFailure)
        ListCut(List_ShutterLinkStrength)
        ListCut(List_CardBatteryPower)
        ListCut(List_CardInternalPower)
        ListCut(List_ShutterBatteryPower)
        ListCut(List_ShutterInternalPower)
        ListCut(List_TemperatureInDome)
        ListCut(List_TemperatureOutSideDome)
        ListCut(List_Preassure)
        ListCut(List_Humidity)
        ListCut(List_TemperatureHumSensor)
        ListCut(List_DomeAzimuth)
        ListCut(List_ShutterState)

        ListCut(List_Cloud_Sensor_Day_Night)
        ListCut(List_Cloud_Sensor_Clouds)
        ListCut(List_Cloud_Sensor_Rain)
        ListCut(List_Cloud_Sensor_Wind)
        ListCut(List_Cloud_Sensor_Temperature)

        ListCut(List_Weather_Station_Wind_Speed)
        ListCut(List_Weather_Station_Wind_Direction)
        ListCut(List_Weather_Station_Temp_In)
        ListCut(List_Weather_Station_Temp_Out)
        ListCut(List_SQM_Meter)

        ' With an inside reading of 21.3 and an outside reading of 8.1, the delta point is 13.2;
        ' if either list is empty, that side counts as 0.
        List_DeltaT.Add(date_, GetLastPoint_Y(List_TemperatureInDome) - GetLastPoint_Y(List_TemperatureOutSideDome))

        ListCut(List_DeltaT)

        ' The relay updates run only after every list holds this sample's points.
        myDome.DomeHeat_SetRelays_On_Delta()

        myDome.DomeHeat_SetRelays(Thermometers.st_Temp_CloudSensor,
                                  My.Settings.Def_Temp_CloudSensor_ActiveRelay1,
                                  My.Settings.Def_Temp_CloudSensor_ActiveRelay2,
                                  My.Settings.Def_Temp_CloudSensor_Treshold,
                                  My.Settings.Def_Temp_CloudSensor_Active_If_Biger_Lower)

        myDome.DomeHeat_SetRelays(Thermometers.st_Temp_Weather_In,
                                  My.Settings.Def_Temp_Weather_In_ActiveRelay1,
                                  My.Settings.Def_Temp_Weather_In_ActiveRelay2,
                                  My.Settings.Def_Temp_Weather_In_Treshold,
                                  My.Settings.Def_Temp_Weather_In_Active_If_Biger_Lower)

        myDome.DomeHeat_SetRelays(Thermometers.st_Temp_Weather_Out,
                          My.Settings.Def_Temp_Weather_Out_ActiveRelay1,
                          My.Settings.Def_Temp_Weather_Out_ActiveRelay2,
                          My.Settings.Def_Temp_Weather_Out_Treshold,
                          My.Settings.Def_Temp_Weather_Out_Active_If_Biger_Lower)

    End Sub

    ''' <summary>
    ''' Thermometer numbers 1 to 7 select a list's newest point, and any other number returns 0. The
    ''' value is held as an Integer, so the result is always whole. Math.Round rounds halves to the
    ''' even number, so 20.5 gives 20 and 21.5 gives 22.
    ''' </summary>
    Public Function GetTemperatureFromThrmometer(ByVal Thermometer As Byte) As Double
        Dim value As Integer
        value = 0
        Select Case Thermometer
            Case 1 : value = Math.Round(GetLastPoint_Y(List_TemperatureInDome))
            Case 2 : value = Math.Round(GetLastPoint_Y(List_TemperatureOutSideDome))
            Case 3 : value = Math.Round(GetLastPoint_Y(List_TemperatureHumSensor))
            Case 5 : value = Math.Round(GetLastPoint_Y(List_Weather_Station_Temp_In))
            Case 6 : value = Math.Round(GetLastPoint_Y(List_Weather_Station_Temp_Out))
            Case 4 : value = Math.Round(GetLastPoint_Y(List_Cloud_Sensor_Temperature))
            Case 7 : value = Math.Round(GetLastPoint_Y(List_DeltaT))
        End Select
        Return value
    End Function

    ''' <summary>
    ''' Maps each display name to its thermometer number; an unknown name returns 0, and because the
    ''' inner result is already whole, the extra rounding changes nothing.
    ''' </summary>
    Public Function GetTemperatureFromThrmometerByName(ByVal name As String) As Double
        Dim value As Integer
        value = 0

        Select Case name

            Case "Card Temp. In"
                value = Math.Round(GetTemperatureFromThrmometer(1))
            Case "Card Temp. Out"
                value = Math.Round(GetTemperatureFromThrmometer(2))
            Case "Card Temp. Hum."
                value = Math.Round(GetTemperatureFromThrmometer(3))
            Case "Temp. CloudSensor"
                value = Math.Round(GetTemperatureFromThrmometer(4))
            Case "Weather Temp. In"
                value = Math.Round(GetTemperatureFromThrmometer(5))
            Case "Weather Temp. Out"
                value = Math.Round(GetTemperatureFromThrmometer(6))
            Case "Delta temp."
                value = Math.Round(GetTemperatureFromThrmometer(7))
        End Select
        Return value
    End Function

End Class
