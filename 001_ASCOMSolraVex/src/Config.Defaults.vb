' Resets the configuration form to default values, either from the application settings' own
' declared defaults or per controller card model. Restore_Defaults_From_App_Settings writes each
' setting's declared default back into My.Settings and saves. RestoreDefaultsSettings resets the
' settings, reloads the form, keeps the chosen card name and dome radius, derives the azimuth
' counter per full turn from that radius, and then hands off to a per-card routine. The per-card
' routines fill the Def_ controls directly; the _InpOut routines set only relay and sensor role
' numbers, and RestoreDefaultsSettings_21 calls its _InpOut routine first and raises zn_DefUpdated
' last.
Imports Microsoft.VisualBasic.Devices
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports ASCOM

Imports Microsoft.Win32

Partial Public Class Config
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Walks every declared setting and overwrites its stored value with its declared default,
    ''' converted to the type the setting currently holds, then persists the whole set once at the
    ''' end.
    ''' </summary>
    Public Sub Restore_Defaults_From_App_Settings()
        For Each settingEntry In My.Settings.Properties

            Dim settingName As Object = settingEntry.Name
            Dim setting_value As Object = Nothing
            ' The target type is taken from the setting's current value, not from the property's
            ' declared type, and the default text is parsed with the VB conversion functions; for
            ' example an Int32 setting whose default text is "30" ends up holding the Integer 30.
            Select Case My.Settings(settingName).GetType.FullName
                Case "System.String"
                    setting_value = settingEntry.DefaultValue.ToString
                Case "System.Integer"
                    setting_value = CInt(settingEntry.DefaultValue.ToString)
                Case "System.Int32"
                    setting_value = CInt(settingEntry.DefaultValue.ToString)
                Case "System.Int64"
                    setting_value = CLng(settingEntry.DefaultValue.ToString)
                Case "System.Long"
                    setting_value = CLng(settingEntry.DefaultValue.ToString)
                Case "System.Double"
                    ' Only the Double case converts the default object directly rather than its
                    ' ToString text.
                    setting_value = CDbl(settingEntry.DefaultValue)
                Case "System.Date"
                    setting_value = CDate(settingEntry.DefaultValue.ToString)
                Case "System.Boolean"
                    setting_value = CBool(settingEntry.DefaultValue.ToString)
                Case "System.Byte"
                    setting_value = CByte(settingEntry.DefaultValue.ToString)
                Case Else
                    MsgBox("Save Settings - Unhandlet settings type")
            End Select

            ' Writes back through the settings indexer by name, so the change stays in memory
            ' until Save below.
            My.Settings(settingName) = setting_value
        Next

        ' A single Save after the loop commits all restored values together.
        My.Settings.Save()

    End Sub

    ''' <summary>
    ''' Maps each card model to its relay and sensor role-number defaults; v09 and v10 share one
    ''' routine, v201 uses the _30 routine, and a card type not listed leaves the role fields
    ''' unchanged.
    ''' </summary>
    Private Sub RestoreDefaultSettings_InpOut(ByVal CardType As CardIo.TCardTypes)
        Select Case CardType
            Case CardIo.TCardTypes.stMiveViaUSBCard_Simulator
                RestoreDefaultsSettings_00_InpOut()

            Case CardIo.TCardTypes.stMiveViaUSBCard_v09
                RestoreDefaultsSettings_10_InpOut()

            Case CardIo.TCardTypes.stMiveViaUSBCard_v10
                RestoreDefaultsSettings_10_InpOut()

            Case CardIo.TCardTypes.stMiveViaUSBCard_v11
                RestoreDefaultsSettings_11_InpOut()

            Case CardIo.TCardTypes.stMiveViaUSBCard_v12
                RestoreDefaultsSettings_12_InpOut()

            Case CardIo.TCardTypes.stMiveViaUSBCard_v20
                RestoreDefaultsSettings_20_InpOut()

            Case CardIo.TCardTypes.stMiveViaUSBCard_v201
                RestoreDefaultsSettings_30_InpOut()

            Case CardIo.TCardTypes.stMiveViaUSBCard_v21
                RestoreDefaultsSettings_21_InpOut()

        End Select

    End Sub


