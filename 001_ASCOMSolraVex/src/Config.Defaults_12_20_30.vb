' Fills the Def_ controls of the configuration form with one of three preset default sets,
' labelled 3.0, 2.0 and 1.2. Each RestoreDefaultsSettings_ procedure first calls its _InpOut
' companion, which writes the relay and sensor role numbers. It then writes names, dome geometry,
' timings, site, logging, weather and shutter-safety presets into the same controls, and ends by
' setting zn_DefUpdated to True. Numeric literals are assigned straight to Text properties, so
' they reach the controls in string form; for example, -16000 becomes "-16000". A control that a
' preset does not touch keeps whatever text it already held.
Imports ASCOM.Utilities


Partial Public Class Config
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the 3.0 preset. It calls RestoreDefaultsSettings_30_InpOut before anything else and
    ''' raises zn_DefUpdated only as its very last step. Unlike the 1.2 preset, it never writes
    ''' Def_Card_Read_Loop_Time_in_Miliseconds or Def_Thermometers_Delta_Temp, so their text is
    ''' whatever an earlier load or restore left there.
    ''' </summary>
    Private Sub RestoreDefaultsSettings_30()
        Call RestoreDefaultsSettings_30_InpOut()

        ' Specific 3.0 defaults

        Def_Card_NegHomeSensor.CheckState = CheckState.Checked
        ' The battery thresholds are set as the text "0" here and in the 2.0 preset, while the 1.2
        ' preset uses "11" for both.
        Def_Low_Battery_Treshold_Shutter.Text = "0"
        Def_Low_Battery_Treshold_Dome.Text = "0"


        ' General Dome Settings

        Def_DomeAzCounter_Min.Text = -16000
        ' The counter range is symmetric around zero: -16000 to 16000 here and in 2.0, but -9000
        ' to 9000 in the 1.2 preset.
        Def_DomeAzCounter_Max.Text = 16000
        Def_DomeHomePosition.Text = 0
        Def_DomeParkPosition.Text = 0
        Def_DomeRadius.Text = 1500
        Def_DomeStopPause.Text = 2000
        Def_Gem_Axis.Text = 0

        ' Relays

        Def_Relays_Name_01.Text = "Rotation CW"
        Def_Relays_Name_02.Text = "Rotation CCW"
        Def_Relays_Name_03.Text = "Shutter Open"
        Def_Relays_Name_04.Text = "Shutter Close"
        Def_Relays_Name_05.Text = "Telescope On/Off"
        Def_Relays_Name_06.Text = "Camera On/Off"
        Def_Relays_Name_07.Text = "Light On/Off"
        Def_Relays_Name_08.Text = "Fan On/Off"
        ' Relays 9, 10, 13 and 14 get names in this preset ("Reset", "Heat DM", "Heat SB", "Heat
        ' SM") that differ from the 2.0 and 1.2 presets. Those presets use REL1, REL2 and the two
        ' "Shutter 2" names; relays 11 and 12 read REL3 and REL4 in all three.
        Def_Relays_Name_09.Text = "Reset"
        Def_Relays_Name_10.Text = "Heat DM"
        Def_Relays_Name_11.Text = "REL3"
        Def_Relays_Name_12.Text = "REL4"
        Def_Relays_Name_13.Text = "Heat SB"
        Def_Relays_Name_14.Text = "Heat SM"

        ' The scope offsets X0, Y0 and Z0 start at 0 in every preset.
        Def_Scope_X0.Text = 0
        Def_Scope_Y0.Text = 0
        Def_Scope_Z0.Text = 0


        ' Telescope

        Def_TelescopePositionScanInterval.Text = 2       ' 2 seconds


        ' Sensors

        Def_Sensor_Name_01.Text = "Az Counter"
        ' The sensor names are identical in all three presets. They pair by index with the sensor
        ' role numbers 1 to 13 that the 2.0 and 1.2 _InpOut procedures write.
        Def_Sensor_Name_02.Text = "Rotate CWW"
        Def_Sensor_Name_03.Text = "Dome At Home"
        Def_Sensor_Name_04.Text = "Shutter 1 Open"
        Def_Sensor_Name_05.Text = "Shutter 1 Close"
        Def_Sensor_Name_06.Text = "Shutter 2 Open"
        Def_Sensor_Name_07.Text = "Shutter 2 Close"
        Def_Sensor_Name_08.Text = "Scope At Home"
        Def_Sensor_Name_09.Text = "Rain Sensor"
        Def_Sensor_Name_10.Text = "Cloud Sensor"
        Def_Sensor_Name_11.Text = "Observatory Safe"
        Def_Sensor_Name_12.Text = "Power Failure"
        Def_Sensor_Name_13.Text = "Free Input"


        ' These debounce values, 2 for the counter and 30 for the sensors, are the same in every
        ' preset.
        Def_DebounceTime_Counter.Text = 2
        Def_DebounceTime_Sensors.Text = 30

        ' Site Location

        Def_Site_Latitude_Direction.Text = "N"
        ' The site position defaults to zero degrees, minutes and seconds, with direction N for
        ' latitude and E for longitude, in each preset.
        Def_Site_Latitude_Degrees.Text = 0
        Def_Site_Latitude_Minutes.Text = 0
        Def_Site_Latitude_Seconds.Text = 0

        Def_Site_Longitude_Direction.Text = "E"
        Def_Site_Longitude_Degrees.Text = 0
        Def_Site_Longitude_Minutes.Text = 0
        Def_Site_Longitude_Seconds.Text = 0


        ' Telescope Parked

        Def_TelescopeAtPark_Alt.Text = 0
        Def_TelescopeAtPark_Az.Text = 0
        ' The telescope park altitude and azimuth both start at 0, and the wake-up pause is 2 in
        ' every preset.
        Def_telescopeWakeUpPause.Text = 2


        ' Telescope Type

        Def_Telescope_Type.Text = "ASCOM"
        ' The telescope type text "ASCOM" and a checked sync-slave box are common to all three
        ' presets.
        Def_Telescope_Sync_Slave.CheckState = CheckState.Checked


        ' Side of pier

        Def_SideOfPier_Use.Checked = True

        ' Shutter 1

        Def_Shutter_1_SensorDelay.Text = 3000      ' Milli-seconds
        Def_Shutter_1_MaxOpeningTime.Text = 50    ' Seconds


        ' Dome

        Def_RotateMinDelta.Text = 1
        ' RotateMinDelta 1, DomeInertia 2 and Rotate_TimeCheck 5 are the same across presets.
        Def_DomeInertia.Text = 2


        ' Park

        Def_Rotate_TimeCheck.Text = 5


        ' Logger

        Def_Log_FileName.Text = myDome.DefaultProgramLogFileName
        ' The log file names are read from myDome each time this runs, so they follow whatever
        ' myDome reports at that moment rather than a literal kept here.
        Def_Log_FileName_ASCOM.Text = myDome.DefaultProgramLogASCOMFileName

        Def_Log_Enable.Checked = True
        ' Logging starts enabled with a maximum file size of 1024 in every preset.
        Def_Log_Max_File_Size.Text = 1024


        ' Weather

        Def_Weather_AllSky_Camera_Ip_Address.Text = ""
        ' The weather inputs start with empty file names and camera address, and with both the
        ' station and cloud sensor types set to "None".
        Def_Weather_Current_Sky_Condition_Log_Filename.Text = ""
        Def_Weather_CurrentData_FileName.Text = ""
        Def_Weather_StationType.Text = "None"
        Def_Weather_CloudSensor_Type.Text = "None"
        Def_Weather_SQM_Status_FileName.Text = ""



        ' Close Shutter Automatically

        Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable.Checked = False
        ' Every automatic shutter-close trigger starts unchecked. The 3.0 and 2.0 presets also
        ' clear the PCLink trigger, which the 1.2 preset does not write.
        Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable.Checked = False
        Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable.Checked = False
        Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable.Checked = False
        Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable.Checked = False
        Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable.Checked = False
        Def_CloseShutter_Automatically_Bad_Weather_Enable.Checked = False
        Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable.Checked = False


        ' Map Point

        Def_MapPoint_UseMapPoint.Checked = False
        ' The MapPoint file and the script directory are fixed absolute paths on drive C,
        ' identical in all three presets.
        Def_MapPoint_FileName.Text = "c:\MiveVia\MapPoints.txt"


        ' Rotate Range

        Def_Rotate_Range_To.Text = 0
        Def_Rotate_Range_From.Text = 0
        ' The maximum derotate angle is 360 here and in 2.0 but 180 in the 1.2 preset. The rotate
        ' range From and To both start at 0 in every preset.
        Def_Max_Derotate_Angle.Text = 360


        ' Two Shutters

        Def_Use_Two_Shutters.Checked = False


        ' Scripts

        Def_Script_Directory.Text = "c:\MiveVia\Scripts"

        ' Set "Form map point parameters default updated"

        zn_DefUpdated = True
    End Sub
    ''' <summary>
    ''' Sets the role numbers for the 2.0 layout. Relays 1 to 4 keep their own numbers 1 to 4,
    ''' relays 5 to 8 are numbered in reverse, and relays 9 to 14 move up to 21 to 26.
    ''' </summary>
    Private Sub RestoreDefaultsSettings_20_InpOut()
        Def_Relays_Role_Number_01_Rotation_CCW.Text = 1
        Def_Relays_Role_Number_02_Rotation_CW.Text = 2
        Def_Relays_Role_Number_03_Shutter_1_Open.Text = 3
        Def_Relays_Role_Number_04_Shutter_1_Close.Text = 4
        ' Here relays 5 to 8 are reversed: 5 gets 8, 6 gets 7, 7 gets 6 and 8 gets 5. The 1.2
        ' layout keeps them in order, 5 to 8.
        Def_Relays_Role_Number_05_Scope_On_Off.Text = 8
        Def_Relays_Role_Number_06_CCD_On_Off.Text = 7
        Def_Relays_Role_Number_07_Light_On_Off.Text = 6
        Def_Relays_Role_Number_08_Fan_On_Off.Text = 5
        ' In both this layout and the 1.2 layout, each relay from 9 to 14 gets its index plus 12.
        ' For example, 9 + 12 = 21 and 14 + 12 = 26.
        Def_Relays_Role_Number_09_REL1.Text = 21
        Def_Relays_Role_Number_10_REL2.Text = 22


        ' Relay Shutter 2

        Def_Relays_Role_Number_11_REL3.Text = 23
        Def_Relays_Role_Number_12_REL4.Text = 24
        Def_Relays_Role_Number_13_Shutter2_Open.Text = 25
        Def_Relays_Role_Number_14_Shutter2_Close.Text = 26


        ' Sensor Numbers

        Def_Sensor_Role_Number_01_Az_Counter.Text = 1
        ' Each sensor role number equals the sensor index, 1 to 13, exactly as in the 1.2 layout.
        Def_Sensor_Role_Number_02_Rotate_CCW.Text = 2
        Def_Sensor_Role_Number_03_Home.Text = 3
        Def_Sensor_Role_Number_04_Shutter_1_Open.Text = 4
        Def_Sensor_Role_Number_05_Shutter_1_Close.Text = 5

        Def_Sensor_Role_Number_06_Shutter_2_Open.Text = 6
        Def_Sensor_Role_Number_07_Shutter_2_Close.Text = 7

        Def_Sensor_Role_Number_08_Scope_At_Home.Text = 8
        Def_Sensor_Role_Number_09_Rain_Sensor.Text = 9
        Def_Sensor_Role_Number_10_Cloud_Sensor.Text = 10
        Def_Sensor_Role_Number_11_Observatory_Safe.Text = 11
        Def_Sensor_Role_Number_12_Power_Failure.Text = 12
        Def_Sensor_Role_Number_13_Free_Input.Text = 13
    End Sub
    ''' <summary>
    ''' Writes the 2.0 preset, starting with RestoreDefaultsSettings_20_InpOut. It matches the 3.0
    ''' preset value for value except for two things: the negative-home-sensor box is left Unchecked
    ''' instead of Checked, and relays 9, 10, 13 and 14 get different names.
    ''' </summary>
    Private Sub RestoreDefaultsSettings_20()
        Call RestoreDefaultsSettings_20_InpOut()

        ' Specific 2.0 defaults

        Def_Card_NegHomeSensor.CheckState = CheckState.Unchecked

        ' These zero thresholds match the 3.0 preset, not the "11" of the 1.2 preset.
        Def_Low_Battery_Treshold_Shutter.Text = "0"
        Def_Low_Battery_Treshold_Dome.Text = "0"


        ' General Dome Settings

        Def_DomeAzCounter_Min.Text = -16000
        Def_DomeAzCounter_Max.Text = 16000
        Def_DomeHomePosition.Text = 0
        Def_DomeParkPosition.Text = 0
        Def_DomeRadius.Text = 1500
        Def_DomeStopPause.Text = 2000
        Def_Gem_Axis.Text = 0

        ' Relays

        Def_Relays_Name_01.Text = "Rotation CW"
        Def_Relays_Name_02.Text = "Rotation CCW"
        Def_Relays_Name_03.Text = "Shutter Open"
        Def_Relays_Name_04.Text = "Shutter Close"
        Def_Relays_Name_05.Text = "Telescope On/Off"
        Def_Relays_Name_06.Text = "Camera On/Off"
        Def_Relays_Name_07.Text = "Light On/Off"
        Def_Relays_Name_08.Text = "Fan On/Off"
        ' REL1 and REL2 take the slots that the 3.0 preset names "Reset" and "Heat DM".
        Def_Relays_Name_09.Text = "REL1"
        Def_Relays_Name_10.Text = "REL2"
        Def_Relays_Name_11.Text = "REL3"
        Def_Relays_Name_12.Text = "REL4"
        ' The Shutter 2 relay names here sit at the indices whose role numbers are 25 and 26 in
        ' RestoreDefaultsSettings_20_InpOut.
        Def_Relays_Name_13.Text = "Shutter 2 - Open"
        Def_Relays_Name_14.Text = "Shutter 2 - Close"


        Def_Scope_X0.Text = 0
        Def_Scope_Y0.Text = 0
        Def_Scope_Z0.Text = 0


        ' Telescope

        Def_TelescopePositionScanInterval.Text = 2       ' 2 seconds


        ' Sensors

        Def_Sensor_Name_01.Text = "Az Counter"
        Def_Sensor_Name_02.Text = "Rotate CWW"
        Def_Sensor_Name_03.Text = "Dome At Home"
        Def_Sensor_Name_04.Text = "Shutter 1 Open"
        Def_Sensor_Name_05.Text = "Shutter 1 Close"
        Def_Sensor_Name_06.Text = "Shutter 2 Open"
        Def_Sensor_Name_07.Text = "Shutter 2 Close"
        Def_Sensor_Name_08.Text = "Scope At Home"
        Def_Sensor_Name_09.Text = "Rain Sensor"
        Def_Sensor_Name_10.Text = "Cloud Sensor"
        Def_Sensor_Name_11.Text = "Observatory Safe"
        Def_Sensor_Name_12.Text = "Power Failure"
        Def_Sensor_Name_13.Text = "Free Input"


        Def_DebounceTime_Counter.Text = 2
        Def_DebounceTime_Sensors.Text = 30

        ' Site Location

        Def_Site_Latitude_Direction.Text = "N"
        Def_Site_Latitude_Degrees.Text = 0
        Def_Site_Latitude_Minutes.Text = 0
        Def_Site_Latitude_Seconds.Text = 0

        Def_Site_Longitude_Direction.Text = "E"
        Def_Site_Longitude_Degrees.Text = 0
        Def_Site_Longitude_Minutes.Text = 0
        Def_Site_Longitude_Seconds.Text = 0


        ' Telescope Parked

        Def_TelescopeAtPark_Alt.Text = 0
        Def_TelescopeAtPark_Az.Text = 0
        Def_telescopeWakeUpPause.Text = 2


        ' Telescope Type

        Def_Telescope_Type.Text = "ASCOM"
        Def_Telescope_Sync_Slave.CheckState = CheckState.Checked


        ' Side of pier

        Def_SideOfPier_Use.Checked = True

        ' Shutter 1

        Def_Shutter_1_SensorDelay.Text = 3000      ' Milli-seconds
        Def_Shutter_1_MaxOpeningTime.Text = 50    ' Seconds


        ' Dome

        Def_RotateMinDelta.Text = 1
        Def_DomeInertia.Text = 2


        ' Park

        Def_Rotate_TimeCheck.Text = 5


        ' Logger

        Def_Log_FileName.Text = myDome.DefaultProgramLogFileName
        Def_Log_FileName_ASCOM.Text = myDome.DefaultProgramLogASCOMFileName

        Def_Log_Enable.Checked = True
        Def_Log_Max_File_Size.Text = 1024


        ' Weather

        Def_Weather_AllSky_Camera_Ip_Address.Text = ""
        Def_Weather_Current_Sky_Condition_Log_Filename.Text = ""
        Def_Weather_CurrentData_FileName.Text = ""
        Def_Weather_StationType.Text = "None"
        Def_Weather_CloudSensor_Type.Text = "None"
        Def_Weather_SQM_Status_FileName.Text = ""



        ' Close Shutter Automatically

        Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable.Checked = False
        Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable.Checked = False
        Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable.Checked = False
        Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable.Checked = False
        Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable.Checked = False
        Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable.Checked = False
        Def_CloseShutter_Automatically_Bad_Weather_Enable.Checked = False
        Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable.Checked = False


        ' Map Point

        Def_MapPoint_UseMapPoint.Checked = False
        Def_MapPoint_FileName.Text = "c:\MiveVia\MapPoints.txt"


        ' Rotate Range

        Def_Rotate_Range_To.Text = 0
        Def_Rotate_Range_From.Text = 0
        ' The 360 here matches the 3.0 preset; only the 1.2 preset narrows this angle to 180.
        Def_Max_Derotate_Angle.Text = 360


        ' Two Shutters

        Def_Use_Two_Shutters.Checked = False


        ' Scripts

        Def_Script_Directory.Text = "c:\MiveVia\Scripts"

        ' Set "Form map point parameters default updated"

        zn_DefUpdated = True
    End Sub
    ''' <summary>
    ''' Sets the role numbers for the 1.2 layout. It differs from the 2.0 layout only in relays 1 to
    ''' 8: the two rotation relays swap (1 gets 2, 2 gets 1), the two shutter relays swap, and
    ''' relays 5 to 8 stay in order.
    ''' </summary>
    Private Sub RestoreDefaultsSettings_12_InpOut()
        Def_Relays_Role_Number_01_Rotation_CCW.Text = 2
        Def_Relays_Role_Number_02_Rotation_CW.Text = 1

        ' To inverse open/close window

        Def_Relays_Role_Number_03_Shutter_1_Open.Text = 4
        ' Together with the line above, shutter 1 open gets role 4 and close gets role 3, the
        ' opposite of the 3 and 4 used in the 2.0 layout.
        Def_Relays_Role_Number_04_Shutter_1_Close.Text = 3

        ' Relays 5 to 8 keep their own numbers here, whereas the 2.0 layout numbers them 8, 7, 6,
        ' 5.
        Def_Relays_Role_Number_05_Scope_On_Off.Text = 5
        Def_Relays_Role_Number_06_CCD_On_Off.Text = 6
        Def_Relays_Role_Number_07_Light_On_Off.Text = 7
        Def_Relays_Role_Number_08_Fan_On_Off.Text = 8
        Def_Relays_Role_Number_09_REL1.Text = 21
        Def_Relays_Role_Number_10_REL2.Text = 22


        ' Relay Shutter 2

        Def_Relays_Role_Number_11_REL3.Text = 23
        ' The Shutter 2 relays and REL3 and REL4 use 23 to 26, the same as in the 2.0 layout.
        Def_Relays_Role_Number_12_REL4.Text = 24
        Def_Relays_Role_Number_13_Shutter2_Open.Text = 25
        Def_Relays_Role_Number_14_Shutter2_Close.Text = 26


        ' Sensor Numbers

        Def_Sensor_Role_Number_01_Az_Counter.Text = 1
        ' The sensor role numbers repeat the 2.0 layout one for one.
        Def_Sensor_Role_Number_02_Rotate_CCW.Text = 2
        Def_Sensor_Role_Number_03_Home.Text = 3
        Def_Sensor_Role_Number_04_Shutter_1_Open.Text = 4
        Def_Sensor_Role_Number_05_Shutter_1_Close.Text = 5

        Def_Sensor_Role_Number_06_Shutter_2_Open.Text = 6
        Def_Sensor_Role_Number_07_Shutter_2_Close.Text = 7

        Def_Sensor_Role_Number_08_Scope_At_Home.Text = 8
        Def_Sensor_Role_Number_09_Rain_Sensor.Text = 9
        Def_Sensor_Role_Number_10_Cloud_Sensor.Text = 10
        Def_Sensor_Role_Number_11_Observatory_Safe.Text = 11
        Def_Sensor_Role_Number_12_Power_Failure.Text = 12
        Def_Sensor_Role_Number_13_Free_Input.Text = 13
    End Sub
    ''' <summary>
    ''' Writes the 1.2 preset, with RestoreDefaultsSettings_12_InpOut run first. It is the only
    ''' preset that writes Def_Card_Read_Loop_Time_in_Miliseconds and Def_Thermometers_Delta_Temp.
    ''' It is also the only one that leaves the PCLink close-shutter box untouched, so that box
    ''' keeps its prior state.
    ''' </summary>
    Private Sub RestoreDefaultsSettings_12()

        ' Specific 1.2 defaults

        Call RestoreDefaultsSettings_12_InpOut()

        Def_Card_NegHomeSensor.CheckState = CheckState.Checked
        ' "11" makes this the only preset with non-zero battery thresholds.
        Def_Low_Battery_Treshold_Shutter.Text = "11"
        Def_Low_Battery_Treshold_Dome.Text = "11"


        ' General Dome Settings

        Def_DomeAzCounter_Min.Text = -9000
        ' This ±9000 counter range is narrower than the ±16000 of the other two presets.
        Def_DomeAzCounter_Max.Text = 9000
        Def_DomeHomePosition.Text = 0
        Def_DomeParkPosition.Text = 0
        Def_DomeRadius.Text = 1500
        Def_DomeStopPause.Text = 2000
        Def_Gem_Axis.Text = 0

        ' Relays

        Def_Relays_Name_01.Text = "Rotation CW"
        Def_Relays_Name_02.Text = "Rotation CCW"
        Def_Relays_Name_03.Text = "Shutter Open"
        Def_Relays_Name_04.Text = "Shutter Close"
        Def_Relays_Name_05.Text = "Telescope On/Off"
        Def_Relays_Name_06.Text = "Camera On/Off"
        Def_Relays_Name_07.Text = "Light On/Off"
        Def_Relays_Name_08.Text = "Fan On/Off"
        Def_Relays_Name_09.Text = "REL1"
        Def_Relays_Name_10.Text = "REL2"
        Def_Relays_Name_11.Text = "REL3"
        Def_Relays_Name_12.Text = "REL4"
        Def_Relays_Name_13.Text = "Shutter 2 - Open"
        Def_Relays_Name_14.Text = "Shutter 2 - Close"


        Def_Scope_X0.Text = 0
        Def_Scope_Y0.Text = 0
        Def_Scope_Z0.Text = 0


        ' Telescope


        Def_TelescopePositionScanInterval.Text = 2       ' 2 seconds
        ' Side-of-pier use is set among the telescope lines here rather than after the telescope
        ' type, but the stored value, True, is the same as in the other presets.
        Def_SideOfPier_Use.Checked = True

        Def_Sensor_Name_01.Text = "Az Counter"
        Def_Sensor_Name_02.Text = "Rotate CWW"
        Def_Sensor_Name_03.Text = "Dome At Home"
        Def_Sensor_Name_04.Text = "Shutter 1 Open"
        Def_Sensor_Name_05.Text = "Shutter 1 Close"
        Def_Sensor_Name_06.Text = "Shutter 2 Open"
        Def_Sensor_Name_07.Text = "Shutter 2 Close"
        Def_Sensor_Name_08.Text = "Scope At Home"
        Def_Sensor_Name_09.Text = "Rain Sensor"
        Def_Sensor_Name_10.Text = "Cloud Sensor"
        Def_Sensor_Name_11.Text = "Observatory Safe"
        Def_Sensor_Name_12.Text = "Power Failure"
        Def_Sensor_Name_13.Text = "Free Input"


        Def_DebounceTime_Counter.Text = 2
        Def_DebounceTime_Sensors.Text = 30

        ' The loop time of 100 is written only by this preset.
        Def_Card_Read_Loop_Time_in_Miliseconds.Text = 100

        ' Site Location

        Def_Site_Latitude_Direction.Text = "N"
        Def_Site_Latitude_Degrees.Text = 0
        Def_Site_Latitude_Minutes.Text = 0
        Def_Site_Latitude_Seconds.Text = 0

        Def_Site_Longitude_Direction.Text = "E"
        Def_Site_Longitude_Degrees.Text = 0
        Def_Site_Longitude_Minutes.Text = 0
        Def_Site_Longitude_Seconds.Text = 0


        ' Telescope Parked

        Def_TelescopeAtPark_Alt.Text = 0
        Def_TelescopeAtPark_Az.Text = 0
        Def_telescopeWakeUpPause.Text = 2


        ' Telescope Type

        Def_Telescope_Type.Text = "ASCOM"
        ' The telescope type and sync-slave settings match the other two presets.
        Def_Telescope_Sync_Slave.CheckState = CheckState.Checked


        ' Shutter 1

        Def_Shutter_1_SensorDelay.Text = 3000      ' Milli-seconds
        Def_Shutter_1_MaxOpeningTime.Text = 50    ' Seconds


        ' Dome

        Def_RotateMinDelta.Text = 1
        Def_DomeInertia.Text = 2


        ' Park

        Def_Rotate_TimeCheck.Text = 5


        ' Logger

        Def_Log_FileName.Text = myDome.DefaultProgramLogFileName
        Def_Log_FileName_ASCOM.Text = myDome.DefaultProgramLogASCOMFileName

        Def_Log_Enable.Checked = True
        ' The logger defaults are identical to the 3.0 and 2.0 presets.
        Def_Log_Max_File_Size.Text = 1024


        ' Weather

        Def_Weather_AllSky_Camera_Ip_Address.Text = ""
        Def_Weather_Current_Sky_Condition_Log_Filename.Text = ""
        Def_Weather_CurrentData_FileName.Text = ""
        Def_Weather_StationType.Text = "None"
        Def_Weather_CloudSensor_Type.Text = "None"
        Def_Weather_SQM_Status_FileName.Text = ""


        ' Thermometers

        Def_Thermometers_Delta_Temp.Text = 0


        ' Close Shutter Automatically

        Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable.Checked = False
        ' Seven triggers are cleared here; there is no PCLink line in this preset, unlike the
        ' eight in the others.
        Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable.Checked = False
        Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable.Checked = False
        Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable.Checked = False
        Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable.Checked = False
        Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable.Checked = False
        Def_CloseShutter_Automatically_Bad_Weather_Enable.Checked = False


        ' Map Point

        Def_MapPoint_UseMapPoint.Checked = False
        Def_MapPoint_FileName.Text = "c:\MiveVia\MapPoints.txt"



        ' Rotate Range

        Def_Rotate_Range_To.Text = 0
        Def_Rotate_Range_From.Text = 0
        ' 180 is half the 360 used by the 3.0 and 2.0 presets.
        Def_Max_Derotate_Angle.Text = 180


        ' Two Shutters

        Def_Use_Two_Shutters.Checked = False


        ' Scripts

        Def_Script_Directory.Text = "c:\MiveVia\Scripts"

        ' Set "Form map point parameters default updated"

        zn_DefUpdated = True

    End Sub

  End Class
