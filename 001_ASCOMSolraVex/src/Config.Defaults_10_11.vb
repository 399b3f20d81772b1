' Fills the Def_ controls of the Config form with default values for the I/O card, dome,
' telescope, site, weather, logging and shutter-closing settings. There are two full presets, _11
' and _10. Each first calls its matching _InpOut routine to set the relay and sensor role numbers,
' then writes names, timings, paths and check boxes, and finally sets zn_DefUpdated. The _11 and
' _10 presets write the same values except the two low-battery thresholds. _00_InpOut covers only
' the card name and the role numbers, with its own relay order.
Imports System.IO
Imports ASCOM.DeviceInterface
Imports ASCOM.Utilities
Imports System.Runtime.InteropServices


Partial Public Class Config
    Inherits System.Windows.Forms.Form

#Region "Restore Defaults Settings"

    ''' <summary>
    ''' Sets only the relay and sensor role numbers, so the full preset can apply them before
    ''' anything else. The CCW field gets 2 and the CW field 1, and the shutter 1 open and close
    ''' fields get 4 and 3, so these two pairs do not follow their field order. REL1 to REL4 and the
    ''' shutter 2 relays start at 21, so no relay role from 9 to 20 is used here.
    ''' </summary>
    Private Sub RestoreDefaultsSettings_11_InpOut()
        ' restore default values on screen

        Def_Relays_Role_Number_01_Rotation_CCW.Text = 2
        Def_Relays_Role_Number_02_Rotation_CW.Text = 1
        Def_Relays_Role_Number_03_Shutter_1_Open.Text = 4
        Def_Relays_Role_Number_04_Shutter_1_Close.Text = 3
        Def_Relays_Role_Number_05_Scope_On_Off.Text = 5
        Def_Relays_Role_Number_06_CCD_On_Off.Text = 6
        Def_Relays_Role_Number_07_Light_On_Off.Text = 7
        Def_Relays_Role_Number_08_Fan_On_Off.Text = 8
        Def_Relays_Role_Number_09_REL1.Text = 21
        Def_Relays_Role_Number_10_REL2.Text = 22
        Def_Relays_Role_Number_11_REL3.Text = 23
        Def_Relays_Role_Number_12_REL4.Text = 24
        Def_Relays_Role_Number_13_Shutter2_Open.Text = 25
        Def_Relays_Role_Number_14_Shutter2_Close.Text = 26

        ' Sensor role numbers are the field positions 1 to 13 in order. For example, the home
        ' sensor field, third in the list, gets 3.
        Def_Sensor_Role_Number_01_Az_Counter.Text = 1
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
    ''' Full _11 preset: role numbers first through the _InpOut call, then every other default, then
    ''' the update flag. Each assignment writes its own control, so only the flag's place at the end
    ''' matters.
    ''' </summary>
    Private Sub RestoreDefaultsSettings_11()
        ' restore default values on screen

        RestoreDefaultsSettings_11_InpOut()

        ' Uses CheckState rather than Checked, which gives the same checked result for a two-state
        ' box.
        Def_Card_NegHomeSensor.CheckState = CheckState.Checked ' Negative Sensors
        ' "11" is the only value that differs from the _10 preset, which writes "0" for both
        ' thresholds. It is given as a string, while most numeric fields here get Integer
        ' literals.
        Def_Low_Battery_Treshold_Shutter.Text = "11" ' low battery dome.shutter openings (will do a first attempt to open shutter before stopping all  actions)
        Def_Low_Battery_Treshold_Dome.Text = "11" ' low battery dome.shutter openings (will do a first attempt to open shutter before stopping all  actions)
        ' Integer literals written to Text rely on implicit conversion to String, so -9000 shows
        ' as "-9000". The range runs symmetrically from -9000 to 9000, a span of 18000, and the
        ' home and park positions of 0 sit at its centre.
        Def_DomeAzCounter_Min.Text = -9000
        Def_DomeAzCounter_Max.Text = 9000
        Def_DomeHomePosition.Text = 0
        Def_DomeParkPosition.Text = 0
        Def_DomeRadius.Text = 1500
        Def_DomeStopPause.Text = 2000
        Def_Gem_Axis.Text = 0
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
        ' All three scope offsets start at 0, as do the site coordinates and the telescope park
        ' altitude and azimuth below.
        Def_Scope_X0.Text = 0
        Def_Scope_Y0.Text = 0
        Def_Scope_Z0.Text = 0
        Def_TelescopePositionScanInterval.Text = 2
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
        Def_Card_Read_Loop_Time_in_Miliseconds.Text = 100
        ' The hemisphere is held as a letter in its own field, separate from degrees, minutes and
        ' seconds. The default is 0°0'0" with "N" and "E".
        Def_Site_Latitude_Direction.Text = "N"
        Def_Site_Latitude_Degrees.Text = 0
        Def_Site_Latitude_Minutes.Text = 0
        Def_Site_Latitude_Seconds.Text = 0
        Def_Site_Longitude_Direction.Text = "E"
        Def_Site_Longitude_Degrees.Text = 0
        Def_Site_Longitude_Minutes.Text = 0
        Def_Site_Longitude_Seconds.Text = 0
        Def_TelescopeAtPark_Alt.Text = 0
        Def_TelescopeAtPark_Az.Text = 0
        Def_telescopeWakeUpPause.Text = 2
        ' The telescope type is the text "ASCOM" rather than an index, so it must match an entry
        ' of that control as written.
        Def_Telescope_Type.Text = "ASCOM"
        Def_Telescope_Sync_Slave.CheckState = CheckState.Checked
        Def_Shutter_1_SensorDelay.Text = 3000
        Def_Shutter_1_MaxOpeningTime.Text = 50 ' in seconds
        Def_RotateMinDelta.Text = 1 'Minimum in degrees for a rotate instruction to be executed (trying to rotate less than this number will be ignored). In degrees
        Def_DomeInertia.Text = 2
        Def_Rotate_TimeCheck.Text = 5 'number of seconds before giving up rotating
        ' Both log file names are read from myDome, so myDome must refer to an object before this
        ' runs. If it is Nothing, a NullReferenceException stops the routine before zn_DefUpdated
        ' is set.
        Def_Log_FileName.Text = myDome.DefaultProgramLogFileName ' log file to be used
        Def_Log_FileName_ASCOM.Text = myDome.DefaultProgramLogASCOMFileName
        Def_Log_Enable.Checked = True
        Def_Log_Max_File_Size.Text = 1024 'max size of log files (in Kbytes)
        ' The weather file names and camera address are cleared to empty strings, and the station
        ' and cloud sensor types are set to "None".
        Def_Weather_AllSky_Camera_Ip_Address.Text = ""
        Def_Weather_Current_Sky_Condition_Log_Filename.Text = ""
        Def_Weather_CurrentData_FileName.Text = ""
        Def_Weather_StationType.Text = "None"
        Def_Weather_CloudSensor_Type.Text = "None"  ' choice of cloud sensor  : SQM or AAG or BOLTWOOD or NONE
        Def_Weather_SQM_Status_FileName.Text = ""
        Def_Thermometers_Delta_Temp.Text = 0
        ' Every automatic shutter-closing option starts unchecked: cloud, rain, no-power, free
        ' input, both battery thresholds and bad weather. Each one has to be turned on by the
        ' user.
        Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable.Checked = False
        Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable.Checked = False
        Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable.Checked = False
        Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable.Checked = False
        Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable.Checked = False
        Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable.Checked = False
        Def_CloseShutter_Automatically_Bad_Weather_Enable.Checked = False

        ' The map point file path is filled in even though map point use is unchecked. The scripts
        ' directory set further down sits under the same fixed root.
        Def_MapPoint_UseMapPoint.Checked = False
        Def_MapPoint_FileName.Text = "c:\MiveVia\MapPoints.txt"
        ' Rotate range from and to are both 0, so the default range starts and ends at the same
        ' value.
        Def_Rotate_Range_To.Text = 0
        Def_Rotate_Range_From.Text = 0
        Def_Max_Derotate_Angle.Text = 180

        ' Two-shutter use is off, yet the _InpOut call above still gives the shutter 2 relays and
        ' sensors role numbers.
        Def_Use_Two_Shutters.Checked = False
        Def_Script_Directory.Text = "c:\MiveVia\Scripts"

        ' Set last, so the flag is raised only after every control above has been written without
        ' an exception.
        zn_DefUpdated = True
    End Sub

    ''' <summary>
    ''' Writes exactly the same relay and sensor role numbers as the _11 version, value for value.
    ''' </summary>
    Private Sub RestoreDefaultsSettings_10_InpOut()
        ' restore default values on screen

        Def_Relays_Role_Number_01_Rotation_CCW.Text = 2
        Def_Relays_Role_Number_02_Rotation_CW.Text = 1
        Def_Relays_Role_Number_03_Shutter_1_Open.Text = 4
        Def_Relays_Role_Number_04_Shutter_1_Close.Text = 3
        Def_Relays_Role_Number_05_Scope_On_Off.Text = 5
        Def_Relays_Role_Number_06_CCD_On_Off.Text = 6
        Def_Relays_Role_Number_07_Light_On_Off.Text = 7
        Def_Relays_Role_Number_08_Fan_On_Off.Text = 8
        Def_Relays_Role_Number_09_REL1.Text = 21
        Def_Relays_Role_Number_10_REL2.Text = 22
        Def_Relays_Role_Number_11_REL3.Text = 23
        Def_Relays_Role_Number_12_REL4.Text = 24
        Def_Relays_Role_Number_13_Shutter2_Open.Text = 25
        Def_Relays_Role_Number_14_Shutter2_Close.Text = 26

        Def_Sensor_Role_Number_01_Az_Counter.Text = 1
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
    ''' Full _10 preset. It matches the _11 preset step for step except that both low-battery
    ''' thresholds are "0" instead of "11".
    ''' </summary>
    Private Sub RestoreDefaultsSettings_10()
        ' restore default values on screen

        RestoreDefaultsSettings_10_InpOut()

        Def_Card_NegHomeSensor.CheckState = CheckState.Checked ' Negative Sensors
        ' "0" here against "11" in the _11 preset is the only value difference between the two
        ' full presets.
        Def_Low_Battery_Treshold_Shutter.Text = "0" ' low battery dome.shutter openings (will do a first attempt to open shutter before stopping all  actions)
        Def_Low_Battery_Treshold_Dome.Text = "0" ' low battery dome.shutter openings (will do a first attempt to open shutter before stopping all  actions)
        Def_DomeAzCounter_Min.Text = -9000
        Def_DomeAzCounter_Max.Text = 9000
        Def_DomeHomePosition.Text = 0
        Def_DomeParkPosition.Text = 0
        Def_DomeRadius.Text = 1500
        Def_DomeStopPause.Text = 2000
        Def_Gem_Axis.Text = 0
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
        Def_TelescopePositionScanInterval.Text = 2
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
        Def_Card_Read_Loop_Time_in_Miliseconds.Text = 100
        Def_Site_Latitude_Direction.Text = "N"
        Def_Site_Latitude_Degrees.Text = 0
        Def_Site_Latitude_Minutes.Text = 0
        Def_Site_Latitude_Seconds.Text = 0
        Def_Site_Longitude_Direction.Text = "E"
        Def_Site_Longitude_Degrees.Text = 0
        Def_Site_Longitude_Minutes.Text = 0
        Def_Site_Longitude_Seconds.Text = 0
        Def_TelescopeAtPark_Alt.Text = 0
        Def_TelescopeAtPark_Az.Text = 0
        Def_telescopeWakeUpPause.Text = 2
        Def_Telescope_Type.Text = "ASCOM"
        Def_Telescope_Sync_Slave.CheckState = CheckState.Checked
        Def_Shutter_1_SensorDelay.Text = 3000
        Def_Shutter_1_MaxOpeningTime.Text = 50 ' in seconds
        Def_RotateMinDelta.Text = 1 'Minimum in degrees for a rotate instruction to be executed (trying to rotate less than this number will be ignored). In degrees
        Def_DomeInertia.Text = 2
        Def_Rotate_TimeCheck.Text = 5 'number of seconds before giving up rotating
        ' Same dependency on myDome as in the _11 preset: both default log names come from it.
        Def_Log_FileName.Text = myDome.DefaultProgramLogFileName ' log file to be used
        Def_Log_FileName_ASCOM.Text = myDome.DefaultProgramLogASCOMFileName
        Def_Log_Enable.Checked = True
        Def_Log_Max_File_Size.Text = 1024 'max size of log files (in Kbytes)
        Def_Weather_AllSky_Camera_Ip_Address.Text = ""
        Def_Weather_Current_Sky_Condition_Log_Filename.Text = ""
        Def_Weather_CurrentData_FileName.Text = ""
        Def_Weather_StationType.Text = "None"
        Def_Weather_CloudSensor_Type.Text = "None"  ' choice of cloud sensor  : SQM or AAG or BOLTWOOD or NONE
        Def_Weather_SQM_Status_FileName.Text = ""
        Def_Thermometers_Delta_Temp.Text = 0
        Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable.Checked = False
        Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable.Checked = False
        Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable.Checked = False
        Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable.Checked = False
        Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable.Checked = False
        Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable.Checked = False
        Def_CloseShutter_Automatically_Bad_Weather_Enable.Checked = False

        Def_MapPoint_UseMapPoint.Checked = False
        Def_MapPoint_FileName.Text = "c:\MiveVia\MapPoints.txt"
        Def_Rotate_Range_To.Text = 0
        Def_Rotate_Range_From.Text = 0
        Def_Max_Derotate_Angle.Text = 180

        Def_Use_Two_Shutters.Checked = False

        Def_Script_Directory.Text = "c:\MiveVia\Scripts"

        ' As in the _11 preset, the flag is the final step, after all defaults are on screen.
        zn_DefUpdated = True
    End Sub

    ''' <summary>
    ''' Unlike the other two _InpOut routines, this one also sets the card name, to "Simulator". Its
    ''' rotation, shutter, REL and sensor role numbers are the same as theirs.
    ''' </summary>
    Private Sub RestoreDefaultsSettings_00_InpOut()

        Def_Card_Name.Text = "Simulator"
        Def_Relays_Role_Number_01_Rotation_CCW.Text = 2
        Def_Relays_Role_Number_02_Rotation_CW.Text = 1
        Def_Relays_Role_Number_03_Shutter_1_Open.Text = 4
        Def_Relays_Role_Number_04_Shutter_1_Close.Text = 3
        ' The scope, CCD, light and fan relay roles run 8, 7, 6, 5 instead of 5, 6, 7, 8. For
        ' example, the scope field gets 8 here but 5 elsewhere, and the fan field gets 5 instead
        ' of 8.
        Def_Relays_Role_Number_05_Scope_On_Off.Text = 8
        Def_Relays_Role_Number_06_CCD_On_Off.Text = 7
        Def_Relays_Role_Number_07_Light_On_Off.Text = 6
        Def_Relays_Role_Number_08_Fan_On_Off.Text = 5
        Def_Relays_Role_Number_09_REL1.Text = 21
        Def_Relays_Role_Number_10_REL2.Text = 22
        Def_Relays_Role_Number_11_REL3.Text = 23
        Def_Relays_Role_Number_12_REL4.Text = 24
        Def_Relays_Role_Number_13_Shutter2_Open.Text = 25
        Def_Relays_Role_Number_14_Shutter2_Close.Text = 26

        ' The sensor roles again equal the field positions, 1 to 13, as in the other two _InpOut
        ' routines.
        Def_Sensor_Role_Number_01_Az_Counter.Text = 1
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


#End Region


End Class
