Partial Class MiveViaMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button_Shuter_1_On As System.Windows.Forms.Button
    Friend WithEvents ButtonCW As System.Windows.Forms.Button
    Friend WithEvents ButtonCCW As System.Windows.Forms.Button
    Friend WithEvents ButtonPark As System.Windows.Forms.Button
    Friend WithEvents ButtonSyncScope As System.Windows.Forms.Button
    Friend WithEvents ButtonHome As System.Windows.Forms.Button
    Friend WithEvents Button_Shuter_1_Off As System.Windows.Forms.Button
    Friend WithEvents TelescopeAlt As System.Windows.Forms.Label
    Friend WithEvents LabelCurrentDomePosition As System.Windows.Forms.Label
    Friend WithEvents ButtonGoTo As System.Windows.Forms.Button
    Friend WithEvents DomeMoveDirection As System.Windows.Forms.Label
    Friend WithEvents button_Config As System.Windows.Forms.Button
    Friend WithEvents Sensor5_Label As System.Windows.Forms.Label
    Friend WithEvents Sensor4_Label As System.Windows.Forms.Label
    Friend WithEvents Sensor3_Label As System.Windows.Forms.Label
    Friend WithEvents Sensor1_Label As System.Windows.Forms.Label
    Friend WithEvents Sensor5 As System.Windows.Forms.CheckBox
    Friend WithEvents Sensor4 As System.Windows.Forms.CheckBox
    Friend WithEvents Sensor3 As System.Windows.Forms.CheckBox
    Friend WithEvents Sensor1 As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonSkyTrack As System.Windows.Forms.Button
    Friend WithEvents DomeActionLabel As System.Windows.Forms.Label
    Friend WithEvents Label_Shutter_1_State_Txt As System.Windows.Forms.Label
    Friend WithEvents Button_Shuter_1_Stop As System.Windows.Forms.Button
    Friend WithEvents LabelDomeGoToPosition As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ButtonExit As System.Windows.Forms.Button
    Friend WithEvents ButtonDomeStop As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox_Telescope_Position As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonOnOff_All As System.Windows.Forms.Button
    Friend WithEvents PictureBox_DomeImage As System.Windows.Forms.PictureBox
    Friend WithEvents TelescopeDec As System.Windows.Forms.Label
    Friend WithEvents TelescopeRa As System.Windows.Forms.Label
    Friend WithEvents TelescopeAz As System.Windows.Forms.Label
    Friend WithEvents ButtonMinMaxInterface As System.Windows.Forms.Button
    Friend WithEvents DomeModeLabelSmallSize As System.Windows.Forms.Label
    Friend WithEvents ButtonTopMost As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ButtonTelescopePark As System.Windows.Forms.Button
    Friend WithEvents ButtonTelescopeHome As System.Windows.Forms.Button
    Friend WithEvents ButtonTelescopeConnect As System.Windows.Forms.Button
    Friend WithEvents Telescope_Status As System.Windows.Forms.Label
    Friend WithEvents Ico_Fan As System.Windows.Forms.PictureBox
    Friend WithEvents Ico_Telescope As System.Windows.Forms.PictureBox
    Friend WithEvents Ico_CCD As System.Windows.Forms.PictureBox
    Friend WithEvents Ico_Light As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonDerotate As System.Windows.Forms.Button
    Friend WithEvents PictureBox_Radar As System.Windows.Forms.PictureBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage_Main As System.Windows.Forms.TabPage
    Friend WithEvents TabPage_Sensors As System.Windows.Forms.TabPage
    Friend WithEvents TabPage_Weather As System.Windows.Forms.TabPage

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New ToolTip(Me.components)
        Me.MenuStrip1 = New MenuStrip()
        Me.FileToolStripMenuItem = New ToolStripMenuItem()
        Me.DomeToolStripMenuItem = New ToolStripMenuItem()
        Me.ShutterToolStripMenuItem = New ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New ToolStripMenuItem()
        Me.ConfigToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator1 = New ToolStripSeparator()
        Me.ToolStripMenuOnOffAll = New ToolStripMenuItem()
        Me.ToolStripSeparator6 = New ToolStripSeparator()
        Me.ExitToolStripMenuItem = New ToolStripMenuItem()
        Me.GoToToolStripMenuItem = New ToolStripMenuItem()
        Me.HomeToolStripMenuItem = New ToolStripMenuItem()
        Me.ParkToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator4 = New ToolStripSeparator()
        Me.CCWToolStripMenuItem = New ToolStripMenuItem()
        Me.CWToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator3 = New ToolStripSeparator()
        Me.DomeStopToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator7 = New ToolStripSeparator()
        Me.SyncWithScopeToolStripMenuItem = New ToolStripMenuItem()
        Me.ShutterOnToolStripMenuItem = New ToolStripMenuItem()
        Me.ShutterOffToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator5 = New ToolStripSeparator()
        Me.ShutterStopToolStripMenuItem = New ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator2 = New ToolStripSeparator()
        Me.MiveViaToolStripMenuItem = New ToolStripMenuItem()
        Me.ASCOMToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator8 = New ToolStripSeparator()
        Me.ToolStripMenuItem_Setup = New ToolStripMenuItem()
        Me.VersionHistoryToolStripMenuItem = New ToolStripMenuItem()
        Me.StatusStrip = New StatusStrip()
        Me.S_Label_Dome_Command_Progress = New ToolStripStatusLabel()
        Me.S_Label_Dome_Status_progress = New ToolStripStatusLabel()
        Me.S_Label_Dome_Counter_Az = New ToolStripStatusLabel()
        Me.S_Label_Dome_Counter_Rotate = New ToolStripStatusLabel()
        Me.S_Label_Scope_Status = New ToolStripStatusLabel()
        Me.S_Label_FTP_Status = New ToolStripStatusLabel()
        Me.S_Label_Error = New ToolStripStatusLabel()
        Me.BackGround_Dome_Command = New System.ComponentModel.BackgroundWorker()
        Me.BackGround_Dome_State = New System.ComponentModel.BackgroundWorker()
        Me.BackGround_Telescope_State = New System.ComponentModel.BackgroundWorker()
        Me.BackGround_Ftp = New System.ComponentModel.BackgroundWorker()
        Me.DomeModeLabelSmallSize = New Label()
        Me.Label7 = New Label()
        Me.LabelCurrentDomePosition = New Label()
        Me.ButtonTopMost = New Button()
        Me.ButtonMinMaxInterface = New Button()
        Me.Label2 = New Label()
        Me.LabelDomeGoToPosition = New Label()
        Me.Label3 = New Label()
        Me.DomeMoveDirection = New Label()
        Me.Label5 = New Label()
        Me.DomeActionLabel = New Label()
        Me.Label_AtHome = New Label()
        Me.Label_AtPark = New Label()
        Me.CurrentDomeGoToPosition = New ComboBox()
        Me.ButtonGoTo = New Button()
        Me.ButtonCCW = New Button()
        Me.ButtonDomeStop = New Button()
        Me.ButtonCW = New Button()
        Me.ButtonHome = New Button()
        Me.ButtonPark = New Button()
        Me.ButtonDerotate = New Button()
        Me.GroupBox_Shutter_1 = New GroupBox()
        Me.Label_Shutter_1_State_Txt = New Label()
        Me.Label_Shutter_1_Position_In_Degree = New Label()
        Me.Shutter_1_Angle_GoTo = New TextBox()
        Me.Button_Shutter_1_Angle_GoTo = New Button()
        Me.Button_Shuter_1_On = New Button()
        Me.Button_Shuter_1_Stop = New Button()
        Me.Button_Shuter_1_Off = New Button()
        Me.Shutter_1_Counter_Reset = New Button()
        Me.Label35 = New Label()
        Me.Label_Shutter_1_Counter_Value = New Label()
        Me.Label_Shutter_1_Counter_MaxValue = New Label()
        Me.Label_Shutter_1_Counter_Value_In_Degree = New Label()
        Me.GroupBox_Shutter_2 = New GroupBox()
        Me.Label_Shutter_2_State_Txt = New Label()
        Me.Label_Shutter_2_Position_In_Degree = New Label()
        Me.Shutter_2_Angle_GoTo = New TextBox()
        Me.Button_Shutter_2_Angle_GoTo = New Button()
        Me.Button_Shutter_2_On = New Button()
        Me.Button_Shuter_2_Stop = New Button()
        Me.Button_Shutter_2_Off = New Button()
        Me.Shutter_2_Counter_Reset = New Button()
        Me.Label29 = New Label()
        Me.Label_Shutter_2_Counter_Value = New Label()
        Me.Label_Shutter_2_Counter_MaxValue = New Label()
        Me.Label_Shutter_2_Counter_Value_In_Degree = New Label()
        Me.ButtonSyncScope = New Button()
        Me.ButtonSkyTrack = New Button()
        Me.ButtonWindSync = New Button()
        Me.Button_Weather_Protect = New Button()
        Me.Button_PowerOnOff = New Button()
        Me.button_Config = New Button()
        Me.ButtonExit = New Button()
        Me.TabControl1 = New TabControl()
        Me.TabPage_Main = New TabPage()
        Me.TabPage_Sensors = New TabPage()
        Me.TabPage_Weather = New TabPage()
        Me.TabPage_Graph = New TabPage()
        Me.TabPage_Graph_Select = New TabPage()
        Me.TabPage_Relays = New TabPage()
        Me.TabPage_Script = New TabPage()
        Me.PictureBox_Radar = New PictureBox()
        Me.PictureBox_DomeImage = New PictureBox()
        Me.PictureBox_SkyCondition_Small = New PictureBox()
        Me.PictureBox_ShutterLink = New PictureBox()
        Me.PictureBox_Rain = New PictureBox()
        Me.GroupBox6 = New GroupBox()
        Me.Label44 = New Label()
        Me.Label_Mode = New Label()
        Me.Label43 = New Label()
        Me.CurrentScriptName = New Label()
        Me.Label_Shutter_Emergency_Error = New Label()
        Me.GroupBox_Telescope_Position = New GroupBox()
        Me.Label8 = New Label()
        Me.TelescopeAlt = New Label()
        Me.Label9 = New Label()
        Me.TelescopeAz = New Label()
        Me.Label23 = New Label()
        Me.TelescopeRa = New Label()
        Me.Label25 = New Label()
        Me.TelescopeDec = New Label()
        Me.Label26 = New Label()
        Me.Scope_Pier_Side = New Label()
        Me.Telescope_Status = New Label()
        Me.ButtonTelescopeConnect = New Button()
        Me.ButtonTelescopeHome = New Button()
        Me.ButtonTelescopePark = New Button()
        Me.GroupBox14 = New GroupBox()
        Me.CheckBox_Slaved = New CheckBox()
        Me.CheckBox_Sleving = New CheckBox()
        Me.CheckBox_AtHome = New CheckBox()
        Me.CheckBox_AtPark = New CheckBox()
        Me.Label_Ascom_Shutter_Status = New Label()
        Me.Button_ASCOM_Shutter_Open = New Button()
        Me.Button_ASCOM_Shutter_Stop = New Button()
        Me.Button_ASCOM_Shutter_Close = New Button()
        Me.GroupBox5 = New GroupBox()
        Me.Sensor1 = New CheckBox()
        Me.Sensor1_Label = New Label()
        Me.Sensor3 = New CheckBox()
        Me.Sensor3_Label = New Label()
        Me.GroupBox_Shutter_1_Sensors = New GroupBox()
        Me.Sensor4 = New CheckBox()
        Me.Sensor4_Label = New Label()
        Me.Sensor5 = New CheckBox()
        Me.Sensor5_Label = New Label()
        Me.GroupBox_Shutter_2_Sensors = New GroupBox()
        Me.Sensor6 = New CheckBox()
        Me.Sensor6_Label = New Label()
        Me.Sensor7 = New CheckBox()
        Me.Sensor7_Label = New Label()
        Me.GroupBox16 = New GroupBox()
        Me.CheckBox_RainSensor = New CheckBox()
        Me.CheckBox_CloudSensor = New CheckBox()
        Me.CheckBox_ObservSafe = New CheckBox()
        Me.CheckBox_ScopeAtHome = New CheckBox()
        Me.CheckBox_FreeInput = New CheckBox()
        Me.CheckBox_PowerFailure = New CheckBox()
        Me.GroupBox15 = New GroupBox()
        Me.Label1 = New Label()
        Me.Label_ShutterLinkStrength = New Label()
        Me.Label6 = New Label()
        Me.Label_CardBatteryPower = New Label()
        Me.Label28 = New Label()
        Me.Label_CardInternalPower = New Label()
        Me.Label30 = New Label()
        Me.Label_ShutterBatteryPower = New Label()
        Me.Label31 = New Label()
        Me.Label_ShutterInternalPower = New Label()
        Me.Label10 = New Label()
        Me.Label_TemperatureInDome = New Label()
        Me.Label11 = New Label()
        Me.Label_TemperatureOutsideDome = New Label()
        Me.Label12 = New Label()
        Me.Label_TemperatureHumSensor = New Label()
        Me.Label13 = New Label()
        Me.Label_Humidity = New Label()
        Me.Label14 = New Label()
        Me.Label_Preassure = New Label()
        Me.Label15 = New Label()
        Me.Label_DewPoint = New Label()
        Me.GroupBox12 = New GroupBox()
        Me.Label16 = New Label()
        Me.Label_HW_WindSpeed = New Label()
        Me.Label17 = New Label()
        Me.Label_HW_WindDirection = New Label()
        Me.Label18 = New Label()
        Me.Label_HW_Indor_Temp = New Label()
        Me.Label19 = New Label()
        Me.Label_Hw_OutDor_Temp = New Label()
        Me.Label20 = New Label()
        Me.Label_Hw_Rain = New Label()
        Me.Label21 = New Label()
        Me.Label_HW_Indor_Hum = New Label()
        Me.Label24 = New Label()
        Me.Label_Hw_Outdor_Hum = New Label()
        Me.Label32 = New Label()
        Me.Label_Hw_Dew_Point = New Label()
        Me.Label33 = New Label()
        Me.Label_Hw_Preassure = New Label()
        Me.Label34 = New Label()
        Me.Label_sqmVal = New Label()
        Me.GroupBox11 = New GroupBox()
        Me.Label36 = New Label()
        Me.Label_CloudSensorStatus = New Label()
        Me.Label37 = New Label()
        Me.Label_DayNightSensorStatus = New Label()
        Me.Label38 = New Label()
        Me.Label_RainSensorStatus = New Label()
        Me.Label39 = New Label()
        Me.Label_WindSensorStatus = New Label()
        Me.Label40 = New Label()
        Me.Label_SwitchStatus = New Label()
        Me.Label41 = New Label()
        Me.Label_CloudSensorData = New Label()
        Me.GroupBox10 = New GroupBox()
        Me.Label_Allow_Open_Shutter = New Label()
        Me.Label_Wind = New Label()
        Me.Label42 = New Label()
        Me.Label_WeatherStationData = New Label()
        Me.Label_DomeRadar = New Label()
        Me.ProgressBar_GoToBadWeatherCounter = New ProgressBar()
        Me.GroupBox7 = New GroupBox()
        Me.PictureBox_SkyCondition = New PictureBox()
        Me.GroupBox8 = New GroupBox()
        Me.PictureBox_CurrentSkyImage = New PictureBox()
        Me.Zgc = New ZedGraph.ZedGraphControl()
        Me.CheckedListBox_Sel_Graph = New CheckedListBox()
        Me.GroupBox17 = New GroupBox()
        Me.Relay_Dome_CW = New CheckBox()
        Me.Label_Relay1 = New Label()
        Me.Relay_Dome_CCW = New CheckBox()
        Me.Label_Relay2 = New Label()
        Me.Relay3 = New CheckBox()
        Me.Label_Relay3 = New Label()
        Me.Relay4 = New CheckBox()
        Me.Label_Relay4 = New Label()
        Me.GroupBox18 = New GroupBox()
        Me.Relay_Scope = New CheckBox()
        Me.Label_Relay5 = New Label()
        Me.Relay_CCD = New CheckBox()
        Me.Label_Relay6 = New Label()
        Me.Relay_Light = New CheckBox()
        Me.Label_Relay7 = New Label()
        Me.Relay_Fan = New CheckBox()
        Me.Label_Relay8 = New Label()
        Me.GroupBox19 = New GroupBox()
        Me.Relay_Rel_1 = New CheckBox()
        Me.Label_Relay9 = New Label()
        Me.Relay_Rel_2 = New CheckBox()
        Me.Label_Relay10 = New Label()
        Me.GroupBox4 = New GroupBox()
        Me.Relay_Rel_3 = New CheckBox()
        Me.Label_Relay11 = New Label()
        Me.Relay_Rel_4 = New CheckBox()
        Me.Label_Relay12 = New Label()
        Me.Relay13 = New CheckBox()
        Me.Label_Relay13 = New Label()
        Me.Relay14 = New CheckBox()
        Me.Label_Relay14 = New Label()
        Me.Button_Restart_USB_Card = New Button()
        Me.GroupBox3 = New GroupBox()
        Me.Ico_Telescope = New PictureBox()
        Me.Ico_CCD = New PictureBox()
        Me.Ico_Light = New PictureBox()
        Me.Ico_Fan = New PictureBox()
        Me.ButtonOnOff_All = New Button()
        Me.Button_REL1 = New Button()
        Me.Button_REL2 = New Button()
        Me.Button_REL3 = New Button()
        Me.Button_REL4 = New Button()
        Me.GroupBox20 = New GroupBox()
        Me.GoTo_Encoder_Value = New TextBox()
        Me.Button_ENC_GoTo = New Button()
        Me.GroupBox13 = New GroupBox()
        Me.Oposite_Position = New CheckBox()
        Me.Label_MapPointStatus = New Label()
        Me.CheckBox_Map_Standard = New CheckBox()
        Me.Button_DomeMap = New Button()
        Me.GroupBox9 = New GroupBox()
        Me.Label4 = New Label()
        Me.ScriptName = New ComboBox()
        Me.ButtonScript_Load = New Button()
        Me.ButtonScript_Save = New Button()
        Me.Button_Script_Run = New Button()
        Me.Button_ScriptClear = New Button()
        Me.ScriptRichTextBox = New RichTextBox()
        Me.GroupBox2 = New GroupBox()
        Me.Label27 = New Label()
        Me.ComboBox_Script_Command = New ComboBox()
        Me.ComboBoxScript_Parameter1 = New ComboBox()
        Me.ComboBoxScript_Parameter2 = New ComboBox()
        Me.Button_Add_Line = New Button()
        Me.SuspendLayout()
        Me.Font = New Font("Arial", 8.25!)
        '
        ' MenuStrip1: File, Dome, Shutter, Help
        '
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Font = Me.Font
        Me.MenuStrip1.Items.AddRange(New ToolStripItem() {Me.FileToolStripMenuItem, Me.DomeToolStripMenuItem,
            Me.ShutterToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Text = "&File"
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.ConfigToolStripMenuItem,
            Me.ToolStripSeparator1, Me.ToolStripMenuOnOffAll, Me.ToolStripSeparator6, Me.ExitToolStripMenuItem})
        Me.ConfigToolStripMenuItem.Name = "ConfigToolStripMenuItem"
        Me.ConfigToolStripMenuItem.Text = "Config..."
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripMenuOnOffAll.Name = "ToolStripMenuOnOffAll"
        Me.ToolStripMenuOnOffAll.Text = "On/Off All Relays"
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Text = "Exit"
        Me.DomeToolStripMenuItem.Name = "DomeToolStripMenuItem"
        Me.DomeToolStripMenuItem.Text = "&Dome"
        Me.DomeToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.GoToToolStripMenuItem,
            Me.HomeToolStripMenuItem, Me.ParkToolStripMenuItem, Me.ToolStripSeparator4, Me.CCWToolStripMenuItem,
            Me.CWToolStripMenuItem, Me.ToolStripSeparator3, Me.DomeStopToolStripMenuItem, Me.ToolStripSeparator7,
            Me.SyncWithScopeToolStripMenuItem})
        Me.GoToToolStripMenuItem.Name = "GoToToolStripMenuItem"
        Me.GoToToolStripMenuItem.Text = "GoTo"
        Me.HomeToolStripMenuItem.Name = "HomeToolStripMenuItem"
        Me.HomeToolStripMenuItem.Text = "Home"
        Me.ParkToolStripMenuItem.Name = "ParkToolStripMenuItem"
        Me.ParkToolStripMenuItem.Text = "Park"
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.CCWToolStripMenuItem.Name = "CCWToolStripMenuItem"
        Me.CCWToolStripMenuItem.Text = "CCW (hold)"
        Me.CWToolStripMenuItem.Name = "CWToolStripMenuItem"
        Me.CWToolStripMenuItem.Text = "CW (hold)"
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.DomeStopToolStripMenuItem.Name = "DomeStopToolStripMenuItem"
        Me.DomeStopToolStripMenuItem.Text = "Dome Stop"
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.SyncWithScopeToolStripMenuItem.Name = "SyncWithScopeToolStripMenuItem"
        Me.SyncWithScopeToolStripMenuItem.Text = "Sync With Scope"
        Me.ShutterToolStripMenuItem.Name = "ShutterToolStripMenuItem"
        Me.ShutterToolStripMenuItem.Text = "&Shutter"
        Me.ShutterToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.ShutterOnToolStripMenuItem,
            Me.ShutterOffToolStripMenuItem, Me.ToolStripSeparator5, Me.ShutterStopToolStripMenuItem})
        Me.ShutterOnToolStripMenuItem.Name = "ShutterOnToolStripMenuItem"
        Me.ShutterOnToolStripMenuItem.Text = "Shutter Open"
        Me.ShutterOffToolStripMenuItem.Name = "ShutterOffToolStripMenuItem"
        Me.ShutterOffToolStripMenuItem.Text = "Shutter Close"
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ShutterStopToolStripMenuItem.Name = "ShutterStopToolStripMenuItem"
        Me.ShutterStopToolStripMenuItem.Text = "Shutter Stop"
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Text = "&Help"
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.AboutToolStripMenuItem,
            Me.ToolStripSeparator2, Me.MiveViaToolStripMenuItem, Me.ASCOMToolStripMenuItem, Me.ToolStripSeparator8,
            Me.ToolStripMenuItem_Setup, Me.VersionHistoryToolStripMenuItem})
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Text = "About"
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.MiveViaToolStripMenuItem.Name = "MiveViaToolStripMenuItem"
        Me.MiveViaToolStripMenuItem.Text = "MiveVia Web Site"
        Me.ASCOMToolStripMenuItem.Name = "ASCOMToolStripMenuItem"
        Me.ASCOMToolStripMenuItem.Text = "ASCOM Web Site"
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripMenuItem_Setup.Name = "ToolStripMenuItem_Setup"
        Me.ToolStripMenuItem_Setup.Text = "Step By Step Setup"
        Me.VersionHistoryToolStripMenuItem.Name = "VersionHistoryToolStripMenuItem"
        Me.VersionHistoryToolStripMenuItem.Text = "Version History"
        '
        ' StatusStrip
        '
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Font = Me.Font
        Me.StatusStrip.Items.AddRange(New ToolStripItem() {Me.S_Label_Dome_Command_Progress,
            Me.S_Label_Dome_Status_progress, Me.S_Label_Dome_Counter_Az, Me.S_Label_Dome_Counter_Rotate,
            Me.S_Label_Scope_Status, Me.S_Label_FTP_Status, Me.S_Label_Error})
        Me.S_Label_Dome_Command_Progress.Name = "S_Label_Dome_Command_Progress"
        Me.S_Label_Dome_Command_Progress.Text = "C: 000| "
        Me.S_Label_Dome_Status_progress.Name = "S_Label_Dome_Status_progress"
        Me.S_Label_Dome_Status_progress.Text = "S: 000| "
        Me.S_Label_Dome_Counter_Az.Name = "S_Label_Dome_Counter_Az"
        Me.S_Label_Dome_Counter_Az.Text = "Az: 0| "
        Me.S_Label_Dome_Counter_Rotate.Name = "S_Label_Dome_Counter_Rotate"
        Me.S_Label_Dome_Counter_Rotate.Text = "Enc: 0| "
        Me.S_Label_Scope_Status.Name = "S_Label_Scope_Status"
        Me.S_Label_FTP_Status.Name = "S_Label_FTP_Status"
        Me.S_Label_Error.Name = "S_Label_Error"
        Me.S_Label_Error.Spring = True
        Me.S_Label_Error.TextAlign = ContentAlignment.MiddleLeft
        '
        ' Background workers: every one reports progress and can be cancelled
        '
        Me.BackGround_Dome_Command.WorkerReportsProgress = True
        Me.BackGround_Dome_Command.WorkerSupportsCancellation = True
        Me.BackGround_Dome_State.WorkerReportsProgress = True
        Me.BackGround_Dome_State.WorkerSupportsCancellation = True
        Me.BackGround_Telescope_State.WorkerReportsProgress = True
        Me.BackGround_Telescope_State.WorkerSupportsCancellation = True
        Me.BackGround_Ftp.WorkerReportsProgress = True
        Me.BackGround_Ftp.WorkerSupportsCancellation = True
        '
        ' Window, left column: dome position, moves, shutters, sync
        '
        Me.DomeModeLabelSmallSize.Name = "DomeModeLabelSmallSize"
        Me.DomeModeLabelSmallSize.Bounds = New Rectangle(3, 172, 213, 60)
        Me.DomeModeLabelSmallSize.Font = New Font(Me.Font, FontStyle.Bold)
        Me.DomeModeLabelSmallSize.TextAlign = ContentAlignment.MiddleCenter
        Me.DomeModeLabelSmallSize.BorderStyle = BorderStyle.FixedSingle
        Me.DomeModeLabelSmallSize.Visible = False
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "Dome Az:"
        Me.Label7.Bounds = New Rectangle(3, 30, 56, 15)
        Me.LabelCurrentDomePosition.Name = "LabelCurrentDomePosition"
        Me.LabelCurrentDomePosition.Text = "-"
        Me.LabelCurrentDomePosition.Bounds = New Rectangle(59, 27, 96, 20)
        Me.LabelCurrentDomePosition.Font = New Font(Me.Font.FontFamily, 11, FontStyle.Bold)
        Me.ButtonTopMost.Name = "ButtonTopMost"
        Me.ButtonTopMost.Bounds = New Rectangle(164, 26, 24, 22)
        Me.ButtonTopMost.BackgroundImageLayout = ImageLayout.Center
        Me.ButtonMinMaxInterface.Name = "ButtonMinMaxInterface"
        Me.ButtonMinMaxInterface.Bounds = New Rectangle(192, 26, 24, 22)
        Me.ButtonMinMaxInterface.BackgroundImageLayout = ImageLayout.Center
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "GoTo:"
        Me.Label2.Bounds = New Rectangle(3, 49, 56, 15)
        Me.LabelDomeGoToPosition.Name = "LabelDomeGoToPosition"
        Me.LabelDomeGoToPosition.Text = "-"
        Me.LabelDomeGoToPosition.Bounds = New Rectangle(59, 49, 96, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Motor:"
        Me.Label3.Bounds = New Rectangle(3, 64, 56, 15)
        Me.DomeMoveDirection.Name = "DomeMoveDirection"
        Me.DomeMoveDirection.Text = "-"
        Me.DomeMoveDirection.Bounds = New Rectangle(59, 64, 96, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Action:"
        Me.Label5.Bounds = New Rectangle(3, 79, 56, 15)
        Me.DomeActionLabel.Name = "DomeActionLabel"
        Me.DomeActionLabel.Text = "-"
        Me.DomeActionLabel.Bounds = New Rectangle(59, 79, 157, 15)
        Me.Label_AtHome.Name = "Label_AtHome"
        Me.Label_AtHome.Text = "At Home"
        Me.Label_AtHome.Bounds = New Rectangle(157, 49, 59, 15)
        Me.Label_AtHome.Visible = False
        Me.Label_AtPark.Name = "Label_AtPark"
        Me.Label_AtPark.Text = "At Park"
        Me.Label_AtPark.Bounds = New Rectangle(157, 64, 59, 15)
        Me.Label_AtPark.Visible = False
        Me.CurrentDomeGoToPosition.Name = "CurrentDomeGoToPosition"
        Me.CurrentDomeGoToPosition.Bounds = New Rectangle(3, 97, 100, 21)
        Me.CurrentDomeGoToPosition.Items.AddRange(New Object() {"Home", "Park", "0", "45", "90", "135", "180", "225",
            "270", "315", "5+", "5-", "10+", "10-", "45+", "45-", "90+", "90-"})
        Me.ButtonGoTo.Name = "ButtonGoTo"
        Me.ButtonGoTo.Text = "GoTo"
        Me.ButtonGoTo.Bounds = New Rectangle(106, 96, 110, 23)
        Me.ButtonCCW.Name = "ButtonCCW"
        Me.ButtonCCW.Text = "CCW"
        Me.ButtonCCW.Bounds = New Rectangle(3, 121, 70, 25)
        Me.ButtonDomeStop.Name = "ButtonDomeStop"
        Me.ButtonDomeStop.Text = "Stop"
        Me.ButtonDomeStop.Bounds = New Rectangle(75, 121, 68, 25)
        Me.ButtonCW.Name = "ButtonCW"
        Me.ButtonCW.Text = "CW"
        Me.ButtonCW.Bounds = New Rectangle(145, 121, 71, 25)
        Me.ButtonHome.Name = "ButtonHome"
        Me.ButtonHome.Text = "Home"
        Me.ButtonHome.Bounds = New Rectangle(3, 148, 70, 23)
        Me.ButtonPark.Name = "ButtonPark"
        Me.ButtonPark.Text = "Park"
        Me.ButtonPark.Bounds = New Rectangle(75, 148, 68, 23)
        Me.ButtonDerotate.Name = "ButtonDerotate"
        Me.ButtonDerotate.Text = "Derotate"
        Me.ButtonDerotate.Bounds = New Rectangle(145, 148, 71, 23)
        Me.GroupBox_Shutter_1.Name = "GroupBox_Shutter_1"
        Me.GroupBox_Shutter_1.Text = "Shutter 1"
        Me.GroupBox_Shutter_1.Bounds = New Rectangle(3, 172, 213, 86)
        Me.Label_Shutter_1_State_Txt.Name = "Label_Shutter_1_State_Txt"
        Me.Label_Shutter_1_State_Txt.Text = "-"
        Me.Label_Shutter_1_State_Txt.Bounds = New Rectangle(6, 17, 76, 15)
        Me.Label_Shutter_1_Position_In_Degree.Name = "Label_Shutter_1_Position_In_Degree"
        Me.Label_Shutter_1_Position_In_Degree.Text = "0°"
        Me.Label_Shutter_1_Position_In_Degree.Bounds = New Rectangle(82, 17, 30, 15)
        Me.Shutter_1_Angle_GoTo.Name = "Shutter_1_Angle_GoTo"
        Me.Shutter_1_Angle_GoTo.Text = "0"
        Me.Shutter_1_Angle_GoTo.Bounds = New Rectangle(114, 14, 34, 20)
        Me.Button_Shutter_1_Angle_GoTo.Name = "Button_Shutter_1_Angle_GoTo"
        Me.Button_Shutter_1_Angle_GoTo.Text = "GoTo Alt"
        Me.Button_Shutter_1_Angle_GoTo.Bounds = New Rectangle(150, 13, 57, 23)
        Me.Button_Shuter_1_On.Name = "Button_Shuter_1_On"
        Me.Button_Shuter_1_On.Text = "Open"
        Me.Button_Shuter_1_On.Bounds = New Rectangle(6, 37, 50, 23)
        Me.Button_Shuter_1_Stop.Name = "Button_Shuter_1_Stop"
        Me.Button_Shuter_1_Stop.Text = "Stop"
        Me.Button_Shuter_1_Stop.Bounds = New Rectangle(58, 37, 50, 23)
        Me.Button_Shuter_1_Off.Name = "Button_Shuter_1_Off"
        Me.Button_Shuter_1_Off.Text = "Close"
        Me.Button_Shuter_1_Off.Bounds = New Rectangle(110, 37, 50, 23)
        Me.Shutter_1_Counter_Reset.Name = "Shutter_1_Counter_Reset"
        Me.Shutter_1_Counter_Reset.Text = "Reset"
        Me.Shutter_1_Counter_Reset.Bounds = New Rectangle(162, 37, 45, 23)
        Me.Label35.Name = "Label35"
        Me.Label35.Text = "Counter / max:"
        Me.Label35.Bounds = New Rectangle(6, 64, 82, 15)
        Me.Label_Shutter_1_Counter_Value.Name = "Label_Shutter_1_Counter_Value"
        Me.Label_Shutter_1_Counter_Value.Text = "0"
        Me.Label_Shutter_1_Counter_Value.Bounds = New Rectangle(88, 64, 44, 15)
        Me.Label_Shutter_1_Counter_MaxValue.Name = "Label_Shutter_1_Counter_MaxValue"
        Me.Label_Shutter_1_Counter_MaxValue.Text = "0"
        Me.Label_Shutter_1_Counter_MaxValue.Bounds = New Rectangle(132, 64, 44, 15)
        Me.Label_Shutter_1_Counter_Value_In_Degree.Name = "Label_Shutter_1_Counter_Value_In_Degree"
        Me.Label_Shutter_1_Counter_Value_In_Degree.Text = "0°"
        Me.Label_Shutter_1_Counter_Value_In_Degree.Bounds = New Rectangle(176, 64, 31, 15)
        Me.GroupBox_Shutter_2.Name = "GroupBox_Shutter_2"
        Me.GroupBox_Shutter_2.Text = "Shutter 2"
        Me.GroupBox_Shutter_2.Bounds = New Rectangle(3, 260, 213, 86)
        Me.GroupBox_Shutter_2.Enabled = False
        Me.Label_Shutter_2_State_Txt.Name = "Label_Shutter_2_State_Txt"
        Me.Label_Shutter_2_State_Txt.Text = "-"
        Me.Label_Shutter_2_State_Txt.Bounds = New Rectangle(6, 17, 76, 15)
        Me.Label_Shutter_2_State_Txt.Visible = False
        Me.Label_Shutter_2_Position_In_Degree.Name = "Label_Shutter_2_Position_In_Degree"
        Me.Label_Shutter_2_Position_In_Degree.Text = "0°"
        Me.Label_Shutter_2_Position_In_Degree.Bounds = New Rectangle(82, 17, 30, 15)
        Me.Label_Shutter_2_Position_In_Degree.Visible = False
        Me.Shutter_2_Angle_GoTo.Name = "Shutter_2_Angle_GoTo"
        Me.Shutter_2_Angle_GoTo.Text = "0"
        Me.Shutter_2_Angle_GoTo.Bounds = New Rectangle(114, 14, 34, 20)
        Me.Button_Shutter_2_Angle_GoTo.Name = "Button_Shutter_2_Angle_GoTo"
        Me.Button_Shutter_2_Angle_GoTo.Text = "GoTo Alt"
        Me.Button_Shutter_2_Angle_GoTo.Bounds = New Rectangle(150, 13, 57, 23)
        Me.Button_Shutter_2_On.Name = "Button_Shutter_2_On"
        Me.Button_Shutter_2_On.Text = "Open"
        Me.Button_Shutter_2_On.Bounds = New Rectangle(6, 37, 50, 23)
        Me.Button_Shuter_2_Stop.Name = "Button_Shuter_2_Stop"
        Me.Button_Shuter_2_Stop.Text = "Stop"
        Me.Button_Shuter_2_Stop.Bounds = New Rectangle(58, 37, 50, 23)
        Me.Button_Shutter_2_Off.Name = "Button_Shutter_2_Off"
        Me.Button_Shutter_2_Off.Text = "Close"
        Me.Button_Shutter_2_Off.Bounds = New Rectangle(110, 37, 50, 23)
        Me.Shutter_2_Counter_Reset.Name = "Shutter_2_Counter_Reset"
        Me.Shutter_2_Counter_Reset.Text = "Reset"
        Me.Shutter_2_Counter_Reset.Bounds = New Rectangle(162, 37, 45, 23)
        Me.Label29.Name = "Label29"
        Me.Label29.Text = "Counter / max:"
        Me.Label29.Bounds = New Rectangle(6, 64, 82, 15)
        Me.Label_Shutter_2_Counter_Value.Name = "Label_Shutter_2_Counter_Value"
        Me.Label_Shutter_2_Counter_Value.Text = "0"
        Me.Label_Shutter_2_Counter_Value.Bounds = New Rectangle(88, 64, 44, 15)
        Me.Label_Shutter_2_Counter_MaxValue.Name = "Label_Shutter_2_Counter_MaxValue"
        Me.Label_Shutter_2_Counter_MaxValue.Text = "0"
        Me.Label_Shutter_2_Counter_MaxValue.Bounds = New Rectangle(132, 64, 44, 15)
        Me.Label_Shutter_2_Counter_Value_In_Degree.Name = "Label_Shutter_2_Counter_Value_In_Degree"
        Me.Label_Shutter_2_Counter_Value_In_Degree.Text = "0°"
        Me.Label_Shutter_2_Counter_Value_In_Degree.Bounds = New Rectangle(176, 64, 31, 15)
        Me.ButtonSyncScope.Name = "ButtonSyncScope"
        Me.ButtonSyncScope.Text = "Scope Sync OFF"
        Me.ButtonSyncScope.Bounds = New Rectangle(3, 350, 106, 24)
        Me.ButtonSkyTrack.Name = "ButtonSkyTrack"
        Me.ButtonSkyTrack.Text = "Sky Sync OFF"
        Me.ButtonSkyTrack.Bounds = New Rectangle(110, 350, 106, 24)
        Me.ButtonWindSync.Name = "ButtonWindSync"
        Me.ButtonWindSync.Text = "Wind Sync OFF"
        Me.ButtonWindSync.Bounds = New Rectangle(3, 375, 106, 24)
        Me.Button_Weather_Protect.Name = "Button_Weather_Protect"
        Me.Button_Weather_Protect.Text = "Weather Prot. OFF"
        Me.Button_Weather_Protect.Bounds = New Rectangle(110, 375, 106, 24)
        Me.Button_PowerOnOff.Name = "Button_PowerOnOff"
        Me.Button_PowerOnOff.Text = "Power OFF"
        Me.Button_PowerOnOff.Bounds = New Rectangle(3, 400, 70, 24)
        Me.button_Config.Name = "button_Config"
        Me.button_Config.Text = "Config"
        Me.button_Config.Bounds = New Rectangle(75, 400, 68, 24)
        Me.ButtonExit.Name = "ButtonExit"
        Me.ButtonExit.Text = "Exit"
        Me.ButtonExit.Bounds = New Rectangle(145, 400, 71, 24)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Bounds = New Rectangle(220, 26, 232, 406)
        Me.TabControl1.Multiline = True
        Me.TabControl1.SizeMode = TabSizeMode.Fixed
        Me.TabControl1.ItemSize = New Size(59, 18)
        Me.TabPage_Main.Name = "TabPage_Main"
        Me.TabPage_Main.Text = "Main"
        Me.TabPage_Sensors.Name = "TabPage_Sensors"
        Me.TabPage_Sensors.Text = "Sensors"
        Me.TabPage_Weather.Name = "TabPage_Weather"
        Me.TabPage_Weather.Text = "Weather"
        Me.TabPage_Graph.Name = "TabPage_Graph"
        Me.TabPage_Graph.Text = "Graph"
        Me.TabPage_Graph_Select.Name = "TabPage_Graph_Select"
        Me.TabPage_Graph_Select.Text = "Curves"
        Me.TabPage_Relays.Name = "TabPage_Relays"
        Me.TabPage_Relays.Text = "Relays"
        Me.TabPage_Script.Name = "TabPage_Script"
        Me.TabPage_Script.Text = "Script"
        '
        ' Tab Main
        '
        Me.PictureBox_Radar.Name = "PictureBox_Radar"
        Me.PictureBox_Radar.Bounds = New Rectangle(0, 0, 90, 90)
        Me.PictureBox_DomeImage.Name = "PictureBox_DomeImage"
        Me.PictureBox_DomeImage.Bounds = New Rectangle(94, 0, 64, 64)
        Me.PictureBox_SkyCondition_Small.Name = "PictureBox_SkyCondition_Small"
        Me.PictureBox_SkyCondition_Small.Bounds = New Rectangle(162, 0, 56, 56)
        Me.PictureBox_ShutterLink.Name = "PictureBox_ShutterLink"
        Me.PictureBox_ShutterLink.Bounds = New Rectangle(162, 60, 56, 30)
        Me.PictureBox_Rain.Name = "PictureBox_Rain"
        Me.PictureBox_Rain.Bounds = New Rectangle(94, 66, 64, 24)
        Me.PictureBox_Rain.Visible = False
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Text = "Dome"
        Me.GroupBox6.Bounds = New Rectangle(0, 92, 218, 74)
        Me.Label44.Name = "Label44"
        Me.Label44.Text = "Mode:"
        Me.Label44.Bounds = New Rectangle(6, 14, 46, 15)
        Me.Label_Mode.Name = "Label_Mode"
        Me.Label_Mode.Text = "-"
        Me.Label_Mode.Bounds = New Rectangle(52, 14, 160, 15)
        Me.Label_Mode.Font = New Font(Me.Font, FontStyle.Bold)
        Me.Label43.Name = "Label43"
        Me.Label43.Text = "Script:"
        Me.Label43.Bounds = New Rectangle(6, 28, 46, 15)
        Me.CurrentScriptName.Name = "CurrentScriptName"
        Me.CurrentScriptName.Bounds = New Rectangle(52, 28, 160, 15)
        Me.Label_Shutter_Emergency_Error.Name = "Label_Shutter_Emergency_Error"
        Me.Label_Shutter_Emergency_Error.Bounds = New Rectangle(6, 42, 206, 28)
        Me.Label_Shutter_Emergency_Error.ForeColor = Color.Maroon
        Me.GroupBox_Telescope_Position.Name = "GroupBox_Telescope_Position"
        Me.GroupBox_Telescope_Position.Text = "Telescope"
        Me.GroupBox_Telescope_Position.Bounds = New Rectangle(0, 168, 218, 98)
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "Alt:"
        Me.Label8.Bounds = New Rectangle(6, 14, 30, 15)
        Me.TelescopeAlt.Name = "TelescopeAlt"
        Me.TelescopeAlt.Text = "?---.--.--"
        Me.TelescopeAlt.Bounds = New Rectangle(36, 14, 70, 15)
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "Az:"
        Me.Label9.Bounds = New Rectangle(110, 14, 30, 15)
        Me.TelescopeAz.Name = "TelescopeAz"
        Me.TelescopeAz.Text = "?---.--.--"
        Me.TelescopeAz.Bounds = New Rectangle(140, 14, 74, 15)
        Me.Label23.Name = "Label23"
        Me.Label23.Text = "RA:"
        Me.Label23.Bounds = New Rectangle(6, 28, 30, 15)
        Me.TelescopeRa.Name = "TelescopeRa"
        Me.TelescopeRa.Text = "?---.--.--"
        Me.TelescopeRa.Bounds = New Rectangle(36, 28, 70, 15)
        Me.Label25.Name = "Label25"
        Me.Label25.Text = "Dec:"
        Me.Label25.Bounds = New Rectangle(110, 28, 30, 15)
        Me.TelescopeDec.Name = "TelescopeDec"
        Me.TelescopeDec.Text = "?---.--.--"
        Me.TelescopeDec.Bounds = New Rectangle(140, 28, 74, 15)
        Me.Label26.Name = "Label26"
        Me.Label26.Text = "Pier:"
        Me.Label26.Bounds = New Rectangle(6, 42, 30, 15)
        Me.Scope_Pier_Side.Name = "Scope_Pier_Side"
        Me.Scope_Pier_Side.Text = "SideOfPier"
        Me.Scope_Pier_Side.Bounds = New Rectangle(36, 42, 178, 15)
        Me.Telescope_Status.Name = "Telescope_Status"
        Me.Telescope_Status.Text = "Not Connected"
        Me.Telescope_Status.Bounds = New Rectangle(6, 56, 208, 15)
        Me.ButtonTelescopeConnect.Name = "ButtonTelescopeConnect"
        Me.ButtonTelescopeConnect.Text = "Conn"
        Me.ButtonTelescopeConnect.Bounds = New Rectangle(6, 71, 66, 23)
        Me.ButtonTelescopeHome.Name = "ButtonTelescopeHome"
        Me.ButtonTelescopeHome.Text = "Home"
        Me.ButtonTelescopeHome.Bounds = New Rectangle(74, 71, 66, 23)
        Me.ButtonTelescopePark.Name = "ButtonTelescopePark"
        Me.ButtonTelescopePark.Text = "Park"
        Me.ButtonTelescopePark.Bounds = New Rectangle(142, 71, 70, 23)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Text = "ASCOM"
        Me.GroupBox14.Bounds = New Rectangle(0, 268, 218, 76)
        Me.CheckBox_Slaved.Name = "CheckBox_Slaved"
        Me.CheckBox_Slaved.Text = "Slaved"
        Me.CheckBox_Slaved.Bounds = New Rectangle(6, 14, 64, 17)
        Me.CheckBox_Sleving.Name = "CheckBox_Sleving"
        Me.CheckBox_Sleving.Text = "Slewing"
        Me.CheckBox_Sleving.Bounds = New Rectangle(72, 14, 68, 17)
        Me.CheckBox_AtHome.Name = "CheckBox_AtHome"
        Me.CheckBox_AtHome.Text = "At Home"
        Me.CheckBox_AtHome.Bounds = New Rectangle(142, 14, 72, 17)
        Me.CheckBox_AtPark.Name = "CheckBox_AtPark"
        Me.CheckBox_AtPark.Text = "At Park"
        Me.CheckBox_AtPark.Bounds = New Rectangle(6, 31, 64, 17)
        Me.Label_Ascom_Shutter_Status.Name = "Label_Ascom_Shutter_Status"
        Me.Label_Ascom_Shutter_Status.Text = "Shutter: "
        Me.Label_Ascom_Shutter_Status.Bounds = New Rectangle(72, 32, 142, 15)
        Me.Button_ASCOM_Shutter_Open.Name = "Button_ASCOM_Shutter_Open"
        Me.Button_ASCOM_Shutter_Open.Text = "Open"
        Me.Button_ASCOM_Shutter_Open.Bounds = New Rectangle(6, 49, 66, 23)
        Me.Button_ASCOM_Shutter_Stop.Name = "Button_ASCOM_Shutter_Stop"
        Me.Button_ASCOM_Shutter_Stop.Text = "Stop"
        Me.Button_ASCOM_Shutter_Stop.Bounds = New Rectangle(74, 49, 66, 23)
        Me.Button_ASCOM_Shutter_Close.Name = "Button_ASCOM_Shutter_Close"
        Me.Button_ASCOM_Shutter_Close.Text = "Close"
        Me.Button_ASCOM_Shutter_Close.Bounds = New Rectangle(142, 49, 70, 23)
        '
        ' Tab Sensors
        '
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Text = "Dome sensors"
        Me.GroupBox5.Bounds = New Rectangle(0, 0, 218, 34)
        Me.Sensor1.Name = "Sensor1"
        Me.Sensor1.Bounds = New Rectangle(6, 14, 16, 16)
        Me.Sensor1_Label.Name = "Sensor1_Label"
        Me.Sensor1_Label.Text = "AzCounter"
        Me.Sensor1_Label.Bounds = New Rectangle(22, 15, 86, 15)
        Me.Sensor3.Name = "Sensor3"
        Me.Sensor3.Bounds = New Rectangle(112, 14, 16, 16)
        Me.Sensor3_Label.Name = "Sensor3_Label"
        Me.Sensor3_Label.Text = "AtHome"
        Me.Sensor3_Label.Bounds = New Rectangle(128, 15, 86, 15)
        Me.GroupBox_Shutter_1_Sensors.Name = "GroupBox_Shutter_1_Sensors"
        Me.GroupBox_Shutter_1_Sensors.Text = "Shutter 1"
        Me.GroupBox_Shutter_1_Sensors.Bounds = New Rectangle(0, 36, 108, 52)
        Me.Sensor4.Name = "Sensor4"
        Me.Sensor4.Bounds = New Rectangle(6, 14, 16, 16)
        Me.Sensor4_Label.Name = "Sensor4_Label"
        Me.Sensor4_Label.Text = "Shutter 1 Open"
        Me.Sensor4_Label.Bounds = New Rectangle(22, 15, 82, 15)
        Me.Sensor5.Name = "Sensor5"
        Me.Sensor5.Bounds = New Rectangle(6, 31, 16, 16)
        Me.Sensor5_Label.Name = "Sensor5_Label"
        Me.Sensor5_Label.Text = "Shutter 1 Close"
        Me.Sensor5_Label.Bounds = New Rectangle(22, 32, 82, 15)
        Me.GroupBox_Shutter_2_Sensors.Name = "GroupBox_Shutter_2_Sensors"
        Me.GroupBox_Shutter_2_Sensors.Text = "Shutter 2"
        Me.GroupBox_Shutter_2_Sensors.Bounds = New Rectangle(110, 36, 108, 52)
        Me.GroupBox_Shutter_2_Sensors.Enabled = False
        Me.Sensor6.Name = "Sensor6"
        Me.Sensor6.Bounds = New Rectangle(6, 14, 16, 16)
        Me.Sensor6_Label.Name = "Sensor6_Label"
        Me.Sensor6_Label.Text = "Shutter 2 Open"
        Me.Sensor6_Label.Bounds = New Rectangle(22, 15, 82, 15)
        Me.Sensor7.Name = "Sensor7"
        Me.Sensor7.Bounds = New Rectangle(6, 31, 16, 16)
        Me.Sensor7_Label.Name = "Sensor7_Label"
        Me.Sensor7_Label.Text = "Shutter 2 Close"
        Me.Sensor7_Label.Bounds = New Rectangle(22, 32, 82, 15)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Text = "Inputs"
        Me.GroupBox16.Bounds = New Rectangle(0, 90, 218, 68)
        Me.CheckBox_RainSensor.Name = "CheckBox_RainSensor"
        Me.CheckBox_RainSensor.Text = "Rain Sensor"
        Me.CheckBox_RainSensor.Bounds = New Rectangle(6, 14, 104, 17)
        Me.CheckBox_CloudSensor.Name = "CheckBox_CloudSensor"
        Me.CheckBox_CloudSensor.Text = "Cloud Sensor"
        Me.CheckBox_CloudSensor.Bounds = New Rectangle(110, 14, 104, 17)
        Me.CheckBox_ObservSafe.Name = "CheckBox_ObservSafe"
        Me.CheckBox_ObservSafe.Text = "Observ. Safe"
        Me.CheckBox_ObservSafe.Bounds = New Rectangle(6, 31, 104, 17)
        Me.CheckBox_ScopeAtHome.Name = "CheckBox_ScopeAtHome"
        Me.CheckBox_ScopeAtHome.Text = "Scope At Home"
        Me.CheckBox_ScopeAtHome.Bounds = New Rectangle(110, 31, 104, 17)
        Me.CheckBox_FreeInput.Name = "CheckBox_FreeInput"
        Me.CheckBox_FreeInput.Text = "Free Input"
        Me.CheckBox_FreeInput.Bounds = New Rectangle(6, 48, 104, 17)
        Me.CheckBox_PowerFailure.Name = "CheckBox_PowerFailure"
        Me.CheckBox_PowerFailure.Text = "Power Failure"
        Me.CheckBox_PowerFailure.Bounds = New Rectangle(110, 48, 104, 17)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Text = "Internal sensors"
        Me.GroupBox15.Bounds = New Rectangle(0, 160, 218, 172)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Shutter link:"
        Me.Label1.Bounds = New Rectangle(6, 14, 116, 14)
        Me.Label_ShutterLinkStrength.Name = "Label_ShutterLinkStrength"
        Me.Label_ShutterLinkStrength.Text = "-"
        Me.Label_ShutterLinkStrength.Bounds = New Rectangle(122, 14, 92, 14)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "Card battery:"
        Me.Label6.Bounds = New Rectangle(6, 28, 116, 14)
        Me.Label_CardBatteryPower.Name = "Label_CardBatteryPower"
        Me.Label_CardBatteryPower.Text = "-"
        Me.Label_CardBatteryPower.Bounds = New Rectangle(122, 28, 92, 14)
        Me.Label28.Name = "Label28"
        Me.Label28.Text = "Card internal:"
        Me.Label28.Bounds = New Rectangle(6, 42, 116, 14)
        Me.Label_CardInternalPower.Name = "Label_CardInternalPower"
        Me.Label_CardInternalPower.Text = "-"
        Me.Label_CardInternalPower.Bounds = New Rectangle(122, 42, 92, 14)
        Me.Label30.Name = "Label30"
        Me.Label30.Text = "Shutter battery:"
        Me.Label30.Bounds = New Rectangle(6, 56, 116, 14)
        Me.Label_ShutterBatteryPower.Name = "Label_ShutterBatteryPower"
        Me.Label_ShutterBatteryPower.Text = "-"
        Me.Label_ShutterBatteryPower.Bounds = New Rectangle(122, 56, 92, 14)
        Me.Label31.Name = "Label31"
        Me.Label31.Text = "Shutter internal:"
        Me.Label31.Bounds = New Rectangle(6, 70, 116, 14)
        Me.Label_ShutterInternalPower.Name = "Label_ShutterInternalPower"
        Me.Label_ShutterInternalPower.Text = "-"
        Me.Label_ShutterInternalPower.Bounds = New Rectangle(122, 70, 92, 14)
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "Temp. in dome:"
        Me.Label10.Bounds = New Rectangle(6, 84, 116, 14)
        Me.Label_TemperatureInDome.Name = "Label_TemperatureInDome"
        Me.Label_TemperatureInDome.Text = "-"
        Me.Label_TemperatureInDome.Bounds = New Rectangle(122, 84, 92, 14)
        Me.Label11.Name = "Label11"
        Me.Label11.Text = "Temp. outside:"
        Me.Label11.Bounds = New Rectangle(6, 98, 116, 14)
        Me.Label_TemperatureOutsideDome.Name = "Label_TemperatureOutsideDome"
        Me.Label_TemperatureOutsideDome.Text = "-"
        Me.Label_TemperatureOutsideDome.Bounds = New Rectangle(122, 98, 92, 14)
        Me.Label12.Name = "Label12"
        Me.Label12.Text = "Temp. hum. sensor:"
        Me.Label12.Bounds = New Rectangle(6, 112, 116, 14)
        Me.Label_TemperatureHumSensor.Name = "Label_TemperatureHumSensor"
        Me.Label_TemperatureHumSensor.Text = "-"
        Me.Label_TemperatureHumSensor.Bounds = New Rectangle(122, 112, 92, 14)
        Me.Label13.Name = "Label13"
        Me.Label13.Text = "Humidity:"
        Me.Label13.Bounds = New Rectangle(6, 126, 116, 14)
        Me.Label_Humidity.Name = "Label_Humidity"
        Me.Label_Humidity.Text = "-"
        Me.Label_Humidity.Bounds = New Rectangle(122, 126, 92, 14)
        Me.Label14.Name = "Label14"
        Me.Label14.Text = "Pressure:"
        Me.Label14.Bounds = New Rectangle(6, 140, 116, 14)
        Me.Label_Preassure.Name = "Label_Preassure"
        Me.Label_Preassure.Text = "-"
        Me.Label_Preassure.Bounds = New Rectangle(122, 140, 92, 14)
        Me.Label15.Name = "Label15"
        Me.Label15.Text = "Dew point:"
        Me.Label15.Bounds = New Rectangle(6, 154, 116, 14)
        Me.Label_DewPoint.Name = "Label_DewPoint"
        Me.Label_DewPoint.Text = "-"
        Me.Label_DewPoint.Bounds = New Rectangle(122, 154, 92, 14)
        '
        ' Tab Weather
        '
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Text = "Weather station"
        Me.GroupBox12.Bounds = New Rectangle(0, 0, 218, 88)
        Me.Label16.Name = "Label16"
        Me.Label16.Text = "Wind:"
        Me.Label16.Bounds = New Rectangle(6, 14, 40, 14)
        Me.Label_HW_WindSpeed.Name = "Label_HW_WindSpeed"
        Me.Label_HW_WindSpeed.Text = "-"
        Me.Label_HW_WindSpeed.Bounds = New Rectangle(46, 14, 62, 14)
        Me.Label17.Name = "Label17"
        Me.Label17.Text = "Dir.:"
        Me.Label17.Bounds = New Rectangle(6, 28, 40, 14)
        Me.Label_HW_WindDirection.Name = "Label_HW_WindDirection"
        Me.Label_HW_WindDirection.Text = "-"
        Me.Label_HW_WindDirection.Bounds = New Rectangle(46, 28, 62, 14)
        Me.Label18.Name = "Label18"
        Me.Label18.Text = "T. in:"
        Me.Label18.Bounds = New Rectangle(6, 42, 40, 14)
        Me.Label_HW_Indor_Temp.Name = "Label_HW_Indor_Temp"
        Me.Label_HW_Indor_Temp.Text = "-"
        Me.Label_HW_Indor_Temp.Bounds = New Rectangle(46, 42, 62, 14)
        Me.Label19.Name = "Label19"
        Me.Label19.Text = "T. out:"
        Me.Label19.Bounds = New Rectangle(6, 56, 40, 14)
        Me.Label_Hw_OutDor_Temp.Name = "Label_Hw_OutDor_Temp"
        Me.Label_Hw_OutDor_Temp.Text = "-"
        Me.Label_Hw_OutDor_Temp.Bounds = New Rectangle(46, 56, 62, 14)
        Me.Label20.Name = "Label20"
        Me.Label20.Text = "Rain:"
        Me.Label20.Bounds = New Rectangle(6, 70, 40, 14)
        Me.Label_Hw_Rain.Name = "Label_Hw_Rain"
        Me.Label_Hw_Rain.Text = "-"
        Me.Label_Hw_Rain.Bounds = New Rectangle(46, 70, 62, 14)
        Me.Label21.Name = "Label21"
        Me.Label21.Text = "H. in:"
        Me.Label21.Bounds = New Rectangle(110, 14, 40, 14)
        Me.Label_HW_Indor_Hum.Name = "Label_HW_Indor_Hum"
        Me.Label_HW_Indor_Hum.Text = "-"
        Me.Label_HW_Indor_Hum.Bounds = New Rectangle(150, 14, 64, 14)
        Me.Label24.Name = "Label24"
        Me.Label24.Text = "H. out:"
        Me.Label24.Bounds = New Rectangle(110, 28, 40, 14)
        Me.Label_Hw_Outdor_Hum.Name = "Label_Hw_Outdor_Hum"
        Me.Label_Hw_Outdor_Hum.Text = "-"
        Me.Label_Hw_Outdor_Hum.Bounds = New Rectangle(150, 28, 64, 14)
        Me.Label32.Name = "Label32"
        Me.Label32.Text = "Dew:"
        Me.Label32.Bounds = New Rectangle(110, 42, 40, 14)
        Me.Label_Hw_Dew_Point.Name = "Label_Hw_Dew_Point"
        Me.Label_Hw_Dew_Point.Text = "-"
        Me.Label_Hw_Dew_Point.Bounds = New Rectangle(150, 42, 64, 14)
        Me.Label33.Name = "Label33"
        Me.Label33.Text = "Press.:"
        Me.Label33.Bounds = New Rectangle(110, 56, 40, 14)
        Me.Label_Hw_Preassure.Name = "Label_Hw_Preassure"
        Me.Label_Hw_Preassure.Text = "-"
        Me.Label_Hw_Preassure.Bounds = New Rectangle(150, 56, 64, 14)
        Me.Label34.Name = "Label34"
        Me.Label34.Text = "SQM:"
        Me.Label34.Bounds = New Rectangle(110, 70, 40, 14)
        Me.Label_sqmVal.Name = "Label_sqmVal"
        Me.Label_sqmVal.Text = "-"
        Me.Label_sqmVal.Bounds = New Rectangle(150, 70, 64, 14)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Text = "Cloud sensor"
        Me.GroupBox11.Bounds = New Rectangle(0, 90, 218, 74)
        Me.Label36.Name = "Label36"
        Me.Label36.Text = "Clouds:"
        Me.Label36.Bounds = New Rectangle(6, 14, 44, 14)
        Me.Label_CloudSensorStatus.Name = "Label_CloudSensorStatus"
        Me.Label_CloudSensorStatus.Text = "-"
        Me.Label_CloudSensorStatus.Bounds = New Rectangle(50, 14, 58, 14)
        Me.Label37.Name = "Label37"
        Me.Label37.Text = "Light:"
        Me.Label37.Bounds = New Rectangle(110, 14, 44, 14)
        Me.Label_DayNightSensorStatus.Name = "Label_DayNightSensorStatus"
        Me.Label_DayNightSensorStatus.Text = "-"
        Me.Label_DayNightSensorStatus.Bounds = New Rectangle(154, 14, 58, 14)
        Me.Label38.Name = "Label38"
        Me.Label38.Text = "Rain:"
        Me.Label38.Bounds = New Rectangle(6, 28, 44, 14)
        Me.Label_RainSensorStatus.Name = "Label_RainSensorStatus"
        Me.Label_RainSensorStatus.Text = "-"
        Me.Label_RainSensorStatus.Bounds = New Rectangle(50, 28, 58, 14)
        Me.Label39.Name = "Label39"
        Me.Label39.Text = "Wind:"
        Me.Label39.Bounds = New Rectangle(110, 28, 44, 14)
        Me.Label_WindSensorStatus.Name = "Label_WindSensorStatus"
        Me.Label_WindSensorStatus.Text = "-"
        Me.Label_WindSensorStatus.Bounds = New Rectangle(154, 28, 58, 14)
        Me.Label40.Name = "Label40"
        Me.Label40.Text = "Switch:"
        Me.Label40.Bounds = New Rectangle(6, 42, 44, 14)
        Me.Label_SwitchStatus.Name = "Label_SwitchStatus"
        Me.Label_SwitchStatus.Text = "-"
        Me.Label_SwitchStatus.Bounds = New Rectangle(50, 42, 58, 14)
        Me.Label41.Name = "Label41"
        Me.Label41.Text = "Data:"
        Me.Label41.Bounds = New Rectangle(6, 56, 44, 14)
        Me.Label_CloudSensorData.Name = "Label_CloudSensorData"
        Me.Label_CloudSensorData.Text = "-"
        Me.Label_CloudSensorData.Bounds = New Rectangle(50, 56, 164, 14)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Text = "Weather condition"
        Me.GroupBox10.Bounds = New Rectangle(0, 166, 218, 92)
        Me.Label_Allow_Open_Shutter.Name = "Label_Allow_Open_Shutter"
        Me.Label_Allow_Open_Shutter.Text = "Weather Unknown"
        Me.Label_Allow_Open_Shutter.Bounds = New Rectangle(6, 14, 208, 28)
        Me.Label_Allow_Open_Shutter.Font = New Font(Me.Font, FontStyle.Bold)
        Me.Label_Wind.Name = "Label_Wind"
        Me.Label_Wind.Bounds = New Rectangle(6, 42, 208, 14)
        Me.Label42.Name = "Label42"
        Me.Label42.Text = "Station:"
        Me.Label42.Bounds = New Rectangle(6, 56, 44, 14)
        Me.Label_WeatherStationData.Name = "Label_WeatherStationData"
        Me.Label_WeatherStationData.Text = "-"
        Me.Label_WeatherStationData.Bounds = New Rectangle(50, 56, 164, 14)
        Me.Label_DomeRadar.Name = "Label_DomeRadar"
        Me.Label_DomeRadar.Text = "Bad weather count:"
        Me.Label_DomeRadar.Bounds = New Rectangle(6, 72, 104, 14)
        Me.ProgressBar_GoToBadWeatherCounter.Name = "ProgressBar_GoToBadWeatherCounter"
        Me.ProgressBar_GoToBadWeatherCounter.Bounds = New Rectangle(110, 72, 104, 14)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Text = "Sky"
        Me.GroupBox7.Bounds = New Rectangle(0, 260, 76, 84)
        Me.PictureBox_SkyCondition.Name = "PictureBox_SkyCondition"
        Me.PictureBox_SkyCondition.Bounds = New Rectangle(6, 15, 64, 64)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Text = "All-sky camera"
        Me.GroupBox8.Bounds = New Rectangle(78, 260, 140, 84)
        Me.PictureBox_CurrentSkyImage.Name = "PictureBox_CurrentSkyImage"
        Me.PictureBox_CurrentSkyImage.Bounds = New Rectangle(6, 15, 128, 64)
        Me.PictureBox_CurrentSkyImage.SizeMode = PictureBoxSizeMode.Zoom
        '
        ' Tab Graph
        '
        Me.Zgc.Name = "Zgc"
        Me.Zgc.Dock = DockStyle.Fill
        '
        ' Tab Graph Select
        '
        Me.CheckedListBox_Sel_Graph.Name = "CheckedListBox_Sel_Graph"
        Me.CheckedListBox_Sel_Graph.Dock = DockStyle.Fill
        Me.CheckedListBox_Sel_Graph.CheckOnClick = True
        Me.CheckedListBox_Sel_Graph.Items.AddRange(New Object() {"Power Failure", "Shutter Link Strength", "Humidity",
            "Preassure", "Temperature In Dome", "Temperature Outside Dome", "Delta Temperature",
            "Temperature Hum. Sensor", "Shutter Battery Power", "Shutter Internal Power", "Card Battery Power",
            "Card Internal Power", "Dome Azimuth", "Shutter State", "Cloud Sensor Day/Night", "Cloud Sensor Clouds",
            "Cloud Sensor Rain", "Cloud Sensor Wind", "Cloud Sensor Temperature", "Weather Station Wind Speed",
            "Weather Station Wind Direction", "Weather Station Temperature IN", "Weather Station Temperature OUT",
            "SQM Meter"})
        '
        ' Tab Relays
        '
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Text = "Dome / Shutter 1"
        Me.GroupBox17.Bounds = New Rectangle(0, 0, 108, 86)
        Me.Relay_Dome_CW.Name = "Relay_Dome_CW"
        Me.Relay_Dome_CW.Bounds = New Rectangle(4, 31, 16, 16)
        Me.Label_Relay1.Name = "Label_Relay1"
        Me.Label_Relay1.Text = "Rotate CCW"
        Me.Label_Relay1.Bounds = New Rectangle(20, 15, 86, 15)
        Me.Relay_Dome_CCW.Name = "Relay_Dome_CCW"
        Me.Relay_Dome_CCW.Bounds = New Rectangle(4, 14, 16, 16)
        Me.Label_Relay2.Name = "Label_Relay2"
        Me.Label_Relay2.Text = "Rotate CW"
        Me.Label_Relay2.Bounds = New Rectangle(20, 32, 86, 15)
        Me.Relay3.Name = "Relay3"
        Me.Relay3.Bounds = New Rectangle(4, 48, 16, 16)
        Me.Label_Relay3.Name = "Label_Relay3"
        Me.Label_Relay3.Text = "Shutter Open"
        Me.Label_Relay3.Bounds = New Rectangle(20, 49, 86, 15)
        Me.Relay4.Name = "Relay4"
        Me.Relay4.Bounds = New Rectangle(4, 65, 16, 16)
        Me.Label_Relay4.Name = "Label_Relay4"
        Me.Label_Relay4.Text = "Shutter Close"
        Me.Label_Relay4.Bounds = New Rectangle(20, 66, 86, 15)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Text = "Equipment"
        Me.GroupBox18.Bounds = New Rectangle(110, 0, 108, 86)
        Me.Relay_Scope.Name = "Relay_Scope"
        Me.Relay_Scope.Bounds = New Rectangle(4, 14, 16, 16)
        Me.Label_Relay5.Name = "Label_Relay5"
        Me.Label_Relay5.Text = "Telescope"
        Me.Label_Relay5.Bounds = New Rectangle(20, 15, 86, 15)
        Me.Relay_CCD.Name = "Relay_CCD"
        Me.Relay_CCD.Bounds = New Rectangle(4, 31, 16, 16)
        Me.Label_Relay6.Name = "Label_Relay6"
        Me.Label_Relay6.Text = "CCD"
        Me.Label_Relay6.Bounds = New Rectangle(20, 32, 86, 15)
        Me.Relay_Light.Name = "Relay_Light"
        Me.Relay_Light.Bounds = New Rectangle(4, 48, 16, 16)
        Me.Label_Relay7.Name = "Label_Relay7"
        Me.Label_Relay7.Text = "Light"
        Me.Label_Relay7.Bounds = New Rectangle(20, 49, 86, 15)
        Me.Relay_Fan.Name = "Relay_Fan"
        Me.Relay_Fan.Bounds = New Rectangle(4, 65, 16, 16)
        Me.Label_Relay8.Name = "Label_Relay8"
        Me.Label_Relay8.Text = "FAN"
        Me.Label_Relay8.Bounds = New Rectangle(20, 66, 86, 15)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Text = "Relays 1-2"
        Me.GroupBox19.Bounds = New Rectangle(0, 86, 108, 52)
        Me.Relay_Rel_1.Name = "Relay_Rel_1"
        Me.Relay_Rel_1.Bounds = New Rectangle(4, 14, 16, 16)
        Me.Label_Relay9.Name = "Label_Relay9"
        Me.Label_Relay9.Text = "Relase 1"
        Me.Label_Relay9.Bounds = New Rectangle(20, 15, 86, 15)
        Me.Relay_Rel_2.Name = "Relay_Rel_2"
        Me.Relay_Rel_2.Bounds = New Rectangle(4, 31, 16, 16)
        Me.Label_Relay10.Name = "Label_Relay10"
        Me.Label_Relay10.Text = "Relase 2"
        Me.Label_Relay10.Bounds = New Rectangle(20, 32, 86, 15)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Text = "Relays 3-4 / Sh. 2"
        Me.GroupBox4.Bounds = New Rectangle(110, 86, 108, 86)
        Me.Relay_Rel_3.Name = "Relay_Rel_3"
        Me.Relay_Rel_3.Bounds = New Rectangle(4, 14, 16, 16)
        Me.Label_Relay11.Name = "Label_Relay11"
        Me.Label_Relay11.Text = "Relase 3"
        Me.Label_Relay11.Bounds = New Rectangle(20, 15, 86, 15)
        Me.Relay_Rel_4.Name = "Relay_Rel_4"
        Me.Relay_Rel_4.Bounds = New Rectangle(4, 31, 16, 16)
        Me.Label_Relay12.Name = "Label_Relay12"
        Me.Label_Relay12.Text = "Relase 4"
        Me.Label_Relay12.Bounds = New Rectangle(20, 32, 86, 15)
        Me.Relay13.Name = "Relay13"
        Me.Relay13.Bounds = New Rectangle(4, 48, 16, 16)
        Me.Label_Relay13.Name = "Label_Relay13"
        Me.Label_Relay13.Text = "Shutter 2 Open"
        Me.Label_Relay13.Bounds = New Rectangle(20, 49, 86, 15)
        Me.Relay14.Name = "Relay14"
        Me.Relay14.Bounds = New Rectangle(4, 65, 16, 16)
        Me.Label_Relay14.Name = "Label_Relay14"
        Me.Label_Relay14.Text = "Shutter 2 Close"
        Me.Label_Relay14.Bounds = New Rectangle(20, 66, 86, 15)
        Me.Button_Restart_USB_Card.Name = "Button_Restart_USB_Card"
        Me.Button_Restart_USB_Card.Text = "Restart USB Card"
        Me.Button_Restart_USB_Card.Bounds = New Rectangle(0, 146, 108, 26)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Text = "Switch"
        Me.GroupBox3.Bounds = New Rectangle(0, 176, 218, 104)
        Me.Ico_Telescope.Name = "Ico_Telescope"
        Me.Ico_Telescope.Bounds = New Rectangle(6, 14, 32, 32)
        Me.Ico_Telescope.BackgroundImage = My.Resources.Telescope_Off
        Me.Ico_CCD.Name = "Ico_CCD"
        Me.Ico_CCD.Bounds = New Rectangle(42, 14, 32, 32)
        Me.Ico_CCD.BackgroundImage = My.Resources.Camera_Off
        Me.Ico_Light.Name = "Ico_Light"
        Me.Ico_Light.Bounds = New Rectangle(78, 14, 32, 32)
        Me.Ico_Light.BackgroundImage = My.Resources.Light_Off
        Me.Ico_Fan.Name = "Ico_Fan"
        Me.Ico_Fan.Bounds = New Rectangle(114, 14, 32, 32)
        Me.Ico_Fan.BackgroundImage = My.Resources.Fan_Off
        Me.ButtonOnOff_All.Name = "ButtonOnOff_All"
        Me.ButtonOnOff_All.Text = "ON All"
        Me.ButtonOnOff_All.Bounds = New Rectangle(150, 14, 62, 32)
        Me.Button_REL1.Name = "Button_REL1"
        Me.Button_REL1.Text = "Relase 1"
        Me.Button_REL1.Bounds = New Rectangle(6, 50, 102, 23)
        Me.Button_REL2.Name = "Button_REL2"
        Me.Button_REL2.Text = "Relase 2"
        Me.Button_REL2.Bounds = New Rectangle(110, 50, 102, 23)
        Me.Button_REL3.Name = "Button_REL3"
        Me.Button_REL3.Text = "Relase 3"
        Me.Button_REL3.Bounds = New Rectangle(6, 75, 102, 23)
        Me.Button_REL4.Name = "Button_REL4"
        Me.Button_REL4.Text = "Relase 4"
        Me.Button_REL4.Bounds = New Rectangle(110, 75, 102, 23)
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.Text = "Encoder"
        Me.GroupBox20.Bounds = New Rectangle(0, 282, 96, 64)
        Me.GoTo_Encoder_Value.Name = "GoTo_Encoder_Value"
        Me.GoTo_Encoder_Value.Text = "0"
        Me.GoTo_Encoder_Value.Bounds = New Rectangle(6, 15, 84, 20)
        Me.Button_ENC_GoTo.Name = "Button_ENC_GoTo"
        Me.Button_ENC_GoTo.Text = "Encoder GoTo"
        Me.Button_ENC_GoTo.Bounds = New Rectangle(6, 37, 84, 23)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Text = "Scope sync"
        Me.GroupBox13.Bounds = New Rectangle(98, 282, 120, 64)
        Me.Oposite_Position.Name = "Oposite_Position"
        Me.Oposite_Position.Text = "Opposite"
        Me.Oposite_Position.Bounds = New Rectangle(6, 14, 74, 17)
        Me.Label_MapPointStatus.Name = "Label_MapPointStatus"
        Me.Label_MapPointStatus.Text = "St."
        Me.Label_MapPointStatus.Bounds = New Rectangle(80, 15, 34, 15)
        Me.CheckBox_Map_Standard.Name = "CheckBox_Map_Standard"
        Me.CheckBox_Map_Standard.Text = "Use Map"
        Me.CheckBox_Map_Standard.Bounds = New Rectangle(6, 37, 74, 17)
        Me.Button_DomeMap.Name = "Button_DomeMap"
        Me.Button_DomeMap.Text = "Map"
        Me.Button_DomeMap.Bounds = New Rectangle(80, 34, 34, 23)
        '
        ' Tab Script
        '
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Text = "Script file"
        Me.GroupBox9.Bounds = New Rectangle(0, 0, 218, 66)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Name:"
        Me.Label4.Bounds = New Rectangle(6, 17, 40, 15)
        Me.ScriptName.Name = "ScriptName"
        Me.ScriptName.Bounds = New Rectangle(46, 14, 166, 21)
        Me.ScriptName.Items.AddRange(New Object() {"Driver Start", "Driver End", "Before Home", "After Home",
            "Before Park", "After Park", "Before Derotate", "After Derotate", "Before Shutter 1 Open",
            "After Shutter 1 Open", "Before Shutter 1 Close", "After Shutter 1 Close", "Before Shutter 2 Open",
            "After Shutter 2 Open", "Before Shutter 2 Close", "After Shutter 2 Close",
            "Shutter Open-Close OnPowerContacts", "Daily_Start", "Daily_Finish"})
        Me.ButtonScript_Load.Name = "ButtonScript_Load"
        Me.ButtonScript_Load.Text = "Load"
        Me.ButtonScript_Load.Bounds = New Rectangle(6, 38, 50, 23)
        Me.ButtonScript_Save.Name = "ButtonScript_Save"
        Me.ButtonScript_Save.Text = "Save"
        Me.ButtonScript_Save.Bounds = New Rectangle(58, 38, 50, 23)
        Me.Button_Script_Run.Name = "Button_Script_Run"
        Me.Button_Script_Run.Text = "Run"
        Me.Button_Script_Run.Bounds = New Rectangle(110, 38, 50, 23)
        Me.Button_ScriptClear.Name = "Button_ScriptClear"
        Me.Button_ScriptClear.Text = "Clear"
        Me.Button_ScriptClear.Bounds = New Rectangle(162, 38, 50, 23)
        Me.ScriptRichTextBox.Name = "ScriptRichTextBox"
        Me.ScriptRichTextBox.Bounds = New Rectangle(0, 68, 218, 152)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Text = "Add line"
        Me.GroupBox2.Bounds = New Rectangle(0, 222, 218, 110)
        Me.Label27.Name = "Label27"
        Me.Label27.Text = "Command, parameter 1, parameter 2:"
        Me.Label27.Bounds = New Rectangle(6, 14, 206, 15)
        Me.ComboBox_Script_Command.Name = "ComboBox_Script_Command"
        Me.ComboBox_Script_Command.Bounds = New Rectangle(6, 30, 206, 21)
        Me.ComboBox_Script_Command.Items.AddRange(New Object() {"GOTO", "ENCGOTO", "STOP", "FINDHOME", "PARK",
            "DEROTATE", "GOTOTELESCOPEPOSITION", "SYNCSCOPE_ON", "SYNCSCOPE_OFF", "SHUTTER1", "SHUTTER2", "RELAY",
            "WAIT", "WEATHERPROTECT_ON", "WEATHERPROTECT_OFF", "MESSAGE", "CARDRECONNECT", "SCOPECONNECT",
            "SCOPEDISCONNECT", "SCOPEPARK", "SCOPEUNPARK", "SCOPEHOME", "SCOPEGOTOALTAZ", "SCOPEGOTORADEC",
            "SCOPEWAITFOROPERATIONFINISH", "SCOPEGOTOCURRENTMOONPOSITION", "SCOPEGOTOCURRENTSUNPOSITION",
            "SCOPESETRATES", "EXIT"})
        Me.ComboBoxScript_Parameter1.Name = "ComboBoxScript_Parameter1"
        Me.ComboBoxScript_Parameter1.Bounds = New Rectangle(6, 54, 102, 21)
        Me.ComboBoxScript_Parameter1.Items.AddRange(New Object() {"OPEN", "CLOSE", "STOP", "GOTOALTITUDE", "SCOPE",
            "CCD", "LIGHT", "FAN", "REL_1", "REL_2", "REL_3", "REL_4", "REL_SHUTTER_1_OPEN", "REL_SHUTTER_1_CLOSE",
            "REL_SHUTTER_2_OPEN", "REL_SHUTTER_2_CLOSE", "DOME_CW", "DOME_CCW"})
        Me.ComboBoxScript_Parameter2.Name = "ComboBoxScript_Parameter2"
        Me.ComboBoxScript_Parameter2.Bounds = New Rectangle(110, 54, 102, 21)
        Me.ComboBoxScript_Parameter2.Items.AddRange(New Object() {"ON", "OFF"})
        Me.Button_Add_Line.Name = "Button_Add_Line"
        Me.Button_Add_Line.Text = "Add Line"
        Me.Button_Add_Line.Bounds = New Rectangle(6, 79, 206, 23)
        Me.ToolTip1.SetToolTip(Me.ButtonTopMost, "Keep the window on top")
        Me.ToolTip1.SetToolTip(Me.ButtonMinMaxInterface, "Change the window size")
        Me.ToolTip1.SetToolTip(Me.Ico_Telescope, "Telescope power")
        Me.ToolTip1.SetToolTip(Me.Ico_CCD, "CCD power")
        Me.ToolTip1.SetToolTip(Me.Ico_Light, "Light")
        Me.ToolTip1.SetToolTip(Me.Ico_Fan, "Fan")
        Me.ToolTip1.SetToolTip(Me.PictureBox_SkyCondition_Small, "Sky condition (click to refresh)")
        Me.ToolTip1.SetToolTip(Me.PictureBox_ShutterLink, "Shutter link")
        Me.ToolTip1.SetToolTip(Me.PictureBox_Radar, "Dome radar")
        Me.ToolTip1.SetToolTip(Me.Label_Shutter_Emergency_Error, "Click to clear")
        '
        ' Containment
        '
        Me.GroupBox_Shutter_1.Controls.AddRange(New Control() {Me.Label_Shutter_1_State_Txt,
            Me.Label_Shutter_1_Position_In_Degree, Me.Shutter_1_Angle_GoTo, Me.Button_Shutter_1_Angle_GoTo,
            Me.Button_Shuter_1_On, Me.Button_Shuter_1_Stop, Me.Button_Shuter_1_Off, Me.Shutter_1_Counter_Reset,
            Me.Label35, Me.Label_Shutter_1_Counter_Value, Me.Label_Shutter_1_Counter_MaxValue,
            Me.Label_Shutter_1_Counter_Value_In_Degree})
        Me.GroupBox_Shutter_2.Controls.AddRange(New Control() {Me.Label_Shutter_2_State_Txt,
            Me.Label_Shutter_2_Position_In_Degree, Me.Shutter_2_Angle_GoTo, Me.Button_Shutter_2_Angle_GoTo,
            Me.Button_Shutter_2_On, Me.Button_Shuter_2_Stop, Me.Button_Shutter_2_Off, Me.Shutter_2_Counter_Reset,
            Me.Label29, Me.Label_Shutter_2_Counter_Value, Me.Label_Shutter_2_Counter_MaxValue,
            Me.Label_Shutter_2_Counter_Value_In_Degree})
        Me.TabControl1.Controls.AddRange(New Control() {Me.TabPage_Main, Me.TabPage_Sensors, Me.TabPage_Weather,
            Me.TabPage_Graph, Me.TabPage_Graph_Select, Me.TabPage_Relays, Me.TabPage_Script})
        Me.TabPage_Main.Controls.AddRange(New Control() {Me.PictureBox_Radar, Me.PictureBox_DomeImage,
            Me.PictureBox_SkyCondition_Small, Me.PictureBox_ShutterLink, Me.PictureBox_Rain, Me.GroupBox6,
            Me.GroupBox_Telescope_Position, Me.GroupBox14})
        Me.GroupBox6.Controls.AddRange(New Control() {Me.Label44, Me.Label_Mode, Me.Label43, Me.CurrentScriptName,
            Me.Label_Shutter_Emergency_Error})
        Me.GroupBox_Telescope_Position.Controls.AddRange(New Control() {Me.Label8, Me.TelescopeAlt, Me.Label9,
            Me.TelescopeAz, Me.Label23, Me.TelescopeRa, Me.Label25, Me.TelescopeDec, Me.Label26, Me.Scope_Pier_Side,
            Me.Telescope_Status, Me.ButtonTelescopeConnect, Me.ButtonTelescopeHome, Me.ButtonTelescopePark})
        Me.GroupBox14.Controls.AddRange(New Control() {Me.CheckBox_Slaved, Me.CheckBox_Sleving, Me.CheckBox_AtHome,
            Me.CheckBox_AtPark, Me.Label_Ascom_Shutter_Status, Me.Button_ASCOM_Shutter_Open,
            Me.Button_ASCOM_Shutter_Stop, Me.Button_ASCOM_Shutter_Close})
        Me.TabPage_Sensors.Controls.AddRange(New Control() {Me.GroupBox5, Me.GroupBox_Shutter_1_Sensors,
            Me.GroupBox_Shutter_2_Sensors, Me.GroupBox16, Me.GroupBox15})
        Me.GroupBox5.Controls.AddRange(New Control() {Me.Sensor1, Me.Sensor1_Label, Me.Sensor3, Me.Sensor3_Label})
        Me.GroupBox_Shutter_1_Sensors.Controls.AddRange(New Control() {Me.Sensor4, Me.Sensor4_Label, Me.Sensor5,
            Me.Sensor5_Label})
        Me.GroupBox_Shutter_2_Sensors.Controls.AddRange(New Control() {Me.Sensor6, Me.Sensor6_Label, Me.Sensor7,
            Me.Sensor7_Label})
        Me.GroupBox16.Controls.AddRange(New Control() {Me.CheckBox_RainSensor, Me.CheckBox_CloudSensor,
            Me.CheckBox_ObservSafe, Me.CheckBox_ScopeAtHome, Me.CheckBox_FreeInput, Me.CheckBox_PowerFailure})
        Me.GroupBox15.Controls.AddRange(New Control() {Me.Label1, Me.Label_ShutterLinkStrength, Me.Label6,
            Me.Label_CardBatteryPower, Me.Label28, Me.Label_CardInternalPower, Me.Label30, Me.Label_ShutterBatteryPower,
            Me.Label31, Me.Label_ShutterInternalPower, Me.Label10, Me.Label_TemperatureInDome, Me.Label11,
            Me.Label_TemperatureOutsideDome, Me.Label12, Me.Label_TemperatureHumSensor, Me.Label13, Me.Label_Humidity,
            Me.Label14, Me.Label_Preassure, Me.Label15, Me.Label_DewPoint})
        Me.TabPage_Weather.Controls.AddRange(New Control() {Me.GroupBox12, Me.GroupBox11, Me.GroupBox10, Me.GroupBox7,
            Me.GroupBox8})
        Me.GroupBox12.Controls.AddRange(New Control() {Me.Label16, Me.Label_HW_WindSpeed, Me.Label17,
            Me.Label_HW_WindDirection, Me.Label18, Me.Label_HW_Indor_Temp, Me.Label19, Me.Label_Hw_OutDor_Temp,
            Me.Label20, Me.Label_Hw_Rain, Me.Label21, Me.Label_HW_Indor_Hum, Me.Label24, Me.Label_Hw_Outdor_Hum,
            Me.Label32, Me.Label_Hw_Dew_Point, Me.Label33, Me.Label_Hw_Preassure, Me.Label34, Me.Label_sqmVal})
        Me.GroupBox11.Controls.AddRange(New Control() {Me.Label36, Me.Label_CloudSensorStatus, Me.Label37,
            Me.Label_DayNightSensorStatus, Me.Label38, Me.Label_RainSensorStatus, Me.Label39, Me.Label_WindSensorStatus,
            Me.Label40, Me.Label_SwitchStatus, Me.Label41, Me.Label_CloudSensorData})
        Me.GroupBox10.Controls.AddRange(New Control() {Me.Label_Allow_Open_Shutter, Me.Label_Wind, Me.Label42,
            Me.Label_WeatherStationData, Me.Label_DomeRadar, Me.ProgressBar_GoToBadWeatherCounter})
        Me.GroupBox7.Controls.AddRange(New Control() {Me.PictureBox_SkyCondition})
        Me.GroupBox8.Controls.AddRange(New Control() {Me.PictureBox_CurrentSkyImage})
        Me.TabPage_Graph.Controls.AddRange(New Control() {Me.Zgc})
        Me.TabPage_Graph_Select.Controls.AddRange(New Control() {Me.CheckedListBox_Sel_Graph})
        Me.TabPage_Relays.Controls.AddRange(New Control() {Me.GroupBox17, Me.GroupBox18, Me.GroupBox19, Me.GroupBox4,
            Me.Button_Restart_USB_Card, Me.GroupBox3, Me.GroupBox20, Me.GroupBox13})
        Me.GroupBox17.Controls.AddRange(New Control() {Me.Relay_Dome_CW, Me.Label_Relay1, Me.Relay_Dome_CCW,
            Me.Label_Relay2, Me.Relay3, Me.Label_Relay3, Me.Relay4, Me.Label_Relay4})
        Me.GroupBox18.Controls.AddRange(New Control() {Me.Relay_Scope, Me.Label_Relay5, Me.Relay_CCD, Me.Label_Relay6,
            Me.Relay_Light, Me.Label_Relay7, Me.Relay_Fan, Me.Label_Relay8})
        Me.GroupBox19.Controls.AddRange(New Control() {Me.Relay_Rel_1, Me.Label_Relay9, Me.Relay_Rel_2,
            Me.Label_Relay10})
        Me.GroupBox4.Controls.AddRange(New Control() {Me.Relay_Rel_3, Me.Label_Relay11, Me.Relay_Rel_4, Me.Label_Relay12,
            Me.Relay13, Me.Label_Relay13, Me.Relay14, Me.Label_Relay14})
        Me.GroupBox3.Controls.AddRange(New Control() {Me.Ico_Telescope, Me.Ico_CCD, Me.Ico_Light, Me.Ico_Fan,
            Me.ButtonOnOff_All, Me.Button_REL1, Me.Button_REL2, Me.Button_REL3, Me.Button_REL4})
        Me.GroupBox20.Controls.AddRange(New Control() {Me.GoTo_Encoder_Value, Me.Button_ENC_GoTo})
        Me.GroupBox13.Controls.AddRange(New Control() {Me.Oposite_Position, Me.Label_MapPointStatus,
            Me.CheckBox_Map_Standard, Me.Button_DomeMap})
        Me.TabPage_Script.Controls.AddRange(New Control() {Me.GroupBox9, Me.ScriptRichTextBox, Me.GroupBox2})
        Me.GroupBox9.Controls.AddRange(New Control() {Me.Label4, Me.ScriptName, Me.ButtonScript_Load,
            Me.ButtonScript_Save, Me.Button_Script_Run, Me.Button_ScriptClear})
        Me.GroupBox2.Controls.AddRange(New Control() {Me.Label27, Me.ComboBox_Script_Command,
            Me.ComboBoxScript_Parameter1, Me.ComboBoxScript_Parameter2, Me.Button_Add_Line})
        '
        ' MiveViaMain (MinMaxInterface resizes it at load: 468 x 493 big, 235 wide small)
        '
        Me.Controls.AddRange(New Control() {Me.MenuStrip1, Me.StatusStrip, Me.DomeModeLabelSmallSize, Me.Label7,
            Me.LabelCurrentDomePosition, Me.ButtonTopMost, Me.ButtonMinMaxInterface, Me.Label2, Me.LabelDomeGoToPosition,
            Me.Label3, Me.DomeMoveDirection, Me.Label5, Me.DomeActionLabel, Me.Label_AtHome, Me.Label_AtPark,
            Me.CurrentDomeGoToPosition, Me.ButtonGoTo, Me.ButtonCCW, Me.ButtonDomeStop, Me.ButtonCW, Me.ButtonHome,
            Me.ButtonPark, Me.ButtonDerotate, Me.GroupBox_Shutter_1, Me.GroupBox_Shutter_2, Me.ButtonSyncScope,
            Me.ButtonSkyTrack, Me.ButtonWindSync, Me.Button_Weather_Protect, Me.Button_PowerOnOff, Me.button_Config,
            Me.ButtonExit, Me.TabControl1})
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "MiveViaMain"
        Me.Text = "SolraVex Dome"
        Me.ClientSize = New Size(452, 454)
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
