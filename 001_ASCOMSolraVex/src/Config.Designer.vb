Partial Class Config
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents GroupBox_ProgramFlow As System.Windows.Forms.GroupBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Def_DebounceTime_Counter As System.Windows.Forms.TextBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Def_Card_Read_Loop_Time_in_Miliseconds As System.Windows.Forms.TextBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ConfigTabs As System.Windows.Forms.TabControl
    Friend WithEvents Dome As System.Windows.Forms.TabPage
    Friend WithEvents Relays As System.Windows.Forms.TabPage
    Friend WithEvents Sensors As System.Windows.Forms.TabPage
    Friend WithEvents Program As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox_SensorRole As System.Windows.Forms.GroupBox
    Friend WithEvents Def_Sensor_Role_Number_02_Rotate_CCW As System.Windows.Forms.TextBox
    Friend WithEvents Def_Sensor_Role_Number_01_Az_Counter As System.Windows.Forms.TextBox
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Def_Sensor_Role_Number_05_Shutter_1_Close As System.Windows.Forms.TextBox
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Def_Sensor_Role_Number_04_Shutter_1_Open As System.Windows.Forms.TextBox
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Def_Sensor_Role_Number_03_Home As System.Windows.Forms.TextBox
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents ButtonSetParkPosition As System.Windows.Forms.Button
    Friend WithEvents ButtonCalibrate As System.Windows.Forms.Button
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Def_Card_Name As System.Windows.Forms.ComboBox
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Telescope As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox_ParkSensor As System.Windows.Forms.GroupBox
    Friend WithEvents Def_TelescopeParkSensorType As System.Windows.Forms.ComboBox
    Friend WithEvents Def_TelescopeAtPark_Az As System.Windows.Forms.TextBox
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents Def_TelescopeAtPark_Alt As System.Windows.Forms.TextBox
    Friend WithEvents ButtonGetCurrentPosition As System.Windows.Forms.Button
    Friend WithEvents GroupBox_TelescopeSetup As System.Windows.Forms.GroupBox
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents Def_telescopeWakeUpPause As System.Windows.Forms.TextBox
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents Def_Telescope_Type As System.Windows.Forms.ComboBox
    Friend WithEvents Def_Telescope_Sync_Slave As System.Windows.Forms.CheckBox
    Friend WithEvents Def_TelescopePositionScanInterval As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ButtonSelectScope As System.Windows.Forms.Button
    Friend WithEvents Def_DomeAzCounter_Max As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Button_SetTime As System.Windows.Forms.Button
    Friend WithEvents Button_ResetDerotateCounter As System.Windows.Forms.Button
    Friend WithEvents GroupBox_MovmentDelays As System.Windows.Forms.GroupBox
    Friend WithEvents Label57 As System.Windows.Forms.Label

    '''<summary>Builds the settings window: ConfigTabs with one page per area, on each page the
    ''' GroupBoxes that hold the Def_* inputs. LoadSettings, SaveSettings and the config file export
    ''' find the inputs only as ConfigTabs -> TabPage -> GroupBox -> control, by Name.</summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ConfigTabs = New System.Windows.Forms.TabControl()
        Me.Dome = New System.Windows.Forms.TabPage()
        Me.Shutter = New System.Windows.Forms.TabPage()
        Me.Relays = New System.Windows.Forms.TabPage()
        Me.Sensors = New System.Windows.Forms.TabPage()
        Me.CardConfiguration = New System.Windows.Forms.TabPage()
        Me.Telescope = New System.Windows.Forms.TabPage()
        Me.Weather = New System.Windows.Forms.TabPage()
        Me.DomeHeat = New System.Windows.Forms.TabPage()
        Me.Daily = New System.Windows.Forms.TabPage()
        Me.Program = New System.Windows.Forms.TabPage()
        Me.WWW = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Def_DomeRadius = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Def_Gem_Axis = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Def_Scope_X0 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Def_Scope_Y0 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Def_Scope_Z0 = New System.Windows.Forms.TextBox()
        Me.GroupBox_DomeGeometry = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Def_DomeHomePosition = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Def_DomeParkPosition = New System.Windows.Forms.TextBox()
        Me.ButtonSetParkPosition = New System.Windows.Forms.Button()
        Me.ButtonCalibrate = New System.Windows.Forms.Button()
        Me.GroupBox_SensorsPosition = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Def_DomeAzCounterFor360 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Def_DomeAzCounter_Min = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Def_DomeAzCounter_Max = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Def_Precision = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.DomeWay_Counter = New System.Windows.Forms.Label()
        Me.Button_Reset_Dome_Counter = New System.Windows.Forms.Button()
        Me.Button_ResetDerotateCounter = New System.Windows.Forms.Button()
        Me.GroupBox_DomeMechanics = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Def_RotateMinDelta = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Def_DomeInertia = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Def_Rotate_TimeCheck = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Def_Rotate_Range_From = New System.Windows.Forms.TextBox()
        Me.Button_Def_Rotate_Range_From = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Def_Rotate_Range_To = New System.Windows.Forms.TextBox()
        Me.Button_Def_Rotate_Range_To = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Def_Max_Derotate_Angle = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Def_Dome_Inertia_Calibration_Steps = New System.Windows.Forms.MaskedTextBox()
        Me.Def_Dome_Inertia_Disable_Derotate = New System.Windows.Forms.CheckBox()
        Me.Button_Calibrate_Engine = New System.Windows.Forms.Button()
        Me.GroupBox_DomeRotate = New System.Windows.Forms.GroupBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Def_DomeStopPause = New System.Windows.Forms.TextBox()
        Me.GroupBox_MovmentDelays = New System.Windows.Forms.GroupBox()
        Me.Def_MapPoint_UseMapPoint = New System.Windows.Forms.CheckBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Def_MapPoint_FileName = New System.Windows.Forms.TextBox()
        Me.Button_Select_MapPoint_FileName = New System.Windows.Forms.Button()
        Me.Button_View_MapPoint_File = New System.Windows.Forms.Button()
        Me.GroupBox_MapPoints = New System.Windows.Forms.GroupBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Def_Shutter_1_SensorDelay = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Def_Shutter_1_MaxOpeningTime = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Def_Shutter_1_MaxOpening_Degree = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Def_Shutter_1_Counter_MaxValue = New System.Windows.Forms.MaskedTextBox()
        Me.Def_Shutter_1_Have_Encoder = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Def_Shutter_2_SensorDelay = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Def_Shutter_2_MaxOpeningTime = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Def_Shutter_2_MaxOpening_Degree = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Def_Shutter_2_Counter_MaxValue = New System.Windows.Forms.MaskedTextBox()
        Me.Def_Shutter_2_Have_Encoder = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Def_Shutter_Sequence_Open_1 = New System.Windows.Forms.ComboBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Def_Shutter_Sequence_Open_2 = New System.Windows.Forms.ComboBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Def_Shutter_Sequence_Close_1 = New System.Windows.Forms.ComboBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Def_Shutter_Sequence_Close_2 = New System.Windows.Forms.ComboBox()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.Def_Use_Two_Shutters = New System.Windows.Forms.CheckBox()
        Me.Def_Shutter_Powered_By_Cable = New System.Windows.Forms.CheckBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Def_Shutter_Link_Minimal_Value = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Def_Shutter_Link_Minimal_Value_Card_Restart_In_Seconds = New System.Windows.Forms.TextBox()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.Def_Shutter_Open_Only_If_No_Cloud_Sensor = New System.Windows.Forms.CheckBox()
        Me.Def_Shutter_Open_Only_If_No_Rain_Sensor = New System.Windows.Forms.CheckBox()
        Me.Def_Shutter_Open_Only_If_No_Bad_Weather = New System.Windows.Forms.CheckBox()
        Me.Def_Shutter_Open_Only_If_Telescope_is_Parked = New System.Windows.Forms.CheckBox()
        Me.Def_Weather_Use_Unsafe_From_Logs = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable = New System.Windows.Forms.CheckBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Def_CloseShutter_Automatically_Card_Cloud_Sensor_CMax = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Period = New System.Windows.Forms.TextBox()
        Me.Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable = New System.Windows.Forms.CheckBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Def_CloseShutter_Automatically_Card_Rain_Sensor_CMax = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Def_CloseShutter_Automatically_Card_Rain_Sensor_Period = New System.Windows.Forms.TextBox()
        Me.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable = New System.Windows.Forms.CheckBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Def_CloseShutter_Automatically_Card_NoPower_Sensor_CMax = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Period = New System.Windows.Forms.TextBox()
        Me.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable = New System.Windows.Forms.CheckBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_CMax = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Period = New System.Windows.Forms.TextBox()
        Me.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable = New System.Windows.Forms.CheckBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Def_CloseShutter_Automatically_Card_PCLink_Sensor_CMax = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Period = New System.Windows.Forms.TextBox()
        Me.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable = New System.Windows.Forms.CheckBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_CMax = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Period = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Def_Low_Battery_Treshold_Dome = New System.Windows.Forms.TextBox()
        Me.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable = New System.Windows.Forms.CheckBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_CMax = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Period = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Def_Low_Battery_Treshold_Shutter = New System.Windows.Forms.TextBox()
        Me.Def_CloseShutter_Automatically_Bad_Weather_Enable = New System.Windows.Forms.CheckBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Def_CloseShutter_Automatically_Bad_Weather_CMax = New System.Windows.Forms.TextBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Def_CloseShutter_Automatically_Bad_Weather_Period = New System.Windows.Forms.TextBox()
        Me.Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_Enable = New System.Windows.Forms.CheckBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_CMax = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_Period = New System.Windows.Forms.TextBox()
        Me.Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Enable = New System.Windows.Forms.CheckBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Def_CloseShutter_Automatically_On_Lost_Internet_Connection_CMax = New System.Windows.Forms.TextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Period = New System.Windows.Forms.TextBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Site_ToCheck = New System.Windows.Forms.TextBox()
        Me.Def_CloseShutter_Automatically_On_Time_Enable = New System.Windows.Forms.CheckBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Def_CloseShutter_Automatically_On_Time_HH_MM = New System.Windows.Forms.TextBox()
        Me.Def_CloseShutter_Automatically_Time_In_Hours_Enable = New System.Windows.Forms.CheckBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Def_CloseShutter_Automatically_Time_In_Hours_HH = New System.Windows.Forms.TextBox()
        Me.GroupBox_Shutter_Auto_Close = New System.Windows.Forms.GroupBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Def_Relays_Name_01 = New System.Windows.Forms.TextBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Def_Relays_Name_02 = New System.Windows.Forms.TextBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.Def_Relays_Name_03 = New System.Windows.Forms.TextBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.Def_Relays_Name_04 = New System.Windows.Forms.TextBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.Def_Relays_Name_05 = New System.Windows.Forms.TextBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.Def_Relays_Name_06 = New System.Windows.Forms.TextBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.Def_Relays_Name_07 = New System.Windows.Forms.TextBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.Def_Relays_Name_08 = New System.Windows.Forms.TextBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Def_Relays_Name_09 = New System.Windows.Forms.TextBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.Def_Relays_Name_10 = New System.Windows.Forms.TextBox()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.Def_Relays_Name_11 = New System.Windows.Forms.TextBox()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.Def_Relays_Name_12 = New System.Windows.Forms.TextBox()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.Def_Relays_Name_13 = New System.Windows.Forms.TextBox()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.Def_Relays_Name_14 = New System.Windows.Forms.TextBox()
        Me.GroupBox_RelaysName = New System.Windows.Forms.GroupBox()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.Def_Relays_Role_Number_01_Rotation_CCW = New System.Windows.Forms.TextBox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.Def_Relays_Role_Number_02_Rotation_CW = New System.Windows.Forms.TextBox()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.Def_Relays_Role_Number_03_Shutter_1_Open = New System.Windows.Forms.TextBox()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.Def_Relays_Role_Number_04_Shutter_1_Close = New System.Windows.Forms.TextBox()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.Def_Relays_Role_Number_05_Scope_On_Off = New System.Windows.Forms.TextBox()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.Def_Relays_Role_Number_06_CCD_On_Off = New System.Windows.Forms.TextBox()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.Def_Relays_Role_Number_07_Light_On_Off = New System.Windows.Forms.TextBox()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.Def_Relays_Role_Number_08_Fan_On_Off = New System.Windows.Forms.TextBox()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.Def_Relays_Role_Number_09_REL1 = New System.Windows.Forms.TextBox()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.Def_Relays_Role_Number_10_REL2 = New System.Windows.Forms.TextBox()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.Def_Relays_Role_Number_11_REL3 = New System.Windows.Forms.TextBox()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.Def_Relays_Role_Number_12_REL4 = New System.Windows.Forms.TextBox()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.Def_Relays_Role_Number_13_Shutter2_Open = New System.Windows.Forms.TextBox()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.Def_Relays_Role_Number_14_Shutter2_Close = New System.Windows.Forms.TextBox()
        Me.GroupBox_RelaysRole = New System.Windows.Forms.GroupBox()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.Def_Sensor_Name_01 = New System.Windows.Forms.TextBox()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.Def_Sensor_Name_02 = New System.Windows.Forms.TextBox()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.Def_Sensor_Name_03 = New System.Windows.Forms.TextBox()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.Def_Sensor_Name_04 = New System.Windows.Forms.TextBox()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.Def_Sensor_Name_05 = New System.Windows.Forms.TextBox()
        Me.Label95 = New System.Windows.Forms.Label()
        Me.Def_Sensor_Name_06 = New System.Windows.Forms.TextBox()
        Me.Label96 = New System.Windows.Forms.Label()
        Me.Def_Sensor_Name_07 = New System.Windows.Forms.TextBox()
        Me.Label97 = New System.Windows.Forms.Label()
        Me.Def_Sensor_Name_08 = New System.Windows.Forms.TextBox()
        Me.Label98 = New System.Windows.Forms.Label()
        Me.Def_Sensor_Name_09 = New System.Windows.Forms.TextBox()
        Me.Label99 = New System.Windows.Forms.Label()
        Me.Def_Sensor_Name_10 = New System.Windows.Forms.TextBox()
        Me.Label100 = New System.Windows.Forms.Label()
        Me.Def_Sensor_Name_11 = New System.Windows.Forms.TextBox()
        Me.Label101 = New System.Windows.Forms.Label()
        Me.Def_Sensor_Name_12 = New System.Windows.Forms.TextBox()
        Me.Label102 = New System.Windows.Forms.Label()
        Me.Def_Sensor_Name_13 = New System.Windows.Forms.TextBox()
        Me.GroupBox_SensorsName = New System.Windows.Forms.GroupBox()
        Me.Label103 = New System.Windows.Forms.Label()
        Me.Def_Sensor_Role_Number_01_Az_Counter = New System.Windows.Forms.TextBox()
        Me.Label104 = New System.Windows.Forms.Label()
        Me.Def_Sensor_Role_Number_02_Rotate_CCW = New System.Windows.Forms.TextBox()
        Me.Label105 = New System.Windows.Forms.Label()
        Me.Def_Sensor_Role_Number_03_Home = New System.Windows.Forms.TextBox()
        Me.Label106 = New System.Windows.Forms.Label()
        Me.Def_Sensor_Role_Number_04_Shutter_1_Open = New System.Windows.Forms.TextBox()
        Me.Label107 = New System.Windows.Forms.Label()
        Me.Def_Sensor_Role_Number_05_Shutter_1_Close = New System.Windows.Forms.TextBox()
        Me.Label108 = New System.Windows.Forms.Label()
        Me.Def_Sensor_Role_Number_06_Shutter_2_Open = New System.Windows.Forms.TextBox()
        Me.Label109 = New System.Windows.Forms.Label()
        Me.Def_Sensor_Role_Number_07_Shutter_2_Close = New System.Windows.Forms.TextBox()
        Me.Label110 = New System.Windows.Forms.Label()
        Me.Def_Sensor_Role_Number_08_Scope_At_Home = New System.Windows.Forms.TextBox()
        Me.Label111 = New System.Windows.Forms.Label()
        Me.Def_Sensor_Role_Number_09_Rain_Sensor = New System.Windows.Forms.TextBox()
        Me.Label112 = New System.Windows.Forms.Label()
        Me.Def_Sensor_Role_Number_10_Cloud_Sensor = New System.Windows.Forms.TextBox()
        Me.Label113 = New System.Windows.Forms.Label()
        Me.Def_Sensor_Role_Number_11_Observatory_Safe = New System.Windows.Forms.TextBox()
        Me.Label114 = New System.Windows.Forms.Label()
        Me.Def_Sensor_Role_Number_12_Power_Failure = New System.Windows.Forms.TextBox()
        Me.Label115 = New System.Windows.Forms.Label()
        Me.Def_Sensor_Role_Number_13_Free_Input = New System.Windows.Forms.TextBox()
        Me.GroupBox_SensorRole = New System.Windows.Forms.GroupBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.Label116 = New System.Windows.Forms.Label()
        Me.Def_Card_Name = New System.Windows.Forms.ComboBox()
        Me.Label117 = New System.Windows.Forms.Label()
        Me.Def_Card_Read_Loop_Time_in_Miliseconds = New System.Windows.Forms.TextBox()
        Me.Label118 = New System.Windows.Forms.Label()
        Me.Def_DebounceTime_Counter = New System.Windows.Forms.TextBox()
        Me.Label119 = New System.Windows.Forms.Label()
        Me.Def_DebounceTime_Sensors = New System.Windows.Forms.TextBox()
        Me.Label120 = New System.Windows.Forms.Label()
        Me.Def_Internal_Sensors_Read_Interval = New System.Windows.Forms.MaskedTextBox()
        Me.Def_Card_NegHomeSensor = New System.Windows.Forms.CheckBox()
        Me.Def_Card_Disable_Calibration_Request = New System.Windows.Forms.CheckBox()
        Me.Def_Card_Restart_After_USB_Connection_Lost = New System.Windows.Forms.CheckBox()
        Me.GroupBox_ProgramFlow = New System.Windows.Forms.GroupBox()
        Me.Label121 = New System.Windows.Forms.Label()
        Me.Def_Telescope_Type = New System.Windows.Forms.ComboBox()
        Me.ButtonSelectScope = New System.Windows.Forms.Button()
        Me.Label122 = New System.Windows.Forms.Label()
        Me.Def_telescopeWakeUpPause = New System.Windows.Forms.TextBox()
        Me.Label123 = New System.Windows.Forms.Label()
        Me.Def_TelescopePositionScanInterval = New System.Windows.Forms.TextBox()
        Me.Label124 = New System.Windows.Forms.Label()
        Me.Def_Telescope_IP_Port_For_CdC = New System.Windows.Forms.TextBox()
        Me.Label125 = New System.Windows.Forms.Label()
        Me.Def_TelescopeStatusFileName = New System.Windows.Forms.TextBox()
        Me.Button_Select_Telescope_FileSystem_FileName = New System.Windows.Forms.Button()
        Me.Def_Telescope_Sync_Slave = New System.Windows.Forms.CheckBox()
        Me.Def_Telescope_Init_After_Power_It_On = New System.Windows.Forms.CheckBox()
        Me.Def_Telescope_Calculate_Alt_Az_On_Ra_Dec = New System.Windows.Forms.CheckBox()
        Me.Def_Telescope_Calculate_Sleving = New System.Windows.Forms.CheckBox()
        Me.Button_SetTime = New System.Windows.Forms.Button()
        Me.GroupBox_TelescopeSetup = New System.Windows.Forms.GroupBox()
        Me.Label126 = New System.Windows.Forms.Label()
        Me.Def_TelescopeParkSensorType = New System.Windows.Forms.ComboBox()
        Me.Label127 = New System.Windows.Forms.Label()
        Me.Def_TelescopeParkMethod = New System.Windows.Forms.ComboBox()
        Me.Label128 = New System.Windows.Forms.Label()
        Me.Def_TelescopeAtPark_Az = New System.Windows.Forms.TextBox()
        Me.Label129 = New System.Windows.Forms.Label()
        Me.Def_TelescopeAtPark_Alt = New System.Windows.Forms.TextBox()
        Me.ButtonGetCurrentPosition = New System.Windows.Forms.Button()
        Me.GroupBox_ParkSensor = New System.Windows.Forms.GroupBox()
        Me.Label130 = New System.Windows.Forms.Label()
        Me.Def_Site_Latitude_Direction = New System.Windows.Forms.ComboBox()
        Me.Label131 = New System.Windows.Forms.Label()
        Me.Def_Site_Latitude_Degrees = New System.Windows.Forms.TextBox()
        Me.Label132 = New System.Windows.Forms.Label()
        Me.Def_Site_Latitude_Minutes = New System.Windows.Forms.TextBox()
        Me.Label133 = New System.Windows.Forms.Label()
        Me.Def_Site_Latitude_Seconds = New System.Windows.Forms.TextBox()
        Me.Label134 = New System.Windows.Forms.Label()
        Me.Def_Site_Elevation = New System.Windows.Forms.TextBox()
        Me.Label135 = New System.Windows.Forms.Label()
        Me.Def_Site_Longitude_Direction = New System.Windows.Forms.ComboBox()
        Me.Label136 = New System.Windows.Forms.Label()
        Me.Def_Site_Longitude_Degrees = New System.Windows.Forms.TextBox()
        Me.Label137 = New System.Windows.Forms.Label()
        Me.Def_Site_Longitude_Minutes = New System.Windows.Forms.TextBox()
        Me.Label138 = New System.Windows.Forms.Label()
        Me.Def_Site_Longitude_Seconds = New System.Windows.Forms.TextBox()
        Me.Button_Get_Site_Info_From_Scope = New System.Windows.Forms.Button()
        Me.Button_Set_Site_Info_Into_Scope = New System.Windows.Forms.Button()
        Me.GroupBox_SiteInfo = New System.Windows.Forms.GroupBox()
        Me.Def_SideOfPier_Use = New System.Windows.Forms.CheckBox()
        Me.Def_SideOfPier_Calculate = New System.Windows.Forms.CheckBox()
        Me.Def_SideOfPier_Invers = New System.Windows.Forms.CheckBox()
        Me.Def_SideOfPier_From_Diagram = New System.Windows.Forms.CheckBox()
        Me.GroupBox_Side_Of_Pier = New System.Windows.Forms.GroupBox()
        Me.Label139 = New System.Windows.Forms.Label()
        Me.Def_SideOfPier_Diagram_Part_A = New System.Windows.Forms.ComboBox()
        Me.Label140 = New System.Windows.Forms.Label()
        Me.Def_SideOfPier_Diagram_Part_B = New System.Windows.Forms.ComboBox()
        Me.Label141 = New System.Windows.Forms.Label()
        Me.Def_SideOfPier_Diagram_Part_C = New System.Windows.Forms.ComboBox()
        Me.Label142 = New System.Windows.Forms.Label()
        Me.Def_SideOfPier_Diagram_Part_D = New System.Windows.Forms.ComboBox()
        Me.GroupBox_Side_Of_Pier_Diagram = New System.Windows.Forms.GroupBox()
        Me.Label143 = New System.Windows.Forms.Label()
        Me.Def_Weather_StationType = New System.Windows.Forms.ComboBox()
        Me.Label144 = New System.Windows.Forms.Label()
        Me.Def_Weather_CurrentData_FileName = New System.Windows.Forms.TextBox()
        Me.Button_Select_Current_Wether_FileName = New System.Windows.Forms.Button()
        Me.Label145 = New System.Windows.Forms.Label()
        Me.Def_WeatherScanInterval = New System.Windows.Forms.MaskedTextBox()
        Me.Label146 = New System.Windows.Forms.Label()
        Me.Def_WeatherMidWindSpeed = New System.Windows.Forms.MaskedTextBox()
        Me.Label147 = New System.Windows.Forms.Label()
        Me.Def_WeatherHiWindSpeed = New System.Windows.Forms.MaskedTextBox()
        Me.GroupBox_WeatherStation = New System.Windows.Forms.GroupBox()
        Me.Label148 = New System.Windows.Forms.Label()
        Me.Def_Weather_CloudSensor_Type = New System.Windows.Forms.ComboBox()
        Me.Label149 = New System.Windows.Forms.Label()
        Me.Def_Weather_Current_Sky_Condition_Log_Filename = New System.Windows.Forms.TextBox()
        Me.Button_Select_CloudSensor_Status_FileName = New System.Windows.Forms.Button()
        Me.Label150 = New System.Windows.Forms.Label()
        Me.Def_Weather_AllSky_Camera_Ip_Address = New System.Windows.Forms.TextBox()
        Me.GroupBox_CloudSensor = New System.Windows.Forms.GroupBox()
        Me.Label151 = New System.Windows.Forms.Label()
        Me.Def_Weather_SQM_Type = New System.Windows.Forms.ComboBox()
        Me.Label152 = New System.Windows.Forms.Label()
        Me.Def_Weather_SQM_Status_FileName = New System.Windows.Forms.TextBox()
        Me.Button_Select_SQM_Status_FileName = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label153 = New System.Windows.Forms.Label()
        Me.Def_Temp_In_ActiveRelay1 = New System.Windows.Forms.ComboBox()
        Me.Label154 = New System.Windows.Forms.Label()
        Me.Def_Temp_In_ActiveRelay2 = New System.Windows.Forms.ComboBox()
        Me.Label155 = New System.Windows.Forms.Label()
        Me.Def_Temp_In_Active_If_Biger_Lower = New System.Windows.Forms.ComboBox()
        Me.Label156 = New System.Windows.Forms.Label()
        Me.Def_Temp_In_Treshold = New System.Windows.Forms.MaskedTextBox()
        Me.Label157 = New System.Windows.Forms.Label()
        Me.Def_Temp_In_Hist = New System.Windows.Forms.MaskedTextBox()
        Me.Label158 = New System.Windows.Forms.Label()
        Me.Def_Temp_Out_ActiveRelay1 = New System.Windows.Forms.ComboBox()
        Me.Label159 = New System.Windows.Forms.Label()
        Me.Def_Temp_Out_ActiveRelay2 = New System.Windows.Forms.ComboBox()
        Me.Label160 = New System.Windows.Forms.Label()
        Me.Def_Temp_Out_Active_If_Biger_Lower = New System.Windows.Forms.ComboBox()
        Me.Label161 = New System.Windows.Forms.Label()
        Me.Def_Temp_Out_Treshold = New System.Windows.Forms.MaskedTextBox()
        Me.Label162 = New System.Windows.Forms.Label()
        Me.Def_Temp_Out_Hist = New System.Windows.Forms.MaskedTextBox()
        Me.Label163 = New System.Windows.Forms.Label()
        Me.Def_Temp_Hum_ActiveRelay1 = New System.Windows.Forms.ComboBox()
        Me.Label164 = New System.Windows.Forms.Label()
        Me.Def_Temp_Hum_ActiveRelay2 = New System.Windows.Forms.ComboBox()
        Me.Label165 = New System.Windows.Forms.Label()
        Me.Def_Temp_Hum_Active_If_Biger_Lower = New System.Windows.Forms.ComboBox()
        Me.Label166 = New System.Windows.Forms.Label()
        Me.Def_Temp_Hum_Treshold = New System.Windows.Forms.MaskedTextBox()
        Me.Label167 = New System.Windows.Forms.Label()
        Me.Def_Temp_Hum_Hist = New System.Windows.Forms.MaskedTextBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label168 = New System.Windows.Forms.Label()
        Me.Def_Temp_CloudSensor_ActiveRelay1 = New System.Windows.Forms.ComboBox()
        Me.Label169 = New System.Windows.Forms.Label()
        Me.Def_Temp_CloudSensor_ActiveRelay2 = New System.Windows.Forms.ComboBox()
        Me.Label170 = New System.Windows.Forms.Label()
        Me.Def_Temp_CloudSensor_Active_If_Biger_Lower = New System.Windows.Forms.ComboBox()
        Me.Label171 = New System.Windows.Forms.Label()
        Me.Def_Temp_CloudSensor_Treshold = New System.Windows.Forms.MaskedTextBox()
        Me.Label172 = New System.Windows.Forms.Label()
        Me.Def_Temp_Weather_In_ActiveRelay1 = New System.Windows.Forms.ComboBox()
        Me.Label173 = New System.Windows.Forms.Label()
        Me.Def_Temp_Weather_In_ActiveRelay2 = New System.Windows.Forms.ComboBox()
        Me.Label174 = New System.Windows.Forms.Label()
        Me.Def_Temp_Weather_In_Active_If_Biger_Lower = New System.Windows.Forms.ComboBox()
        Me.Label175 = New System.Windows.Forms.Label()
        Me.Def_Temp_Weather_In_Treshold = New System.Windows.Forms.MaskedTextBox()
        Me.Label176 = New System.Windows.Forms.Label()
        Me.Def_Temp_Weather_Out_ActiveRelay1 = New System.Windows.Forms.ComboBox()
        Me.Label177 = New System.Windows.Forms.Label()
        Me.Def_Temp_Weather_Out_ActiveRelay2 = New System.Windows.Forms.ComboBox()
        Me.Label178 = New System.Windows.Forms.Label()
        Me.Def_Temp_Weather_Out_Active_If_Biger_Lower = New System.Windows.Forms.ComboBox()
        Me.Label179 = New System.Windows.Forms.Label()
        Me.Def_Temp_Weather_Out_Treshold = New System.Windows.Forms.MaskedTextBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label180 = New System.Windows.Forms.Label()
        Me.def_thermometers_name_1 = New System.Windows.Forms.ComboBox()
        Me.Label181 = New System.Windows.Forms.Label()
        Me.def_thermometers_name_2 = New System.Windows.Forms.ComboBox()
        Me.Label182 = New System.Windows.Forms.Label()
        Me.Def_Thermometers_Delta_Temp = New System.Windows.Forms.TextBox()
        Me.Label183 = New System.Windows.Forms.Label()
        Me.Def_Thermometers_RelayName_1 = New System.Windows.Forms.ComboBox()
        Me.Label184 = New System.Windows.Forms.Label()
        Me.Def_Thermometers_RelayName_2 = New System.Windows.Forms.ComboBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.Label185 = New System.Windows.Forms.Label()
        Me.Def_Temp_Offset_In = New System.Windows.Forms.TextBox()
        Me.Label186 = New System.Windows.Forms.Label()
        Me.Def_Temp_Offset_Out = New System.Windows.Forms.TextBox()
        Me.Label187 = New System.Windows.Forms.Label()
        Me.Def_Temp_Offset_Humidity = New System.Windows.Forms.TextBox()
        Me.Label188 = New System.Windows.Forms.Label()
        Me.Def_Temp_Offset_CloudSensor = New System.Windows.Forms.TextBox()
        Me.Label189 = New System.Windows.Forms.Label()
        Me.Def_Temp_Offset_Weather_In = New System.Windows.Forms.TextBox()
        Me.Label190 = New System.Windows.Forms.Label()
        Me.Def_Temp_Offset_Weather_Out = New System.Windows.Forms.TextBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Button_Heat_Card_2_0_Preset = New System.Windows.Forms.Button()
        Me.Button_Heat_Card_2_1_Preset = New System.Windows.Forms.Button()
        Me.Button_Heat_Disable = New System.Windows.Forms.Button()
        Me.Def_Daily_Activate_Daily_Scripts = New System.Windows.Forms.CheckBox()
        Me.Def_Daily_Telescope_Slew_To_Object = New System.Windows.Forms.CheckBox()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.Label191 = New System.Windows.Forms.Label()
        Me.Def_Daily_Object_Selector = New System.Windows.Forms.ComboBox()
        Me.Label192 = New System.Windows.Forms.Label()
        Me.Planet_Rise_Label = New System.Windows.Forms.Label()
        Me.Label193 = New System.Windows.Forms.Label()
        Me.Planet_Set_Label = New System.Windows.Forms.Label()
        Me.Label194 = New System.Windows.Forms.Label()
        Me.Planet_ALT_Label = New System.Windows.Forms.Label()
        Me.Label195 = New System.Windows.Forms.Label()
        Me.Planet_AZ_Label = New System.Windows.Forms.Label()
        Me.Label196 = New System.Windows.Forms.Label()
        Me.Planet_RA_Label = New System.Windows.Forms.Label()
        Me.Label197 = New System.Windows.Forms.Label()
        Me.Planet_DEC_Label = New System.Windows.Forms.Label()
        Me.GroupBox21 = New System.Windows.Forms.GroupBox()
        Me.Def_Daily_Day_Monday = New System.Windows.Forms.CheckBox()
        Me.Def_Daily_Day_Tuesday = New System.Windows.Forms.CheckBox()
        Me.Def_Daily_Day_Wednesday = New System.Windows.Forms.CheckBox()
        Me.Def_Daily_Day_Thursday = New System.Windows.Forms.CheckBox()
        Me.Def_Daily_Day_Friday = New System.Windows.Forms.CheckBox()
        Me.Def_Daily_Day_Saturday = New System.Windows.Forms.CheckBox()
        Me.Def_Daily_Day_Sunday = New System.Windows.Forms.CheckBox()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.Def_Daily_Start_On_Time = New System.Windows.Forms.CheckBox()
        Me.Def_Daily_Start_On_Object_Rise = New System.Windows.Forms.CheckBox()
        Me.Def_Daily_Start_Script_Was_Rised = New System.Windows.Forms.CheckBox()
        Me.Label198 = New System.Windows.Forms.Label()
        Me.Def_Daily_Start_On_Time_Offset = New System.Windows.Forms.MaskedTextBox()
        Me.Label199 = New System.Windows.Forms.Label()
        Me.Def_Daily_Start_On_Object_Rise_Offset = New System.Windows.Forms.MaskedTextBox()
        Me.GroupBox_Daily_Start = New System.Windows.Forms.GroupBox()
        Me.Def_Daily_Finish_On_Time = New System.Windows.Forms.CheckBox()
        Me.Def_Daily_Finish_On_Object_Set = New System.Windows.Forms.CheckBox()
        Me.Def_Daily_Finish_Script_Was_Rised = New System.Windows.Forms.CheckBox()
        Me.Label200 = New System.Windows.Forms.Label()
        Me.Def_Daily_Finish_On_Time_Offset = New System.Windows.Forms.MaskedTextBox()
        Me.Label201 = New System.Windows.Forms.Label()
        Me.Def_Daily_Finish_On_Object_Set_Offset = New System.Windows.Forms.MaskedTextBox()
        Me.GroupBox_Daily_Finish = New System.Windows.Forms.GroupBox()
        Me.Def_Log_Enable = New System.Windows.Forms.CheckBox()
        Me.Label202 = New System.Windows.Forms.Label()
        Me.Def_Log_FileName = New System.Windows.Forms.TextBox()
        Me.Button_Select_Log_FileName = New System.Windows.Forms.Button()
        Me.Button_ViewLog = New System.Windows.Forms.Button()
        Me.Label203 = New System.Windows.Forms.Label()
        Me.Def_Log_Max_File_Size = New System.Windows.Forms.TextBox()
        Me.GroupBox_LogFiles = New System.Windows.Forms.GroupBox()
        Me.Label204 = New System.Windows.Forms.Label()
        Me.Def_Log_FileName_ASCOM = New System.Windows.Forms.TextBox()
        Me.Button_Select_Log_FileName_ASCOM = New System.Windows.Forms.Button()
        Me.Button_ViewLog_ASCOM = New System.Windows.Forms.Button()
        Me.GroupBox_ASCOMLogFiles = New System.Windows.Forms.GroupBox()
        Me.Def_ASCOM_Disable_SlewTo_ALt = New System.Windows.Forms.CheckBox()
        Me.Def_ASCOM_Disable_SlewTo_Azimuth = New System.Windows.Forms.CheckBox()
        Me.Def_ASCOM_Use_Async_SlewToAzimuth = New System.Windows.Forms.CheckBox()
        Me.Def_ASCOM_Use_Async_ScopeSync = New System.Windows.Forms.CheckBox()
        Me.GroupBox_AscomBox = New System.Windows.Forms.GroupBox()
        Me.Label205 = New System.Windows.Forms.Label()
        Me.Def_Script_Directory = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label206 = New System.Windows.Forms.Label()
        Me.Def_Load_Save_Config_ToFile = New System.Windows.Forms.TextBox()
        Me.Button_Select_FileName_For_Save_Load_Config = New System.Windows.Forms.Button()
        Me.Button_Save_Config_To_File = New System.Windows.Forms.Button()
        Me.Button_Load_Config_From_File = New System.Windows.Forms.Button()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.Label207 = New System.Windows.Forms.Label()
        Me.Def_Max_Graph_List_Count = New System.Windows.Forms.MaskedTextBox()
        Me.Def_Driver_First_Run = New System.Windows.Forms.CheckBox()
        Me.GroupBox_Program = New System.Windows.Forms.GroupBox()
        Me.Label208 = New System.Windows.Forms.Label()
        Me.Def_FormSizeState = New System.Windows.Forms.TextBox()
        Me.Def_FormTopMostState = New System.Windows.Forms.CheckBox()
        Me.GroupBox18 = New System.Windows.Forms.GroupBox()
        Me.Label_Def_Ftp_Server_Address = New System.Windows.Forms.Label()
        Me.Def_Ftp_Server_Address = New System.Windows.Forms.TextBox()
        Me.Label209 = New System.Windows.Forms.Label()
        Me.Def_Ftp_Server_UserName = New System.Windows.Forms.TextBox()
        Me.Label210 = New System.Windows.Forms.Label()
        Me.Def_Ftp_Server_Password = New System.Windows.Forms.TextBox()
        Me.Def_Ftp_Server_Enable_Current_Dome_Status = New System.Windows.Forms.CheckBox()
        Me.Label211 = New System.Windows.Forms.Label()
        Me.Def_Ftp_Server_Loop_Current_Dome_Status = New System.Windows.Forms.TextBox()
        Me.Label212 = New System.Windows.Forms.Label()
        Me.Def_Ftp_Server_Current_Dome_Status_FileName = New System.Windows.Forms.TextBox()
        Me.Def_Ftp_Server_Enable_Command_Proccesor = New System.Windows.Forms.CheckBox()
        Me.Label213 = New System.Windows.Forms.Label()
        Me.Def_Ftp_Server_Loop_Command_Proccesor = New System.Windows.Forms.TextBox()
        Me.Label215 = New System.Windows.Forms.Label()
        Me.Def_Ftp_Server_Command_FileName = New System.Windows.Forms.TextBox()
        Me.Def_Ftp_Server_Enable_MaximDL_Photo_Export = New System.Windows.Forms.CheckBox()
        Me.Label216 = New System.Windows.Forms.Label()
        Me.Def_Ftp_Server_Loop_MaximDL_Photo_Export = New System.Windows.Forms.TextBox()
        Me.Label217 = New System.Windows.Forms.Label()
        Me.Def_Ftp_Server_MaximDL_Photo_FileName = New System.Windows.Forms.TextBox()
        Me.Def_Ftp_Server_Enable_Html_Export = New System.Windows.Forms.CheckBox()
        Me.Label218 = New System.Windows.Forms.Label()
        Me.Def_Ftp_Server_Loop_Html_Export = New System.Windows.Forms.TextBox()
        Me.Label219 = New System.Windows.Forms.Label()
        Me.Def_Ftp_Server_HTML_Template_FileName = New System.Windows.Forms.TextBox()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.Def_Ftp_Server_HTML_Export_Dome_State = New System.Windows.Forms.CheckBox()
        Me.Def_Ftp_Server_HTML_Export_Telescope_State = New System.Windows.Forms.CheckBox()
        Me.Def_Ftp_Server_HTML_Export_MaximDL_Camera_State = New System.Windows.Forms.CheckBox()
        Me.Def_Ftp_Server_HTML_Export_InternalSensors = New System.Windows.Forms.CheckBox()
        Me.Def_Ftp_Server_HTML_Export_WeatherData = New System.Windows.Forms.CheckBox()
        Me.Def_Ftp_Server_HTML_Export_CloudSensorData = New System.Windows.Forms.CheckBox()
        Me.Def_Ftp_Server_HTML_Export_SkyCondition_JPG = New System.Windows.Forms.CheckBox()
        Me.Def_Ftp_Server_HTML_Export_DomeRadar_JPG = New System.Windows.Forms.CheckBox()
        Me.Def_Ftp_Server_HTML_Export_DomeState_JPG = New System.Windows.Forms.CheckBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.ButtonSaveSettings = New System.Windows.Forms.Button()
        Me.Button_RestoreDefault = New System.Windows.Forms.Button()
        Me.Button_About = New System.Windows.Forms.Button()
        Me.Button_Exit = New System.Windows.Forms.Button()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.ConfigTabs.SuspendLayout()
        Me.SuspendLayout()
        '
        'ConfigTabs
        '
        Me.ConfigTabs.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Dome, Me.Shutter, Me.Relays, Me.Sensors, Me.CardConfiguration, Me.Telescope, Me.Weather, _
            Me.DomeHeat, Me.Daily, Me.Program, Me.WWW})
        Me.ConfigTabs.Location = New System.Drawing.Point(8, 8)
        Me.ConfigTabs.Name = "ConfigTabs"
        Me.ConfigTabs.SelectedIndex = 0
        Me.ConfigTabs.Size = New System.Drawing.Size(1104, 740)
        '
        'Dome
        '
        Me.Dome.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.GroupBox_DomeGeometry, Me.GroupBox_SensorsPosition, Me.GroupBox_DomeMechanics, _
            Me.GroupBox_DomeRotate, Me.GroupBox_MovmentDelays, Me.GroupBox_MapPoints})
        Me.Dome.AutoScroll = True
        Me.Dome.Name = "Dome"
        Me.Dome.Text = "Dome"
        '
        'GroupBox_DomeGeometry
        '
        Me.GroupBox_DomeGeometry.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label1, Me.Def_DomeRadius, Me.Label2, Me.Def_Gem_Axis, Me.Label3, Me.Def_Scope_X0, Me.Label4, _
            Me.Def_Scope_Y0, Me.Label5, Me.Def_Scope_Z0})
        Me.GroupBox_DomeGeometry.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox_DomeGeometry.Name = "GroupBox_DomeGeometry"
        Me.GroupBox_DomeGeometry.Size = New System.Drawing.Size(249, 161)
        Me.GroupBox_DomeGeometry.Text = "Dome Geometry"
        Me.Label1.Location = New System.Drawing.Point(8, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(155, 17)
        Me.Label1.Text = "Dome radius"
        Me.Def_DomeRadius.Location = New System.Drawing.Point(167, 20)
        Me.Def_DomeRadius.Name = "Def_DomeRadius"
        Me.Def_DomeRadius.Size = New System.Drawing.Size(70, 20)
        Me.Label2.Location = New System.Drawing.Point(8, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(155, 17)
        Me.Label2.Text = "GEM axis offset"
        Me.Def_Gem_Axis.Location = New System.Drawing.Point(167, 47)
        Me.Def_Gem_Axis.Name = "Def_Gem_Axis"
        Me.Def_Gem_Axis.Size = New System.Drawing.Size(70, 20)
        Me.Label3.Location = New System.Drawing.Point(8, 77)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(155, 17)
        Me.Label3.Text = "Scope X0 (north/south)"
        Me.Def_Scope_X0.Location = New System.Drawing.Point(167, 74)
        Me.Def_Scope_X0.Name = "Def_Scope_X0"
        Me.Def_Scope_X0.Size = New System.Drawing.Size(70, 20)
        Me.Label4.Location = New System.Drawing.Point(8, 104)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(155, 17)
        Me.Label4.Text = "Scope Y0 (east/west)"
        Me.Def_Scope_Y0.Location = New System.Drawing.Point(167, 101)
        Me.Def_Scope_Y0.Name = "Def_Scope_Y0"
        Me.Def_Scope_Y0.Size = New System.Drawing.Size(70, 20)
        Me.Label5.Location = New System.Drawing.Point(8, 131)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(155, 17)
        Me.Label5.Text = "Scope Z0 (height)"
        Me.Def_Scope_Z0.Location = New System.Drawing.Point(167, 128)
        Me.Def_Scope_Z0.Name = "Def_Scope_Z0"
        Me.Def_Scope_Z0.Size = New System.Drawing.Size(70, 20)
        '
        'GroupBox_SensorsPosition
        '
        Me.GroupBox_SensorsPosition.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label6, Me.Def_DomeHomePosition, Me.Label7, Me.Def_DomeParkPosition, Me.ButtonSetParkPosition, _
            Me.ButtonCalibrate})
        Me.GroupBox_SensorsPosition.Location = New System.Drawing.Point(261, 6)
        Me.GroupBox_SensorsPosition.Name = "GroupBox_SensorsPosition"
        Me.GroupBox_SensorsPosition.Size = New System.Drawing.Size(275, 138)
        Me.GroupBox_SensorsPosition.Text = "Home and Park Position"
        Me.Label6.Location = New System.Drawing.Point(8, 23)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(181, 17)
        Me.Label6.Text = "Home sensor position (deg)"
        Me.Def_DomeHomePosition.Location = New System.Drawing.Point(193, 20)
        Me.Def_DomeHomePosition.Name = "Def_DomeHomePosition"
        Me.Def_DomeHomePosition.Size = New System.Drawing.Size(70, 20)
        Me.Label7.Location = New System.Drawing.Point(8, 50)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(181, 17)
        Me.Label7.Text = "Park position (deg)"
        Me.Def_DomeParkPosition.Location = New System.Drawing.Point(193, 47)
        Me.Def_DomeParkPosition.Name = "Def_DomeParkPosition"
        Me.Def_DomeParkPosition.Size = New System.Drawing.Size(70, 20)
        Me.ButtonSetParkPosition.Location = New System.Drawing.Point(8, 74)
        Me.ButtonSetParkPosition.Name = "ButtonSetParkPosition"
        Me.ButtonSetParkPosition.Size = New System.Drawing.Size(170, 24)
        Me.ButtonSetParkPosition.Text = "Set Current As Park"
        Me.ButtonCalibrate.Location = New System.Drawing.Point(8, 103)
        Me.ButtonCalibrate.Name = "ButtonCalibrate"
        Me.ButtonCalibrate.Size = New System.Drawing.Size(170, 24)
        Me.ButtonCalibrate.Text = "Calibrate Dome Encoder"
        '
        'GroupBox_DomeMechanics
        '
        Me.GroupBox_DomeMechanics.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label8, Me.Def_DomeAzCounterFor360, Me.Label9, Me.Def_DomeAzCounter_Min, Me.Label10, _
            Me.Def_DomeAzCounter_Max, Me.Label11, Me.Def_Precision, Me.Label12, Me.DomeWay_Counter, _
            Me.Button_Reset_Dome_Counter, Me.Button_ResetDerotateCounter})
        Me.GroupBox_DomeMechanics.Location = New System.Drawing.Point(542, 6)
        Me.GroupBox_DomeMechanics.Name = "GroupBox_DomeMechanics"
        Me.GroupBox_DomeMechanics.Size = New System.Drawing.Size(265, 219)
        Me.GroupBox_DomeMechanics.Text = "Dome Encoder"
        Me.Label8.Location = New System.Drawing.Point(8, 23)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(155, 17)
        Me.Label8.Text = "Az counter for 360 deg"
        Me.Def_DomeAzCounterFor360.Location = New System.Drawing.Point(167, 20)
        Me.Def_DomeAzCounterFor360.Name = "Def_DomeAzCounterFor360"
        Me.Def_DomeAzCounterFor360.Size = New System.Drawing.Size(70, 20)
        Me.Label9.Location = New System.Drawing.Point(8, 50)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(155, 17)
        Me.Label9.Text = "Az counter minimum"
        Me.Def_DomeAzCounter_Min.Location = New System.Drawing.Point(167, 47)
        Me.Def_DomeAzCounter_Min.Name = "Def_DomeAzCounter_Min"
        Me.Def_DomeAzCounter_Min.Size = New System.Drawing.Size(70, 20)
        Me.Label10.Location = New System.Drawing.Point(8, 77)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(155, 17)
        Me.Label10.Text = "Az counter maximum"
        Me.Def_DomeAzCounter_Max.Location = New System.Drawing.Point(167, 74)
        Me.Def_DomeAzCounter_Max.Name = "Def_DomeAzCounter_Max"
        Me.Def_DomeAzCounter_Max.Size = New System.Drawing.Size(70, 20)
        Me.Label11.Location = New System.Drawing.Point(8, 104)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(155, 17)
        Me.Label11.Text = "Position precision"
        Me.Def_Precision.Location = New System.Drawing.Point(167, 101)
        Me.Def_Precision.Name = "Def_Precision"
        Me.Def_Precision.Size = New System.Drawing.Size(60, 21)
        Me.Def_Precision.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.Label12.Location = New System.Drawing.Point(8, 131)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(155, 17)
        Me.Label12.Text = "Dome way (turns)"
        Me.DomeWay_Counter.Location = New System.Drawing.Point(167, 131)
        Me.DomeWay_Counter.Name = "DomeWay_Counter"
        Me.DomeWay_Counter.Size = New System.Drawing.Size(90, 17)
        Me.DomeWay_Counter.Text = "-"
        Me.Button_Reset_Dome_Counter.Location = New System.Drawing.Point(8, 155)
        Me.Button_Reset_Dome_Counter.Name = "Button_Reset_Dome_Counter"
        Me.Button_Reset_Dome_Counter.Size = New System.Drawing.Size(190, 24)
        Me.Button_Reset_Dome_Counter.Text = "Reset Dome Az Counter"
        Me.Button_ResetDerotateCounter.Location = New System.Drawing.Point(8, 184)
        Me.Button_ResetDerotateCounter.Name = "Button_ResetDerotateCounter"
        Me.Button_ResetDerotateCounter.Size = New System.Drawing.Size(190, 24)
        Me.Button_ResetDerotateCounter.Text = "Reset Dome Derotate Counter"
        '
        'GroupBox_DomeRotate
        '
        Me.GroupBox_DomeRotate.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label13, Me.Def_RotateMinDelta, Me.Label14, Me.Def_DomeInertia, Me.Label15, _
            Me.Def_Rotate_TimeCheck, Me.Label16, Me.Def_Rotate_Range_From, Me.Button_Def_Rotate_Range_From, _
            Me.Label17, Me.Def_Rotate_Range_To, Me.Button_Def_Rotate_Range_To, Me.Label18, _
            Me.Def_Max_Derotate_Angle, Me.Label19, Me.Def_Dome_Inertia_Calibration_Steps, _
            Me.Def_Dome_Inertia_Disable_Derotate, Me.Button_Calibrate_Engine})
        Me.GroupBox_DomeRotate.Location = New System.Drawing.Point(6, 173)
        Me.GroupBox_DomeRotate.Name = "GroupBox_DomeRotate"
        Me.GroupBox_DomeRotate.Size = New System.Drawing.Size(323, 271)
        Me.GroupBox_DomeRotate.Text = "Dome Rotation"
        Me.Label13.Location = New System.Drawing.Point(8, 23)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(175, 17)
        Me.Label13.Text = "Minimum rotate step (deg)"
        Me.Def_RotateMinDelta.Location = New System.Drawing.Point(187, 20)
        Me.Def_RotateMinDelta.Name = "Def_RotateMinDelta"
        Me.Def_RotateMinDelta.Size = New System.Drawing.Size(70, 20)
        Me.Label14.Location = New System.Drawing.Point(8, 50)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(175, 17)
        Me.Label14.Text = "Dome inertia"
        Me.Def_DomeInertia.Location = New System.Drawing.Point(187, 47)
        Me.Def_DomeInertia.Name = "Def_DomeInertia"
        Me.Def_DomeInertia.Size = New System.Drawing.Size(70, 20)
        Me.Label15.Location = New System.Drawing.Point(8, 77)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(175, 17)
        Me.Label15.Text = "Rotate time check (s)"
        Me.Def_Rotate_TimeCheck.Location = New System.Drawing.Point(187, 74)
        Me.Def_Rotate_TimeCheck.Name = "Def_Rotate_TimeCheck"
        Me.Def_Rotate_TimeCheck.Size = New System.Drawing.Size(70, 20)
        Me.Label16.Location = New System.Drawing.Point(8, 104)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(175, 17)
        Me.Label16.Text = "Rotate range from"
        Me.Def_Rotate_Range_From.Location = New System.Drawing.Point(187, 101)
        Me.Def_Rotate_Range_From.Name = "Def_Rotate_Range_From"
        Me.Def_Rotate_Range_From.Size = New System.Drawing.Size(70, 20)
        Me.Button_Def_Rotate_Range_From.Location = New System.Drawing.Point(261, 100)
        Me.Button_Def_Rotate_Range_From.Name = "Button_Def_Rotate_Range_From"
        Me.Button_Def_Rotate_Range_From.Size = New System.Drawing.Size(50, 23)
        Me.Button_Def_Rotate_Range_From.Text = "Set"
        Me.Label17.Location = New System.Drawing.Point(8, 131)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(175, 17)
        Me.Label17.Text = "Rotate range to"
        Me.Def_Rotate_Range_To.Location = New System.Drawing.Point(187, 128)
        Me.Def_Rotate_Range_To.Name = "Def_Rotate_Range_To"
        Me.Def_Rotate_Range_To.Size = New System.Drawing.Size(70, 20)
        Me.Button_Def_Rotate_Range_To.Location = New System.Drawing.Point(261, 127)
        Me.Button_Def_Rotate_Range_To.Name = "Button_Def_Rotate_Range_To"
        Me.Button_Def_Rotate_Range_To.Size = New System.Drawing.Size(50, 23)
        Me.Button_Def_Rotate_Range_To.Text = "Set"
        Me.Label18.Location = New System.Drawing.Point(8, 158)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(175, 17)
        Me.Label18.Text = "Max derotate angle (deg)"
        Me.Def_Max_Derotate_Angle.Location = New System.Drawing.Point(187, 155)
        Me.Def_Max_Derotate_Angle.Name = "Def_Max_Derotate_Angle"
        Me.Def_Max_Derotate_Angle.Size = New System.Drawing.Size(70, 20)
        Me.Label19.Location = New System.Drawing.Point(8, 185)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(175, 17)
        Me.Label19.Text = "Inertia calibration steps"
        Me.Def_Dome_Inertia_Calibration_Steps.Location = New System.Drawing.Point(187, 182)
        Me.Def_Dome_Inertia_Calibration_Steps.Name = "Def_Dome_Inertia_Calibration_Steps"
        Me.Def_Dome_Inertia_Calibration_Steps.Size = New System.Drawing.Size(70, 20)
        Me.Def_Dome_Inertia_Disable_Derotate.Location = New System.Drawing.Point(8, 209)
        Me.Def_Dome_Inertia_Disable_Derotate.Name = "Def_Dome_Inertia_Disable_Derotate"
        Me.Def_Dome_Inertia_Disable_Derotate.Size = New System.Drawing.Size(236, 22)
        Me.Def_Dome_Inertia_Disable_Derotate.Text = "Disable derotate during inertia"
        Me.Button_Calibrate_Engine.Location = New System.Drawing.Point(8, 236)
        Me.Button_Calibrate_Engine.Name = "Button_Calibrate_Engine"
        Me.Button_Calibrate_Engine.Size = New System.Drawing.Size(190, 24)
        Me.Button_Calibrate_Engine.Text = "Calibrate Motor Inertia"
        '
        'GroupBox_MovmentDelays
        '
        Me.GroupBox_MovmentDelays.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label20, Me.Def_DomeStopPause})
        Me.GroupBox_MovmentDelays.Location = New System.Drawing.Point(542, 231)
        Me.GroupBox_MovmentDelays.Name = "GroupBox_MovmentDelays"
        Me.GroupBox_MovmentDelays.Size = New System.Drawing.Size(275, 53)
        Me.GroupBox_MovmentDelays.Text = "Movement Delays"
        Me.Label20.Location = New System.Drawing.Point(8, 23)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(181, 17)
        Me.Label20.Text = "Pause after dome stop (ms)"
        Me.Def_DomeStopPause.Location = New System.Drawing.Point(193, 20)
        Me.Def_DomeStopPause.Name = "Def_DomeStopPause"
        Me.Def_DomeStopPause.Size = New System.Drawing.Size(70, 20)
        '
        'GroupBox_MapPoints
        '
        Me.GroupBox_MapPoints.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Def_MapPoint_UseMapPoint, Me.Label21, Me.Def_MapPoint_FileName, _
            Me.Button_Select_MapPoint_FileName, Me.Button_View_MapPoint_File})
        Me.GroupBox_MapPoints.Location = New System.Drawing.Point(542, 290)
        Me.GroupBox_MapPoints.Name = "GroupBox_MapPoints"
        Me.GroupBox_MapPoints.Size = New System.Drawing.Size(481, 80)
        Me.GroupBox_MapPoints.Text = "Map Points"
        Me.Def_MapPoint_UseMapPoint.Location = New System.Drawing.Point(8, 20)
        Me.Def_MapPoint_UseMapPoint.Name = "Def_MapPoint_UseMapPoint"
        Me.Def_MapPoint_UseMapPoint.Size = New System.Drawing.Size(124, 22)
        Me.Def_MapPoint_UseMapPoint.Text = "Use map points"
        Me.Label21.Location = New System.Drawing.Point(8, 50)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(109, 17)
        Me.Label21.Text = "Map points file"
        Me.Def_MapPoint_FileName.Location = New System.Drawing.Point(121, 47)
        Me.Def_MapPoint_FileName.Name = "Def_MapPoint_FileName"
        Me.Def_MapPoint_FileName.Size = New System.Drawing.Size(260, 20)
        Me.Button_Select_MapPoint_FileName.Location = New System.Drawing.Point(385, 46)
        Me.Button_Select_MapPoint_FileName.Name = "Button_Select_MapPoint_FileName"
        Me.Button_Select_MapPoint_FileName.Size = New System.Drawing.Size(30, 23)
        Me.Button_Select_MapPoint_FileName.Text = "..."
        Me.Button_View_MapPoint_File.Location = New System.Drawing.Point(419, 46)
        Me.Button_View_MapPoint_File.Name = "Button_View_MapPoint_File"
        Me.Button_View_MapPoint_File.Size = New System.Drawing.Size(50, 23)
        Me.Button_View_MapPoint_File.Text = "View"
        '
        'Shutter
        '
        Me.Shutter.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.GroupBox2, Me.GroupBox3, Me.GroupBox15, Me.GroupBox14, Me.GroupBox5, _
            Me.GroupBox_Shutter_Auto_Close})
        Me.Shutter.AutoScroll = True
        Me.Shutter.Name = "Shutter"
        Me.Shutter.Text = "Shutter"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label22, Me.Def_Shutter_1_SensorDelay, Me.Label23, Me.Def_Shutter_1_MaxOpeningTime, _
            Me.Label24, Me.Def_Shutter_1_MaxOpening_Degree, Me.Label25, Me.Def_Shutter_1_Counter_MaxValue, _
            Me.Def_Shutter_1_Have_Encoder})
        Me.GroupBox2.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(236, 161)
        Me.GroupBox2.Text = "Shutter 1"
        Me.Label22.Location = New System.Drawing.Point(8, 23)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(142, 17)
        Me.Label22.Text = "Sensor delay (ms)"
        Me.Def_Shutter_1_SensorDelay.Location = New System.Drawing.Point(154, 20)
        Me.Def_Shutter_1_SensorDelay.Name = "Def_Shutter_1_SensorDelay"
        Me.Def_Shutter_1_SensorDelay.Size = New System.Drawing.Size(70, 20)
        Me.Label23.Location = New System.Drawing.Point(8, 50)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(142, 17)
        Me.Label23.Text = "Max opening time (s)"
        Me.Def_Shutter_1_MaxOpeningTime.Location = New System.Drawing.Point(154, 47)
        Me.Def_Shutter_1_MaxOpeningTime.Name = "Def_Shutter_1_MaxOpeningTime"
        Me.Def_Shutter_1_MaxOpeningTime.Size = New System.Drawing.Size(70, 20)
        Me.Label24.Location = New System.Drawing.Point(8, 77)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(142, 17)
        Me.Label24.Text = "Max opening (deg)"
        Me.Def_Shutter_1_MaxOpening_Degree.Location = New System.Drawing.Point(154, 74)
        Me.Def_Shutter_1_MaxOpening_Degree.Name = "Def_Shutter_1_MaxOpening_Degree"
        Me.Def_Shutter_1_MaxOpening_Degree.Size = New System.Drawing.Size(70, 20)
        Me.Label25.Location = New System.Drawing.Point(8, 104)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(142, 17)
        Me.Label25.Text = "Counter max value"
        Me.Def_Shutter_1_Counter_MaxValue.Location = New System.Drawing.Point(154, 101)
        Me.Def_Shutter_1_Counter_MaxValue.Name = "Def_Shutter_1_Counter_MaxValue"
        Me.Def_Shutter_1_Counter_MaxValue.Size = New System.Drawing.Size(70, 20)
        Me.Def_Shutter_1_Have_Encoder.Location = New System.Drawing.Point(8, 128)
        Me.Def_Shutter_1_Have_Encoder.Name = "Def_Shutter_1_Have_Encoder"
        Me.Def_Shutter_1_Have_Encoder.Size = New System.Drawing.Size(170, 22)
        Me.Def_Shutter_1_Have_Encoder.Text = "Shutter 1 has encoder"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label26, Me.Def_Shutter_2_SensorDelay, Me.Label27, Me.Def_Shutter_2_MaxOpeningTime, _
            Me.Label28, Me.Def_Shutter_2_MaxOpening_Degree, Me.Label29, Me.Def_Shutter_2_Counter_MaxValue, _
            Me.Def_Shutter_2_Have_Encoder})
        Me.GroupBox3.Location = New System.Drawing.Point(248, 6)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(236, 161)
        Me.GroupBox3.Text = "Shutter 2"
        Me.Label26.Location = New System.Drawing.Point(8, 23)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(142, 17)
        Me.Label26.Text = "Sensor delay (ms)"
        Me.Def_Shutter_2_SensorDelay.Location = New System.Drawing.Point(154, 20)
        Me.Def_Shutter_2_SensorDelay.Name = "Def_Shutter_2_SensorDelay"
        Me.Def_Shutter_2_SensorDelay.Size = New System.Drawing.Size(70, 20)
        Me.Label27.Location = New System.Drawing.Point(8, 50)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(142, 17)
        Me.Label27.Text = "Max opening time (s)"
        Me.Def_Shutter_2_MaxOpeningTime.Location = New System.Drawing.Point(154, 47)
        Me.Def_Shutter_2_MaxOpeningTime.Name = "Def_Shutter_2_MaxOpeningTime"
        Me.Def_Shutter_2_MaxOpeningTime.Size = New System.Drawing.Size(70, 20)
        Me.Label28.Location = New System.Drawing.Point(8, 77)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(142, 17)
        Me.Label28.Text = "Max opening (deg)"
        Me.Def_Shutter_2_MaxOpening_Degree.Location = New System.Drawing.Point(154, 74)
        Me.Def_Shutter_2_MaxOpening_Degree.Name = "Def_Shutter_2_MaxOpening_Degree"
        Me.Def_Shutter_2_MaxOpening_Degree.Size = New System.Drawing.Size(70, 20)
        Me.Label29.Location = New System.Drawing.Point(8, 104)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(142, 17)
        Me.Label29.Text = "Counter max value"
        Me.Def_Shutter_2_Counter_MaxValue.Location = New System.Drawing.Point(154, 101)
        Me.Def_Shutter_2_Counter_MaxValue.Name = "Def_Shutter_2_Counter_MaxValue"
        Me.Def_Shutter_2_Counter_MaxValue.Size = New System.Drawing.Size(70, 20)
        Me.Def_Shutter_2_Have_Encoder.Location = New System.Drawing.Point(8, 128)
        Me.Def_Shutter_2_Have_Encoder.Name = "Def_Shutter_2_Have_Encoder"
        Me.Def_Shutter_2_Have_Encoder.Size = New System.Drawing.Size(170, 22)
        Me.Def_Shutter_2_Have_Encoder.Text = "Shutter 2 has encoder"
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label30, Me.Def_Shutter_Sequence_Open_1, Me.Label31, Me.Def_Shutter_Sequence_Open_2, _
            Me.Label32, Me.Def_Shutter_Sequence_Close_1, Me.Label33, Me.Def_Shutter_Sequence_Close_2})
        Me.GroupBox15.Location = New System.Drawing.Point(490, 6)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(173, 134)
        Me.GroupBox15.Text = "Shutter Sequence"
        Me.Label30.Location = New System.Drawing.Point(8, 23)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(89, 17)
        Me.Label30.Text = "Open first"
        Me.Def_Shutter_Sequence_Open_1.Location = New System.Drawing.Point(101, 20)
        Me.Def_Shutter_Sequence_Open_1.Name = "Def_Shutter_Sequence_Open_1"
        Me.Def_Shutter_Sequence_Open_1.Size = New System.Drawing.Size(60, 21)
        Me.Def_Shutter_Sequence_Open_1.Items.AddRange(New Object() {"none", "1", "2"})
        Me.Label31.Location = New System.Drawing.Point(8, 50)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(89, 17)
        Me.Label31.Text = "Open second"
        Me.Def_Shutter_Sequence_Open_2.Location = New System.Drawing.Point(101, 47)
        Me.Def_Shutter_Sequence_Open_2.Name = "Def_Shutter_Sequence_Open_2"
        Me.Def_Shutter_Sequence_Open_2.Size = New System.Drawing.Size(60, 21)
        Me.Def_Shutter_Sequence_Open_2.Items.AddRange(New Object() {"none", "1", "2"})
        Me.Label32.Location = New System.Drawing.Point(8, 77)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(89, 17)
        Me.Label32.Text = "Close first"
        Me.Def_Shutter_Sequence_Close_1.Location = New System.Drawing.Point(101, 74)
        Me.Def_Shutter_Sequence_Close_1.Name = "Def_Shutter_Sequence_Close_1"
        Me.Def_Shutter_Sequence_Close_1.Size = New System.Drawing.Size(60, 21)
        Me.Def_Shutter_Sequence_Close_1.Items.AddRange(New Object() {"none", "1", "2"})
        Me.Label33.Location = New System.Drawing.Point(8, 104)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(89, 17)
        Me.Label33.Text = "Close second"
        Me.Def_Shutter_Sequence_Close_2.Location = New System.Drawing.Point(101, 101)
        Me.Def_Shutter_Sequence_Close_2.Name = "Def_Shutter_Sequence_Close_2"
        Me.Def_Shutter_Sequence_Close_2.Size = New System.Drawing.Size(60, 21)
        Me.Def_Shutter_Sequence_Close_2.Items.AddRange(New Object() {"none", "1", "2"})
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Def_Use_Two_Shutters, Me.Def_Shutter_Powered_By_Cable, Me.Label34, _
            Me.Def_Shutter_Link_Minimal_Value, Me.Label35, _
            Me.Def_Shutter_Link_Minimal_Value_Card_Restart_In_Seconds})
        Me.GroupBox14.Location = New System.Drawing.Point(669, 6)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(335, 134)
        Me.GroupBox14.Text = "Shutter Options"
        Me.Def_Use_Two_Shutters.Location = New System.Drawing.Point(8, 20)
        Me.Def_Use_Two_Shutters.Name = "Def_Use_Two_Shutters"
        Me.Def_Use_Two_Shutters.Size = New System.Drawing.Size(137, 22)
        Me.Def_Use_Two_Shutters.Text = "Use two shutters"
        Me.Def_Shutter_Powered_By_Cable.Location = New System.Drawing.Point(8, 47)
        Me.Def_Shutter_Powered_By_Cable.Name = "Def_Shutter_Powered_By_Cable"
        Me.Def_Shutter_Powered_By_Cable.Size = New System.Drawing.Size(190, 22)
        Me.Def_Shutter_Powered_By_Cable.Text = "Shutter powered by cable"
        Me.Label34.Location = New System.Drawing.Point(8, 77)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(241, 17)
        Me.Label34.Text = "Minimal shutter link value"
        Me.Def_Shutter_Link_Minimal_Value.Location = New System.Drawing.Point(253, 74)
        Me.Def_Shutter_Link_Minimal_Value.Name = "Def_Shutter_Link_Minimal_Value"
        Me.Def_Shutter_Link_Minimal_Value.Size = New System.Drawing.Size(70, 20)
        Me.Label35.Location = New System.Drawing.Point(8, 104)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(241, 17)
        Me.Label35.Text = "Restart card on weak link after (s)"
        Me.Def_Shutter_Link_Minimal_Value_Card_Restart_In_Seconds.Location = New System.Drawing.Point(253, 101)
        Me.Def_Shutter_Link_Minimal_Value_Card_Restart_In_Seconds.Name = "Def_Shutter_Link_Minimal_Value_Card_Restart_In_Seconds"
        Me.Def_Shutter_Link_Minimal_Value_Card_Restart_In_Seconds.Size = New System.Drawing.Size(70, 20)
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Def_Shutter_Open_Only_If_No_Cloud_Sensor, Me.Def_Shutter_Open_Only_If_No_Rain_Sensor, _
            Me.Def_Shutter_Open_Only_If_No_Bad_Weather, Me.Def_Shutter_Open_Only_If_Telescope_is_Parked, _
            Me.Def_Weather_Use_Unsafe_From_Logs})
        Me.GroupBox5.Location = New System.Drawing.Point(490, 146)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(272, 161)
        Me.GroupBox5.Text = "Open Shutter Only If"
        Me.Def_Shutter_Open_Only_If_No_Cloud_Sensor.Location = New System.Drawing.Point(8, 20)
        Me.Def_Shutter_Open_Only_If_No_Cloud_Sensor.Name = "Def_Shutter_Open_Only_If_No_Cloud_Sensor"
        Me.Def_Shutter_Open_Only_If_No_Cloud_Sensor.Size = New System.Drawing.Size(170, 22)
        Me.Def_Shutter_Open_Only_If_No_Cloud_Sensor.Text = "No cloud sensor alarm"
        Me.Def_Shutter_Open_Only_If_No_Rain_Sensor.Location = New System.Drawing.Point(8, 47)
        Me.Def_Shutter_Open_Only_If_No_Rain_Sensor.Name = "Def_Shutter_Open_Only_If_No_Rain_Sensor"
        Me.Def_Shutter_Open_Only_If_No_Rain_Sensor.Size = New System.Drawing.Size(164, 22)
        Me.Def_Shutter_Open_Only_If_No_Rain_Sensor.Text = "No rain sensor alarm"
        Me.Def_Shutter_Open_Only_If_No_Bad_Weather.Location = New System.Drawing.Point(8, 74)
        Me.Def_Shutter_Open_Only_If_No_Bad_Weather.Name = "Def_Shutter_Open_Only_If_No_Bad_Weather"
        Me.Def_Shutter_Open_Only_If_No_Bad_Weather.Size = New System.Drawing.Size(124, 22)
        Me.Def_Shutter_Open_Only_If_No_Bad_Weather.Text = "No bad weather"
        Me.Def_Shutter_Open_Only_If_Telescope_is_Parked.Location = New System.Drawing.Point(8, 101)
        Me.Def_Shutter_Open_Only_If_Telescope_is_Parked.Name = "Def_Shutter_Open_Only_If_Telescope_is_Parked"
        Me.Def_Shutter_Open_Only_If_Telescope_is_Parked.Size = New System.Drawing.Size(157, 22)
        Me.Def_Shutter_Open_Only_If_Telescope_is_Parked.Text = "Telescope is parked"
        Me.Def_Weather_Use_Unsafe_From_Logs.Location = New System.Drawing.Point(8, 128)
        Me.Def_Weather_Use_Unsafe_From_Logs.Name = "Def_Weather_Use_Unsafe_From_Logs"
        Me.Def_Weather_Use_Unsafe_From_Logs.Size = New System.Drawing.Size(256, 22)
        Me.Def_Weather_Use_Unsafe_From_Logs.Text = "Use unsafe state from weather logs"
        '
        'GroupBox_Shutter_Auto_Close
        '
        Me.GroupBox_Shutter_Auto_Close.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable, Me.Label36, _
            Me.Def_CloseShutter_Automatically_Card_Cloud_Sensor_CMax, Me.Label37, _
            Me.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Period, _
            Me.Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable, Me.Label38, _
            Me.Def_CloseShutter_Automatically_Card_Rain_Sensor_CMax, Me.Label39, _
            Me.Def_CloseShutter_Automatically_Card_Rain_Sensor_Period, _
            Me.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable, Me.Label40, _
            Me.Def_CloseShutter_Automatically_Card_NoPower_Sensor_CMax, Me.Label41, _
            Me.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Period, _
            Me.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable, Me.Label42, _
            Me.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_CMax, Me.Label43, _
            Me.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Period, _
            Me.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable, Me.Label44, _
            Me.Def_CloseShutter_Automatically_Card_PCLink_Sensor_CMax, Me.Label45, _
            Me.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Period, _
            Me.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable, Me.Label46, _
            Me.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_CMax, Me.Label47, _
            Me.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Period, Me.Label48, _
            Me.Def_Low_Battery_Treshold_Dome, _
            Me.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable, Me.Label49, _
            Me.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_CMax, Me.Label50, _
            Me.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Period, Me.Label51, _
            Me.Def_Low_Battery_Treshold_Shutter, Me.Def_CloseShutter_Automatically_Bad_Weather_Enable, _
            Me.Label52, Me.Def_CloseShutter_Automatically_Bad_Weather_CMax, Me.Label53, _
            Me.Def_CloseShutter_Automatically_Bad_Weather_Period, _
            Me.Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_Enable, Me.Label54, _
            Me.Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_CMax, Me.Label55, _
            Me.Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_Period, _
            Me.Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Enable, Me.Label56, _
            Me.Def_CloseShutter_Automatically_On_Lost_Internet_Connection_CMax, Me.Label57, _
            Me.Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Period, Me.Label58, _
            Me.Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Site_ToCheck, _
            Me.Def_CloseShutter_Automatically_On_Time_Enable, Me.Label59, _
            Me.Def_CloseShutter_Automatically_On_Time_HH_MM, _
            Me.Def_CloseShutter_Automatically_Time_In_Hours_Enable, Me.Label60, _
            Me.Def_CloseShutter_Automatically_Time_In_Hours_HH})
        Me.GroupBox_Shutter_Auto_Close.Location = New System.Drawing.Point(6, 313)
        Me.GroupBox_Shutter_Auto_Close.Name = "GroupBox_Shutter_Auto_Close"
        Me.GroupBox_Shutter_Auto_Close.Size = New System.Drawing.Size(922, 350)
        Me.GroupBox_Shutter_Auto_Close.Text = "Close Shutter Automatically"
        Me.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable.Location = New System.Drawing.Point(8, 20)
        Me.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable.Name = "Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable"
        Me.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable.Size = New System.Drawing.Size(223, 22)
        Me.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable.Text = "Card cloud sensor input"
        Me.Label36.Location = New System.Drawing.Point(239, 23)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(115, 17)
        Me.Label36.Text = "Max bad readings"
        Me.Def_CloseShutter_Automatically_Card_Cloud_Sensor_CMax.Location = New System.Drawing.Point(358, 20)
        Me.Def_CloseShutter_Automatically_Card_Cloud_Sensor_CMax.Name = "Def_CloseShutter_Automatically_Card_Cloud_Sensor_CMax"
        Me.Def_CloseShutter_Automatically_Card_Cloud_Sensor_CMax.Size = New System.Drawing.Size(50, 20)
        Me.Label37.Location = New System.Drawing.Point(422, 23)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(69, 17)
        Me.Label37.Text = "Every (s)"
        Me.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Period.Location = New System.Drawing.Point(495, 20)
        Me.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Period.Name = "Def_CloseShutter_Automatically_Card_Cloud_Sensor_Period"
        Me.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Period.Size = New System.Drawing.Size(50, 20)
        Me.Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable.Location = New System.Drawing.Point(8, 47)
        Me.Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable.Name = "Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable"
        Me.Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable.Size = New System.Drawing.Size(223, 22)
        Me.Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable.Text = "Card rain sensor input"
        Me.Label38.Location = New System.Drawing.Point(239, 50)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(115, 17)
        Me.Label38.Text = "Max bad readings"
        Me.Def_CloseShutter_Automatically_Card_Rain_Sensor_CMax.Location = New System.Drawing.Point(358, 47)
        Me.Def_CloseShutter_Automatically_Card_Rain_Sensor_CMax.Name = "Def_CloseShutter_Automatically_Card_Rain_Sensor_CMax"
        Me.Def_CloseShutter_Automatically_Card_Rain_Sensor_CMax.Size = New System.Drawing.Size(50, 20)
        Me.Label39.Location = New System.Drawing.Point(422, 50)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(69, 17)
        Me.Label39.Text = "Every (s)"
        Me.Def_CloseShutter_Automatically_Card_Rain_Sensor_Period.Location = New System.Drawing.Point(495, 47)
        Me.Def_CloseShutter_Automatically_Card_Rain_Sensor_Period.Name = "Def_CloseShutter_Automatically_Card_Rain_Sensor_Period"
        Me.Def_CloseShutter_Automatically_Card_Rain_Sensor_Period.Size = New System.Drawing.Size(50, 20)
        Me.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable.Location = New System.Drawing.Point(8, 74)
        Me.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable.Name = "Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable"
        Me.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable.Size = New System.Drawing.Size(223, 22)
        Me.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable.Text = "Card power failure input"
        Me.Label40.Location = New System.Drawing.Point(239, 77)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(115, 17)
        Me.Label40.Text = "Max bad readings"
        Me.Def_CloseShutter_Automatically_Card_NoPower_Sensor_CMax.Location = New System.Drawing.Point(358, 74)
        Me.Def_CloseShutter_Automatically_Card_NoPower_Sensor_CMax.Name = "Def_CloseShutter_Automatically_Card_NoPower_Sensor_CMax"
        Me.Def_CloseShutter_Automatically_Card_NoPower_Sensor_CMax.Size = New System.Drawing.Size(50, 20)
        Me.Label41.Location = New System.Drawing.Point(422, 77)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(69, 17)
        Me.Label41.Text = "Every (s)"
        Me.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Period.Location = New System.Drawing.Point(495, 74)
        Me.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Period.Name = "Def_CloseShutter_Automatically_Card_NoPower_Sensor_Period"
        Me.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Period.Size = New System.Drawing.Size(50, 20)
        Me.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable.Location = New System.Drawing.Point(8, 101)
        Me.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable.Name = "Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable"
        Me.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable.Size = New System.Drawing.Size(223, 22)
        Me.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable.Text = "Card free input"
        Me.Label42.Location = New System.Drawing.Point(239, 104)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(115, 17)
        Me.Label42.Text = "Max bad readings"
        Me.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_CMax.Location = New System.Drawing.Point(358, 101)
        Me.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_CMax.Name = "Def_CloseShutter_Automatically_Card_FreeInput_Sensor_CMax"
        Me.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_CMax.Size = New System.Drawing.Size(50, 20)
        Me.Label43.Location = New System.Drawing.Point(422, 104)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(69, 17)
        Me.Label43.Text = "Every (s)"
        Me.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Period.Location = New System.Drawing.Point(495, 101)
        Me.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Period.Name = "Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Period"
        Me.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Period.Size = New System.Drawing.Size(50, 20)
        Me.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable.Location = New System.Drawing.Point(8, 128)
        Me.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable.Name = "Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable"
        Me.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable.Size = New System.Drawing.Size(223, 22)
        Me.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable.Text = "Lost link between PC and card"
        Me.Label44.Location = New System.Drawing.Point(239, 131)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(115, 17)
        Me.Label44.Text = "Max bad readings"
        Me.Def_CloseShutter_Automatically_Card_PCLink_Sensor_CMax.Location = New System.Drawing.Point(358, 128)
        Me.Def_CloseShutter_Automatically_Card_PCLink_Sensor_CMax.Name = "Def_CloseShutter_Automatically_Card_PCLink_Sensor_CMax"
        Me.Def_CloseShutter_Automatically_Card_PCLink_Sensor_CMax.Size = New System.Drawing.Size(50, 20)
        Me.Label45.Location = New System.Drawing.Point(422, 131)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(69, 17)
        Me.Label45.Text = "Every (s)"
        Me.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Period.Location = New System.Drawing.Point(495, 128)
        Me.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Period.Name = "Def_CloseShutter_Automatically_Card_PCLink_Sensor_Period"
        Me.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Period.Size = New System.Drawing.Size(50, 20)
        Me.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable.Location = New System.Drawing.Point(8, 155)
        Me.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable.Name = "Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable"
        Me.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable.Size = New System.Drawing.Size(223, 22)
        Me.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable.Text = "Low dome battery"
        Me.Label46.Location = New System.Drawing.Point(239, 158)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(115, 17)
        Me.Label46.Text = "Max bad readings"
        Me.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_CMax.Location = New System.Drawing.Point(358, 155)
        Me.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_CMax.Name = "Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_CMax"
        Me.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_CMax.Size = New System.Drawing.Size(50, 20)
        Me.Label47.Location = New System.Drawing.Point(422, 158)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(69, 17)
        Me.Label47.Text = "Every (s)"
        Me.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Period.Location = New System.Drawing.Point(495, 155)
        Me.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Period.Name = "Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Period"
        Me.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Period.Size = New System.Drawing.Size(50, 20)
        Me.Label48.Location = New System.Drawing.Point(559, 158)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(201, 17)
        Me.Label48.Text = "Dome battery threshold (V)"
        Me.Def_Low_Battery_Treshold_Dome.Location = New System.Drawing.Point(764, 155)
        Me.Def_Low_Battery_Treshold_Dome.Name = "Def_Low_Battery_Treshold_Dome"
        Me.Def_Low_Battery_Treshold_Dome.Size = New System.Drawing.Size(50, 20)
        Me.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable.Location = New System.Drawing.Point(8, 182)
        Me.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable.Name = "Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable"
        Me.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable.Size = New System.Drawing.Size(223, 22)
        Me.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable.Text = "Low shutter battery"
        Me.Label49.Location = New System.Drawing.Point(239, 185)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(115, 17)
        Me.Label49.Text = "Max bad readings"
        Me.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_CMax.Location = New System.Drawing.Point(358, 182)
        Me.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_CMax.Name = "Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_CMax"
        Me.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_CMax.Size = New System.Drawing.Size(50, 20)
        Me.Label50.Location = New System.Drawing.Point(422, 185)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(69, 17)
        Me.Label50.Text = "Every (s)"
        Me.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Period.Location = New System.Drawing.Point(495, 182)
        Me.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Period.Name = "Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Period"
        Me.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Period.Size = New System.Drawing.Size(50, 20)
        Me.Label51.Location = New System.Drawing.Point(559, 185)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(201, 17)
        Me.Label51.Text = "Shutter battery threshold (V)"
        Me.Def_Low_Battery_Treshold_Shutter.Location = New System.Drawing.Point(764, 182)
        Me.Def_Low_Battery_Treshold_Shutter.Name = "Def_Low_Battery_Treshold_Shutter"
        Me.Def_Low_Battery_Treshold_Shutter.Size = New System.Drawing.Size(50, 20)
        Me.Def_CloseShutter_Automatically_Bad_Weather_Enable.Location = New System.Drawing.Point(8, 209)
        Me.Def_CloseShutter_Automatically_Bad_Weather_Enable.Name = "Def_CloseShutter_Automatically_Bad_Weather_Enable"
        Me.Def_CloseShutter_Automatically_Bad_Weather_Enable.Size = New System.Drawing.Size(223, 22)
        Me.Def_CloseShutter_Automatically_Bad_Weather_Enable.Text = "Bad weather"
        Me.Label52.Location = New System.Drawing.Point(239, 212)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(115, 17)
        Me.Label52.Text = "Max bad readings"
        Me.Def_CloseShutter_Automatically_Bad_Weather_CMax.Location = New System.Drawing.Point(358, 209)
        Me.Def_CloseShutter_Automatically_Bad_Weather_CMax.Name = "Def_CloseShutter_Automatically_Bad_Weather_CMax"
        Me.Def_CloseShutter_Automatically_Bad_Weather_CMax.Size = New System.Drawing.Size(50, 20)
        Me.Label53.Location = New System.Drawing.Point(422, 212)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(69, 17)
        Me.Label53.Text = "Every (s)"
        Me.Def_CloseShutter_Automatically_Bad_Weather_Period.Location = New System.Drawing.Point(495, 209)
        Me.Def_CloseShutter_Automatically_Bad_Weather_Period.Name = "Def_CloseShutter_Automatically_Bad_Weather_Period"
        Me.Def_CloseShutter_Automatically_Bad_Weather_Period.Size = New System.Drawing.Size(50, 20)
        Me.Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_Enable.Location = New System.Drawing.Point(8, 236)
        Me.Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_Enable.Name = "Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_Enable"
        Me.Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_Enable.Size = New System.Drawing.Size(223, 22)
        Me.Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_Enable.Text = "Cloud sensor log says unsafe"
        Me.Label54.Location = New System.Drawing.Point(239, 239)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(115, 17)
        Me.Label54.Text = "Max bad readings"
        Me.Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_CMax.Location = New System.Drawing.Point(358, 236)
        Me.Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_CMax.Name = "Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_CMax"
        Me.Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_CMax.Size = New System.Drawing.Size(50, 20)
        Me.Label55.Location = New System.Drawing.Point(422, 239)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(69, 17)
        Me.Label55.Text = "Every (s)"
        Me.Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_Period.Location = New System.Drawing.Point(495, 236)
        Me.Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_Period.Name = "Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_Period"
        Me.Def_CloseShutter_Automatically_On_CloudSensorLog_Unsafe_Period.Size = New System.Drawing.Size(50, 20)
        Me.Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Enable.Location = New System.Drawing.Point(8, 263)
        Me.Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Enable.Name = "Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Enable"
        Me.Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Enable.Size = New System.Drawing.Size(223, 22)
        Me.Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Enable.Text = "Lost internet connection"
        Me.Label56.Location = New System.Drawing.Point(239, 266)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(115, 17)
        Me.Label56.Text = "Max bad readings"
        Me.Def_CloseShutter_Automatically_On_Lost_Internet_Connection_CMax.Location = New System.Drawing.Point(358, 263)
        Me.Def_CloseShutter_Automatically_On_Lost_Internet_Connection_CMax.Name = "Def_CloseShutter_Automatically_On_Lost_Internet_Connection_CMax"
        Me.Def_CloseShutter_Automatically_On_Lost_Internet_Connection_CMax.Size = New System.Drawing.Size(50, 20)
        Me.Label57.Location = New System.Drawing.Point(422, 266)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(69, 17)
        Me.Label57.Text = "Every (s)"
        Me.Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Period.Location = New System.Drawing.Point(495, 263)
        Me.Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Period.Name = "Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Period"
        Me.Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Period.Size = New System.Drawing.Size(50, 20)
        Me.Label58.Location = New System.Drawing.Point(559, 266)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(201, 17)
        Me.Label58.Text = "Site to check"
        Me.Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Site_ToCheck.Location = New System.Drawing.Point(764, 263)
        Me.Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Site_ToCheck.Name = "Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Site_ToCheck"
        Me.Def_CloseShutter_Automatically_On_Lost_Internet_Connection_Site_ToCheck.Size = New System.Drawing.Size(150, 20)
        Me.Def_CloseShutter_Automatically_On_Time_Enable.Location = New System.Drawing.Point(8, 290)
        Me.Def_CloseShutter_Automatically_On_Time_Enable.Name = "Def_CloseShutter_Automatically_On_Time_Enable"
        Me.Def_CloseShutter_Automatically_On_Time_Enable.Size = New System.Drawing.Size(223, 22)
        Me.Def_CloseShutter_Automatically_On_Time_Enable.Text = "Close at time of day"
        Me.Label59.Location = New System.Drawing.Point(239, 293)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(115, 17)
        Me.Label59.Text = "Time (HH:MM)"
        Me.Def_CloseShutter_Automatically_On_Time_HH_MM.Location = New System.Drawing.Point(358, 290)
        Me.Def_CloseShutter_Automatically_On_Time_HH_MM.Name = "Def_CloseShutter_Automatically_On_Time_HH_MM"
        Me.Def_CloseShutter_Automatically_On_Time_HH_MM.Size = New System.Drawing.Size(50, 20)
        Me.Def_CloseShutter_Automatically_Time_In_Hours_Enable.Location = New System.Drawing.Point(8, 317)
        Me.Def_CloseShutter_Automatically_Time_In_Hours_Enable.Name = "Def_CloseShutter_Automatically_Time_In_Hours_Enable"
        Me.Def_CloseShutter_Automatically_Time_In_Hours_Enable.Size = New System.Drawing.Size(223, 22)
        Me.Def_CloseShutter_Automatically_Time_In_Hours_Enable.Text = "Close at time (hours)"
        Me.Label60.Location = New System.Drawing.Point(239, 320)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(115, 17)
        Me.Label60.Text = "Time (HH)"
        Me.Def_CloseShutter_Automatically_Time_In_Hours_HH.Location = New System.Drawing.Point(358, 317)
        Me.Def_CloseShutter_Automatically_Time_In_Hours_HH.Name = "Def_CloseShutter_Automatically_Time_In_Hours_HH"
        Me.Def_CloseShutter_Automatically_Time_In_Hours_HH.Size = New System.Drawing.Size(50, 20)
        '
        'Relays
        '
        Me.Relays.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.GroupBox_RelaysName, Me.GroupBox_RelaysRole})
        Me.Relays.AutoScroll = True
        Me.Relays.Name = "Relays"
        Me.Relays.Text = "Relays"
        '
        'GroupBox_RelaysName
        '
        Me.GroupBox_RelaysName.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label61, Me.Def_Relays_Name_01, Me.Label62, Me.Def_Relays_Name_02, Me.Label63, _
            Me.Def_Relays_Name_03, Me.Label64, Me.Def_Relays_Name_04, Me.Label65, Me.Def_Relays_Name_05, _
            Me.Label66, Me.Def_Relays_Name_06, Me.Label67, Me.Def_Relays_Name_07, Me.Label68, _
            Me.Def_Relays_Name_08, Me.Label69, Me.Def_Relays_Name_09, Me.Label70, Me.Def_Relays_Name_10, _
            Me.Label71, Me.Def_Relays_Name_11, Me.Label72, Me.Def_Relays_Name_12, Me.Label73, _
            Me.Def_Relays_Name_13, Me.Label74, Me.Def_Relays_Name_14})
        Me.GroupBox_RelaysName.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox_RelaysName.Name = "GroupBox_RelaysName"
        Me.GroupBox_RelaysName.Size = New System.Drawing.Size(492, 215)
        Me.GroupBox_RelaysName.Text = "Relay Names"
        Me.Label61.Location = New System.Drawing.Point(8, 23)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(89, 17)
        Me.Label61.Text = "Relay 1 name"
        Me.Def_Relays_Name_01.Location = New System.Drawing.Point(101, 20)
        Me.Def_Relays_Name_01.Name = "Def_Relays_Name_01"
        Me.Def_Relays_Name_01.Size = New System.Drawing.Size(130, 20)
        Me.Label62.Location = New System.Drawing.Point(8, 50)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(89, 17)
        Me.Label62.Text = "Relay 2 name"
        Me.Def_Relays_Name_02.Location = New System.Drawing.Point(101, 47)
        Me.Def_Relays_Name_02.Name = "Def_Relays_Name_02"
        Me.Def_Relays_Name_02.Size = New System.Drawing.Size(130, 20)
        Me.Label63.Location = New System.Drawing.Point(8, 77)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(89, 17)
        Me.Label63.Text = "Relay 3 name"
        Me.Def_Relays_Name_03.Location = New System.Drawing.Point(101, 74)
        Me.Def_Relays_Name_03.Name = "Def_Relays_Name_03"
        Me.Def_Relays_Name_03.Size = New System.Drawing.Size(130, 20)
        Me.Label64.Location = New System.Drawing.Point(8, 104)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(89, 17)
        Me.Label64.Text = "Relay 4 name"
        Me.Def_Relays_Name_04.Location = New System.Drawing.Point(101, 101)
        Me.Def_Relays_Name_04.Name = "Def_Relays_Name_04"
        Me.Def_Relays_Name_04.Size = New System.Drawing.Size(130, 20)
        Me.Label65.Location = New System.Drawing.Point(8, 131)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(89, 17)
        Me.Label65.Text = "Relay 5 name"
        Me.Def_Relays_Name_05.Location = New System.Drawing.Point(101, 128)
        Me.Def_Relays_Name_05.Name = "Def_Relays_Name_05"
        Me.Def_Relays_Name_05.Size = New System.Drawing.Size(130, 20)
        Me.Label66.Location = New System.Drawing.Point(8, 158)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(89, 17)
        Me.Label66.Text = "Relay 6 name"
        Me.Def_Relays_Name_06.Location = New System.Drawing.Point(101, 155)
        Me.Def_Relays_Name_06.Name = "Def_Relays_Name_06"
        Me.Def_Relays_Name_06.Size = New System.Drawing.Size(130, 20)
        Me.Label67.Location = New System.Drawing.Point(8, 185)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(89, 17)
        Me.Label67.Text = "Relay 7 name"
        Me.Def_Relays_Name_07.Location = New System.Drawing.Point(101, 182)
        Me.Def_Relays_Name_07.Name = "Def_Relays_Name_07"
        Me.Def_Relays_Name_07.Size = New System.Drawing.Size(130, 20)
        Me.Label68.Location = New System.Drawing.Point(251, 23)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(95, 17)
        Me.Label68.Text = "Relay 8 name"
        Me.Def_Relays_Name_08.Location = New System.Drawing.Point(350, 20)
        Me.Def_Relays_Name_08.Name = "Def_Relays_Name_08"
        Me.Def_Relays_Name_08.Size = New System.Drawing.Size(130, 20)
        Me.Label69.Location = New System.Drawing.Point(251, 50)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(95, 17)
        Me.Label69.Text = "Relay 9 name"
        Me.Def_Relays_Name_09.Location = New System.Drawing.Point(350, 47)
        Me.Def_Relays_Name_09.Name = "Def_Relays_Name_09"
        Me.Def_Relays_Name_09.Size = New System.Drawing.Size(130, 20)
        Me.Label70.Location = New System.Drawing.Point(251, 77)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(95, 17)
        Me.Label70.Text = "Relay 10 name"
        Me.Def_Relays_Name_10.Location = New System.Drawing.Point(350, 74)
        Me.Def_Relays_Name_10.Name = "Def_Relays_Name_10"
        Me.Def_Relays_Name_10.Size = New System.Drawing.Size(130, 20)
        Me.Label71.Location = New System.Drawing.Point(251, 104)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(95, 17)
        Me.Label71.Text = "Relay 11 name"
        Me.Def_Relays_Name_11.Location = New System.Drawing.Point(350, 101)
        Me.Def_Relays_Name_11.Name = "Def_Relays_Name_11"
        Me.Def_Relays_Name_11.Size = New System.Drawing.Size(130, 20)
        Me.Label72.Location = New System.Drawing.Point(251, 131)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(95, 17)
        Me.Label72.Text = "Relay 12 name"
        Me.Def_Relays_Name_12.Location = New System.Drawing.Point(350, 128)
        Me.Def_Relays_Name_12.Name = "Def_Relays_Name_12"
        Me.Def_Relays_Name_12.Size = New System.Drawing.Size(130, 20)
        Me.Label73.Location = New System.Drawing.Point(251, 158)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(95, 17)
        Me.Label73.Text = "Relay 13 name"
        Me.Def_Relays_Name_13.Location = New System.Drawing.Point(350, 155)
        Me.Def_Relays_Name_13.Name = "Def_Relays_Name_13"
        Me.Def_Relays_Name_13.Size = New System.Drawing.Size(130, 20)
        Me.Label74.Location = New System.Drawing.Point(251, 185)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(95, 17)
        Me.Label74.Text = "Relay 14 name"
        Me.Def_Relays_Name_14.Location = New System.Drawing.Point(350, 182)
        Me.Def_Relays_Name_14.Name = "Def_Relays_Name_14"
        Me.Def_Relays_Name_14.Size = New System.Drawing.Size(130, 20)
        '
        'GroupBox_RelaysRole
        '
        Me.GroupBox_RelaysRole.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label75, Me.Def_Relays_Role_Number_01_Rotation_CCW, Me.Label76, _
            Me.Def_Relays_Role_Number_02_Rotation_CW, Me.Label77, _
            Me.Def_Relays_Role_Number_03_Shutter_1_Open, Me.Label78, _
            Me.Def_Relays_Role_Number_04_Shutter_1_Close, Me.Label79, _
            Me.Def_Relays_Role_Number_05_Scope_On_Off, Me.Label80, Me.Def_Relays_Role_Number_06_CCD_On_Off, _
            Me.Label81, Me.Def_Relays_Role_Number_07_Light_On_Off, Me.Label82, _
            Me.Def_Relays_Role_Number_08_Fan_On_Off, Me.Label83, Me.Def_Relays_Role_Number_09_REL1, _
            Me.Label84, Me.Def_Relays_Role_Number_10_REL2, Me.Label85, Me.Def_Relays_Role_Number_11_REL3, _
            Me.Label86, Me.Def_Relays_Role_Number_12_REL4, Me.Label87, _
            Me.Def_Relays_Role_Number_13_Shutter2_Open, Me.Label88, _
            Me.Def_Relays_Role_Number_14_Shutter2_Close})
        Me.GroupBox_RelaysRole.Location = New System.Drawing.Point(504, 6)
        Me.GroupBox_RelaysRole.Name = "GroupBox_RelaysRole"
        Me.GroupBox_RelaysRole.Size = New System.Drawing.Size(366, 215)
        Me.GroupBox_RelaysRole.Text = "Relay Numbers (card output for each role)"
        Me.GroupBox_RelaysRole.Enabled = False
        Me.Label75.Location = New System.Drawing.Point(8, 23)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(109, 17)
        Me.Label75.Text = "Rotation CCW"
        Me.Def_Relays_Role_Number_01_Rotation_CCW.Location = New System.Drawing.Point(121, 20)
        Me.Def_Relays_Role_Number_01_Rotation_CCW.Name = "Def_Relays_Role_Number_01_Rotation_CCW"
        Me.Def_Relays_Role_Number_01_Rotation_CCW.Size = New System.Drawing.Size(50, 20)
        Me.Label76.Location = New System.Drawing.Point(8, 50)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(109, 17)
        Me.Label76.Text = "Rotation CW"
        Me.Def_Relays_Role_Number_02_Rotation_CW.Location = New System.Drawing.Point(121, 47)
        Me.Def_Relays_Role_Number_02_Rotation_CW.Name = "Def_Relays_Role_Number_02_Rotation_CW"
        Me.Def_Relays_Role_Number_02_Rotation_CW.Size = New System.Drawing.Size(50, 20)
        Me.Label77.Location = New System.Drawing.Point(8, 77)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(109, 17)
        Me.Label77.Text = "Shutter 1 open"
        Me.Def_Relays_Role_Number_03_Shutter_1_Open.Location = New System.Drawing.Point(121, 74)
        Me.Def_Relays_Role_Number_03_Shutter_1_Open.Name = "Def_Relays_Role_Number_03_Shutter_1_Open"
        Me.Def_Relays_Role_Number_03_Shutter_1_Open.Size = New System.Drawing.Size(50, 20)
        Me.Label78.Location = New System.Drawing.Point(8, 104)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(109, 17)
        Me.Label78.Text = "Shutter 1 close"
        Me.Def_Relays_Role_Number_04_Shutter_1_Close.Location = New System.Drawing.Point(121, 101)
        Me.Def_Relays_Role_Number_04_Shutter_1_Close.Name = "Def_Relays_Role_Number_04_Shutter_1_Close"
        Me.Def_Relays_Role_Number_04_Shutter_1_Close.Size = New System.Drawing.Size(50, 20)
        Me.Label79.Location = New System.Drawing.Point(8, 131)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(109, 17)
        Me.Label79.Text = "Scope on/off"
        Me.Def_Relays_Role_Number_05_Scope_On_Off.Location = New System.Drawing.Point(121, 128)
        Me.Def_Relays_Role_Number_05_Scope_On_Off.Name = "Def_Relays_Role_Number_05_Scope_On_Off"
        Me.Def_Relays_Role_Number_05_Scope_On_Off.Size = New System.Drawing.Size(50, 20)
        Me.Label80.Location = New System.Drawing.Point(8, 158)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(109, 17)
        Me.Label80.Text = "CCD on/off"
        Me.Def_Relays_Role_Number_06_CCD_On_Off.Location = New System.Drawing.Point(121, 155)
        Me.Def_Relays_Role_Number_06_CCD_On_Off.Name = "Def_Relays_Role_Number_06_CCD_On_Off"
        Me.Def_Relays_Role_Number_06_CCD_On_Off.Size = New System.Drawing.Size(50, 20)
        Me.Label81.Location = New System.Drawing.Point(8, 185)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(109, 17)
        Me.Label81.Text = "Light on/off"
        Me.Def_Relays_Role_Number_07_Light_On_Off.Location = New System.Drawing.Point(121, 182)
        Me.Def_Relays_Role_Number_07_Light_On_Off.Name = "Def_Relays_Role_Number_07_Light_On_Off"
        Me.Def_Relays_Role_Number_07_Light_On_Off.Size = New System.Drawing.Size(50, 20)
        Me.Label82.Location = New System.Drawing.Point(191, 23)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(109, 17)
        Me.Label82.Text = "Fan on/off"
        Me.Def_Relays_Role_Number_08_Fan_On_Off.Location = New System.Drawing.Point(304, 20)
        Me.Def_Relays_Role_Number_08_Fan_On_Off.Name = "Def_Relays_Role_Number_08_Fan_On_Off"
        Me.Def_Relays_Role_Number_08_Fan_On_Off.Size = New System.Drawing.Size(50, 20)
        Me.Label83.Location = New System.Drawing.Point(191, 50)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(109, 17)
        Me.Label83.Text = "REL1"
        Me.Def_Relays_Role_Number_09_REL1.Location = New System.Drawing.Point(304, 47)
        Me.Def_Relays_Role_Number_09_REL1.Name = "Def_Relays_Role_Number_09_REL1"
        Me.Def_Relays_Role_Number_09_REL1.Size = New System.Drawing.Size(50, 20)
        Me.Label84.Location = New System.Drawing.Point(191, 77)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(109, 17)
        Me.Label84.Text = "REL2"
        Me.Def_Relays_Role_Number_10_REL2.Location = New System.Drawing.Point(304, 74)
        Me.Def_Relays_Role_Number_10_REL2.Name = "Def_Relays_Role_Number_10_REL2"
        Me.Def_Relays_Role_Number_10_REL2.Size = New System.Drawing.Size(50, 20)
        Me.Label85.Location = New System.Drawing.Point(191, 104)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(109, 17)
        Me.Label85.Text = "REL3"
        Me.Def_Relays_Role_Number_11_REL3.Location = New System.Drawing.Point(304, 101)
        Me.Def_Relays_Role_Number_11_REL3.Name = "Def_Relays_Role_Number_11_REL3"
        Me.Def_Relays_Role_Number_11_REL3.Size = New System.Drawing.Size(50, 20)
        Me.Label86.Location = New System.Drawing.Point(191, 131)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(109, 17)
        Me.Label86.Text = "REL4"
        Me.Def_Relays_Role_Number_12_REL4.Location = New System.Drawing.Point(304, 128)
        Me.Def_Relays_Role_Number_12_REL4.Name = "Def_Relays_Role_Number_12_REL4"
        Me.Def_Relays_Role_Number_12_REL4.Size = New System.Drawing.Size(50, 20)
        Me.Label87.Location = New System.Drawing.Point(191, 158)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(109, 17)
        Me.Label87.Text = "Shutter 2 open"
        Me.Def_Relays_Role_Number_13_Shutter2_Open.Location = New System.Drawing.Point(304, 155)
        Me.Def_Relays_Role_Number_13_Shutter2_Open.Name = "Def_Relays_Role_Number_13_Shutter2_Open"
        Me.Def_Relays_Role_Number_13_Shutter2_Open.Size = New System.Drawing.Size(50, 20)
        Me.Label88.Location = New System.Drawing.Point(191, 185)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(109, 17)
        Me.Label88.Text = "Shutter 2 close"
        Me.Def_Relays_Role_Number_14_Shutter2_Close.Location = New System.Drawing.Point(304, 182)
        Me.Def_Relays_Role_Number_14_Shutter2_Close.Name = "Def_Relays_Role_Number_14_Shutter2_Close"
        Me.Def_Relays_Role_Number_14_Shutter2_Close.Size = New System.Drawing.Size(50, 20)
        '
        'Sensors
        '
        Me.Sensors.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.GroupBox_SensorsName, Me.GroupBox_SensorRole, Me.TextBox1, Me.TextBox2, Me.TextBox3, _
            Me.TextBox4, Me.TextBox5, Me.TextBox6, Me.TextBox7, Me.TextBox8})
        Me.Sensors.AutoScroll = True
        Me.Sensors.Name = "Sensors"
        Me.Sensors.Text = "Sensors"
        '
        'GroupBox_SensorsName
        '
        Me.GroupBox_SensorsName.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label89, Me.Def_Sensor_Name_01, Me.Label90, Me.Def_Sensor_Name_02, Me.Label91, _
            Me.Def_Sensor_Name_03, Me.Label92, Me.Def_Sensor_Name_04, Me.Label93, Me.Def_Sensor_Name_05, _
            Me.Label95, Me.Def_Sensor_Name_06, Me.Label96, Me.Def_Sensor_Name_07, Me.Label97, _
            Me.Def_Sensor_Name_08, Me.Label98, Me.Def_Sensor_Name_09, Me.Label99, Me.Def_Sensor_Name_10, _
            Me.Label100, Me.Def_Sensor_Name_11, Me.Label101, Me.Def_Sensor_Name_12, Me.Label102, _
            Me.Def_Sensor_Name_13})
        Me.GroupBox_SensorsName.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox_SensorsName.Name = "GroupBox_SensorsName"
        Me.GroupBox_SensorsName.Size = New System.Drawing.Size(505, 215)
        Me.GroupBox_SensorsName.Text = "Sensor Names"
        Me.Label89.Location = New System.Drawing.Point(8, 23)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(95, 17)
        Me.Label89.Text = "Sensor 1 name"
        Me.Def_Sensor_Name_01.Location = New System.Drawing.Point(107, 20)
        Me.Def_Sensor_Name_01.Name = "Def_Sensor_Name_01"
        Me.Def_Sensor_Name_01.Size = New System.Drawing.Size(130, 20)
        Me.Label90.Location = New System.Drawing.Point(8, 50)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(95, 17)
        Me.Label90.Text = "Sensor 2 name"
        Me.Def_Sensor_Name_02.Location = New System.Drawing.Point(107, 47)
        Me.Def_Sensor_Name_02.Name = "Def_Sensor_Name_02"
        Me.Def_Sensor_Name_02.Size = New System.Drawing.Size(130, 20)
        Me.Label91.Location = New System.Drawing.Point(8, 77)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(95, 17)
        Me.Label91.Text = "Sensor 3 name"
        Me.Def_Sensor_Name_03.Location = New System.Drawing.Point(107, 74)
        Me.Def_Sensor_Name_03.Name = "Def_Sensor_Name_03"
        Me.Def_Sensor_Name_03.Size = New System.Drawing.Size(130, 20)
        Me.Label92.Location = New System.Drawing.Point(8, 104)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(95, 17)
        Me.Label92.Text = "Sensor 4 name"
        Me.Def_Sensor_Name_04.Location = New System.Drawing.Point(107, 101)
        Me.Def_Sensor_Name_04.Name = "Def_Sensor_Name_04"
        Me.Def_Sensor_Name_04.Size = New System.Drawing.Size(130, 20)
        Me.Label93.Location = New System.Drawing.Point(8, 131)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(95, 17)
        Me.Label93.Text = "Sensor 5 name"
        Me.Def_Sensor_Name_05.Location = New System.Drawing.Point(107, 128)
        Me.Def_Sensor_Name_05.Name = "Def_Sensor_Name_05"
        Me.Def_Sensor_Name_05.Size = New System.Drawing.Size(130, 20)
        Me.Label95.Location = New System.Drawing.Point(8, 158)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(95, 17)
        Me.Label95.Text = "Sensor 6 name"
        Me.Def_Sensor_Name_06.Location = New System.Drawing.Point(107, 155)
        Me.Def_Sensor_Name_06.Name = "Def_Sensor_Name_06"
        Me.Def_Sensor_Name_06.Size = New System.Drawing.Size(130, 20)
        Me.Label96.Location = New System.Drawing.Point(8, 185)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(95, 17)
        Me.Label96.Text = "Sensor 7 name"
        Me.Def_Sensor_Name_07.Location = New System.Drawing.Point(107, 182)
        Me.Def_Sensor_Name_07.Name = "Def_Sensor_Name_07"
        Me.Def_Sensor_Name_07.Size = New System.Drawing.Size(130, 20)
        Me.Label97.Location = New System.Drawing.Point(257, 23)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(102, 17)
        Me.Label97.Text = "Sensor 8 name"
        Me.Def_Sensor_Name_08.Location = New System.Drawing.Point(363, 20)
        Me.Def_Sensor_Name_08.Name = "Def_Sensor_Name_08"
        Me.Def_Sensor_Name_08.Size = New System.Drawing.Size(130, 20)
        Me.Label98.Location = New System.Drawing.Point(257, 50)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(102, 17)
        Me.Label98.Text = "Sensor 9 name"
        Me.Def_Sensor_Name_09.Location = New System.Drawing.Point(363, 47)
        Me.Def_Sensor_Name_09.Name = "Def_Sensor_Name_09"
        Me.Def_Sensor_Name_09.Size = New System.Drawing.Size(130, 20)
        Me.Label99.Location = New System.Drawing.Point(257, 77)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(102, 17)
        Me.Label99.Text = "Sensor 10 name"
        Me.Def_Sensor_Name_10.Location = New System.Drawing.Point(363, 74)
        Me.Def_Sensor_Name_10.Name = "Def_Sensor_Name_10"
        Me.Def_Sensor_Name_10.Size = New System.Drawing.Size(130, 20)
        Me.Label100.Location = New System.Drawing.Point(257, 104)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(102, 17)
        Me.Label100.Text = "Sensor 11 name"
        Me.Def_Sensor_Name_11.Location = New System.Drawing.Point(363, 101)
        Me.Def_Sensor_Name_11.Name = "Def_Sensor_Name_11"
        Me.Def_Sensor_Name_11.Size = New System.Drawing.Size(130, 20)
        Me.Label101.Location = New System.Drawing.Point(257, 131)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(102, 17)
        Me.Label101.Text = "Sensor 12 name"
        Me.Def_Sensor_Name_12.Location = New System.Drawing.Point(363, 128)
        Me.Def_Sensor_Name_12.Name = "Def_Sensor_Name_12"
        Me.Def_Sensor_Name_12.Size = New System.Drawing.Size(130, 20)
        Me.Label102.Location = New System.Drawing.Point(257, 158)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(102, 17)
        Me.Label102.Text = "Sensor 13 name"
        Me.Def_Sensor_Name_13.Location = New System.Drawing.Point(363, 155)
        Me.Def_Sensor_Name_13.Name = "Def_Sensor_Name_13"
        Me.Def_Sensor_Name_13.Size = New System.Drawing.Size(130, 20)
        '
        'GroupBox_SensorRole
        '
        Me.GroupBox_SensorRole.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label103, Me.Def_Sensor_Role_Number_01_Az_Counter, Me.Label104, _
            Me.Def_Sensor_Role_Number_02_Rotate_CCW, Me.Label105, Me.Def_Sensor_Role_Number_03_Home, _
            Me.Label106, Me.Def_Sensor_Role_Number_04_Shutter_1_Open, Me.Label107, _
            Me.Def_Sensor_Role_Number_05_Shutter_1_Close, Me.Label108, _
            Me.Def_Sensor_Role_Number_06_Shutter_2_Open, Me.Label109, _
            Me.Def_Sensor_Role_Number_07_Shutter_2_Close, Me.Label110, _
            Me.Def_Sensor_Role_Number_08_Scope_At_Home, Me.Label111, _
            Me.Def_Sensor_Role_Number_09_Rain_Sensor, Me.Label112, Me.Def_Sensor_Role_Number_10_Cloud_Sensor, _
            Me.Label113, Me.Def_Sensor_Role_Number_11_Observatory_Safe, Me.Label114, _
            Me.Def_Sensor_Role_Number_12_Power_Failure, Me.Label115, Me.Def_Sensor_Role_Number_13_Free_Input})
        Me.GroupBox_SensorRole.Location = New System.Drawing.Point(517, 6)
        Me.GroupBox_SensorRole.Name = "GroupBox_SensorRole"
        Me.GroupBox_SensorRole.Size = New System.Drawing.Size(372, 215)
        Me.GroupBox_SensorRole.Text = "Sensor Numbers (card input for each role)"
        Me.GroupBox_SensorRole.Enabled = False
        Me.Label103.Location = New System.Drawing.Point(8, 23)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(109, 17)
        Me.Label103.Text = "Az counter"
        Me.Def_Sensor_Role_Number_01_Az_Counter.Location = New System.Drawing.Point(121, 20)
        Me.Def_Sensor_Role_Number_01_Az_Counter.Name = "Def_Sensor_Role_Number_01_Az_Counter"
        Me.Def_Sensor_Role_Number_01_Az_Counter.Size = New System.Drawing.Size(50, 20)
        Me.Label104.Location = New System.Drawing.Point(8, 50)
        Me.Label104.Name = "Label104"
        Me.Label104.Size = New System.Drawing.Size(109, 17)
        Me.Label104.Text = "Rotate CCW"
        Me.Def_Sensor_Role_Number_02_Rotate_CCW.Location = New System.Drawing.Point(121, 47)
        Me.Def_Sensor_Role_Number_02_Rotate_CCW.Name = "Def_Sensor_Role_Number_02_Rotate_CCW"
        Me.Def_Sensor_Role_Number_02_Rotate_CCW.Size = New System.Drawing.Size(50, 20)
        Me.Label105.Location = New System.Drawing.Point(8, 77)
        Me.Label105.Name = "Label105"
        Me.Label105.Size = New System.Drawing.Size(109, 17)
        Me.Label105.Text = "Home"
        Me.Def_Sensor_Role_Number_03_Home.Location = New System.Drawing.Point(121, 74)
        Me.Def_Sensor_Role_Number_03_Home.Name = "Def_Sensor_Role_Number_03_Home"
        Me.Def_Sensor_Role_Number_03_Home.Size = New System.Drawing.Size(50, 20)
        Me.Label106.Location = New System.Drawing.Point(8, 104)
        Me.Label106.Name = "Label106"
        Me.Label106.Size = New System.Drawing.Size(109, 17)
        Me.Label106.Text = "Shutter 1 open"
        Me.Def_Sensor_Role_Number_04_Shutter_1_Open.Location = New System.Drawing.Point(121, 101)
        Me.Def_Sensor_Role_Number_04_Shutter_1_Open.Name = "Def_Sensor_Role_Number_04_Shutter_1_Open"
        Me.Def_Sensor_Role_Number_04_Shutter_1_Open.Size = New System.Drawing.Size(50, 20)
        Me.Label107.Location = New System.Drawing.Point(8, 131)
        Me.Label107.Name = "Label107"
        Me.Label107.Size = New System.Drawing.Size(109, 17)
        Me.Label107.Text = "Shutter 1 close"
        Me.Def_Sensor_Role_Number_05_Shutter_1_Close.Location = New System.Drawing.Point(121, 128)
        Me.Def_Sensor_Role_Number_05_Shutter_1_Close.Name = "Def_Sensor_Role_Number_05_Shutter_1_Close"
        Me.Def_Sensor_Role_Number_05_Shutter_1_Close.Size = New System.Drawing.Size(50, 20)
        Me.Label108.Location = New System.Drawing.Point(8, 158)
        Me.Label108.Name = "Label108"
        Me.Label108.Size = New System.Drawing.Size(109, 17)
        Me.Label108.Text = "Shutter 2 open"
        Me.Def_Sensor_Role_Number_06_Shutter_2_Open.Location = New System.Drawing.Point(121, 155)
        Me.Def_Sensor_Role_Number_06_Shutter_2_Open.Name = "Def_Sensor_Role_Number_06_Shutter_2_Open"
        Me.Def_Sensor_Role_Number_06_Shutter_2_Open.Size = New System.Drawing.Size(50, 20)
        Me.Label109.Location = New System.Drawing.Point(8, 185)
        Me.Label109.Name = "Label109"
        Me.Label109.Size = New System.Drawing.Size(109, 17)
        Me.Label109.Text = "Shutter 2 close"
        Me.Def_Sensor_Role_Number_07_Shutter_2_Close.Location = New System.Drawing.Point(121, 182)
        Me.Def_Sensor_Role_Number_07_Shutter_2_Close.Name = "Def_Sensor_Role_Number_07_Shutter_2_Close"
        Me.Def_Sensor_Role_Number_07_Shutter_2_Close.Size = New System.Drawing.Size(50, 20)
        Me.Label110.Location = New System.Drawing.Point(191, 23)
        Me.Label110.Name = "Label110"
        Me.Label110.Size = New System.Drawing.Size(115, 17)
        Me.Label110.Text = "Scope at home"
        Me.Def_Sensor_Role_Number_08_Scope_At_Home.Location = New System.Drawing.Point(310, 20)
        Me.Def_Sensor_Role_Number_08_Scope_At_Home.Name = "Def_Sensor_Role_Number_08_Scope_At_Home"
        Me.Def_Sensor_Role_Number_08_Scope_At_Home.Size = New System.Drawing.Size(50, 20)
        Me.Label111.Location = New System.Drawing.Point(191, 50)
        Me.Label111.Name = "Label111"
        Me.Label111.Size = New System.Drawing.Size(115, 17)
        Me.Label111.Text = "Rain sensor"
        Me.Def_Sensor_Role_Number_09_Rain_Sensor.Location = New System.Drawing.Point(310, 47)
        Me.Def_Sensor_Role_Number_09_Rain_Sensor.Name = "Def_Sensor_Role_Number_09_Rain_Sensor"
        Me.Def_Sensor_Role_Number_09_Rain_Sensor.Size = New System.Drawing.Size(50, 20)
        Me.Label112.Location = New System.Drawing.Point(191, 77)
        Me.Label112.Name = "Label112"
        Me.Label112.Size = New System.Drawing.Size(115, 17)
        Me.Label112.Text = "Cloud sensor"
        Me.Def_Sensor_Role_Number_10_Cloud_Sensor.Location = New System.Drawing.Point(310, 74)
        Me.Def_Sensor_Role_Number_10_Cloud_Sensor.Name = "Def_Sensor_Role_Number_10_Cloud_Sensor"
        Me.Def_Sensor_Role_Number_10_Cloud_Sensor.Size = New System.Drawing.Size(50, 20)
        Me.Label113.Location = New System.Drawing.Point(191, 104)
        Me.Label113.Name = "Label113"
        Me.Label113.Size = New System.Drawing.Size(115, 17)
        Me.Label113.Text = "Observatory safe"
        Me.Def_Sensor_Role_Number_11_Observatory_Safe.Location = New System.Drawing.Point(310, 101)
        Me.Def_Sensor_Role_Number_11_Observatory_Safe.Name = "Def_Sensor_Role_Number_11_Observatory_Safe"
        Me.Def_Sensor_Role_Number_11_Observatory_Safe.Size = New System.Drawing.Size(50, 20)
        Me.Label114.Location = New System.Drawing.Point(191, 131)
        Me.Label114.Name = "Label114"
        Me.Label114.Size = New System.Drawing.Size(115, 17)
        Me.Label114.Text = "Power failure"
        Me.Def_Sensor_Role_Number_12_Power_Failure.Location = New System.Drawing.Point(310, 128)
        Me.Def_Sensor_Role_Number_12_Power_Failure.Name = "Def_Sensor_Role_Number_12_Power_Failure"
        Me.Def_Sensor_Role_Number_12_Power_Failure.Size = New System.Drawing.Size(50, 20)
        Me.Label115.Location = New System.Drawing.Point(191, 158)
        Me.Label115.Name = "Label115"
        Me.Label115.Size = New System.Drawing.Size(115, 17)
        Me.Label115.Text = "Free input"
        Me.Def_Sensor_Role_Number_13_Free_Input.Location = New System.Drawing.Point(310, 155)
        Me.Def_Sensor_Role_Number_13_Free_Input.Name = "Def_Sensor_Role_Number_13_Free_Input"
        Me.Def_Sensor_Role_Number_13_Free_Input.Size = New System.Drawing.Size(50, 20)
        Me.TextBox1.Location = New System.Drawing.Point(6, 231)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(50, 20)
        Me.TextBox1.Visible = False
        Me.TextBox2.Location = New System.Drawing.Point(66, 231)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(50, 20)
        Me.TextBox2.Visible = False
        Me.TextBox3.Location = New System.Drawing.Point(126, 231)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(50, 20)
        Me.TextBox3.Visible = False
        Me.TextBox4.Location = New System.Drawing.Point(186, 231)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(50, 20)
        Me.TextBox4.Visible = False
        Me.TextBox5.Location = New System.Drawing.Point(246, 231)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(50, 20)
        Me.TextBox5.Visible = False
        Me.TextBox6.Location = New System.Drawing.Point(306, 231)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(50, 20)
        Me.TextBox6.Visible = False
        Me.TextBox7.Location = New System.Drawing.Point(366, 231)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(50, 20)
        Me.TextBox7.Visible = False
        Me.TextBox8.Location = New System.Drawing.Point(426, 231)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(50, 20)
        Me.TextBox8.Visible = False
        '
        'CardConfiguration
        '
        Me.CardConfiguration.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.GroupBox_ProgramFlow})
        Me.CardConfiguration.AutoScroll = True
        Me.CardConfiguration.Name = "CardConfiguration"
        Me.CardConfiguration.Text = "Card"
        '
        'GroupBox_ProgramFlow
        '
        Me.GroupBox_ProgramFlow.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label116, Me.Def_Card_Name, Me.Label117, Me.Def_Card_Read_Loop_Time_in_Miliseconds, _
            Me.Label118, Me.Def_DebounceTime_Counter, Me.Label119, Me.Def_DebounceTime_Sensors, Me.Label120, _
            Me.Def_Internal_Sensors_Read_Interval, Me.Def_Card_NegHomeSensor, _
            Me.Def_Card_Disable_Calibration_Request, Me.Def_Card_Restart_After_USB_Connection_Lost})
        Me.GroupBox_ProgramFlow.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox_ProgramFlow.Name = "GroupBox_ProgramFlow"
        Me.GroupBox_ProgramFlow.Size = New System.Drawing.Size(458, 242)
        Me.GroupBox_ProgramFlow.Text = "USB Card"
        Me.Label116.Location = New System.Drawing.Point(8, 23)
        Me.Label116.Name = "Label116"
        Me.Label116.Size = New System.Drawing.Size(234, 17)
        Me.Label116.Text = "Card type"
        Me.Def_Card_Name.Location = New System.Drawing.Point(246, 20)
        Me.Def_Card_Name.Name = "Def_Card_Name"
        Me.Def_Card_Name.Size = New System.Drawing.Size(200, 21)
        Me.Label117.Location = New System.Drawing.Point(8, 50)
        Me.Label117.Name = "Label117"
        Me.Label117.Size = New System.Drawing.Size(234, 17)
        Me.Label117.Text = "Card read loop time (ms)"
        Me.Def_Card_Read_Loop_Time_in_Miliseconds.Location = New System.Drawing.Point(246, 47)
        Me.Def_Card_Read_Loop_Time_in_Miliseconds.Name = "Def_Card_Read_Loop_Time_in_Miliseconds"
        Me.Def_Card_Read_Loop_Time_in_Miliseconds.Size = New System.Drawing.Size(70, 20)
        Me.Label118.Location = New System.Drawing.Point(8, 77)
        Me.Label118.Name = "Label118"
        Me.Label118.Size = New System.Drawing.Size(234, 17)
        Me.Label118.Text = "Counter debounce time"
        Me.Def_DebounceTime_Counter.Location = New System.Drawing.Point(246, 74)
        Me.Def_DebounceTime_Counter.Name = "Def_DebounceTime_Counter"
        Me.Def_DebounceTime_Counter.Size = New System.Drawing.Size(70, 20)
        Me.Label119.Location = New System.Drawing.Point(8, 104)
        Me.Label119.Name = "Label119"
        Me.Label119.Size = New System.Drawing.Size(234, 17)
        Me.Label119.Text = "Sensors debounce time"
        Me.Def_DebounceTime_Sensors.Location = New System.Drawing.Point(246, 101)
        Me.Def_DebounceTime_Sensors.Name = "Def_DebounceTime_Sensors"
        Me.Def_DebounceTime_Sensors.Size = New System.Drawing.Size(70, 20)
        Me.Label120.Location = New System.Drawing.Point(8, 131)
        Me.Label120.Name = "Label120"
        Me.Label120.Size = New System.Drawing.Size(234, 17)
        Me.Label120.Text = "Internal sensors read interval (s)"
        Me.Def_Internal_Sensors_Read_Interval.Location = New System.Drawing.Point(246, 128)
        Me.Def_Internal_Sensors_Read_Interval.Name = "Def_Internal_Sensors_Read_Interval"
        Me.Def_Internal_Sensors_Read_Interval.Size = New System.Drawing.Size(70, 20)
        Me.Def_Card_NegHomeSensor.Location = New System.Drawing.Point(8, 155)
        Me.Def_Card_NegHomeSensor.Name = "Def_Card_NegHomeSensor"
        Me.Def_Card_NegHomeSensor.Size = New System.Drawing.Size(197, 22)
        Me.Def_Card_NegHomeSensor.Text = "Home sensor is active low"
        Me.Def_Card_Disable_Calibration_Request.Location = New System.Drawing.Point(8, 182)
        Me.Def_Card_Disable_Calibration_Request.Name = "Def_Card_Disable_Calibration_Request"
        Me.Def_Card_Disable_Calibration_Request.Size = New System.Drawing.Size(210, 22)
        Me.Def_Card_Disable_Calibration_Request.Text = "Disable calibration request"
        Me.Def_Card_Restart_After_USB_Connection_Lost.Location = New System.Drawing.Point(8, 209)
        Me.Def_Card_Restart_After_USB_Connection_Lost.Name = "Def_Card_Restart_After_USB_Connection_Lost"
        Me.Def_Card_Restart_After_USB_Connection_Lost.Size = New System.Drawing.Size(282, 22)
        Me.Def_Card_Restart_After_USB_Connection_Lost.Text = "Restart card after USB connection lost"
        '
        'Telescope
        '
        Me.Telescope.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.GroupBox_TelescopeSetup, Me.GroupBox_ParkSensor, Me.GroupBox_SiteInfo, _
            Me.GroupBox_Side_Of_Pier, Me.GroupBox_Side_Of_Pier_Diagram})
        Me.Telescope.AutoScroll = True
        Me.Telescope.Name = "Telescope"
        Me.Telescope.Text = "Telescope"
        '
        'GroupBox_TelescopeSetup
        '
        Me.GroupBox_TelescopeSetup.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label121, Me.Def_Telescope_Type, Me.ButtonSelectScope, Me.Label122, _
            Me.Def_telescopeWakeUpPause, Me.Label123, Me.Def_TelescopePositionScanInterval, Me.Label124, _
            Me.Def_Telescope_IP_Port_For_CdC, Me.Label125, Me.Def_TelescopeStatusFileName, _
            Me.Button_Select_Telescope_FileSystem_FileName, Me.Def_Telescope_Sync_Slave, _
            Me.Def_Telescope_Init_After_Power_It_On, Me.Def_Telescope_Calculate_Alt_Az_On_Ra_Dec, _
            Me.Def_Telescope_Calculate_Sleving, Me.Button_SetTime})
        Me.GroupBox_TelescopeSetup.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox_TelescopeSetup.Name = "GroupBox_TelescopeSetup"
        Me.GroupBox_TelescopeSetup.Size = New System.Drawing.Size(499, 298)
        Me.GroupBox_TelescopeSetup.Text = "Telescope Setup"
        Me.Label121.Location = New System.Drawing.Point(8, 23)
        Me.Label121.Name = "Label121"
        Me.Label121.Size = New System.Drawing.Size(181, 17)
        Me.Label121.Text = "Telescope type"
        Me.Def_Telescope_Type.Location = New System.Drawing.Point(193, 20)
        Me.Def_Telescope_Type.Name = "Def_Telescope_Type"
        Me.Def_Telescope_Type.Size = New System.Drawing.Size(120, 21)
        Me.Def_Telescope_Type.Items.AddRange(New Object() {"ASCOM"})
        Me.ButtonSelectScope.Location = New System.Drawing.Point(317, 19)
        Me.ButtonSelectScope.Name = "ButtonSelectScope"
        Me.ButtonSelectScope.Size = New System.Drawing.Size(110, 23)
        Me.ButtonSelectScope.Text = "Select Scope..."
        Me.Label122.Location = New System.Drawing.Point(8, 50)
        Me.Label122.Name = "Label122"
        Me.Label122.Size = New System.Drawing.Size(181, 17)
        Me.Label122.Text = "Wake up pause (s)"
        Me.Def_telescopeWakeUpPause.Location = New System.Drawing.Point(193, 47)
        Me.Def_telescopeWakeUpPause.Name = "Def_TelescopeWakeUpPause"
        Me.Def_telescopeWakeUpPause.Size = New System.Drawing.Size(70, 20)
        Me.Label123.Location = New System.Drawing.Point(8, 77)
        Me.Label123.Name = "Label123"
        Me.Label123.Size = New System.Drawing.Size(181, 17)
        Me.Label123.Text = "Position scan interval (s)"
        Me.Def_TelescopePositionScanInterval.Location = New System.Drawing.Point(193, 74)
        Me.Def_TelescopePositionScanInterval.Name = "Def_TelescopePositionScanInterval"
        Me.Def_TelescopePositionScanInterval.Size = New System.Drawing.Size(70, 20)
        Me.Label124.Location = New System.Drawing.Point(8, 104)
        Me.Label124.Name = "Label124"
        Me.Label124.Size = New System.Drawing.Size(181, 17)
        Me.Label124.Text = "IP port for Cartes du Ciel"
        Me.Def_Telescope_IP_Port_For_CdC.Location = New System.Drawing.Point(193, 101)
        Me.Def_Telescope_IP_Port_For_CdC.Name = "Def_Telescope_IP_Port_For_CdC"
        Me.Def_Telescope_IP_Port_For_CdC.Size = New System.Drawing.Size(70, 20)
        Me.Label125.Location = New System.Drawing.Point(8, 131)
        Me.Label125.Name = "Label125"
        Me.Label125.Size = New System.Drawing.Size(181, 17)
        Me.Label125.Text = "Telescope status file"
        Me.Def_TelescopeStatusFileName.Location = New System.Drawing.Point(193, 128)
        Me.Def_TelescopeStatusFileName.Name = "Def_TelescopeStatusFileName"
        Me.Def_TelescopeStatusFileName.Size = New System.Drawing.Size(260, 20)
        Me.Button_Select_Telescope_FileSystem_FileName.Location = New System.Drawing.Point(457, 127)
        Me.Button_Select_Telescope_FileSystem_FileName.Name = "Button_Select_Telescope_FileSystem_FileName"
        Me.Button_Select_Telescope_FileSystem_FileName.Size = New System.Drawing.Size(30, 23)
        Me.Button_Select_Telescope_FileSystem_FileName.Text = "..."
        Me.Def_Telescope_Sync_Slave.Location = New System.Drawing.Point(8, 155)
        Me.Def_Telescope_Sync_Slave.Name = "Def_Telescope_Sync_Slave"
        Me.Def_Telescope_Sync_Slave.Size = New System.Drawing.Size(256, 22)
        Me.Def_Telescope_Sync_Slave.Text = "Dome follows the telescope (slave)"
        Me.Def_Telescope_Init_After_Power_It_On.Location = New System.Drawing.Point(8, 182)
        Me.Def_Telescope_Init_After_Power_It_On.Name = "Def_Telescope_Init_After_Power_It_On"
        Me.Def_Telescope_Init_After_Power_It_On.Size = New System.Drawing.Size(243, 22)
        Me.Def_Telescope_Init_After_Power_It_On.Text = "Connect telescope after power on"
        Me.Def_Telescope_Calculate_Alt_Az_On_Ra_Dec.Location = New System.Drawing.Point(8, 209)
        Me.Def_Telescope_Calculate_Alt_Az_On_Ra_Dec.Name = "Def_Telescope_Calculate_Alt_Az_On_Ra_Dec"
        Me.Def_Telescope_Calculate_Alt_Az_On_Ra_Dec.Size = New System.Drawing.Size(216, 22)
        Me.Def_Telescope_Calculate_Alt_Az_On_Ra_Dec.Text = "Calculate Alt/Az from RA/Dec"
        Me.Def_Telescope_Calculate_Sleving.Location = New System.Drawing.Point(8, 236)
        Me.Def_Telescope_Calculate_Sleving.Name = "Def_Telescope_Calculate_Sleving"
        Me.Def_Telescope_Calculate_Sleving.Size = New System.Drawing.Size(183, 22)
        Me.Def_Telescope_Calculate_Sleving.Text = "Calculate slewing state"
        Me.Button_SetTime.Location = New System.Drawing.Point(8, 263)
        Me.Button_SetTime.Name = "Button_SetTime"
        Me.Button_SetTime.Size = New System.Drawing.Size(150, 24)
        Me.Button_SetTime.Text = "Set Telescope Time"
        '
        'GroupBox_ParkSensor
        '
        Me.GroupBox_ParkSensor.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label126, Me.Def_TelescopeParkSensorType, Me.Label127, Me.Def_TelescopeParkMethod, _
            Me.Label128, Me.Def_TelescopeAtPark_Az, Me.Label129, Me.Def_TelescopeAtPark_Alt, _
            Me.ButtonGetCurrentPosition})
        Me.GroupBox_ParkSensor.Location = New System.Drawing.Point(511, 6)
        Me.GroupBox_ParkSensor.Name = "GroupBox_ParkSensor"
        Me.GroupBox_ParkSensor.Size = New System.Drawing.Size(289, 163)
        Me.GroupBox_ParkSensor.Text = "Telescope Park"
        Me.Label126.Location = New System.Drawing.Point(8, 23)
        Me.Label126.Name = "Label126"
        Me.Label126.Size = New System.Drawing.Size(135, 17)
        Me.Label126.Text = "Park sensor type"
        Me.Def_TelescopeParkSensorType.Location = New System.Drawing.Point(147, 20)
        Me.Def_TelescopeParkSensorType.Name = "Def_TelescopeParkSensorType"
        Me.Def_TelescopeParkSensorType.Size = New System.Drawing.Size(130, 21)
        Me.Def_TelescopeParkSensorType.Items.AddRange(New Object() {"Telescope AtPark", "Park Position", "Card Sensor"})
        Me.Label127.Location = New System.Drawing.Point(8, 50)
        Me.Label127.Name = "Label127"
        Me.Label127.Size = New System.Drawing.Size(135, 17)
        Me.Label127.Text = "Park method"
        Me.Def_TelescopeParkMethod.Location = New System.Drawing.Point(147, 47)
        Me.Def_TelescopeParkMethod.Name = "Def_TelescopeParkMethod"
        Me.Def_TelescopeParkMethod.Size = New System.Drawing.Size(130, 21)
        Me.Def_TelescopeParkMethod.Items.AddRange(New Object() {"Telescope Park", "Slew To Park Position"})
        Me.Label128.Location = New System.Drawing.Point(8, 77)
        Me.Label128.Name = "Label128"
        Me.Label128.Size = New System.Drawing.Size(135, 17)
        Me.Label128.Text = "Park azimuth (deg)"
        Me.Def_TelescopeAtPark_Az.Location = New System.Drawing.Point(147, 74)
        Me.Def_TelescopeAtPark_Az.Name = "Def_TelescopeAtPark_Az"
        Me.Def_TelescopeAtPark_Az.Size = New System.Drawing.Size(70, 20)
        Me.Label129.Location = New System.Drawing.Point(8, 104)
        Me.Label129.Name = "Label129"
        Me.Label129.Size = New System.Drawing.Size(135, 17)
        Me.Label129.Text = "Park altitude (deg)"
        Me.Def_TelescopeAtPark_Alt.Location = New System.Drawing.Point(147, 101)
        Me.Def_TelescopeAtPark_Alt.Name = "Def_TelescopeAtPark_Alt"
        Me.Def_TelescopeAtPark_Alt.Size = New System.Drawing.Size(70, 20)
        Me.ButtonGetCurrentPosition.Location = New System.Drawing.Point(8, 128)
        Me.ButtonGetCurrentPosition.Name = "ButtonGetCurrentPosition"
        Me.ButtonGetCurrentPosition.Size = New System.Drawing.Size(160, 24)
        Me.ButtonGetCurrentPosition.Text = "Get Current Position"
        '
        'GroupBox_SiteInfo
        '
        Me.GroupBox_SiteInfo.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label130, Me.Def_Site_Latitude_Direction, Me.Label131, Me.Def_Site_Latitude_Degrees, _
            Me.Label132, Me.Def_Site_Latitude_Minutes, Me.Label133, Me.Def_Site_Latitude_Seconds, _
            Me.Label134, Me.Def_Site_Elevation, Me.Label135, Me.Def_Site_Longitude_Direction, Me.Label136, _
            Me.Def_Site_Longitude_Degrees, Me.Label137, Me.Def_Site_Longitude_Minutes, Me.Label138, _
            Me.Def_Site_Longitude_Seconds, Me.Button_Get_Site_Info_From_Scope, _
            Me.Button_Set_Site_Info_Into_Scope})
        Me.GroupBox_SiteInfo.Location = New System.Drawing.Point(511, 175)
        Me.GroupBox_SiteInfo.Name = "GroupBox_SiteInfo"
        Me.GroupBox_SiteInfo.Size = New System.Drawing.Size(556, 161)
        Me.GroupBox_SiteInfo.Text = "Site"
        Me.Label130.Location = New System.Drawing.Point(8, 23)
        Me.Label130.Name = "Label130"
        Me.Label130.Size = New System.Drawing.Size(115, 17)
        Me.Label130.Text = "Latitude N/S"
        Me.Def_Site_Latitude_Direction.Location = New System.Drawing.Point(127, 20)
        Me.Def_Site_Latitude_Direction.Name = "Def_Site_Latitude_Direction"
        Me.Def_Site_Latitude_Direction.Size = New System.Drawing.Size(55, 21)
        Me.Def_Site_Latitude_Direction.Items.AddRange(New Object() {"N", "S"})
        Me.Label131.Location = New System.Drawing.Point(8, 50)
        Me.Label131.Name = "Label131"
        Me.Label131.Size = New System.Drawing.Size(115, 17)
        Me.Label131.Text = "Latitude degrees"
        Me.Def_Site_Latitude_Degrees.Location = New System.Drawing.Point(127, 47)
        Me.Def_Site_Latitude_Degrees.Name = "Def_Site_Latitude_Degrees"
        Me.Def_Site_Latitude_Degrees.Size = New System.Drawing.Size(45, 20)
        Me.Label132.Location = New System.Drawing.Point(8, 77)
        Me.Label132.Name = "Label132"
        Me.Label132.Size = New System.Drawing.Size(115, 17)
        Me.Label132.Text = "Latitude minutes"
        Me.Def_Site_Latitude_Minutes.Location = New System.Drawing.Point(127, 74)
        Me.Def_Site_Latitude_Minutes.Name = "Def_Site_Latitude_Minutes"
        Me.Def_Site_Latitude_Minutes.Size = New System.Drawing.Size(45, 20)
        Me.Label133.Location = New System.Drawing.Point(8, 104)
        Me.Label133.Name = "Label133"
        Me.Label133.Size = New System.Drawing.Size(115, 17)
        Me.Label133.Text = "Latitude seconds"
        Me.Def_Site_Latitude_Seconds.Location = New System.Drawing.Point(127, 101)
        Me.Def_Site_Latitude_Seconds.Name = "Def_Site_Latitude_Seconds"
        Me.Def_Site_Latitude_Seconds.Size = New System.Drawing.Size(45, 20)
        Me.Label134.Location = New System.Drawing.Point(8, 131)
        Me.Label134.Name = "Label134"
        Me.Label134.Size = New System.Drawing.Size(115, 17)
        Me.Label134.Text = "Elevation (m)"
        Me.Def_Site_Elevation.Location = New System.Drawing.Point(127, 128)
        Me.Def_Site_Elevation.Name = "Def_Site_Elevation"
        Me.Def_Site_Elevation.Size = New System.Drawing.Size(60, 20)
        Me.Label135.Location = New System.Drawing.Point(207, 23)
        Me.Label135.Name = "Label135"
        Me.Label135.Size = New System.Drawing.Size(122, 17)
        Me.Label135.Text = "Longitude E/W"
        Me.Def_Site_Longitude_Direction.Location = New System.Drawing.Point(333, 20)
        Me.Def_Site_Longitude_Direction.Name = "Def_Site_Longitude_Direction"
        Me.Def_Site_Longitude_Direction.Size = New System.Drawing.Size(55, 21)
        Me.Def_Site_Longitude_Direction.Items.AddRange(New Object() {"E", "W"})
        Me.Label136.Location = New System.Drawing.Point(207, 50)
        Me.Label136.Name = "Label136"
        Me.Label136.Size = New System.Drawing.Size(122, 17)
        Me.Label136.Text = "Longitude degrees"
        Me.Def_Site_Longitude_Degrees.Location = New System.Drawing.Point(333, 47)
        Me.Def_Site_Longitude_Degrees.Name = "Def_Site_Longitude_Degrees"
        Me.Def_Site_Longitude_Degrees.Size = New System.Drawing.Size(45, 20)
        Me.Label137.Location = New System.Drawing.Point(207, 77)
        Me.Label137.Name = "Label137"
        Me.Label137.Size = New System.Drawing.Size(122, 17)
        Me.Label137.Text = "Longitude minutes"
        Me.Def_Site_Longitude_Minutes.Location = New System.Drawing.Point(333, 74)
        Me.Def_Site_Longitude_Minutes.Name = "Def_Site_Longitude_Minutes"
        Me.Def_Site_Longitude_Minutes.Size = New System.Drawing.Size(45, 20)
        Me.Label138.Location = New System.Drawing.Point(207, 104)
        Me.Label138.Name = "Label138"
        Me.Label138.Size = New System.Drawing.Size(122, 17)
        Me.Label138.Text = "Longitude seconds"
        Me.Def_Site_Longitude_Seconds.Location = New System.Drawing.Point(333, 101)
        Me.Def_Site_Longitude_Seconds.Name = "Def_Site_Longitude_Seconds"
        Me.Def_Site_Longitude_Seconds.Size = New System.Drawing.Size(45, 20)
        Me.Button_Get_Site_Info_From_Scope.Location = New System.Drawing.Point(408, 20)
        Me.Button_Get_Site_Info_From_Scope.Name = "Button_Get_Site_Info_From_Scope"
        Me.Button_Get_Site_Info_From_Scope.Size = New System.Drawing.Size(140, 24)
        Me.Button_Get_Site_Info_From_Scope.Text = "Get From Telescope"
        Me.Button_Set_Site_Info_Into_Scope.Location = New System.Drawing.Point(408, 49)
        Me.Button_Set_Site_Info_Into_Scope.Name = "Button_Set_Site_Info_Into_Scope"
        Me.Button_Set_Site_Info_Into_Scope.Size = New System.Drawing.Size(140, 24)
        Me.Button_Set_Site_Info_Into_Scope.Text = "Send To Telescope"
        '
        'GroupBox_Side_Of_Pier
        '
        Me.GroupBox_Side_Of_Pier.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Def_SideOfPier_Use, Me.Def_SideOfPier_Calculate, Me.Def_SideOfPier_Invers, _
            Me.Def_SideOfPier_From_Diagram})
        Me.GroupBox_Side_Of_Pier.Location = New System.Drawing.Point(806, 6)
        Me.GroupBox_Side_Of_Pier.Name = "GroupBox_Side_Of_Pier"
        Me.GroupBox_Side_Of_Pier.Size = New System.Drawing.Size(213, 134)
        Me.GroupBox_Side_Of_Pier.Text = "Side Of Pier"
        Me.Def_SideOfPier_Use.Location = New System.Drawing.Point(8, 20)
        Me.Def_SideOfPier_Use.Name = "Def_SideOfPier_Use"
        Me.Def_SideOfPier_Use.Size = New System.Drawing.Size(137, 22)
        Me.Def_SideOfPier_Use.Text = "Use side of pier"
        Me.Def_SideOfPier_Calculate.Location = New System.Drawing.Point(8, 47)
        Me.Def_SideOfPier_Calculate.Name = "Def_SideOfPier_Calculate"
        Me.Def_SideOfPier_Calculate.Size = New System.Drawing.Size(177, 22)
        Me.Def_SideOfPier_Calculate.Text = "Calculate side of pier"
        Me.Def_SideOfPier_Invers.Location = New System.Drawing.Point(8, 74)
        Me.Def_SideOfPier_Invers.Name = "Def_SideOfPier_Invers"
        Me.Def_SideOfPier_Invers.Size = New System.Drawing.Size(164, 22)
        Me.Def_SideOfPier_Invers.Text = "Inverse side of pier"
        Me.Def_SideOfPier_From_Diagram.Location = New System.Drawing.Point(8, 101)
        Me.Def_SideOfPier_From_Diagram.Name = "Def_SideOfPier_From_Diagram"
        Me.Def_SideOfPier_From_Diagram.Size = New System.Drawing.Size(197, 22)
        Me.Def_SideOfPier_From_Diagram.Text = "Side of pier from diagram"
        '
        'GroupBox_Side_Of_Pier_Diagram
        '
        Me.GroupBox_Side_Of_Pier_Diagram.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label139, Me.Def_SideOfPier_Diagram_Part_A, Me.Label140, Me.Def_SideOfPier_Diagram_Part_B, _
            Me.Label141, Me.Def_SideOfPier_Diagram_Part_C, Me.Label142, Me.Def_SideOfPier_Diagram_Part_D})
        Me.GroupBox_Side_Of_Pier_Diagram.Location = New System.Drawing.Point(6, 310)
        Me.GroupBox_Side_Of_Pier_Diagram.Name = "GroupBox_Side_Of_Pier_Diagram"
        Me.GroupBox_Side_Of_Pier_Diagram.Size = New System.Drawing.Size(170, 134)
        Me.GroupBox_Side_Of_Pier_Diagram.Text = "Side Of Pier Diagram"
        Me.Label139.Location = New System.Drawing.Point(8, 23)
        Me.Label139.Name = "Label139"
        Me.Label139.Size = New System.Drawing.Size(76, 17)
        Me.Label139.Text = "Sky part A"
        Me.Def_SideOfPier_Diagram_Part_A.Location = New System.Drawing.Point(88, 20)
        Me.Def_SideOfPier_Diagram_Part_A.Name = "Def_SideOfPier_Diagram_Part_A"
        Me.Def_SideOfPier_Diagram_Part_A.Size = New System.Drawing.Size(70, 21)
        Me.Def_SideOfPier_Diagram_Part_A.Items.AddRange(New Object() {"East", "West"})
        Me.Label140.Location = New System.Drawing.Point(8, 50)
        Me.Label140.Name = "Label140"
        Me.Label140.Size = New System.Drawing.Size(76, 17)
        Me.Label140.Text = "Sky part B"
        Me.Def_SideOfPier_Diagram_Part_B.Location = New System.Drawing.Point(88, 47)
        Me.Def_SideOfPier_Diagram_Part_B.Name = "Def_SideOfPier_Diagram_Part_B"
        Me.Def_SideOfPier_Diagram_Part_B.Size = New System.Drawing.Size(70, 21)
        Me.Def_SideOfPier_Diagram_Part_B.Items.AddRange(New Object() {"East", "West"})
        Me.Label141.Location = New System.Drawing.Point(8, 77)
        Me.Label141.Name = "Label141"
        Me.Label141.Size = New System.Drawing.Size(76, 17)
        Me.Label141.Text = "Sky part C"
        Me.Def_SideOfPier_Diagram_Part_C.Location = New System.Drawing.Point(88, 74)
        Me.Def_SideOfPier_Diagram_Part_C.Name = "Def_SideOfPier_Diagram_Part_C"
        Me.Def_SideOfPier_Diagram_Part_C.Size = New System.Drawing.Size(70, 21)
        Me.Def_SideOfPier_Diagram_Part_C.Items.AddRange(New Object() {"East", "West"})
        Me.Label142.Location = New System.Drawing.Point(8, 104)
        Me.Label142.Name = "Label142"
        Me.Label142.Size = New System.Drawing.Size(76, 17)
        Me.Label142.Text = "Sky part D"
        Me.Def_SideOfPier_Diagram_Part_D.Location = New System.Drawing.Point(88, 101)
        Me.Def_SideOfPier_Diagram_Part_D.Name = "Def_SideOfPier_Diagram_Part_D"
        Me.Def_SideOfPier_Diagram_Part_D.Size = New System.Drawing.Size(70, 21)
        Me.Def_SideOfPier_Diagram_Part_D.Items.AddRange(New Object() {"East", "West"})
        '
        'Weather
        '
        Me.Weather.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.GroupBox_WeatherStation, Me.GroupBox_CloudSensor, Me.GroupBox1})
        Me.Weather.AutoScroll = True
        Me.Weather.Name = "Weather"
        Me.Weather.Text = "Weather"
        '
        'GroupBox_WeatherStation
        '
        Me.GroupBox_WeatherStation.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label143, Me.Def_Weather_StationType, Me.Label144, Me.Def_Weather_CurrentData_FileName, _
            Me.Button_Select_Current_Wether_FileName, Me.Label145, Me.Def_WeatherScanInterval, Me.Label146, _
            Me.Def_WeatherMidWindSpeed, Me.Label147, Me.Def_WeatherHiWindSpeed})
        Me.GroupBox_WeatherStation.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox_WeatherStation.Name = "GroupBox_WeatherStation"
        Me.GroupBox_WeatherStation.Size = New System.Drawing.Size(493, 161)
        Me.GroupBox_WeatherStation.Text = "Weather Station"
        Me.Label143.Location = New System.Drawing.Point(8, 23)
        Me.Label143.Name = "Label143"
        Me.Label143.Size = New System.Drawing.Size(175, 17)
        Me.Label143.Text = "Weather station type"
        Me.Def_Weather_StationType.Location = New System.Drawing.Point(187, 20)
        Me.Def_Weather_StationType.Name = "Def_Weather_StationType"
        Me.Def_Weather_StationType.Size = New System.Drawing.Size(220, 21)
        Me.Def_Weather_StationType.Items.AddRange(New Object() {"None", "ASCOM Observing Condition Hub", "AAG CloudWatcher", "Boltwood Cloud Sensor", "Cumulus", "Davis Vantage Pro", "Davis Ventage Vue (WeatherLink)", "EasyWeather v6.2", "EMA", "Heavy Weather", "HeavyWeather PRO WS 2800", "Sentinel Weather Station", "Sirene", "Virtual Weather Station", "Weather Display"})
        Me.Label144.Location = New System.Drawing.Point(8, 50)
        Me.Label144.Name = "Label144"
        Me.Label144.Size = New System.Drawing.Size(175, 17)
        Me.Label144.Text = "Weather data file"
        Me.Def_Weather_CurrentData_FileName.Location = New System.Drawing.Point(187, 47)
        Me.Def_Weather_CurrentData_FileName.Name = "Def_Weather_CurrentData_FileName"
        Me.Def_Weather_CurrentData_FileName.Size = New System.Drawing.Size(260, 20)
        Me.Button_Select_Current_Wether_FileName.Location = New System.Drawing.Point(451, 46)
        Me.Button_Select_Current_Wether_FileName.Name = "Button_Select_Current_Wether_FileName"
        Me.Button_Select_Current_Wether_FileName.Size = New System.Drawing.Size(30, 23)
        Me.Button_Select_Current_Wether_FileName.Text = "..."
        Me.Label145.Location = New System.Drawing.Point(8, 77)
        Me.Label145.Name = "Label145"
        Me.Label145.Size = New System.Drawing.Size(175, 17)
        Me.Label145.Text = "Weather scan interval (s)"
        Me.Def_WeatherScanInterval.Location = New System.Drawing.Point(187, 74)
        Me.Def_WeatherScanInterval.Name = "Def_WeatherScanInterval"
        Me.Def_WeatherScanInterval.Size = New System.Drawing.Size(70, 20)
        Me.Label146.Location = New System.Drawing.Point(8, 104)
        Me.Label146.Name = "Label146"
        Me.Label146.Size = New System.Drawing.Size(175, 17)
        Me.Label146.Text = "Middle wind speed"
        Me.Def_WeatherMidWindSpeed.Location = New System.Drawing.Point(187, 101)
        Me.Def_WeatherMidWindSpeed.Name = "Def_WeatherMidWindSpeed"
        Me.Def_WeatherMidWindSpeed.Size = New System.Drawing.Size(70, 20)
        Me.Label147.Location = New System.Drawing.Point(8, 131)
        Me.Label147.Name = "Label147"
        Me.Label147.Size = New System.Drawing.Size(175, 17)
        Me.Label147.Text = "High wind speed"
        Me.Def_WeatherHiWindSpeed.Location = New System.Drawing.Point(187, 128)
        Me.Def_WeatherHiWindSpeed.Name = "Def_WeatherHiWindSpeed"
        Me.Def_WeatherHiWindSpeed.Size = New System.Drawing.Size(70, 20)
        '
        'GroupBox_CloudSensor
        '
        Me.GroupBox_CloudSensor.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label148, Me.Def_Weather_CloudSensor_Type, Me.Label149, _
            Me.Def_Weather_Current_Sky_Condition_Log_Filename, Me.Button_Select_CloudSensor_Status_FileName, _
            Me.Label150, Me.Def_Weather_AllSky_Camera_Ip_Address})
        Me.GroupBox_CloudSensor.Location = New System.Drawing.Point(505, 6)
        Me.GroupBox_CloudSensor.Name = "GroupBox_CloudSensor"
        Me.GroupBox_CloudSensor.Size = New System.Drawing.Size(473, 107)
        Me.GroupBox_CloudSensor.Text = "Cloud Sensor"
        Me.Label148.Location = New System.Drawing.Point(8, 23)
        Me.Label148.Name = "Label148"
        Me.Label148.Size = New System.Drawing.Size(155, 17)
        Me.Label148.Text = "Cloud sensor type"
        Me.Def_Weather_CloudSensor_Type.Location = New System.Drawing.Point(167, 20)
        Me.Def_Weather_CloudSensor_Type.Name = "Def_Weather_CloudSensor_Type"
        Me.Def_Weather_CloudSensor_Type.Size = New System.Drawing.Size(220, 21)
        Me.Def_Weather_CloudSensor_Type.Items.AddRange(New Object() {"None", "AAG CloudWatcher", "ASCOM Observing Condition Hub", "Boltwood Cloud Sensor", "EMA", "Tektite", "Virtual Weather Station"})
        Me.Label149.Location = New System.Drawing.Point(8, 50)
        Me.Label149.Name = "Label149"
        Me.Label149.Size = New System.Drawing.Size(155, 17)
        Me.Label149.Text = "Sky condition log file"
        Me.Def_Weather_Current_Sky_Condition_Log_Filename.Location = New System.Drawing.Point(167, 47)
        Me.Def_Weather_Current_Sky_Condition_Log_Filename.Name = "Def_Weather_Current_Sky_Condition_Log_Filename"
        Me.Def_Weather_Current_Sky_Condition_Log_Filename.Size = New System.Drawing.Size(260, 20)
        Me.Button_Select_CloudSensor_Status_FileName.Location = New System.Drawing.Point(431, 46)
        Me.Button_Select_CloudSensor_Status_FileName.Name = "Button_Select_CloudSensor_Status_FileName"
        Me.Button_Select_CloudSensor_Status_FileName.Size = New System.Drawing.Size(30, 23)
        Me.Button_Select_CloudSensor_Status_FileName.Text = "..."
        Me.Label150.Location = New System.Drawing.Point(8, 77)
        Me.Label150.Name = "Label150"
        Me.Label150.Size = New System.Drawing.Size(155, 17)
        Me.Label150.Text = "All-sky camera address"
        Me.Def_Weather_AllSky_Camera_Ip_Address.Location = New System.Drawing.Point(167, 74)
        Me.Def_Weather_AllSky_Camera_Ip_Address.Name = "Def_Weather_AllSky_Camera_Ip_Address"
        Me.Def_Weather_AllSky_Camera_Ip_Address.Size = New System.Drawing.Size(260, 20)
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label151, Me.Def_Weather_SQM_Type, Me.Label152, Me.Def_Weather_SQM_Status_FileName, _
            Me.Button_Select_SQM_Status_FileName})
        Me.GroupBox1.Location = New System.Drawing.Point(505, 119)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(427, 80)
        Me.GroupBox1.Text = "Sky Quality Meter"
        Me.Label151.Location = New System.Drawing.Point(8, 23)
        Me.Label151.Name = "Label151"
        Me.Label151.Size = New System.Drawing.Size(109, 17)
        Me.Label151.Text = "SQM type"
        Me.Def_Weather_SQM_Type.Location = New System.Drawing.Point(121, 20)
        Me.Def_Weather_SQM_Type.Name = "Def_Weather_SQM_Type"
        Me.Def_Weather_SQM_Type.Size = New System.Drawing.Size(220, 21)
        Me.Def_Weather_SQM_Type.Items.AddRange(New Object() {"None", "SQM", "EMA", "SQM Reader 2", "ASCOM Observing Condition Hub"})
        Me.Label152.Location = New System.Drawing.Point(8, 50)
        Me.Label152.Name = "Label152"
        Me.Label152.Size = New System.Drawing.Size(109, 17)
        Me.Label152.Text = "SQM status file"
        Me.Def_Weather_SQM_Status_FileName.Location = New System.Drawing.Point(121, 47)
        Me.Def_Weather_SQM_Status_FileName.Name = "Def_Weather_SQM_Status_FileName"
        Me.Def_Weather_SQM_Status_FileName.Size = New System.Drawing.Size(260, 20)
        Me.Button_Select_SQM_Status_FileName.Location = New System.Drawing.Point(385, 46)
        Me.Button_Select_SQM_Status_FileName.Name = "Button_Select_SQM_Status_FileName"
        Me.Button_Select_SQM_Status_FileName.Size = New System.Drawing.Size(30, 23)
        Me.Button_Select_SQM_Status_FileName.Text = "..."
        '
        'DomeHeat
        '
        Me.DomeHeat.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.GroupBox6, Me.GroupBox7, Me.GroupBox10, Me.GroupBox9, Me.Button_Heat_Card_2_0_Preset, _
            Me.Button_Heat_Card_2_1_Preset, Me.Button_Heat_Disable})
        Me.DomeHeat.AutoScroll = True
        Me.DomeHeat.Name = "DomeHeat"
        Me.DomeHeat.Text = "Dome Heat"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label153, Me.Def_Temp_In_ActiveRelay1, Me.Label154, Me.Def_Temp_In_ActiveRelay2, Me.Label155, _
            Me.Def_Temp_In_Active_If_Biger_Lower, Me.Label156, Me.Def_Temp_In_Treshold, Me.Label157, _
            Me.Def_Temp_In_Hist, Me.Label158, Me.Def_Temp_Out_ActiveRelay1, Me.Label159, _
            Me.Def_Temp_Out_ActiveRelay2, Me.Label160, Me.Def_Temp_Out_Active_If_Biger_Lower, Me.Label161, _
            Me.Def_Temp_Out_Treshold, Me.Label162, Me.Def_Temp_Out_Hist, Me.Label163, _
            Me.Def_Temp_Hum_ActiveRelay1, Me.Label164, Me.Def_Temp_Hum_ActiveRelay2, Me.Label165, _
            Me.Def_Temp_Hum_Active_If_Biger_Lower, Me.Label166, Me.Def_Temp_Hum_Treshold, Me.Label167, _
            Me.Def_Temp_Hum_Hist})
        Me.GroupBox6.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(1023, 161)
        Me.GroupBox6.Text = "Card Thermostats"
        Me.Label153.Location = New System.Drawing.Point(8, 23)
        Me.Label153.Name = "Label153"
        Me.Label153.Size = New System.Drawing.Size(148, 17)
        Me.Label153.Text = "Temp. in relay 1"
        Me.Def_Temp_In_ActiveRelay1.Location = New System.Drawing.Point(160, 20)
        Me.Def_Temp_In_ActiveRelay1.Name = "Def_Temp_In_ActiveRelay1"
        Me.Def_Temp_In_ActiveRelay1.Size = New System.Drawing.Size(160, 21)
        Me.Def_Temp_In_ActiveRelay1.Items.AddRange(New Object() {"none", "Telescope", "CCD", "Light", "Fan", "Rel1", "Rel2", "Rel3", "Rel4", "Rel_Shutter_1_Open", "Rel_Shutter_1_Close", "Rel_Shutter_2_Open", "Rel_Shutter_2_Close"})
        Me.Label154.Location = New System.Drawing.Point(8, 50)
        Me.Label154.Name = "Label154"
        Me.Label154.Size = New System.Drawing.Size(148, 17)
        Me.Label154.Text = "Temp. in relay 2"
        Me.Def_Temp_In_ActiveRelay2.Location = New System.Drawing.Point(160, 47)
        Me.Def_Temp_In_ActiveRelay2.Name = "Def_Temp_In_ActiveRelay2"
        Me.Def_Temp_In_ActiveRelay2.Size = New System.Drawing.Size(160, 21)
        Me.Def_Temp_In_ActiveRelay2.Items.AddRange(New Object() {"none", "Telescope", "CCD", "Light", "Fan", "Rel1", "Rel2", "Rel3", "Rel4", "Rel_Shutter_1_Open", "Rel_Shutter_1_Close", "Rel_Shutter_2_Open", "Rel_Shutter_2_Close"})
        Me.Label155.Location = New System.Drawing.Point(8, 77)
        Me.Label155.Name = "Label155"
        Me.Label155.Size = New System.Drawing.Size(148, 17)
        Me.Label155.Text = "Temp. in switch on if"
        Me.Def_Temp_In_Active_If_Biger_Lower.Location = New System.Drawing.Point(160, 74)
        Me.Def_Temp_In_Active_If_Biger_Lower.Name = "Def_Temp_In_Active_If_Biger_Lower"
        Me.Def_Temp_In_Active_If_Biger_Lower.Size = New System.Drawing.Size(70, 21)
        Me.Def_Temp_In_Active_If_Biger_Lower.Items.AddRange(New Object() {"None", "Biger", "Lower"})
        Me.Label156.Location = New System.Drawing.Point(8, 104)
        Me.Label156.Name = "Label156"
        Me.Label156.Size = New System.Drawing.Size(148, 17)
        Me.Label156.Text = "Temp. in threshold"
        Me.Def_Temp_In_Treshold.Location = New System.Drawing.Point(160, 101)
        Me.Def_Temp_In_Treshold.Name = "Def_Temp_In_Treshold"
        Me.Def_Temp_In_Treshold.Size = New System.Drawing.Size(50, 20)
        Me.Label157.Location = New System.Drawing.Point(8, 131)
        Me.Label157.Name = "Label157"
        Me.Label157.Size = New System.Drawing.Size(148, 17)
        Me.Label157.Text = "Temp. in hysteresis"
        Me.Def_Temp_In_Hist.Location = New System.Drawing.Point(160, 128)
        Me.Def_Temp_In_Hist.Name = "Def_Temp_In_Hist"
        Me.Def_Temp_In_Hist.Size = New System.Drawing.Size(50, 20)
        Me.Label158.Location = New System.Drawing.Point(340, 23)
        Me.Label158.Name = "Label158"
        Me.Label158.Size = New System.Drawing.Size(155, 17)
        Me.Label158.Text = "Temp. out relay 1"
        Me.Def_Temp_Out_ActiveRelay1.Location = New System.Drawing.Point(499, 20)
        Me.Def_Temp_Out_ActiveRelay1.Name = "Def_Temp_Out_ActiveRelay1"
        Me.Def_Temp_Out_ActiveRelay1.Size = New System.Drawing.Size(160, 21)
        Me.Def_Temp_Out_ActiveRelay1.Items.AddRange(New Object() {"none", "Telescope", "CCD", "Light", "Fan", "Rel1", "Rel2", "Rel3", "Rel4", "Rel_Shutter_1_Open", "Rel_Shutter_1_Close", "Rel_Shutter_2_Open", "Rel_Shutter_2_Close"})
        Me.Label159.Location = New System.Drawing.Point(340, 50)
        Me.Label159.Name = "Label159"
        Me.Label159.Size = New System.Drawing.Size(155, 17)
        Me.Label159.Text = "Temp. out relay 2"
        Me.Def_Temp_Out_ActiveRelay2.Location = New System.Drawing.Point(499, 47)
        Me.Def_Temp_Out_ActiveRelay2.Name = "Def_Temp_Out_ActiveRelay2"
        Me.Def_Temp_Out_ActiveRelay2.Size = New System.Drawing.Size(160, 21)
        Me.Def_Temp_Out_ActiveRelay2.Items.AddRange(New Object() {"none", "Telescope", "CCD", "Light", "Fan", "Rel1", "Rel2", "Rel3", "Rel4", "Rel_Shutter_1_Open", "Rel_Shutter_1_Close", "Rel_Shutter_2_Open", "Rel_Shutter_2_Close"})
        Me.Label160.Location = New System.Drawing.Point(340, 77)
        Me.Label160.Name = "Label160"
        Me.Label160.Size = New System.Drawing.Size(155, 17)
        Me.Label160.Text = "Temp. out switch on if"
        Me.Def_Temp_Out_Active_If_Biger_Lower.Location = New System.Drawing.Point(499, 74)
        Me.Def_Temp_Out_Active_If_Biger_Lower.Name = "Def_Temp_Out_Active_If_Biger_Lower"
        Me.Def_Temp_Out_Active_If_Biger_Lower.Size = New System.Drawing.Size(70, 21)
        Me.Def_Temp_Out_Active_If_Biger_Lower.Items.AddRange(New Object() {"None", "Biger", "Lower"})
        Me.Label161.Location = New System.Drawing.Point(340, 104)
        Me.Label161.Name = "Label161"
        Me.Label161.Size = New System.Drawing.Size(155, 17)
        Me.Label161.Text = "Temp. out threshold"
        Me.Def_Temp_Out_Treshold.Location = New System.Drawing.Point(499, 101)
        Me.Def_Temp_Out_Treshold.Name = "Def_Temp_Out_Treshold"
        Me.Def_Temp_Out_Treshold.Size = New System.Drawing.Size(50, 20)
        Me.Label162.Location = New System.Drawing.Point(340, 131)
        Me.Label162.Name = "Label162"
        Me.Label162.Size = New System.Drawing.Size(155, 17)
        Me.Label162.Text = "Temp. out hysteresis"
        Me.Def_Temp_Out_Hist.Location = New System.Drawing.Point(499, 128)
        Me.Def_Temp_Out_Hist.Name = "Def_Temp_Out_Hist"
        Me.Def_Temp_Out_Hist.Size = New System.Drawing.Size(50, 20)
        Me.Label163.Location = New System.Drawing.Point(679, 23)
        Me.Label163.Name = "Label163"
        Me.Label163.Size = New System.Drawing.Size(168, 17)
        Me.Label163.Text = "Hum. sensor relay 1"
        Me.Def_Temp_Hum_ActiveRelay1.Location = New System.Drawing.Point(851, 20)
        Me.Def_Temp_Hum_ActiveRelay1.Name = "Def_Temp_Hum_ActiveRelay1"
        Me.Def_Temp_Hum_ActiveRelay1.Size = New System.Drawing.Size(160, 21)
        Me.Def_Temp_Hum_ActiveRelay1.Items.AddRange(New Object() {"none", "Telescope", "CCD", "Light", "Fan", "Rel1", "Rel2", "Rel3", "Rel4", "Rel_Shutter_1_Open", "Rel_Shutter_1_Close", "Rel_Shutter_2_Open", "Rel_Shutter_2_Close"})
        Me.Label164.Location = New System.Drawing.Point(679, 50)
        Me.Label164.Name = "Label164"
        Me.Label164.Size = New System.Drawing.Size(168, 17)
        Me.Label164.Text = "Hum. sensor relay 2"
        Me.Def_Temp_Hum_ActiveRelay2.Location = New System.Drawing.Point(851, 47)
        Me.Def_Temp_Hum_ActiveRelay2.Name = "Def_Temp_Hum_ActiveRelay2"
        Me.Def_Temp_Hum_ActiveRelay2.Size = New System.Drawing.Size(160, 21)
        Me.Def_Temp_Hum_ActiveRelay2.Items.AddRange(New Object() {"none", "Telescope", "CCD", "Light", "Fan", "Rel1", "Rel2", "Rel3", "Rel4", "Rel_Shutter_1_Open", "Rel_Shutter_1_Close", "Rel_Shutter_2_Open", "Rel_Shutter_2_Close"})
        Me.Label165.Location = New System.Drawing.Point(679, 77)
        Me.Label165.Name = "Label165"
        Me.Label165.Size = New System.Drawing.Size(168, 17)
        Me.Label165.Text = "Hum. sensor switch on if"
        Me.Def_Temp_Hum_Active_If_Biger_Lower.Location = New System.Drawing.Point(851, 74)
        Me.Def_Temp_Hum_Active_If_Biger_Lower.Name = "Def_Temp_Hum_Active_If_Biger_Lower"
        Me.Def_Temp_Hum_Active_If_Biger_Lower.Size = New System.Drawing.Size(70, 21)
        Me.Def_Temp_Hum_Active_If_Biger_Lower.Items.AddRange(New Object() {"None", "Biger", "Lower"})
        Me.Label166.Location = New System.Drawing.Point(679, 104)
        Me.Label166.Name = "Label166"
        Me.Label166.Size = New System.Drawing.Size(168, 17)
        Me.Label166.Text = "Hum. sensor threshold"
        Me.Def_Temp_Hum_Treshold.Location = New System.Drawing.Point(851, 101)
        Me.Def_Temp_Hum_Treshold.Name = "Def_Temp_Hum_Treshold"
        Me.Def_Temp_Hum_Treshold.Size = New System.Drawing.Size(50, 20)
        Me.Label167.Location = New System.Drawing.Point(679, 131)
        Me.Label167.Name = "Label167"
        Me.Label167.Size = New System.Drawing.Size(168, 17)
        Me.Label167.Text = "Hum. sensor hysteresis"
        Me.Def_Temp_Hum_Hist.Location = New System.Drawing.Point(851, 128)
        Me.Def_Temp_Hum_Hist.Name = "Def_Temp_Hum_Hist"
        Me.Def_Temp_Hum_Hist.Size = New System.Drawing.Size(50, 20)
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label168, Me.Def_Temp_CloudSensor_ActiveRelay1, Me.Label169, _
            Me.Def_Temp_CloudSensor_ActiveRelay2, Me.Label170, Me.Def_Temp_CloudSensor_Active_If_Biger_Lower, _
            Me.Label171, Me.Def_Temp_CloudSensor_Treshold, Me.Label172, Me.Def_Temp_Weather_In_ActiveRelay1, _
            Me.Label173, Me.Def_Temp_Weather_In_ActiveRelay2, Me.Label174, _
            Me.Def_Temp_Weather_In_Active_If_Biger_Lower, Me.Label175, Me.Def_Temp_Weather_In_Treshold, _
            Me.Label176, Me.Def_Temp_Weather_Out_ActiveRelay1, Me.Label177, _
            Me.Def_Temp_Weather_Out_ActiveRelay2, Me.Label178, Me.Def_Temp_Weather_Out_Active_If_Biger_Lower, _
            Me.Label179, Me.Def_Temp_Weather_Out_Treshold})
        Me.GroupBox7.Location = New System.Drawing.Point(6, 173)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(1056, 134)
        Me.GroupBox7.Text = "Driver Thermostats"
        Me.Label168.Location = New System.Drawing.Point(8, 23)
        Me.Label168.Name = "Label168"
        Me.Label168.Size = New System.Drawing.Size(175, 17)
        Me.Label168.Text = "Cloud sensor relay 1"
        Me.Def_Temp_CloudSensor_ActiveRelay1.Location = New System.Drawing.Point(187, 20)
        Me.Def_Temp_CloudSensor_ActiveRelay1.Name = "Def_Temp_CloudSensor_ActiveRelay1"
        Me.Def_Temp_CloudSensor_ActiveRelay1.Size = New System.Drawing.Size(160, 21)
        Me.Def_Temp_CloudSensor_ActiveRelay1.Items.AddRange(New Object() {"none", "SCOPE", "CCD", "LIGHT", "FAN", "REL_1", "REL_2", "REL_3", "REL_4", "REL_SHUTTER_1_OPEN", "REL_SHUTTER_1_CLOSE", "REL_SHUTTER_2_OPEN", "REL_SHUTTER_2_CLOSE", "DOME_CW", "DOME_CCW"})
        Me.Label169.Location = New System.Drawing.Point(8, 50)
        Me.Label169.Name = "Label169"
        Me.Label169.Size = New System.Drawing.Size(175, 17)
        Me.Label169.Text = "Cloud sensor relay 2"
        Me.Def_Temp_CloudSensor_ActiveRelay2.Location = New System.Drawing.Point(187, 47)
        Me.Def_Temp_CloudSensor_ActiveRelay2.Name = "Def_Temp_CloudSensor_ActiveRelay2"
        Me.Def_Temp_CloudSensor_ActiveRelay2.Size = New System.Drawing.Size(160, 21)
        Me.Def_Temp_CloudSensor_ActiveRelay2.Items.AddRange(New Object() {"none", "SCOPE", "CCD", "LIGHT", "FAN", "REL_1", "REL_2", "REL_3", "REL_4", "REL_SHUTTER_1_OPEN", "REL_SHUTTER_1_CLOSE", "REL_SHUTTER_2_OPEN", "REL_SHUTTER_2_CLOSE", "DOME_CW", "DOME_CCW"})
        Me.Label170.Location = New System.Drawing.Point(8, 77)
        Me.Label170.Name = "Label170"
        Me.Label170.Size = New System.Drawing.Size(175, 17)
        Me.Label170.Text = "Cloud sensor switch on if"
        Me.Def_Temp_CloudSensor_Active_If_Biger_Lower.Location = New System.Drawing.Point(187, 74)
        Me.Def_Temp_CloudSensor_Active_If_Biger_Lower.Name = "Def_Temp_CloudSensor_Active_If_Biger_Lower"
        Me.Def_Temp_CloudSensor_Active_If_Biger_Lower.Size = New System.Drawing.Size(70, 21)
        Me.Def_Temp_CloudSensor_Active_If_Biger_Lower.Items.AddRange(New Object() {"None", "Biger", "Lower"})
        Me.Label171.Location = New System.Drawing.Point(8, 104)
        Me.Label171.Name = "Label171"
        Me.Label171.Size = New System.Drawing.Size(175, 17)
        Me.Label171.Text = "Cloud sensor threshold"
        Me.Def_Temp_CloudSensor_Treshold.Location = New System.Drawing.Point(187, 101)
        Me.Def_Temp_CloudSensor_Treshold.Name = "Def_Temp_CloudSensor_Treshold"
        Me.Def_Temp_CloudSensor_Treshold.Size = New System.Drawing.Size(50, 20)
        Me.Label172.Location = New System.Drawing.Point(367, 23)
        Me.Label172.Name = "Label172"
        Me.Label172.Size = New System.Drawing.Size(161, 17)
        Me.Label172.Text = "Weather in relay 1"
        Me.Def_Temp_Weather_In_ActiveRelay1.Location = New System.Drawing.Point(532, 20)
        Me.Def_Temp_Weather_In_ActiveRelay1.Name = "Def_Temp_Weather_In_ActiveRelay1"
        Me.Def_Temp_Weather_In_ActiveRelay1.Size = New System.Drawing.Size(160, 21)
        Me.Def_Temp_Weather_In_ActiveRelay1.Items.AddRange(New Object() {"none", "SCOPE", "CCD", "LIGHT", "FAN", "REL_1", "REL_2", "REL_3", "REL_4", "REL_SHUTTER_1_OPEN", "REL_SHUTTER_1_CLOSE", "REL_SHUTTER_2_OPEN", "REL_SHUTTER_2_CLOSE", "DOME_CW", "DOME_CCW"})
        Me.Label173.Location = New System.Drawing.Point(367, 50)
        Me.Label173.Name = "Label173"
        Me.Label173.Size = New System.Drawing.Size(161, 17)
        Me.Label173.Text = "Weather in relay 2"
        Me.Def_Temp_Weather_In_ActiveRelay2.Location = New System.Drawing.Point(532, 47)
        Me.Def_Temp_Weather_In_ActiveRelay2.Name = "Def_Temp_Weather_In_ActiveRelay2"
        Me.Def_Temp_Weather_In_ActiveRelay2.Size = New System.Drawing.Size(160, 21)
        Me.Def_Temp_Weather_In_ActiveRelay2.Items.AddRange(New Object() {"none", "SCOPE", "CCD", "LIGHT", "FAN", "REL_1", "REL_2", "REL_3", "REL_4", "REL_SHUTTER_1_OPEN", "REL_SHUTTER_1_CLOSE", "REL_SHUTTER_2_OPEN", "REL_SHUTTER_2_CLOSE", "DOME_CW", "DOME_CCW"})
        Me.Label174.Location = New System.Drawing.Point(367, 77)
        Me.Label174.Name = "Label174"
        Me.Label174.Size = New System.Drawing.Size(161, 17)
        Me.Label174.Text = "Weather in switch on if"
        Me.Def_Temp_Weather_In_Active_If_Biger_Lower.Location = New System.Drawing.Point(532, 74)
        Me.Def_Temp_Weather_In_Active_If_Biger_Lower.Name = "Def_Temp_Weather_In_Active_If_Biger_Lower"
        Me.Def_Temp_Weather_In_Active_If_Biger_Lower.Size = New System.Drawing.Size(70, 21)
        Me.Def_Temp_Weather_In_Active_If_Biger_Lower.Items.AddRange(New Object() {"None", "Biger", "Lower"})
        Me.Label175.Location = New System.Drawing.Point(367, 104)
        Me.Label175.Name = "Label175"
        Me.Label175.Size = New System.Drawing.Size(161, 17)
        Me.Label175.Text = "Weather in threshold"
        Me.Def_Temp_Weather_In_Treshold.Location = New System.Drawing.Point(532, 101)
        Me.Def_Temp_Weather_In_Treshold.Name = "Def_Temp_Weather_In_Treshold"
        Me.Def_Temp_Weather_In_Treshold.Size = New System.Drawing.Size(50, 20)
        Me.Label176.Location = New System.Drawing.Point(712, 23)
        Me.Label176.Name = "Label176"
        Me.Label176.Size = New System.Drawing.Size(168, 17)
        Me.Label176.Text = "Weather out relay 1"
        Me.Def_Temp_Weather_Out_ActiveRelay1.Location = New System.Drawing.Point(884, 20)
        Me.Def_Temp_Weather_Out_ActiveRelay1.Name = "Def_Temp_Weather_Out_ActiveRelay1"
        Me.Def_Temp_Weather_Out_ActiveRelay1.Size = New System.Drawing.Size(160, 21)
        Me.Def_Temp_Weather_Out_ActiveRelay1.Items.AddRange(New Object() {"none", "SCOPE", "CCD", "LIGHT", "FAN", "REL_1", "REL_2", "REL_3", "REL_4", "REL_SHUTTER_1_OPEN", "REL_SHUTTER_1_CLOSE", "REL_SHUTTER_2_OPEN", "REL_SHUTTER_2_CLOSE", "DOME_CW", "DOME_CCW"})
        Me.Label177.Location = New System.Drawing.Point(712, 50)
        Me.Label177.Name = "Label177"
        Me.Label177.Size = New System.Drawing.Size(168, 17)
        Me.Label177.Text = "Weather out relay 2"
        Me.Def_Temp_Weather_Out_ActiveRelay2.Location = New System.Drawing.Point(884, 47)
        Me.Def_Temp_Weather_Out_ActiveRelay2.Name = "Def_Temp_Weather_Out_ActiveRelay2"
        Me.Def_Temp_Weather_Out_ActiveRelay2.Size = New System.Drawing.Size(160, 21)
        Me.Def_Temp_Weather_Out_ActiveRelay2.Items.AddRange(New Object() {"none", "SCOPE", "CCD", "LIGHT", "FAN", "REL_1", "REL_2", "REL_3", "REL_4", "REL_SHUTTER_1_OPEN", "REL_SHUTTER_1_CLOSE", "REL_SHUTTER_2_OPEN", "REL_SHUTTER_2_CLOSE", "DOME_CW", "DOME_CCW"})
        Me.Label178.Location = New System.Drawing.Point(712, 77)
        Me.Label178.Name = "Label178"
        Me.Label178.Size = New System.Drawing.Size(168, 17)
        Me.Label178.Text = "Weather out switch on if"
        Me.Def_Temp_Weather_Out_Active_If_Biger_Lower.Location = New System.Drawing.Point(884, 74)
        Me.Def_Temp_Weather_Out_Active_If_Biger_Lower.Name = "Def_Temp_Weather_Out_Active_If_Biger_Lower"
        Me.Def_Temp_Weather_Out_Active_If_Biger_Lower.Size = New System.Drawing.Size(70, 21)
        Me.Def_Temp_Weather_Out_Active_If_Biger_Lower.Items.AddRange(New Object() {"None", "Biger", "Lower"})
        Me.Label179.Location = New System.Drawing.Point(712, 104)
        Me.Label179.Name = "Label179"
        Me.Label179.Size = New System.Drawing.Size(168, 17)
        Me.Label179.Text = "Weather out threshold"
        Me.Def_Temp_Weather_Out_Treshold.Location = New System.Drawing.Point(884, 101)
        Me.Def_Temp_Weather_Out_Treshold.Name = "Def_Temp_Weather_Out_Treshold"
        Me.Def_Temp_Weather_Out_Treshold.Size = New System.Drawing.Size(50, 20)
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label180, Me.def_thermometers_name_1, Me.Label181, Me.def_thermometers_name_2, Me.Label182, _
            Me.Def_Thermometers_Delta_Temp, Me.Label183, Me.Def_Thermometers_RelayName_1, Me.Label184, _
            Me.Def_Thermometers_RelayName_2})
        Me.GroupBox10.Location = New System.Drawing.Point(6, 313)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(555, 107)
        Me.GroupBox10.Text = "Delta Temperature"
        Me.Label180.Location = New System.Drawing.Point(8, 23)
        Me.Label180.Name = "Label180"
        Me.Label180.Size = New System.Drawing.Size(122, 17)
        Me.Label180.Text = "Thermometer 1"
        Me.def_thermometers_name_1.Location = New System.Drawing.Point(134, 20)
        Me.def_thermometers_name_1.Name = "Def_Thermometers_Name_1"
        Me.def_thermometers_name_1.Size = New System.Drawing.Size(130, 21)
        Me.def_thermometers_name_1.Items.AddRange(New Object() {"Card Temp. In", "Card Temp. Out", "Card Temp. Hum.", "Temp. CloudSensor", "Weather Temp. In", "Weather Temp. Out", "Delta temp."})
        Me.Label181.Location = New System.Drawing.Point(8, 50)
        Me.Label181.Name = "Label181"
        Me.Label181.Size = New System.Drawing.Size(122, 17)
        Me.Label181.Text = "Thermometer 2"
        Me.def_thermometers_name_2.Location = New System.Drawing.Point(134, 47)
        Me.def_thermometers_name_2.Name = "Def_Thermometers_Name_2"
        Me.def_thermometers_name_2.Size = New System.Drawing.Size(130, 21)
        Me.def_thermometers_name_2.Items.AddRange(New Object() {"Card Temp. In", "Card Temp. Out", "Card Temp. Hum.", "Temp. CloudSensor", "Weather Temp. In", "Weather Temp. Out", "Delta temp."})
        Me.Label182.Location = New System.Drawing.Point(8, 77)
        Me.Label182.Name = "Label182"
        Me.Label182.Size = New System.Drawing.Size(122, 17)
        Me.Label182.Text = "Delta temperature"
        Me.Def_Thermometers_Delta_Temp.Location = New System.Drawing.Point(134, 74)
        Me.Def_Thermometers_Delta_Temp.Name = "Def_Thermometers_Delta_Temp"
        Me.Def_Thermometers_Delta_Temp.Size = New System.Drawing.Size(50, 20)
        Me.Label183.Location = New System.Drawing.Point(284, 23)
        Me.Label183.Name = "Label183"
        Me.Label183.Size = New System.Drawing.Size(95, 17)
        Me.Label183.Text = "Delta relay 1"
        Me.Def_Thermometers_RelayName_1.Location = New System.Drawing.Point(383, 20)
        Me.Def_Thermometers_RelayName_1.Name = "Def_Thermometers_RelayName_1"
        Me.Def_Thermometers_RelayName_1.Size = New System.Drawing.Size(160, 21)
        Me.Def_Thermometers_RelayName_1.Items.AddRange(New Object() {"none", "SCOPE", "CCD", "LIGHT", "FAN", "REL_1", "REL_2", "REL_3", "REL_4", "REL_SHUTTER_1_OPEN", "REL_SHUTTER_1_CLOSE", "REL_SHUTTER_2_OPEN", "REL_SHUTTER_2_CLOSE", "DOME_CW", "DOME_CCW"})
        Me.Label184.Location = New System.Drawing.Point(284, 50)
        Me.Label184.Name = "Label184"
        Me.Label184.Size = New System.Drawing.Size(95, 17)
        Me.Label184.Text = "Delta relay 2"
        Me.Def_Thermometers_RelayName_2.Location = New System.Drawing.Point(383, 47)
        Me.Def_Thermometers_RelayName_2.Name = "Def_Thermometers_RelayName_2"
        Me.Def_Thermometers_RelayName_2.Size = New System.Drawing.Size(160, 21)
        Me.Def_Thermometers_RelayName_2.Items.AddRange(New Object() {"none", "SCOPE", "CCD", "LIGHT", "FAN", "REL_1", "REL_2", "REL_3", "REL_4", "REL_SHUTTER_1_OPEN", "REL_SHUTTER_1_CLOSE", "REL_SHUTTER_2_OPEN", "REL_SHUTTER_2_CLOSE", "DOME_CW", "DOME_CCW"})
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label185, Me.Def_Temp_Offset_In, Me.Label186, Me.Def_Temp_Offset_Out, Me.Label187, _
            Me.Def_Temp_Offset_Humidity, Me.Label188, Me.Def_Temp_Offset_CloudSensor, Me.Label189, _
            Me.Def_Temp_Offset_Weather_In, Me.Label190, Me.Def_Temp_Offset_Weather_Out})
        Me.GroupBox9.Location = New System.Drawing.Point(567, 313)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(431, 107)
        Me.GroupBox9.Text = "Temperature Offsets"
        Me.Label185.Location = New System.Drawing.Point(8, 23)
        Me.Label185.Name = "Label185"
        Me.Label185.Size = New System.Drawing.Size(148, 17)
        Me.Label185.Text = "Card temp. in offset"
        Me.Def_Temp_Offset_In.Location = New System.Drawing.Point(160, 20)
        Me.Def_Temp_Offset_In.Name = "Def_Temp_Offset_In"
        Me.Def_Temp_Offset_In.Size = New System.Drawing.Size(50, 20)
        Me.Label186.Location = New System.Drawing.Point(8, 50)
        Me.Label186.Name = "Label186"
        Me.Label186.Size = New System.Drawing.Size(148, 17)
        Me.Label186.Text = "Card temp. out offset"
        Me.Def_Temp_Offset_Out.Location = New System.Drawing.Point(160, 47)
        Me.Def_Temp_Offset_Out.Name = "Def_Temp_Offset_Out"
        Me.Def_Temp_Offset_Out.Size = New System.Drawing.Size(50, 20)
        Me.Label187.Location = New System.Drawing.Point(8, 77)
        Me.Label187.Name = "Label187"
        Me.Label187.Size = New System.Drawing.Size(148, 17)
        Me.Label187.Text = "Hum. sensor offset"
        Me.Def_Temp_Offset_Humidity.Location = New System.Drawing.Point(160, 74)
        Me.Def_Temp_Offset_Humidity.Name = "Def_Temp_Offset_Humidity"
        Me.Def_Temp_Offset_Humidity.Size = New System.Drawing.Size(50, 20)
        Me.Label188.Location = New System.Drawing.Point(230, 23)
        Me.Label188.Name = "Label188"
        Me.Label188.Size = New System.Drawing.Size(135, 17)
        Me.Label188.Text = "Cloud sensor offset"
        Me.Def_Temp_Offset_CloudSensor.Location = New System.Drawing.Point(369, 20)
        Me.Def_Temp_Offset_CloudSensor.Name = "Def_Temp_Offset_CloudSensor"
        Me.Def_Temp_Offset_CloudSensor.Size = New System.Drawing.Size(50, 20)
        Me.Label189.Location = New System.Drawing.Point(230, 50)
        Me.Label189.Name = "Label189"
        Me.Label189.Size = New System.Drawing.Size(135, 17)
        Me.Label189.Text = "Weather in offset"
        Me.Def_Temp_Offset_Weather_In.Location = New System.Drawing.Point(369, 47)
        Me.Def_Temp_Offset_Weather_In.Name = "Def_Temp_Offset_Weather_In"
        Me.Def_Temp_Offset_Weather_In.Size = New System.Drawing.Size(50, 20)
        Me.Label190.Location = New System.Drawing.Point(230, 77)
        Me.Label190.Name = "Label190"
        Me.Label190.Size = New System.Drawing.Size(135, 17)
        Me.Label190.Text = "Weather out offset"
        Me.Def_Temp_Offset_Weather_Out.Location = New System.Drawing.Point(369, 74)
        Me.Def_Temp_Offset_Weather_Out.Name = "Def_Temp_Offset_Weather_Out"
        Me.Def_Temp_Offset_Weather_Out.Size = New System.Drawing.Size(50, 20)
        Me.Button_Heat_Card_2_0_Preset.Location = New System.Drawing.Point(6, 430)
        Me.Button_Heat_Card_2_0_Preset.Name = "Button_Heat_Card_2_0_Preset"
        Me.Button_Heat_Card_2_0_Preset.Size = New System.Drawing.Size(170, 26)
        Me.Button_Heat_Card_2_0_Preset.Text = "Heat Preset Card 2.0"
        Me.Button_Heat_Card_2_1_Preset.Location = New System.Drawing.Point(184, 430)
        Me.Button_Heat_Card_2_1_Preset.Name = "Button_Heat_Card_2_1_Preset"
        Me.Button_Heat_Card_2_1_Preset.Size = New System.Drawing.Size(170, 26)
        Me.Button_Heat_Card_2_1_Preset.Text = "Heat Preset Card 2.1"
        Me.Button_Heat_Disable.Location = New System.Drawing.Point(362, 430)
        Me.Button_Heat_Disable.Name = "Button_Heat_Disable"
        Me.Button_Heat_Disable.Size = New System.Drawing.Size(170, 26)
        Me.Button_Heat_Disable.Text = "Disable Heating"
        '
        'Daily
        '
        Me.Daily.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.GroupBox17, Me.GroupBox21, Me.GroupBox16, Me.GroupBox_Daily_Start, Me.GroupBox_Daily_Finish})
        Me.Daily.AutoScroll = True
        Me.Daily.Name = "Daily"
        Me.Daily.Text = "Daily"
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Def_Daily_Activate_Daily_Scripts, Me.Def_Daily_Telescope_Slew_To_Object})
        Me.GroupBox17.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(206, 80)
        Me.GroupBox17.Text = "Daily Scripts"
        Me.Def_Daily_Activate_Daily_Scripts.Location = New System.Drawing.Point(8, 20)
        Me.Def_Daily_Activate_Daily_Scripts.Name = "Def_Daily_Activate_Daily_Scripts"
        Me.Def_Daily_Activate_Daily_Scripts.Size = New System.Drawing.Size(177, 22)
        Me.Def_Daily_Activate_Daily_Scripts.Text = "Activate daily scripts"
        Me.Def_Daily_Telescope_Slew_To_Object.Location = New System.Drawing.Point(8, 47)
        Me.Def_Daily_Telescope_Slew_To_Object.Name = "Def_Daily_Telescope_Slew_To_Object"
        Me.Def_Daily_Telescope_Slew_To_Object.Size = New System.Drawing.Size(190, 22)
        Me.Def_Daily_Telescope_Slew_To_Object.Text = "Slew telescope to object"
        '
        'GroupBox21
        '
        Me.GroupBox21.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label191, Me.Def_Daily_Object_Selector, Me.Label192, Me.Planet_Rise_Label, Me.Label193, _
            Me.Planet_Set_Label, Me.Label194, Me.Planet_ALT_Label, Me.Label195, Me.Planet_AZ_Label, _
            Me.Label196, Me.Planet_RA_Label, Me.Label197, Me.Planet_DEC_Label})
        Me.GroupBox21.Location = New System.Drawing.Point(218, 6)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(338, 134)
        Me.GroupBox21.Text = "Daily Object"
        Me.Label191.Location = New System.Drawing.Point(8, 23)
        Me.Label191.Name = "Label191"
        Me.Label191.Size = New System.Drawing.Size(62, 17)
        Me.Label191.Text = "Object"
        Me.Def_Daily_Object_Selector.Location = New System.Drawing.Point(74, 20)
        Me.Def_Daily_Object_Selector.Name = "Def_Daily_Object_Selector"
        Me.Def_Daily_Object_Selector.Size = New System.Drawing.Size(80, 21)
        Me.Def_Daily_Object_Selector.Items.AddRange(New Object() {"SUN", "MOON"})
        Me.Label192.Location = New System.Drawing.Point(8, 50)
        Me.Label192.Name = "Label192"
        Me.Label192.Size = New System.Drawing.Size(62, 17)
        Me.Label192.Text = "Rise"
        Me.Planet_Rise_Label.Location = New System.Drawing.Point(74, 50)
        Me.Planet_Rise_Label.Name = "Planet_Rise_Label"
        Me.Planet_Rise_Label.Size = New System.Drawing.Size(90, 17)
        Me.Planet_Rise_Label.Text = "-"
        Me.Label193.Location = New System.Drawing.Point(8, 77)
        Me.Label193.Name = "Label193"
        Me.Label193.Size = New System.Drawing.Size(62, 17)
        Me.Label193.Text = "Set"
        Me.Planet_Set_Label.Location = New System.Drawing.Point(74, 77)
        Me.Planet_Set_Label.Name = "Planet_Set_Label"
        Me.Planet_Set_Label.Size = New System.Drawing.Size(90, 17)
        Me.Planet_Set_Label.Text = "-"
        Me.Label194.Location = New System.Drawing.Point(8, 104)
        Me.Label194.Name = "Label194"
        Me.Label194.Size = New System.Drawing.Size(62, 17)
        Me.Label194.Text = "Altitude"
        Me.Planet_ALT_Label.Location = New System.Drawing.Point(74, 104)
        Me.Planet_ALT_Label.Name = "Planet_ALT_Label"
        Me.Planet_ALT_Label.Size = New System.Drawing.Size(90, 17)
        Me.Planet_ALT_Label.Text = "-"
        Me.Label195.Location = New System.Drawing.Point(180, 23)
        Me.Label195.Name = "Label195"
        Me.Label195.Size = New System.Drawing.Size(56, 17)
        Me.Label195.Text = "Azimuth"
        Me.Planet_AZ_Label.Location = New System.Drawing.Point(240, 23)
        Me.Planet_AZ_Label.Name = "Planet_AZ_Label"
        Me.Planet_AZ_Label.Size = New System.Drawing.Size(90, 17)
        Me.Planet_AZ_Label.Text = "-"
        Me.Label196.Location = New System.Drawing.Point(180, 50)
        Me.Label196.Name = "Label196"
        Me.Label196.Size = New System.Drawing.Size(56, 17)
        Me.Label196.Text = "RA"
        Me.Planet_RA_Label.Location = New System.Drawing.Point(240, 50)
        Me.Planet_RA_Label.Name = "Planet_RA_Label"
        Me.Planet_RA_Label.Size = New System.Drawing.Size(90, 17)
        Me.Planet_RA_Label.Text = "-"
        Me.Label197.Location = New System.Drawing.Point(180, 77)
        Me.Label197.Name = "Label197"
        Me.Label197.Size = New System.Drawing.Size(56, 17)
        Me.Label197.Text = "Dec"
        Me.Planet_DEC_Label.Location = New System.Drawing.Point(240, 77)
        Me.Planet_DEC_Label.Name = "Planet_DEC_Label"
        Me.Planet_DEC_Label.Size = New System.Drawing.Size(90, 17)
        Me.Planet_DEC_Label.Text = "-"
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Def_Daily_Day_Monday, Me.Def_Daily_Day_Tuesday, Me.Def_Daily_Day_Wednesday, _
            Me.Def_Daily_Day_Thursday, Me.Def_Daily_Day_Friday, Me.Def_Daily_Day_Saturday, _
            Me.Def_Daily_Day_Sunday})
        Me.GroupBox16.Location = New System.Drawing.Point(562, 6)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(207, 134)
        Me.GroupBox16.Text = "Days Of Week"
        Me.Def_Daily_Day_Monday.Location = New System.Drawing.Point(8, 20)
        Me.Def_Daily_Day_Monday.Name = "Def_Daily_Day_Monday"
        Me.Def_Daily_Day_Monday.Size = New System.Drawing.Size(71, 22)
        Me.Def_Daily_Day_Monday.Text = "Monday"
        Me.Def_Daily_Day_Tuesday.Location = New System.Drawing.Point(8, 47)
        Me.Def_Daily_Day_Tuesday.Name = "Def_Daily_Day_Tuesday"
        Me.Def_Daily_Day_Tuesday.Size = New System.Drawing.Size(78, 22)
        Me.Def_Daily_Day_Tuesday.Text = "Tuesday"
        Me.Def_Daily_Day_Wednesday.Location = New System.Drawing.Point(8, 74)
        Me.Def_Daily_Day_Wednesday.Name = "Def_Daily_Day_Wednesday"
        Me.Def_Daily_Day_Wednesday.Size = New System.Drawing.Size(91, 22)
        Me.Def_Daily_Day_Wednesday.Text = "Wednesday"
        Me.Def_Daily_Day_Thursday.Location = New System.Drawing.Point(8, 101)
        Me.Def_Daily_Day_Thursday.Name = "Def_Daily_Day_Thursday"
        Me.Def_Daily_Day_Thursday.Size = New System.Drawing.Size(84, 22)
        Me.Def_Daily_Day_Thursday.Text = "Thursday"
        Me.Def_Daily_Day_Friday.Location = New System.Drawing.Point(115, 20)
        Me.Def_Daily_Day_Friday.Name = "Def_Daily_Day_Friday"
        Me.Def_Daily_Day_Friday.Size = New System.Drawing.Size(71, 22)
        Me.Def_Daily_Day_Friday.Text = "Friday"
        Me.Def_Daily_Day_Saturday.Location = New System.Drawing.Point(115, 47)
        Me.Def_Daily_Day_Saturday.Name = "Def_Daily_Day_Saturday"
        Me.Def_Daily_Day_Saturday.Size = New System.Drawing.Size(84, 22)
        Me.Def_Daily_Day_Saturday.Text = "Saturday"
        Me.Def_Daily_Day_Sunday.Location = New System.Drawing.Point(115, 74)
        Me.Def_Daily_Day_Sunday.Name = "Def_Daily_Day_Sunday"
        Me.Def_Daily_Day_Sunday.Size = New System.Drawing.Size(71, 22)
        Me.Def_Daily_Day_Sunday.Text = "Sunday"
        '
        'GroupBox_Daily_Start
        '
        Me.GroupBox_Daily_Start.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Def_Daily_Start_On_Time, Me.Def_Daily_Start_On_Object_Rise, _
            Me.Def_Daily_Start_Script_Was_Rised, Me.Label198, Me.Def_Daily_Start_On_Time_Offset, Me.Label199, _
            Me.Def_Daily_Start_On_Object_Rise_Offset})
        Me.GroupBox_Daily_Start.Location = New System.Drawing.Point(218, 146)
        Me.GroupBox_Daily_Start.Name = "GroupBox_Daily_Start"
        Me.GroupBox_Daily_Start.Size = New System.Drawing.Size(455, 107)
        Me.GroupBox_Daily_Start.Text = "Start Script"
        Me.Def_Daily_Start_On_Time.Location = New System.Drawing.Point(8, 20)
        Me.Def_Daily_Start_On_Time.Name = "Def_Daily_Start_On_Time"
        Me.Def_Daily_Start_On_Time.Size = New System.Drawing.Size(117, 22)
        Me.Def_Daily_Start_On_Time.Text = "Start at time"
        Me.Def_Daily_Start_On_Object_Rise.Location = New System.Drawing.Point(8, 47)
        Me.Def_Daily_Start_On_Object_Rise.Name = "Def_Daily_Start_On_Object_Rise"
        Me.Def_Daily_Start_On_Object_Rise.Size = New System.Drawing.Size(164, 22)
        Me.Def_Daily_Start_On_Object_Rise.Text = "Start at object rise"
        Me.Def_Daily_Start_Script_Was_Rised.Location = New System.Drawing.Point(8, 74)
        Me.Def_Daily_Start_Script_Was_Rised.Name = "Def_Daily_Start_Script_Was_Rised"
        Me.Def_Daily_Start_Script_Was_Rised.Size = New System.Drawing.Size(230, 22)
        Me.Def_Daily_Start_Script_Was_Rised.Text = "Start script already run today"
        Me.Label198.Location = New System.Drawing.Point(254, 23)
        Me.Label198.Name = "Label198"
        Me.Label198.Size = New System.Drawing.Size(135, 17)
        Me.Label198.Text = "Start time (HH:MM)"
        Me.Def_Daily_Start_On_Time_Offset.Location = New System.Drawing.Point(393, 20)
        Me.Def_Daily_Start_On_Time_Offset.Name = "Def_Daily_Start_On_Time_Offset"
        Me.Def_Daily_Start_On_Time_Offset.Mask = "00:00"
        Me.Def_Daily_Start_On_Time_Offset.Size = New System.Drawing.Size(50, 20)
        Me.Label199.Location = New System.Drawing.Point(254, 50)
        Me.Label199.Name = "Label199"
        Me.Label199.Size = New System.Drawing.Size(135, 17)
        Me.Label199.Text = "Rise offset (HH:MM)"
        Me.Def_Daily_Start_On_Object_Rise_Offset.Location = New System.Drawing.Point(393, 47)
        Me.Def_Daily_Start_On_Object_Rise_Offset.Name = "Def_Daily_Start_On_Object_Rise_Offset"
        Me.Def_Daily_Start_On_Object_Rise_Offset.Size = New System.Drawing.Size(50, 20)
        '
        'GroupBox_Daily_Finish
        '
        Me.GroupBox_Daily_Finish.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Def_Daily_Finish_On_Time, Me.Def_Daily_Finish_On_Object_Set, _
            Me.Def_Daily_Finish_Script_Was_Rised, Me.Label200, Me.Def_Daily_Finish_On_Time_Offset, _
            Me.Label201, Me.Def_Daily_Finish_On_Object_Set_Offset})
        Me.GroupBox_Daily_Finish.Location = New System.Drawing.Point(218, 259)
        Me.GroupBox_Daily_Finish.Name = "GroupBox_Daily_Finish"
        Me.GroupBox_Daily_Finish.Size = New System.Drawing.Size(461, 107)
        Me.GroupBox_Daily_Finish.Text = "Finish Script"
        Me.Def_Daily_Finish_On_Time.Location = New System.Drawing.Point(8, 20)
        Me.Def_Daily_Finish_On_Time.Name = "Def_Daily_Finish_On_Time"
        Me.Def_Daily_Finish_On_Time.Size = New System.Drawing.Size(124, 22)
        Me.Def_Daily_Finish_On_Time.Text = "Finish at time"
        Me.Def_Daily_Finish_On_Object_Set.Location = New System.Drawing.Point(8, 47)
        Me.Def_Daily_Finish_On_Object_Set.Name = "Def_Daily_Finish_On_Object_Set"
        Me.Def_Daily_Finish_On_Object_Set.Size = New System.Drawing.Size(164, 22)
        Me.Def_Daily_Finish_On_Object_Set.Text = "Finish at object set"
        Me.Def_Daily_Finish_Script_Was_Rised.Location = New System.Drawing.Point(8, 74)
        Me.Def_Daily_Finish_Script_Was_Rised.Name = "Def_Daily_Finish_Script_Was_Rised"
        Me.Def_Daily_Finish_Script_Was_Rised.Size = New System.Drawing.Size(236, 22)
        Me.Def_Daily_Finish_Script_Was_Rised.Text = "Finish script already run today"
        Me.Label200.Location = New System.Drawing.Point(260, 23)
        Me.Label200.Name = "Label200"
        Me.Label200.Size = New System.Drawing.Size(135, 17)
        Me.Label200.Text = "Finish time (HH:MM)"
        Me.Def_Daily_Finish_On_Time_Offset.Location = New System.Drawing.Point(399, 20)
        Me.Def_Daily_Finish_On_Time_Offset.Name = "Def_Daily_Finish_On_Time_Offset"
        Me.Def_Daily_Finish_On_Time_Offset.Mask = "00:00"
        Me.Def_Daily_Finish_On_Time_Offset.Size = New System.Drawing.Size(50, 20)
        Me.Label201.Location = New System.Drawing.Point(260, 50)
        Me.Label201.Name = "Label201"
        Me.Label201.Size = New System.Drawing.Size(135, 17)
        Me.Label201.Text = "Set offset (HH:MM)"
        Me.Def_Daily_Finish_On_Object_Set_Offset.Location = New System.Drawing.Point(399, 47)
        Me.Def_Daily_Finish_On_Object_Set_Offset.Name = "Def_Daily_Finish_On_Object_Set_Offset"
        Me.Def_Daily_Finish_On_Object_Set_Offset.Size = New System.Drawing.Size(50, 20)
        '
        'Program
        '
        Me.Program.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.GroupBox_LogFiles, Me.GroupBox_ASCOMLogFiles, Me.GroupBox_AscomBox, Me.GroupBox4, _
            Me.GroupBox12, Me.GroupBox_Program, Me.GroupBox18})
        Me.Program.AutoScroll = True
        Me.Program.Name = "Program"
        Me.Program.Text = "Program"
        '
        'GroupBox_LogFiles
        '
        Me.GroupBox_LogFiles.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Def_Log_Enable, Me.Label202, Me.Def_Log_FileName, Me.Button_Select_Log_FileName, _
            Me.Button_ViewLog, Me.Label203, Me.Def_Log_Max_File_Size})
        Me.GroupBox_LogFiles.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox_LogFiles.Name = "GroupBox_LogFiles"
        Me.GroupBox_LogFiles.Size = New System.Drawing.Size(527, 107)
        Me.GroupBox_LogFiles.Text = "Log File"
        Me.Def_Log_Enable.Location = New System.Drawing.Point(8, 20)
        Me.Def_Log_Enable.Name = "Def_Log_Enable"
        Me.Def_Log_Enable.Size = New System.Drawing.Size(98, 22)
        Me.Def_Log_Enable.Text = "Enable log"
        Me.Label202.Location = New System.Drawing.Point(8, 50)
        Me.Label202.Name = "Label202"
        Me.Label202.Size = New System.Drawing.Size(155, 17)
        Me.Label202.Text = "Log file"
        Me.Def_Log_FileName.Location = New System.Drawing.Point(167, 47)
        Me.Def_Log_FileName.Name = "Def_Log_FileName"
        Me.Def_Log_FileName.Size = New System.Drawing.Size(260, 20)
        Me.Button_Select_Log_FileName.Location = New System.Drawing.Point(431, 46)
        Me.Button_Select_Log_FileName.Name = "Button_Select_Log_FileName"
        Me.Button_Select_Log_FileName.Size = New System.Drawing.Size(30, 23)
        Me.Button_Select_Log_FileName.Text = "..."
        Me.Button_ViewLog.Location = New System.Drawing.Point(465, 46)
        Me.Button_ViewLog.Name = "Button_ViewLog"
        Me.Button_ViewLog.Size = New System.Drawing.Size(50, 23)
        Me.Button_ViewLog.Text = "View"
        Me.Label203.Location = New System.Drawing.Point(8, 77)
        Me.Label203.Name = "Label203"
        Me.Label203.Size = New System.Drawing.Size(155, 17)
        Me.Label203.Text = "Max log file size (KB)"
        Me.Def_Log_Max_File_Size.Location = New System.Drawing.Point(167, 74)
        Me.Def_Log_Max_File_Size.Name = "Def_Log_Max_File_Size"
        Me.Def_Log_Max_File_Size.Size = New System.Drawing.Size(70, 20)
        '
        'GroupBox_ASCOMLogFiles
        '
        Me.GroupBox_ASCOMLogFiles.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label204, Me.Def_Log_FileName_ASCOM, Me.Button_Select_Log_FileName_ASCOM, _
            Me.Button_ViewLog_ASCOM})
        Me.GroupBox_ASCOMLogFiles.Location = New System.Drawing.Point(539, 6)
        Me.GroupBox_ASCOMLogFiles.Name = "GroupBox_ASCOMLogFiles"
        Me.GroupBox_ASCOMLogFiles.Size = New System.Drawing.Size(474, 53)
        Me.GroupBox_ASCOMLogFiles.Text = "ASCOM Log File"
        Me.Label204.Location = New System.Drawing.Point(8, 23)
        Me.Label204.Name = "Label204"
        Me.Label204.Size = New System.Drawing.Size(102, 17)
        Me.Label204.Text = "ASCOM log file"
        Me.Def_Log_FileName_ASCOM.Location = New System.Drawing.Point(114, 20)
        Me.Def_Log_FileName_ASCOM.Name = "Def_Log_FileName_ASCOM"
        Me.Def_Log_FileName_ASCOM.Size = New System.Drawing.Size(260, 20)
        Me.Button_Select_Log_FileName_ASCOM.Location = New System.Drawing.Point(378, 19)
        Me.Button_Select_Log_FileName_ASCOM.Name = "Button_Select_Log_FileName_ASCOM"
        Me.Button_Select_Log_FileName_ASCOM.Size = New System.Drawing.Size(30, 23)
        Me.Button_Select_Log_FileName_ASCOM.Text = "..."
        Me.Button_ViewLog_ASCOM.Location = New System.Drawing.Point(412, 19)
        Me.Button_ViewLog_ASCOM.Name = "Button_ViewLog_ASCOM"
        Me.Button_ViewLog_ASCOM.Size = New System.Drawing.Size(50, 23)
        Me.Button_ViewLog_ASCOM.Text = "View"
        '
        'GroupBox_AscomBox
        '
        Me.GroupBox_AscomBox.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Def_ASCOM_Disable_SlewTo_ALt, Me.Def_ASCOM_Disable_SlewTo_Azimuth, _
            Me.Def_ASCOM_Use_Async_SlewToAzimuth, Me.Def_ASCOM_Use_Async_ScopeSync})
        Me.GroupBox_AscomBox.Location = New System.Drawing.Point(539, 65)
        Me.GroupBox_AscomBox.Name = "GroupBox_AscomBox"
        Me.GroupBox_AscomBox.Size = New System.Drawing.Size(219, 134)
        Me.GroupBox_AscomBox.Text = "ASCOM"
        Me.Def_ASCOM_Disable_SlewTo_ALt.Location = New System.Drawing.Point(8, 20)
        Me.Def_ASCOM_Disable_SlewTo_ALt.Name = "Def_ASCOM_Disable_SlewTo_ALt"
        Me.Def_ASCOM_Disable_SlewTo_ALt.Size = New System.Drawing.Size(177, 22)
        Me.Def_ASCOM_Disable_SlewTo_ALt.Text = "Disable SlewToAltitude"
        Me.Def_ASCOM_Disable_SlewTo_Azimuth.Location = New System.Drawing.Point(8, 47)
        Me.Def_ASCOM_Disable_SlewTo_Azimuth.Name = "Def_ASCOM_Disable_SlewTo_Azimuth"
        Me.Def_ASCOM_Disable_SlewTo_Azimuth.Size = New System.Drawing.Size(170, 22)
        Me.Def_ASCOM_Disable_SlewTo_Azimuth.Text = "Disable SlewToAzimuth"
        Me.Def_ASCOM_Use_Async_SlewToAzimuth.Location = New System.Drawing.Point(8, 74)
        Me.Def_ASCOM_Use_Async_SlewToAzimuth.Name = "Def_ASCOM_Use_Async_SlewToAzimuth"
        Me.Def_ASCOM_Use_Async_SlewToAzimuth.Size = New System.Drawing.Size(203, 22)
        Me.Def_ASCOM_Use_Async_SlewToAzimuth.Text = "Asynchronous SlewToAzimuth"
        Me.Def_ASCOM_Use_Async_ScopeSync.Location = New System.Drawing.Point(8, 101)
        Me.Def_ASCOM_Use_Async_ScopeSync.Name = "Def_ASCOM_Use_Async_ScopeSync"
        Me.Def_ASCOM_Use_Async_ScopeSync.Size = New System.Drawing.Size(183, 22)
        Me.Def_ASCOM_Use_Async_ScopeSync.Text = "Asynchronous scope sync"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label205, Me.Def_Script_Directory})
        Me.GroupBox4.Location = New System.Drawing.Point(6, 119)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(399, 53)
        Me.GroupBox4.Text = "Scripts"
        Me.Label205.Location = New System.Drawing.Point(8, 23)
        Me.Label205.Name = "Label205"
        Me.Label205.Size = New System.Drawing.Size(115, 17)
        Me.Label205.Text = "Script directory"
        Me.Def_Script_Directory.Location = New System.Drawing.Point(127, 20)
        Me.Def_Script_Directory.Name = "Def_Script_Directory"
        Me.Def_Script_Directory.Size = New System.Drawing.Size(260, 20)
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label206, Me.Def_Load_Save_Config_ToFile, Me.Button_Select_FileName_For_Save_Load_Config, _
            Me.Button_Save_Config_To_File, Me.Button_Load_Config_From_File})
        Me.GroupBox12.Location = New System.Drawing.Point(6, 178)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(400, 111)
        Me.GroupBox12.Text = "Config File"
        Me.Label206.Location = New System.Drawing.Point(8, 23)
        Me.Label206.Name = "Label206"
        Me.Label206.Size = New System.Drawing.Size(82, 17)
        Me.Label206.Text = "Config file"
        Me.Def_Load_Save_Config_ToFile.Location = New System.Drawing.Point(94, 20)
        Me.Def_Load_Save_Config_ToFile.Name = "Def_Load_Save_Config_ToFile"
        Me.Def_Load_Save_Config_ToFile.Size = New System.Drawing.Size(260, 20)
        Me.Button_Select_FileName_For_Save_Load_Config.Location = New System.Drawing.Point(358, 19)
        Me.Button_Select_FileName_For_Save_Load_Config.Name = "Button_Select_FileName_For_Save_Load_Config"
        Me.Button_Select_FileName_For_Save_Load_Config.Size = New System.Drawing.Size(30, 23)
        Me.Button_Select_FileName_For_Save_Load_Config.Text = "..."
        Me.Button_Save_Config_To_File.Location = New System.Drawing.Point(8, 47)
        Me.Button_Save_Config_To_File.Name = "Button_Save_Config_To_File"
        Me.Button_Save_Config_To_File.Size = New System.Drawing.Size(170, 24)
        Me.Button_Save_Config_To_File.Text = "Save Config To File"
        Me.Button_Load_Config_From_File.Location = New System.Drawing.Point(8, 76)
        Me.Button_Load_Config_From_File.Name = "Button_Load_Config_From_File"
        Me.Button_Load_Config_From_File.Size = New System.Drawing.Size(170, 24)
        Me.Button_Load_Config_From_File.Text = "Load Config From File"
        '
        'GroupBox_Program
        '
        Me.GroupBox_Program.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label207, Me.Def_Max_Graph_List_Count, Me.Def_Driver_First_Run})
        Me.GroupBox_Program.Location = New System.Drawing.Point(764, 65)
        Me.GroupBox_Program.Name = "GroupBox_Program"
        Me.GroupBox_Program.Size = New System.Drawing.Size(232, 80)
        Me.GroupBox_Program.Text = "Program"
        Me.Label207.Location = New System.Drawing.Point(8, 23)
        Me.Label207.Name = "Label207"
        Me.Label207.Size = New System.Drawing.Size(115, 17)
        Me.Label207.Text = "Max graph points"
        Me.Def_Max_Graph_List_Count.Location = New System.Drawing.Point(127, 20)
        Me.Def_Max_Graph_List_Count.Name = "Def_Max_Graph_List_Count"
        Me.Def_Max_Graph_List_Count.Size = New System.Drawing.Size(70, 20)
        Me.Def_Driver_First_Run.Location = New System.Drawing.Point(8, 47)
        Me.Def_Driver_First_Run.Name = "Def_Driver_First_Run"
        Me.Def_Driver_First_Run.Size = New System.Drawing.Size(216, 22)
        Me.Def_Driver_First_Run.Text = "First run (show Quick Setup)"
        '
        'GroupBox18
        '
        Me.GroupBox18.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label208, Me.Def_FormSizeState, Me.Def_FormTopMostState})
        Me.GroupBox18.Location = New System.Drawing.Point(764, 151)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(229, 80)
        Me.GroupBox18.Text = "Main Window"
        Me.Label208.Location = New System.Drawing.Point(8, 23)
        Me.Label208.Name = "Label208"
        Me.Label208.Size = New System.Drawing.Size(155, 17)
        Me.Label208.Text = "Main window size state"
        Me.Def_FormSizeState.Location = New System.Drawing.Point(167, 20)
        Me.Def_FormSizeState.Name = "Def_FormSizeState"
        Me.Def_FormSizeState.Size = New System.Drawing.Size(50, 20)
        Me.Def_FormTopMostState.Location = New System.Drawing.Point(8, 47)
        Me.Def_FormTopMostState.Name = "Def_FormTopMostState"
        Me.Def_FormTopMostState.Size = New System.Drawing.Size(197, 22)
        Me.Def_FormTopMostState.Text = "Main window always on top"
        '
        'WWW
        '
        Me.WWW.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.GroupBox13, Me.GroupBox11})
        Me.WWW.AutoScroll = True
        Me.WWW.Name = "WWW"
        Me.WWW.Text = "WWW"
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Label_Def_Ftp_Server_Address, Me.Def_Ftp_Server_Address, Me.Label209, _
            Me.Def_Ftp_Server_UserName, Me.Label210, Me.Def_Ftp_Server_Password, _
            Me.Def_Ftp_Server_Enable_Current_Dome_Status, Me.Label211, _
            Me.Def_Ftp_Server_Loop_Current_Dome_Status, Me.Label212, _
            Me.Def_Ftp_Server_Current_Dome_Status_FileName, Me.Def_Ftp_Server_Enable_Command_Proccesor, _
            Me.Label213, Me.Def_Ftp_Server_Loop_Command_Proccesor, Me.Label215, _
            Me.Def_Ftp_Server_Command_FileName, Me.Def_Ftp_Server_Enable_MaximDL_Photo_Export, Me.Label216, _
            Me.Def_Ftp_Server_Loop_MaximDL_Photo_Export, Me.Label217, _
            Me.Def_Ftp_Server_MaximDL_Photo_FileName, Me.Def_Ftp_Server_Enable_Html_Export, Me.Label218, _
            Me.Def_Ftp_Server_Loop_Html_Export, Me.Label219, Me.Def_Ftp_Server_HTML_Template_FileName})
        Me.GroupBox13.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(877, 269)
        Me.GroupBox13.Text = "FTP Server"
        Me.Label_Def_Ftp_Server_Address.Location = New System.Drawing.Point(8, 23)
        Me.Label_Def_Ftp_Server_Address.Name = "Label_Def_Ftp_Server_Address"
        Me.Label_Def_Ftp_Server_Address.Size = New System.Drawing.Size(194, 17)
        Me.Label_Def_Ftp_Server_Address.Text = "FTP server address"
        Me.Def_Ftp_Server_Address.Location = New System.Drawing.Point(206, 20)
        Me.Def_Ftp_Server_Address.Name = "Def_Ftp_Server_Address"
        Me.Def_Ftp_Server_Address.Size = New System.Drawing.Size(200, 20)
        Me.Label209.Location = New System.Drawing.Point(8, 50)
        Me.Label209.Name = "Label209"
        Me.Label209.Size = New System.Drawing.Size(194, 17)
        Me.Label209.Text = "User name"
        Me.Def_Ftp_Server_UserName.Location = New System.Drawing.Point(206, 47)
        Me.Def_Ftp_Server_UserName.Name = "Def_Ftp_Server_UserName"
        Me.Def_Ftp_Server_UserName.Size = New System.Drawing.Size(140, 20)
        Me.Label210.Location = New System.Drawing.Point(8, 77)
        Me.Label210.Name = "Label210"
        Me.Label210.Size = New System.Drawing.Size(194, 17)
        Me.Label210.Text = "Password"
        Me.Def_Ftp_Server_Password.Location = New System.Drawing.Point(206, 74)
        Me.Def_Ftp_Server_Password.Name = "Def_Ftp_Server_Password"
        Me.Def_Ftp_Server_Password.Size = New System.Drawing.Size(140, 20)
        Me.Def_Ftp_Server_Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Def_Ftp_Server_Enable_Current_Dome_Status.Location = New System.Drawing.Point(8, 101)
        Me.Def_Ftp_Server_Enable_Current_Dome_Status.Name = "Def_Ftp_Server_Enable_Current_Dome_Status"
        Me.Def_Ftp_Server_Enable_Current_Dome_Status.Size = New System.Drawing.Size(203, 22)
        Me.Def_Ftp_Server_Enable_Current_Dome_Status.Text = "Upload current dome status"
        Me.Label211.Location = New System.Drawing.Point(8, 131)
        Me.Label211.Name = "Label211"
        Me.Label211.Size = New System.Drawing.Size(194, 17)
        Me.Label211.Text = "Dome status upload every (s)"
        Me.Def_Ftp_Server_Loop_Current_Dome_Status.Location = New System.Drawing.Point(206, 128)
        Me.Def_Ftp_Server_Loop_Current_Dome_Status.Name = "Def_Ftp_Server_Loop_Current_Dome_Status"
        Me.Def_Ftp_Server_Loop_Current_Dome_Status.Size = New System.Drawing.Size(70, 20)
        Me.Label212.Location = New System.Drawing.Point(8, 158)
        Me.Label212.Name = "Label212"
        Me.Label212.Size = New System.Drawing.Size(194, 17)
        Me.Label212.Text = "Dome status file"
        Me.Def_Ftp_Server_Current_Dome_Status_FileName.Location = New System.Drawing.Point(206, 155)
        Me.Def_Ftp_Server_Current_Dome_Status_FileName.Name = "Def_Ftp_Server_Current_Dome_Status_FileName"
        Me.Def_Ftp_Server_Current_Dome_Status_FileName.Size = New System.Drawing.Size(240, 20)
        Me.Def_Ftp_Server_Enable_Command_Proccesor.Location = New System.Drawing.Point(8, 182)
        Me.Def_Ftp_Server_Enable_Command_Proccesor.Name = "Def_Ftp_Server_Enable_Command_Proccesor"
        Me.Def_Ftp_Server_Enable_Command_Proccesor.Size = New System.Drawing.Size(177, 22)
        Me.Def_Ftp_Server_Enable_Command_Proccesor.Text = "Read commands from FTP"
        Me.Label213.Location = New System.Drawing.Point(8, 212)
        Me.Label213.Name = "Label213"
        Me.Label213.Size = New System.Drawing.Size(194, 17)
        Me.Label213.Text = "Command read every (s)"
        Me.Def_Ftp_Server_Loop_Command_Proccesor.Location = New System.Drawing.Point(206, 209)
        Me.Def_Ftp_Server_Loop_Command_Proccesor.Name = "Def_Ftp_Server_Loop_Command_Proccesor"
        Me.Def_Ftp_Server_Loop_Command_Proccesor.Size = New System.Drawing.Size(70, 20)
        Me.Label215.Location = New System.Drawing.Point(8, 239)
        Me.Label215.Name = "Label215"
        Me.Label215.Size = New System.Drawing.Size(194, 17)
        Me.Label215.Text = "Command file"
        Me.Def_Ftp_Server_Command_FileName.Location = New System.Drawing.Point(206, 236)
        Me.Def_Ftp_Server_Command_FileName.Name = "Def_Ftp_Server_Command_FileName"
        Me.Def_Ftp_Server_Command_FileName.Size = New System.Drawing.Size(240, 20)
        Me.Def_Ftp_Server_Enable_MaximDL_Photo_Export.Location = New System.Drawing.Point(466, 20)
        Me.Def_Ftp_Server_Enable_MaximDL_Photo_Export.Name = "Def_Ftp_Server_Enable_MaximDL_Photo_Export"
        Me.Def_Ftp_Server_Enable_MaximDL_Photo_Export.Size = New System.Drawing.Size(170, 22)
        Me.Def_Ftp_Server_Enable_MaximDL_Photo_Export.Text = "Upload MaxIm DL photo"
        Me.Label216.Location = New System.Drawing.Point(466, 50)
        Me.Label216.Name = "Label216"
        Me.Label216.Size = New System.Drawing.Size(155, 17)
        Me.Label216.Text = "Photo upload every (s)"
        Me.Def_Ftp_Server_Loop_MaximDL_Photo_Export.Location = New System.Drawing.Point(625, 47)
        Me.Def_Ftp_Server_Loop_MaximDL_Photo_Export.Name = "Def_Ftp_Server_Loop_MaximDL_Photo_Export"
        Me.Def_Ftp_Server_Loop_MaximDL_Photo_Export.Size = New System.Drawing.Size(70, 20)
        Me.Label217.Location = New System.Drawing.Point(466, 77)
        Me.Label217.Name = "Label217"
        Me.Label217.Size = New System.Drawing.Size(155, 17)
        Me.Label217.Text = "Photo file"
        Me.Def_Ftp_Server_MaximDL_Photo_FileName.Location = New System.Drawing.Point(625, 74)
        Me.Def_Ftp_Server_MaximDL_Photo_FileName.Name = "Def_Ftp_Server_MaximDL_Photo_FileName"
        Me.Def_Ftp_Server_MaximDL_Photo_FileName.Size = New System.Drawing.Size(240, 20)
        Me.Def_Ftp_Server_Enable_Html_Export.Location = New System.Drawing.Point(466, 101)
        Me.Def_Ftp_Server_Enable_Html_Export.Name = "Def_Ftp_Server_Enable_Html_Export"
        Me.Def_Ftp_Server_Enable_Html_Export.Size = New System.Drawing.Size(137, 22)
        Me.Def_Ftp_Server_Enable_Html_Export.Text = "Upload HTML page"
        Me.Label218.Location = New System.Drawing.Point(466, 131)
        Me.Label218.Name = "Label218"
        Me.Label218.Size = New System.Drawing.Size(155, 17)
        Me.Label218.Text = "HTML upload every (s)"
        Me.Def_Ftp_Server_Loop_Html_Export.Location = New System.Drawing.Point(625, 128)
        Me.Def_Ftp_Server_Loop_Html_Export.Name = "Def_Ftp_Server_Loop_Html_Export"
        Me.Def_Ftp_Server_Loop_Html_Export.Size = New System.Drawing.Size(70, 20)
        Me.Label219.Location = New System.Drawing.Point(466, 158)
        Me.Label219.Name = "Label219"
        Me.Label219.Size = New System.Drawing.Size(155, 17)
        Me.Label219.Text = "HTML template file"
        Me.Def_Ftp_Server_HTML_Template_FileName.Location = New System.Drawing.Point(625, 155)
        Me.Def_Ftp_Server_HTML_Template_FileName.Name = "Def_Ftp_Server_HTML_Template_FileName"
        Me.Def_Ftp_Server_HTML_Template_FileName.Size = New System.Drawing.Size(240, 20)
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.Def_Ftp_Server_HTML_Export_Dome_State, Me.Def_Ftp_Server_HTML_Export_Telescope_State, _
            Me.Def_Ftp_Server_HTML_Export_MaximDL_Camera_State, _
            Me.Def_Ftp_Server_HTML_Export_InternalSensors, Me.Def_Ftp_Server_HTML_Export_WeatherData, _
            Me.Def_Ftp_Server_HTML_Export_CloudSensorData, Me.Def_Ftp_Server_HTML_Export_SkyCondition_JPG, _
            Me.Def_Ftp_Server_HTML_Export_DomeRadar_JPG, Me.Def_Ftp_Server_HTML_Export_DomeState_JPG})
        Me.GroupBox11.Location = New System.Drawing.Point(6, 281)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(359, 161)
        Me.GroupBox11.Text = "HTML Page Content"
        Me.Def_Ftp_Server_HTML_Export_Dome_State.Location = New System.Drawing.Point(8, 20)
        Me.Def_Ftp_Server_HTML_Export_Dome_State.Name = "Def_Ftp_Server_HTML_Export_Dome_State"
        Me.Def_Ftp_Server_HTML_Export_Dome_State.Size = New System.Drawing.Size(98, 22)
        Me.Def_Ftp_Server_HTML_Export_Dome_State.Text = "Dome state"
        Me.Def_Ftp_Server_HTML_Export_Telescope_State.Location = New System.Drawing.Point(8, 47)
        Me.Def_Ftp_Server_HTML_Export_Telescope_State.Name = "Def_Ftp_Server_HTML_Export_Telescope_State"
        Me.Def_Ftp_Server_HTML_Export_Telescope_State.Size = New System.Drawing.Size(131, 22)
        Me.Def_Ftp_Server_HTML_Export_Telescope_State.Text = "Telescope state"
        Me.Def_Ftp_Server_HTML_Export_MaximDL_Camera_State.Location = New System.Drawing.Point(8, 74)
        Me.Def_Ftp_Server_HTML_Export_MaximDL_Camera_State.Name = "Def_Ftp_Server_HTML_Export_MaximDL_Camera_State"
        Me.Def_Ftp_Server_HTML_Export_MaximDL_Camera_State.Size = New System.Drawing.Size(170, 22)
        Me.Def_Ftp_Server_HTML_Export_MaximDL_Camera_State.Text = "MaxIm DL camera state"
        Me.Def_Ftp_Server_HTML_Export_InternalSensors.Location = New System.Drawing.Point(8, 101)
        Me.Def_Ftp_Server_HTML_Export_InternalSensors.Name = "Def_Ftp_Server_HTML_Export_InternalSensors"
        Me.Def_Ftp_Server_HTML_Export_InternalSensors.Size = New System.Drawing.Size(137, 22)
        Me.Def_Ftp_Server_HTML_Export_InternalSensors.Text = "Internal sensors"
        Me.Def_Ftp_Server_HTML_Export_WeatherData.Location = New System.Drawing.Point(8, 128)
        Me.Def_Ftp_Server_HTML_Export_WeatherData.Name = "Def_Ftp_Server_HTML_Export_WeatherData"
        Me.Def_Ftp_Server_HTML_Export_WeatherData.Size = New System.Drawing.Size(111, 22)
        Me.Def_Ftp_Server_HTML_Export_WeatherData.Text = "Weather data"
        Me.Def_Ftp_Server_HTML_Export_CloudSensorData.Location = New System.Drawing.Point(194, 20)
        Me.Def_Ftp_Server_HTML_Export_CloudSensorData.Name = "Def_Ftp_Server_HTML_Export_CloudSensorData"
        Me.Def_Ftp_Server_HTML_Export_CloudSensorData.Size = New System.Drawing.Size(144, 22)
        Me.Def_Ftp_Server_HTML_Export_CloudSensorData.Text = "Cloud sensor data"
        Me.Def_Ftp_Server_HTML_Export_SkyCondition_JPG.Location = New System.Drawing.Point(194, 47)
        Me.Def_Ftp_Server_HTML_Export_SkyCondition_JPG.Name = "Def_Ftp_Server_HTML_Export_SkyCondition_JPG"
        Me.Def_Ftp_Server_HTML_Export_SkyCondition_JPG.Size = New System.Drawing.Size(157, 22)
        Me.Def_Ftp_Server_HTML_Export_SkyCondition_JPG.Text = "Sky condition image"
        Me.Def_Ftp_Server_HTML_Export_DomeRadar_JPG.Location = New System.Drawing.Point(194, 74)
        Me.Def_Ftp_Server_HTML_Export_DomeRadar_JPG.Name = "Def_Ftp_Server_HTML_Export_DomeRadar_JPG"
        Me.Def_Ftp_Server_HTML_Export_DomeRadar_JPG.Size = New System.Drawing.Size(137, 22)
        Me.Def_Ftp_Server_HTML_Export_DomeRadar_JPG.Text = "Dome radar image"
        Me.Def_Ftp_Server_HTML_Export_DomeState_JPG.Location = New System.Drawing.Point(194, 101)
        Me.Def_Ftp_Server_HTML_Export_DomeState_JPG.Name = "Def_Ftp_Server_HTML_Export_DomeState_JPG"
        Me.Def_Ftp_Server_HTML_Export_DomeState_JPG.Size = New System.Drawing.Size(137, 22)
        Me.Def_Ftp_Server_HTML_Export_DomeState_JPG.Text = "Dome state image"
        '
        'Config
        '
        Me.ButtonSaveSettings.Location = New System.Drawing.Point(8, 756)
        Me.ButtonSaveSettings.Name = "ButtonSaveSettings"
        Me.ButtonSaveSettings.Size = New System.Drawing.Size(130, 26)
        Me.ButtonSaveSettings.Text = "Save Settings"
        Me.Button_RestoreDefault.Location = New System.Drawing.Point(146, 756)
        Me.Button_RestoreDefault.Name = "Button_RestoreDefault"
        Me.Button_RestoreDefault.Size = New System.Drawing.Size(130, 26)
        Me.Button_RestoreDefault.Text = "Restore Defaults"
        Me.Button_About.Location = New System.Drawing.Point(284, 756)
        Me.Button_About.Name = "Button_About"
        Me.Button_About.Size = New System.Drawing.Size(130, 26)
        Me.Button_About.Text = "About"
        Me.Button_Exit.Location = New System.Drawing.Point(982, 756)
        Me.Button_Exit.Name = "Button_Exit"
        Me.Button_Exit.Size = New System.Drawing.Size(130, 26)
        Me.Button_Exit.Text = "Exit"
        Me.Controls.AddRange(New System.Windows.Forms.Control() {
            Me.ConfigTabs, Me.ButtonSaveSettings, Me.Button_RestoreDefault, Me.Button_About, Me.Button_Exit})
        Me.ClientSize = New System.Drawing.Size(1120, 790)
        Me.Name = "Config"
        Me.Text = "Dome Driver Setup"
        Me.ConfigTabs.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

End Class