#Region "Backup/Restore Settings"
    Public Sub RestoreDefaultsSettings(ByVal CardType As CardIo.TCardTypes)
        ' The card name text is captured before the reset so the selected card survives it.
        Dim Card_Name As String = Dome_TopLevel_Command.CardType_To_Txt(CardType)

        ' The dome radius typed on the form is kept as text because My.Settings.Reset and the
        ' reload below would replace it.
        Dim tmpRadius As String = Def_DomeRadius.Text

        My.Settings.Reset()      'This reset the .config to the .dll defaults 
        'now I can update with my personal defaults

        LoadSettings()
        ' After LoadSettings the controls hold the reset values, so the saved card name and radius
        ' are written back on top of them.
        Def_Card_Name.Text = Card_Name
        Def_DomeRadius.Text = tmpRadius

        ' The radius text is compared with numeric case values, so VB converts it to a number
        ' first; "2000" selects 4627 counts per 360 degrees, and text that is not numeric raises a
        ' conversion error here.
        Select Case Def_DomeRadius.Text

            Case 1000
                Def_DomeAzCounterFor360.Text = 2186

            Case 1500
                Def_DomeAzCounterFor360.Text = 3280

            Case 2000
                Def_DomeAzCounterFor360.Text = 4627

            Case 2750
                Def_DomeAzCounterFor360.Text = 6381

            ' Any other radius, for example 1800, gets 3280, the same count as the 1500 radius.
            Case Else
                Def_DomeAzCounterFor360.Text = 3280

        End Select


        ' The per-card routine runs after the radius-derived counter is set, so any field it
        ' writes takes precedence; v201 and v21 both use the _30 routine and unknown card types
        ' fall back to the simulator's _00 routine.
        Select Case CardType
            Case CardIo.TCardTypes.stMiveViaUSBCard_Simulator
                RestoreDefaultsSettings_00()

            Case CardIo.TCardTypes.stMiveViaUSBCard_v09
                RestoreDefaultsSettings_10()

            Case CardIo.TCardTypes.stMiveViaUSBCard_v10
                RestoreDefaultsSettings_10()

            Case CardIo.TCardTypes.stMiveViaUSBCard_v11
                RestoreDefaultsSettings_11()

            Case CardIo.TCardTypes.stMiveViaUSBCard_v12
                RestoreDefaultsSettings_12()

            Case CardIo.TCardTypes.stMiveViaUSBCard_v20
                RestoreDefaultsSettings_20()

            Case CardIo.TCardTypes.stMiveViaUSBCard_v201
                RestoreDefaultsSettings_30()

            Case CardIo.TCardTypes.stMiveViaUSBCard_v21
                RestoreDefaultsSettings_30()

            Case Else
                RestoreDefaultsSettings_00()

        End Select

    End Sub

    ''' <summary>
    ''' Assigns each relay role a relay number and each sensor role an input number.
    ''' </summary>
    Private Sub RestoreDefaultsSettings_21_InpOut()

        Def_Relays_Role_Number_01_Rotation_CCW.Text = 1
        Def_Relays_Role_Number_02_Rotation_CW.Text = 2
        Def_Relays_Role_Number_03_Shutter_1_Open.Text = 3
        Def_Relays_Role_Number_04_Shutter_1_Close.Text = 4
        ' Roles 05 to 08 are numbered in reverse, so the scope uses relay 8 and the fan relay 5.
        Def_Relays_Role_Number_05_Scope_On_Off.Text = 8
        Def_Relays_Role_Number_06_CCD_On_Off.Text = 7
        Def_Relays_Role_Number_07_Light_On_Off.Text = 6
        Def_Relays_Role_Number_08_Fan_On_Off.Text = 5
        ' The four spare relays and the second shutter's open and close take numbers 21 to 26,
        ' after the first eight.
        Def_Relays_Role_Number_09_REL1.Text = 21
        Def_Relays_Role_Number_10_REL2.Text = 22
        Def_Relays_Role_Number_11_REL3.Text = 23
        Def_Relays_Role_Number_12_REL4.Text = 24
        Def_Relays_Role_Number_13_Shutter2_Open.Text = 25
        Def_Relays_Role_Number_14_Shutter2_Close.Text = 26

        'defaults access sensors
        Def_Sensor_Role_Number_01_Az_Counter.Text = 1
        ' Sensor roles map one to one onto inputs 1 to 13.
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
    ''' Full default set for this card: role numbers come first from the _InpOut routine, then
    ''' sensor polarity, counter limits, dome, telescope, shutter, logging, weather and
    ''' emergency-close options, with zn_DefUpdated raised only after every field is written.
    ''' </summary>
    Private Sub RestoreDefaultsSettings_21()

        RestoreDefaultsSettings_21_InpOut()

        Def_Card_NegHomeSensor.CheckState = CheckState.Checked 'default Active low sensors
        Def_Low_Battery_Treshold_Shutter.Text = "0"      'Voltage disabled by default, it should be  11.3V
        Def_Low_Battery_Treshold_Dome.Text = "0"         'Voltage disabled by default, it should be  11.3V

        'counter
        ' the real az position is calculated as az = az[az.counter] * 360 / DomeAzCounterFor360
        Def_DomeAzCounter_Min.Text = -16000
        ' Using the formula above with 3280 counts per turn, the limit of 16000 counts is about
        ' 1756 degrees, nearly five turns in either direction.
        Def_DomeAzCounter_Max.Text = 16000

        ' dome
        Def_DomeHomePosition.Text = 0
        Def_DomeParkPosition.Text = 0
        ' Sets the radius to 1500 but leaves Def_DomeAzCounterFor360 untouched; in
        ' RestoreDefaultsSettings the radius of 1500 pairs with 3280 counts.
        Def_DomeRadius.Text = 1500
        Def_DomeStopPause.Text = 2000
        Def_Gem_Axis.Text = 0

        'Relay Names
        Def_Relays_Name_01.Text = "Rotation CW"
        Def_Relays_Name_02.Text = "Rotation CCW"
        Def_Relays_Name_03.Text = "Shutter Open"
        Def_Relays_Name_04.Text = "Shutter Close"
        Def_Relays_Name_05.Text = "Telescope On/Off"
        Def_Relays_Name_06.Text = "Camera On/Off"
        Def_Relays_Name_07.Text = "Light On/Off"
        Def_Relays_Name_08.Text = "Fan On/Off"
        Def_Relays_Name_09.Text = "Reset"
        Def_Relays_Name_10.Text = "Heat DM"
        Def_Relays_Name_11.Text = "REL3"
        Def_Relays_Name_12.Text = "REL4"
        Def_Relays_Name_13.Text = "Heat SB"
        Def_Relays_Name_14.Text = "Heat SM"

        'sensors
        Def_Scope_X0.Text = 0
        Def_Scope_Y0.Text = 0
        Def_Scope_Z0.Text = 0

        Def_TelescopePositionScanInterval.Text = 2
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

        'Site Coordinates
        Def_Site_Latitude_Direction.Text = "N"
        Def_Site_Latitude_Degrees.Text = 0
        Def_Site_Latitude_Minutes.Text = 0
        Def_Site_Latitude_Seconds.Text = 0
        Def_Site_Longitude_Direction.Text = "E"
        Def_Site_Longitude_Degrees.Text = 0
        Def_Site_Longitude_Minutes.Text = 0
        Def_Site_Longitude_Seconds.Text = 0

        'Telescope Initial Position
        Def_TelescopeAtPark_Alt.Text = 0
        Def_TelescopeAtPark_Az.Text = 0

        Def_telescopeWakeUpPause.Text = 2

        Def_Telescope_Type.Text = "ASCOM"
        Def_Telescope_Sync_Slave.CheckState = CheckState.Checked

        Def_SideOfPier_Use.Checked = True

        'Shutter
        Def_Shutter_1_SensorDelay.Text = 3000
        Def_Shutter_1_MaxOpeningTime.Text = 50

        Def_RotateMinDelta.Text = 1
        Def_DomeInertia.Text = 2
        Def_Rotate_TimeCheck.Text = 5
        Def_Dome_Inertia_Calibration_Steps.Text = 120
        Def_Dome_Inertia_Disable_Derotate.CheckState = CheckState.Checked


        ' Logging
        Def_Log_FileName.Text = myDome.DefaultProgramLogFileName
        Def_Log_FileName_ASCOM.Text = myDome.DefaultProgramLogASCOMFileName
        Def_Log_Enable.Checked = True
        Def_Log_Max_File_Size.Text = 1024
        'Weather
        Def_Weather_AllSky_Camera_Ip_Address.Text = ""
        Def_Weather_Current_Sky_Condition_Log_Filename.Text = ""
        Def_Weather_CurrentData_FileName.Text = ""
        ' Weather station and cloud sensor types start as "None".
        Def_Weather_StationType.Text = "None"
        Def_Weather_CloudSensor_Type.Text = "None"
        Def_Weather_SQM_Status_FileName.Text = ""

        'Automatic Emergency Close Shutter
        Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable.Checked = False
        ' None of the automatic shutter-close triggers is enabled by default, including battery,
        ' weather and PC link.
        Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable.Checked = False
        Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable.Checked = False
        Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable.Checked = False
        Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable.Checked = False
        Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable.Checked = False
        Def_CloseShutter_Automatically_Bad_Weather_Enable.Checked = False
        Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable.Checked = False
        Def_MapPoint_UseMapPoint.Checked = False
        Def_MapPoint_FileName.Text = "c:\MiveVia\MapPoints.txt"

        ' Dome Azimuth Rotation Permitted Range
        ' used to prevent sync-slave mode if the dome az is exceeding cable wrap
        Def_Rotate_Range_To.Text = 0
        Def_Rotate_Range_From.Text = 0
        ' The permitted rotation range starts with both ends at 0, alongside a maximum derotate
        ' angle of 360.
        Def_Max_Derotate_Angle.Text = 360


        'Single or Double Shutter 
        Def_Use_Two_Shutters.Checked = False
        ' Scripts default to a folder beside the MapPoints file set above.
        Def_Script_Directory.Text = "c:\MiveVia\Scripts"

        'force Update Def Value
        zn_DefUpdated = True

    End Sub

    ''' <summary>
    ''' Writes the same relay and sensor role numbers as RestoreDefaultsSettings_21_InpOut; the two
    ''' are separate copies, so changing one card's mapping does not change the other's.
    ''' </summary>
    Private Sub RestoreDefaultsSettings_30_InpOut()
        Def_Relays_Role_Number_01_Rotation_CCW.Text = 1
        Def_Relays_Role_Number_02_Rotation_CW.Text = 2
        Def_Relays_Role_Number_03_Shutter_1_Open.Text = 3
        Def_Relays_Role_Number_04_Shutter_1_Close.Text = 4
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

        'defaults access sensors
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
