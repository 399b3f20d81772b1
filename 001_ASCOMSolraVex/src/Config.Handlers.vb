' Event handlers and helpers for the dome controller's settings form. They fill the Def_ controls
' with defaults, save on request, pick and open log and data files, read or write telescope data,
' reset card counters, queue calibration actions and apply heater relay presets. Most handlers
' work through the shared myDome object and its Global_Telescope, card and log members. The
' telescope handlers create Global_Telescope when it is missing and set it back to Nothing once
' they finish. zn_DefUpdated is raised when handlers change form values and is cleared after a
' confirmed save.
Imports System.Diagnostics.Debug
Imports System.Runtime.InteropServices
Imports ASCOM.Utilities
Imports ASCOM.Utilities.Util

Partial Public Class Config
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Marks the form as holding values not yet saved. In this file it is set by
    ''' RestoreDefaultsSettings_00, by a weather interval change while a weather object exists, and
    ''' by reading site info from the telescope. Only a confirmed save clears it.
    ''' </summary>
    Public zn_DefUpdated As Boolean = False
    Dim st_emergency_exit As Boolean = False

    ''' <summary>
    ''' Writes default values into the form controls. Only the card loop time is also written
    ''' straight to My.Settings here; every other default changes control text or check state alone.
    ''' </summary>
    Private Sub RestoreDefaultsSettings_00()
        RestoreDefaultsSettings_00_InpOut()
        ' Numbers assigned to Text rely on Visual Basic's implicit conversion, so 1 becomes the
        ' string "1".
        Def_Card_Read_Loop_Time_in_Miliseconds.Text = 1
        My.Settings.Def_Card_Read_Loop_Time_in_Miliseconds = 1

        Def_Card_NegHomeSensor.CheckState = CheckState.Checked

        Def_Low_Battery_Treshold_Shutter.Text = "11"
        Def_Low_Battery_Treshold_Dome.Text = "11"


        Def_DomeAzCounterFor360.Text = 360
        Def_DomeAzCounter_Min.Text = -2000
        Def_DomeAzCounter_Max.Text = 2000
        Def_DomeHomePosition.Text = 0
        Def_DomeParkPosition.Text = 0

        Def_DomeStopPause.Text = 2000

        Def_Gem_Axis.Text = 0

        ' The heater presets later in this file rename relays 10, 13 and 14 both on the card and
        ' in these fields. A restore puts back the texts below.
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

        ' Default sensor captions for inputs 01 to 13, in the same numbered order as the sensor
        ' name fields.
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
        Def_Shutter_1_MaxOpeningTime.Text = 50

        Def_RotateMinDelta.Text = 1
        Def_DomeInertia.Text = 0
        Def_Rotate_TimeCheck.Text = 5


        ' The log file defaults come from myDome, so they follow whatever default names that
        ' object reports.
        Def_Log_FileName.Text = myDome.DefaultProgramLogFileName
        Def_Log_FileName_ASCOM.Text = myDome.DefaultProgramLogASCOMFileName
        Def_Log_Enable.Checked = True
        Def_Log_Max_File_Size.Text = 1024


        ' All weather sources are cleared and their types set to "None", so no weather input is
        ' configured after a restore.
        Def_Weather_AllSky_Camera_Ip_Address.Text = ""
        Def_Weather_Current_Sky_Condition_Log_Filename.Text = ""
        Def_Weather_CurrentData_FileName.Text = ""
        Def_Weather_StationType.Text = "None"
        Def_Weather_CloudSensor_Type.Text = "None"
        Def_Weather_SQM_Status_FileName.Text = ""


        Def_Thermometers_Delta_Temp.Text = 0

        ' Every automatic shutter-close trigger starts disabled, so after a restore no sensor,
        ' battery or weather condition closes the shutter on its own.
        Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable.Checked = False
        Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable.Checked = False
        Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable.Checked = False
        Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable.Checked = False
        Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable.Checked = False
        Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable.Checked = False
        Def_CloseShutter_Automatically_Bad_Weather_Enable.Checked = False

        Def_Max_Graph_List_Count.Text = 100
        Def_MapPoint_UseMapPoint.Checked = False
        Def_MapPoint_FileName.Text = "MapPoints.txt"

        Def_Rotate_Range_To.Text = 0
        Def_Rotate_Range_From.Text = 0

        Def_Max_Derotate_Angle.Text = 180

        Def_Use_Two_Shutters.Checked = False

        Def_Script_Directory.Text = "c:\MiveVia\Scripts"

        ' Set last, once every control holds its default, so the form reports unsaved changes.
        zn_DefUpdated = True

    End Sub

    ''' <summary>
    ''' Closes without saving and leaves zn_DefUpdated as it is.
    ''' </summary>
    Private Sub Button_Exit_Click(sender As Object, e As EventArgs) Handles Button_Exit.Click
        Me.Close()
    End Sub

    Private Sub ButtonSaveSettings_Click(sender As Object, e As EventArgs) Handles ButtonSaveSettings.Click
        ' Runs nothing on Cancel. On OK, Validate_Limits runs before SaveSettings, and the unsaved
        ' flag is cleared only after both return.
        If MsgBox("Do You want Save Settings?", MsgBoxStyle.OkCancel, "Save Settings") = MsgBoxResult.Ok Then
            Validate_Limits()
            SaveSettings()
            zn_DefUpdated = False
        End If
    End Sub

    Public Sub Button_RestoreDefault_Click(sender As Object, e As EventArgs) Handles Button_RestoreDefault.Click
        If MsgBox("Do You want Restore Default Settings?", MsgBoxStyle.OkCancel, "Restore Default") = MsgBoxResult.Ok Then
            ' The restore is keyed on the card type read from the settings, not on any value shown
            ' in the form.
            RestoreDefaultsSettings(Dome_TopLevel_Command.GetCardTypeFromSettings_Top)
        End If
    End Sub


    Private Sub ButtonSetParkPosition_Click(sender As Object, e As EventArgs) Handles ButtonSetParkPosition.Click
        ' setPark stores the position. The field is then reloaded from My.Settings, so it shows
        ' what setPark left in Def_DomeParkPosition.
        myDome.setPark()
        Def_DomeParkPosition.Text = My.Settings.Def_DomeParkPosition

    End Sub

    Private Sub ButtonCalibrate_Click(sender As Object, e As EventArgs) Handles ButtonCalibrate.Click
        ' Queues the calibration command and also sets DomeAction and Mode at once. The form then
        ' closes so the dome can carry out the action.
        Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIo.TAction.Dome_Calibrate, 0, 0, "")
        myDome.DomeAction = CardIo.TAction.Dome_Calibrate

        myDome.Mode = CardIo.TAction.Dome_Calibrate
        Me.Close()
    End Sub


    ''' <summary>
    ''' Shows the telescope driver's setup dialog, creating the telescope object first if none
    ''' exists. The reference is set to Nothing on both paths, so the next user of Global_Telescope
    ''' has to create it again.
    ''' </summary>
    Sub ScopeSetupDialog()
        If Not myDome.Global_Telescope Is Nothing Then
            myDome.Global_Telescope.SetupDialog()
        Else
            Dome_TopLevel_Command.Global_Telescope_Init()
            myDome.Global_Telescope.SetupDialog()
        End If
        myDome.Global_Telescope = Nothing
    End Sub
    Private Sub ButtonSelectScope_Click(sender As Object, e As EventArgs) Handles ButtonSelectScope.Click
        ScopeSetupDialog()
    End Sub


    Private Sub ButtonGetCurrentPosition_Click(sender As Object, e As EventArgs) Handles ButtonGetCurrentPosition.Click

        ' Needs an existing telescope object that reports Connect as true. Az and Alt are copied
        ' into the park fields, and SaveSettings then runs at once without the OK/Cancel prompt of
        ' the Save button.
        If Not myDome.Global_Telescope Is Nothing Then
            'If Not connected, cannot pick up telescope's current position.

            If myDome.Global_Telescope.Connect Then
                Def_TelescopeAtPark_Az.Text = myDome.Global_Telescope.Az
                Def_TelescopeAtPark_Alt.Text = myDome.Global_Telescope.Alt
                SaveSettings()
            Else
                Dim ZN_Temp As MsgBoxResult
                ZN_Temp = MsgBox("Telescope is not connected", MsgBoxStyle.Critical, "Telescope")
            End If
        Else
            Dim ZN_Temp As MsgBoxResult
            ' Reached when no telescope object exists at all; the message treats this as the
            ' telescope being unpowered.
            ZN_Temp = MsgBox("Telescope is not on" & vbNewLine & _
                             "Turn on telescope power relay", MsgBoxStyle.Critical, "Telescope")
        End If
    End Sub

    Private Sub Button_SetTime_Click(sender As Object, e As EventArgs) Handles Button_SetTime.Click
        If Not myDome.Global_Telescope Is Nothing Then
            ' Sends the current UTC time to the telescope only when an object already exists;
            ' otherwise nothing happens and no message is shown.
            myDome.Global_Telescope.UTCDate = Now.ToUniversalTime
        End If
    End Sub

    Private Sub Button_ViewLog_Click(sender As Object, e As EventArgs) Handles Button_ViewLog.Click
        Dim progname As String
        ' The saved name is resolved through GetLogFileName with the program default as fallback.
        ' The path is wrapped in quotes so names with spaces reach Notepad as one argument. Shell
        ' returns without waiting for Notepad.
        progname = My.Settings.Def_Log_FileName
        progname = myDome.log.GetLogFileName(progname, myDome.DefaultProgramLogFileName)
        Dim args As String = "notepad.exe """ + progname + """"
        Shell(args, AppWinStyle.NormalFocus)
    End Sub

    Private Sub Button_Select_Current_Wether_FileName_Click(sender As Object, e As EventArgs) Handles Button_Select_Current_Wether_FileName.Click
        ' The dialog result is not checked. Because FileName is preset to the current text, Cancel
        ' leaves the field unchanged.
        OpenFileDialog1.FileName = Def_Weather_CurrentData_FileName.Text
        OpenFileDialog1.ShowDialog()
        Def_Weather_CurrentData_FileName.Text = OpenFileDialog1.FileName
    End Sub

    Private Sub Button_Select_CloudSensor_Status_FileName_Click(sender As Object, e As EventArgs) Handles Button_Select_CloudSensor_Status_FileName.Click
        ' With On Error Resume Next, a failure in any of the three steps is skipped and the next
        ' step still runs. On Error GoTo 0 turns this off again before the method ends.
        On Error Resume Next
        OpenFileDialog1.FileName = Def_Weather_Current_Sky_Condition_Log_Filename.Text
        OpenFileDialog1.ShowDialog()
        Def_Weather_Current_Sky_Condition_Log_Filename.Text = OpenFileDialog1.FileName
        On Error GoTo 0
    End Sub

    Private Sub Def_WeatherScanInterval_TextChanged(sender As Object, e As EventArgs) Handles Def_WeatherScanInterval.TextChanged
        If Not (myDome.m_Weather Is Nothing) Then
            ' The new interval reaches the live weather object at once. The form is marked as
            ' changed only when that object exists. Empty or non-numeric text is skipped, and CInt
            ' rounds decimals.
            If IsNumeric(Def_WeatherScanInterval.Text) Then
                myDome.m_Weather.RefreshInterval = CInt(Def_WeatherScanInterval.Text)
            End If
            zn_DefUpdated = True
        End If
    End Sub

    Private Sub Button_Select_Log_FileName_Click(sender As Object, e As EventArgs) Handles Button_Select_Log_FileName.Click

        Dim progname As String
        progname = My.Settings.Def_Log_FileName
        progname = myDome.log.GetLogFileName(progname, myDome.DefaultProgramLogFileName)
        ' The dialog opens in the folder of the resolved log file, with an empty name. The field
        ' changes only when a file was chosen, since FileName stays empty on Cancel.
        OpenFileDialog1.InitialDirectory = My.Computer.FileSystem.GetParentPath(progname)
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.ShowDialog()
        If OpenFileDialog1.FileName <> "" Then
            Def_Log_FileName.Text = OpenFileDialog1.FileName
        End If


    End Sub

    Private Sub Button_Select_Log_FileName_ASCOM_Click(sender As Object, e As EventArgs) Handles Button_Select_Log_FileName_ASCOM.Click
        Dim progname As String
        progname = My.Settings.Def_Log_FileName_ASCOM
        ' Same flow as the main log picker, using the ASCOM log setting and its default name.
        progname = myDome.log.GetLogFileName(progname, myDome.DefaultProgramLogASCOMFileName)
        OpenFileDialog1.InitialDirectory = My.Computer.FileSystem.GetParentPath(progname)
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.ShowDialog()
        If OpenFileDialog1.FileName <> "" Then
            Def_Log_FileName_ASCOM.Text = OpenFileDialog1.FileName
        End If

    End Sub

    Private Sub Button_ViewLog_ASCOM_Click(sender As Object, e As EventArgs) Handles Button_ViewLog_ASCOM.Click
        Dim progname As String
        progname = My.Settings.Def_Log_FileName_ASCOM
        progname = myDome.log.GetLogFileName(progname, myDome.DefaultProgramLogASCOMFileName)
        Dim args As String = "notepad.exe """ + progname + """"
        Shell(args, AppWinStyle.NormalFocus)
    End Sub

    Private Sub Button_Select_MapPoint_FileName_Click(sender As Object, e As EventArgs) Handles Button_Select_MapPoint_FileName.Click
        Dim progname As String
        ' Works from the current text of the field, not the saved setting. GetLogFileName resolves
        ' the path with "MapPoints.txt" as fallback, and the result is copied back even on Cancel.
        progname = Def_MapPoint_FileName.Text
        progname = myDome.log.GetLogFileName(progname, "MapPoints.txt")
        OpenFileDialog1.InitialDirectory = My.Computer.FileSystem.GetParentPath(progname)
        OpenFileDialog1.FileName = progname
        OpenFileDialog1.ShowDialog()
        Def_MapPoint_FileName.Text = OpenFileDialog1.FileName
    End Sub

    Private Sub Button_View_MapPoint_File_Click(sender As Object, e As EventArgs) Handles Button_View_MapPoint_File.Click
        Dim progname As String
        progname = Def_MapPoint_FileName.Text
        ' Opens the map point file named in the field, resolved the same way as in the picker, so
        ' unsaved edits to the field are used.
        progname = myDome.log.GetLogFileName(progname, "MapPoints.txt")
        Dim args As String = "notepad.exe """ + progname + """"
        Shell(args, AppWinStyle.NormalFocus)
    End Sub

    Private Sub Button_Def_Rotate_Range_From_Click(sender As Object, e As EventArgs) Handles Button_Def_Rotate_Range_From.Click
        ' setposition supplies the value that is both shown and pushed to the card right away,
        ' before any save. The card receives the field text, converted implicitly to the
        ' property's type.
        Def_Rotate_Range_From.Text = myDome.setposition("Rotate From")
        myDome.card.Rotate_Range_From = Def_Rotate_Range_From.Text
    End Sub

    Private Sub Button_Def_Rotate_Range_To_Click(sender As Object, e As EventArgs) Handles Button_Def_Rotate_Range_To.Click
        Def_Rotate_Range_To.Text = myDome.setposition("Rotate To")
        myDome.card.Rotate_Range_To = Def_Rotate_Range_To.Text
    End Sub

    Private Sub Button_About_Click(sender As Object, e As EventArgs) Handles Button_About.Click
        ' Shown modeless, so the settings form stays usable while the About box is open.
        Dim ch As New MiveViaAboutBox
        ch.Show()
    End Sub

    Private Sub Button_select_sqmstatusfile_Click(sender As Object, e As EventArgs) Handles Button_Select_SQM_Status_FileName.Click
        On Error Resume Next
        OpenFileDialog1.FileName = Def_Weather_SQM_Status_FileName.Text
        OpenFileDialog1.ShowDialog()
        Def_Weather_SQM_Status_FileName.Text = OpenFileDialog1.FileName
        On Error GoTo 0
    End Sub

    Private Sub Button_ResetDerotateCounter_Click(sender As Object, e As EventArgs) Handles Button_ResetDerotateCounter.Click
        ' The setting is zeroed and the card counter reset. The value in myDome is then set to 0
        ' and read back from the card, so it ends with whatever the card reports after its reset.
        My.Settings.Def_Dome_Counter_Rotate = 0
        myDome.card.CardRotateCounter_Reset()
        myDome.DomeRotateCounter = 0
        myDome.DomeRotateCounter = myDome.card.CardRotateCounter_Read
    End Sub

    Private Sub Button_Reset_Dome_Counter_Click(sender As Object, e As EventArgs) Handles Button_Reset_Dome_Counter.Click
        My.Settings.Def_Dome_Counter_Az = 0
        ' The counter to reset is chosen by the sensor role number held in the settings, not by a
        ' fixed index.
        myDome.card.CardResetCounter(My.Settings.Def_Sensor_Role_Number_01_Az_Counter)
        myDome.DomeAzCounter = 0
    End Sub

    Private Sub Button_Save_Config_To_File_Click(sender As Object, e As EventArgs) Handles Button_Save_Config_To_File.Click
        ' Uses the path typed in the field as it stands; no dialog or default name is applied
        ' here.
        Settings_Save_To_File(Def_Load_Save_Config_ToFile.Text)
    End Sub

    Private Sub Button_Load_Config_From_File_Click(sender As Object, e As EventArgs) Handles Button_Load_Config_From_File.Click
        ' Loads from the same field used for saving, so one path serves both buttons.
        Settings_Load_From_File(Def_Load_Save_Config_ToFile.Text)
    End Sub


    Private Sub Button_Select_FileName_For_Save_Load_Config_Click(sender As Object, e As EventArgs) Handles Button_Select_FileName_For_Save_Load_Config.Click
        Dim progname As String
        progname = Def_Load_Save_Config_ToFile.Text
        ' When the field is empty or unresolved, "MiveVia_Config.ini" is the fallback. The field
        ' changes only when the dialog returns a name.
        progname = myDome.log.GetLogFileName(progname, "MiveVia_Config.ini")
        OpenFileDialog1.InitialDirectory = My.Computer.FileSystem.GetParentPath(progname)
        OpenFileDialog1.FileName = progname
        OpenFileDialog1.ShowDialog()
        If OpenFileDialog1.FileName <> "" Then
            Def_Load_Save_Config_ToFile.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub Button_Calibrate_Engine_Click(sender As Object, e As EventArgs) Handles Button_Calibrate_Engine.Click
        ' Sets Mode before queueing the motor inertia calibration and leaves DomeAction as it was.
        ' The form then closes.
        myDome.Mode = CardIo.TAction.Dome_Calibrate_Motor_Inertia
        Dome_TopLevel_Command.DomeAction_List_Add_Command(CardIo.TAction.Dome_Calibrate_Motor_Inertia, 0, 0, "")
        Me.Close()
    End Sub

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub


    Private Sub Def_Precision_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Def_Precision.SelectedIndexChanged
        ' The text goes through My_CDbl and then CInt, which rounds halves to even: 2.5 is stored
        ' as 2 and 3.5 as 4. The result updates the setting and the live compare precision
        ' immediately.
        My.Settings.Def_Precision = CInt(My_CDbl(Def_Precision.Text))
        myDome.DomePositionComparePrecision = CInt(My_CDbl(My.Settings.Def_Precision))

    End Sub


    Private Sub Button_Get_Site_Info_From_Scope_Click(sender As Object, e As EventArgs) Handles Button_Get_Site_Info_From_Scope.Click
        Try

            If myDome.Global_Telescope Is Nothing Then
                Global_Telescope_Init()
            End If

            Dim Site_Lat_Long As [Object]

            ' Site_Lat_Long_Elevation is read with the configured telescope type before
            ' Site_Latitude, Site_Longitude and Site_Elevation are read.
            Site_Lat_Long = myDome.Global_Telescope.Site_Lat_Long_Elevation(My.Settings.Def_Telescope_Type)
            ' DegreesToDMS turns decimal degrees into a degrees-minutes-seconds string, which
            ' Degrees_To_DD_MM_SS_Sign then splits into numbers and a sign.
            Dim SiteLat As String = ASCOMUtilitiesUtil.DegreesToDMS(myDome.Global_Telescope.Site_Latitude)
            Dim SiteLon As String = ASCOMUtilitiesUtil.DegreesToDMS(myDome.Global_Telescope.Site_Longitude)
            Def_Site_Elevation.Text = CStr(myDome.Global_Telescope.Site_Elevation).Trim()
            Dim ziDeg As Double
            Dim ziMin As Double
            Dim ziSec As Double
            Dim ziSign As String = ""
            Degrees_To_DD_MM_SS_Sign(SiteLat, ziDeg, ziMin, ziSec, ziSign)
            ' Only a sign of exactly "+" gives N; any other value, including an empty one, gives
            ' S. Longitude below follows the same rule with E and W.
            If ziSign = "+" Then
                Def_Site_Latitude_Direction.Text = "N"
            Else
                Def_Site_Latitude_Direction.Text = "S"
            End If
            Def_Site_Latitude_Degrees.Text = ziDeg
            Def_Site_Latitude_Minutes.Text = ziMin
            Def_Site_Latitude_Seconds.Text = ziSec
            Degrees_To_DD_MM_SS_Sign(SiteLon, ziDeg, ziMin, ziSec, ziSign)
            If ziSign = "+" Then
                Def_Site_Longitude_Direction.Text = "E"
            Else
                Def_Site_Longitude_Direction.Text = "W"
            End If
            Def_Site_Longitude_Degrees.Text = ziDeg
            Def_Site_Longitude_Minutes.Text = ziMin
            Def_Site_Longitude_Seconds.Text = ziSec
            ' The fields are only filled in the form; nothing is saved here. An exception anywhere
            ' in the Try shows one generic message, and fields already filled before the failure
            ' keep their new values.
            zn_DefUpdated = True
            Me.Refresh()

            myDome.Global_Telescope = Nothing
        Catch ex As Exception
            MsgBox("There is the problem with get Site Info from telescope")
        End Try

    End Sub

    Private Sub Button_Set_Site_Info_Into_Scope_Click(sender As Object, e As EventArgs) Handles Button_Set_Site_Info_Into_Scope.Click
        Try
            'HERE SAVE SETTINGS TO SET CURRENT GUI VALUE
            'TO SCOPE
            ' Saved before the telescope object is made: the save can wait for the card, and the
            ' window's refresh in that wait drops a telescope object that is not connected.
            SaveSettings()
            If myDome.Global_Telescope Is Nothing Then
                Global_Telescope_Init()
            End If

            ' The write goes through the property's setter, indexed by telescope type. Only the
            ' type and 0 are passed here; the site values themselves are not.
            myDome.Global_Telescope.Site_Lat_Long_Elevation(My.Settings.Def_Telescope_Type) = 0
            myDome.Global_Telescope = Nothing
        Catch ex As Exception
            MsgBox("There is the problem with Set Site Info into then telescope")
        End Try


    End Sub

    ''' <summary>
    ''' Starts from the saved telescope status file name, falling back to
    ''' "CurrentTelescopeStatus.txt". The field changes only when a file is chosen.
    ''' </summary>
    Private Sub Button_Select_Telescope_FileSystem_FileName_Click(sender As Object, e As EventArgs) Handles Button_Select_Telescope_FileSystem_FileName.Click
        Dim progname As String
        progname = My.Settings.Def_TelescopeStatusFileName
        progname = myDome.log.GetLogFileName(progname, "CurrentTelescopeStatus.txt")
        OpenFileDialog1.InitialDirectory = My.Computer.FileSystem.GetParentPath(progname)
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.ShowDialog()
        If OpenFileDialog1.FileName <> "" Then
            Def_TelescopeStatusFileName.Text = OpenFileDialog1.FileName
        End If
    End Sub

    ''' <summary>
    ''' Get_Planet's result replaces the new structure, and the position is then computed for local
    ''' Now(). Times and RA are formatted with FmtSexaHour, while Alt, Az and Dec use FmtSexa.
    ''' </summary>
    Private Sub Daily_Script_Display_Planet_Value()
        Dim Object_Struct As New Planet_Struct
        Object_Struct = Get_Planet(Def_Daily_Object_Selector.Text)
        Calculate_Current_Sun_Moon_Position(Object_Struct, Now())
        Planet_Rise_Label.Text = FmtSexaHour(Object_Struct.Rise_Time, False)
        Planet_Set_Label.Text = FmtSexaHour(Object_Struct.Set_Time, False)
        Planet_ALT_Label.Text = FmtSexa(Object_Struct.Alt, False)
        Planet_AZ_Label.Text = FmtSexa(Object_Struct.Az, False)
        Planet_RA_Label.Text = FmtSexaHour(Object_Struct.Ra, False)
        Planet_DEC_Label.Text = FmtSexa(Object_Struct.Dec, False)
    End Sub
    ''' <summary>
    ''' The labels are recomputed only when the selection changes; they do not update as time
    ''' passes.
    ''' </summary>
    Private Sub Def_Daily_Object_Selector_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Def_Daily_Object_Selector.SelectedIndexChanged
        Daily_Script_Display_Planet_Value()
    End Sub


    ''' <summary>
    ''' Outdoor temperature drives the Shutter 2 Close relay and Rel2 with "Lower", threshold 20 and
    ''' hysteresis 1; indoor control stays off. The card output names change immediately, are copied
    ''' into relay fields 10 and 14, and SetLabelsName refreshes the labels.
    ''' </summary>
    Sub Heat_Card_2_0_Preset()
        Def_Temp_In_ActiveRelay1.Text = "none"
        Def_Temp_In_ActiveRelay2.Text = "none"
        Def_Temp_Out_ActiveRelay1.Text = "Rel_Shutter_2_Close"
        Def_Temp_Out_ActiveRelay2.Text = "Rel2"
        Def_Temp_In_Active_If_Biger_Lower.Text = "none"
        Def_Temp_Out_Active_If_Biger_Lower.Text = "Lower"
        Def_Temp_In_Treshold.Text = "0"
        Def_Temp_Out_Treshold.Text = "20"
        Def_Temp_In_Hist.Text = "1"
        Def_Temp_Out_Hist.Text = "1"
        myDome.card.OutputName(CardIo.TOutRole.Rel2) = "Heat DM"
        myDome.card.OutputName(CardIo.TOutRole.Shutter_2_Close) = "Heat SM"
        Def_Relays_Name_10.Text = myDome.card.OutputName(CardIo.TOutRole.Rel2)
        Def_Relays_Name_14.Text = myDome.card.OutputName(CardIo.TOutRole.Shutter_2_Close)
        myDome.SetLabelsName()
    End Sub

    ''' <summary>
    ''' Same outdoor setup as the 2.0 preset, with indoor "Lower", threshold 20, driving the Shutter
    ''' 2 Open relay. Relay field 13 is renamed as well.
    ''' </summary>
    Sub Heat_Card_2_1_Preset()
        Def_Temp_In_ActiveRelay1.Text = "Rel_Shutter_2_Open"
        Def_Temp_In_ActiveRelay2.Text = "none"
        Def_Temp_Out_ActiveRelay1.Text = "Rel_Shutter_2_Close"
        Def_Temp_Out_ActiveRelay2.Text = "Rel2"
        Def_Temp_In_Active_If_Biger_Lower.Text = "Lower"
        Def_Temp_Out_Active_If_Biger_Lower.Text = "Lower"
        Def_Temp_In_Treshold.Text = "20"
        Def_Temp_Out_Treshold.Text = "20"
        Def_Temp_In_Hist.Text = "1"
        Def_Temp_Out_Hist.Text = "1"
        myDome.card.OutputName(CardIo.TOutRole.Rel2) = "Heat DM"
        myDome.card.OutputName(CardIo.TOutRole.Shutter_2_Close) = "Heat SM"
        myDome.card.OutputName(CardIo.TOutRole.Shutter_2_Open) = "Heat SB"
        Def_Relays_Name_10.Text = myDome.card.OutputName(CardIo.TOutRole.Rel2)
        Def_Relays_Name_14.Text = myDome.card.OutputName(CardIo.TOutRole.Shutter_2_Close)
        Def_Relays_Name_13.Text = myDome.card.OutputName(CardIo.TOutRole.Shutter_2_Open)
        myDome.SetLabelsName()
    End Sub

    ''' <summary>
    ''' Sets every heater relay and every Active_If selection, including humidity, weather and cloud
    ''' sensor, to none. The three renamed card outputs get plain relay names again, which are
    ''' copied back into the form and labels.
    ''' </summary>
    Sub Heat_Disable()
        Def_Temp_In_ActiveRelay1.Text = "none"
        Def_Temp_In_ActiveRelay2.Text = "none"
        Def_Temp_Out_ActiveRelay1.Text = "none"
        Def_Temp_Out_ActiveRelay2.Text = "none"
        Def_Temp_In_Active_If_Biger_Lower.Text = "None"
        Def_Temp_Out_Active_If_Biger_Lower.Text = "None"
        Def_Temp_In_Treshold.Text = "0"
        Def_Temp_Out_Treshold.Text = "0"
        Def_Temp_In_Hist.Text = "1"
        Def_Temp_Out_Hist.Text = "1"
        Def_Temp_Hum_Active_If_Biger_Lower.Text = "None"
        Def_Temp_Weather_In_Active_If_Biger_Lower.Text = "None"
        Def_Temp_Weather_Out_Active_If_Biger_Lower.Text = "None"
        Def_Temp_CloudSensor_Active_If_Biger_Lower.Text = "None"
        myDome.card.OutputName(CardIo.TOutRole.Rel2) = "REL2"
        myDome.card.OutputName(CardIo.TOutRole.Shutter_2_Close) = "Shutter 2 Close"
        myDome.card.OutputName(CardIo.TOutRole.Shutter_2_Open) = "Shutter 2 Open"
        Def_Relays_Name_10.Text = myDome.card.OutputName(CardIo.TOutRole.Rel2)
        Def_Relays_Name_14.Text = myDome.card.OutputName(CardIo.TOutRole.Shutter_2_Close)
        Def_Relays_Name_13.Text = myDome.card.OutputName(CardIo.TOutRole.Shutter_2_Open)
        myDome.SetLabelsName()
    End Sub


End Class
