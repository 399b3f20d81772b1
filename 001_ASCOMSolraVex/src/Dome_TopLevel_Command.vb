' Manages the dome controller card and the driver's main window. It turns card types into display
' names and expected firmware versions, and finds the connected card by trying each listed type in
' turn. It connects and disconnects the card with retries, and starts or stops the form's
' background workers with bounded waits. It also stores window positions in the settings. Connect,
' detect and stop share `myDome.card` and the `CardError`/`DriverError` codes, so a connect
' replaces any previous card object and clears or sets those codes. Every wait goes through
' `Pause_Soft`, which keeps the window responsive while it blocks.
#Region "Imports"
Imports System.Math

Imports System.Windows.Forms
Imports System.Drawing

Imports ASCOM.Utilities
Imports ASCOM.Utilities.Dump_Classes

Imports ASCOM.SolraVex.Globals
Imports ASCOM.SolraVex.DomeStruct
Imports ASCOM.SolraVex.CardIo
Imports ASCOM.SolraVex.myDome
Imports ASCOM.SolraVex.Class_Telescope

Imports SphericalUtils

Imports DomeMapPoint
Imports DomeMapPoint = DomeMapPoint.Module1
#End Region

Partial Module Dome_TopLevel_Command

#Region "Globals - Dome"
    Private Planet As Planet_Struct


    ''' <summary>
    ''' Selects which stored window position is read or written. `QuickSetup` has no position of its
    ''' own: it is placed relative to the main window and is only reset on save.
    ''' </summary>
    Public Enum FormNameId As Integer
        MiveViaMain
        MiveViaConfig
        QuickSetup
    End Enum

    Dim Background_Waiting_Loop As Object = 50 '50*200 = 10 seconds

    ''' <summary>
    ''' The order of this list matters. `Card_Type_Detect` probes the types in this order and keeps
    ''' the last one that matches. `GetCardTypeFromSettings_Top` returns the first type whose
    ''' display name equals the stored name.
    ''' </summary>
    Public ListOfCardTypes As List(Of CardTypes) = New List(Of CardTypes) From {CardTypes.stMiveViaUSBCard_Simulator, CardTypes.stMiveViaUSBCard_v09, CardTypes.stMiveViaUSBCard_v10, CardTypes.stMiveViaUSBCard_v11, CardTypes.stMiveViaUSBCard_v12, CardTypes.stMiveViaUSBCard_v20, CardTypes.stMiveViaUSBCard_v201, CardTypes.stMiveViaUSBCard_v21, CardTypes.stMiveViaUSBCard_21_RollOffRoof, CardTypes.stAudurino_RollOffRoof}
    Dim DecimalSeparator As Object = My.Application.Culture.NumberFormat.NumberDecimalSeparator
    Dim GroupSeparator As Object = My.Application.Culture.NumberFormat.NumberGroupSeparator


#End Region


#Region "Globals - Encoder"
    Public st_ReadExtCounter As Boolean = False
#End Region

#Region "Globals - Inertia"
    Public Dome_Inertia_Table_MaxSteps As Long = My.Settings.Def_Dome_Inertia_Calibration_Steps
    Public Dome_Inertia_Table_FileName As String = "MiveVia_DomeInertia_Table.txt"
    ''' <summary>
    ''' Sized from the setting at module start and again where MaxSteps is set. The upper bound of MaxSteps - 1 gives
    ''' MaxSteps elements.
    ''' </summary>
    Public Dome_Inertia_Table(Dome_Inertia_Table_MaxSteps - 1) As Long
    Public Dome_Inertia_Table_Exists As Boolean = False
    Public Dome_Inertia_Current_Step As Long = 0
#End Region

#Region "Globals - Sync to Az Telescope"
    Public st_ScopeSyncInProgress As Object = False
    Dim DGoToAz_Old As Double = 0
    Dim D_Alt_Old As Object = 0
    Dim D_Az_Old As Object = 0
    Dim D_HourAngle_Old As Object = 0
    Dim D_Dec_Old As Object = 0
    Dim D_SideOfPier_Old As Object = ASCOM.DeviceInterface.PierSide.pierUnknown
    Dim D_PartOfTheSky_Old As Object = Class_Telescope.PartsOfTheSky.PartUnknown
#End Region

#Region "Globals - Sync to Az Sky"
    Public st_SkySyncInProgress As Boolean = Boolean.FalseString
    Dim SkySyncOldTime As DateTime = Now
    Public TrackSkyStartAz As Object = myDome.DomeAz

#End Region

#Region "Globals - Sync to Az Wind"
    Public st_WindSyncInProgress As Boolean = Boolean.FalseString
#End Region

#Region "Globals - Close Shutter Automatically"
    Public st_Ascom_Dome_Stop_InProgress As Boolean = Boolean.FalseString
    Public st_Ascom_Shutter_Open_InProgress As Boolean = Boolean.FalseString
    Public st_Ascom_Shutter_Close_InProgress As Boolean = Boolean.FalseString
    Public st_Ascom_Shutter_Stop_InProgress As Boolean = Boolean.FalseString
    Public st_Ascom_Shutter_SlewToAlt_InProgress As Boolean = Boolean.FalseString
    ''' <summary>
    ''' Holds the most recent command sent to each shutter. Both start as `ShutterStop`.
    ''' </summary>
    Public Shutter_1_Last_Command As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
    Public Shutter_2_Last_Command As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
#End Region

#Region "Globals - Daily Start Script"
    Dim Old_Day_Number As Integer = My.Settings.Def_Daily_Start_Script_OldDayNumber
#End Region

#Region "Globals - Hourly Script"
    Dim Current_Time_FileName_Script_Old As Object = ""
#End Region

#Region "Globals - Close Shutter Automatically nr of Time Outs"
    Public Timer_Cloud_Sensor As DateTime = Now
    Public Timer_Rain_Sensor As DateTime = Now
    Public Timer_Free_Input As DateTime = Now
    Public Timer_No_Power As DateTime = Now
    Public Timer_Low_Dome_Battery As DateTime = Now
    Public Timer_Low_Shutter_Battery As DateTime = Now
    Public Timer_Bad_Weather As DateTime = Now
    Public Timer_CloudSensorLog As DateTime = Now
    Public Timer_Lost_USB_Connection As DateTime = Now
    Public Timer_Lost_Internet_Connection As DateTime = Now
    Public Timer_Session_Start As DateTime = Now

    Public Counter_Cloud_Sensor As Integer = 0
    Public Counter_Rain_Sensor As Integer = 0
    Public Counter_Free_Input As Integer = 0
    Public Counter_No_Power As Integer = 0
    Public Counter_Low_Dome_Battery As Integer = 0
    Public Counter_Low_Shutter_Battery As Integer = 0
    Public Counter_Bad_Weather As Integer = 0
    Public Counter_CloudSensorLog As Integer = 0
    Public Counter_Lost_USB_Connection As Integer = 0
    Public Counter_Lost_Internet_Connection As Integer = 0
    Public Counter_Session_To_Long As Integer = 0
    Public Counter_On_Time As Integer = 0
#End Region

#Region "Dome - Main Form"


    ''' <summary>
    ''' A position is valid only if both coordinates lie in 0..32000. An invalid position writes no
    ''' coordinate: the settings are saved as they stand.
    ''' </summary>
    Sub Form_Location_Point_Save(ByVal Form As Form, ByVal FormNameId As FormNameId)
        Dim DP As New Point

        DP = Form.Location
        ' This happens, for example, with a minimized window or one moved off to the left. A
        ' location of (-32000, -32000) fails the check and is not stored.
        If DP.X < 0 Or DP.Y < 0 Or DP.X > 32000 Or DP.Y > 32000 Then
            DP.X = 0
            DP.Y = 0

            My.Settings.Save()
            ' The settings are saved both to the application settings and, through this call, to
            ' the driver's profile store. Both branches do this, so either store can be read back.
            myDome.Config_Read_Write_to_Registry(myDome.DomeProfile, myDome.csDriverID, myDome.csDriverDescription, myDome.TReadWriteSelector.selSave)

        Else
            Select Case FormNameId
                Case FormNameId.MiveViaConfig
                    My.Settings.Def_Window_Pos_X_Config = DP.X
                    My.Settings.Def_Window_Pos_Y_Config = DP.Y

                Case FormNameId.MiveViaMain
                    My.Settings.Def_Window_Pos_X = DP.X
                    My.Settings.Def_Window_Pos_Y = DP.Y

                ' `QuickSetup` takes this branch. It clears both the main and config positions, so
                ' both windows reopen at (0,0).
                Case Else
                    My.Settings.Def_Window_Pos_X_Config = 0
                    My.Settings.Def_Window_Pos_Y_Config = 0
                    My.Settings.Def_Window_Pos_X = 0
                    My.Settings.Def_Window_Pos_Y = 0
            End Select

            My.Settings.Save()
            myDome.Config_Read_Write_to_Registry(myDome.DomeProfile, myDome.csDriverID, myDome.csDriverDescription, myDome.TReadWriteSelector.selSave)
        End If

    End Sub

    ''' <summary>
    ''' Starts from (0,0), so an enum value not listed here yields the origin.
    ''' </summary>
    Function Form_Location_Point_Get(ByVal FormNameId As FormNameId) As Point
        Dim DP As New Point

        DP.X = 0
        DP.Y = 0

        Select Case FormNameId

            Case FormNameId.MiveViaConfig
                DP.X = My.Settings.Def_Window_Pos_X_Config
                DP.Y = My.Settings.Def_Window_Pos_Y_Config

            Case FormNameId.MiveViaMain
                DP.X = My.Settings.Def_Window_Pos_X
                DP.Y = My.Settings.Def_Window_Pos_Y

            Case FormNameId.QuickSetup
                ' The quick setup window opens 500 pixels to the right of the main window. For
                ' example, a main window at (300,120) gives (800,120).
                DP.X = My.Settings.Def_Window_Pos_X + 500
                DP.Y = My.Settings.Def_Window_Pos_Y

        End Select

        ' Applies the same 0..32000 range as the save. If the main window sits at X=31800, quick
        ' setup gets X=32300 and falls back to (0,0).
        If DP.X < 0 Or DP.Y < 0 Or DP.X > 32000 Or DP.Y > 32000 Then
            DP.X = 0
            DP.Y = 0
        End If

        Form_Location_Point_Get = DP

    End Function

    Sub Form_Location_Point_Set(ByVal Form As Form, ByVal FormNameId As FormNameId)
        Dim DP As New Point

        DP = Form_Location_Point_Get(FormNameId)

        Form.Location = DP

    End Sub

    ''' <summary>
    ''' Starts the worker only when it is idle. A call while it runs does nothing and does not queue
    ''' a second run.
    ''' </summary>
    Sub Background_Worker_Start_Telescope_State()

        If MiveViaMainForm.BackGround_Telescope_State.IsBusy = False Then
            MiveViaMainForm.BackGround_Telescope_State.RunWorkerAsync()
        End If

    End Sub

    Sub Background_Worker_Start_FTP()

        If MiveViaMainForm.BackGround_Ftp.IsBusy = False Then
            MiveViaMainForm.BackGround_Ftp.RunWorkerAsync()
        End If

    End Sub


    ''' <summary>
    ''' Restarts the dome state worker: it requests cancellation first, then starts a fresh run.
    ''' Unlike `Background_Worker_Stop_Dome_State`, this wait has no time limit, so it blocks until
    ''' the running pass ends.
    ''' </summary>
    Sub Background_Worker_Start_Dome_State()

        MiveViaMainForm.BackGround_Dome_State.CancelAsync()

        ' `CancellationPending` stays true from the call above. The loop therefore waits while a
        ' previous run is still busy, because `RunWorkerAsync` cannot be called on a busy worker.
        If MiveViaMainForm.BackGround_Dome_State.CancellationPending Then
            Do While MiveViaMainForm.BackGround_Dome_State.IsBusy
                Pause_Soft(200)
                Application.DoEvents()
            Loop
        End If

        If MiveViaMainForm.BackGround_Dome_State.IsBusy = False Then
            MiveViaMainForm.BackGround_Dome_State.RunWorkerAsync()
        End If

    End Sub

    ''' <summary>
    ''' Waits at most `Background_Waiting_Loop` × 200 ms (50 × 200 = 10 s). It returns even if the
    ''' worker is still busy, so callers cannot assume it has stopped.
    ''' </summary>
    Sub Background_Worker_Stop_Dome_State()
        Dim i As Integer = 0

        MiveViaMainForm.BackGround_Dome_State.CancelAsync()

        Do While MiveViaMainForm.BackGround_Dome_State.IsBusy() And (i < Background_Waiting_Loop)
            Pause_Soft(200)
            Application.DoEvents()
            i = i + 1
        Loop

    End Sub

    ''' <summary>
    ''' Same restart sequence as `Background_Worker_Start_Dome_State`, applied to the command
    ''' worker, and also with no time limit on the wait.
    ''' </summary>
    Sub Background_Worker_Start_Dome_Command()

        MiveViaMainForm.BackGround_Dome_Command.CancelAsync()

        If MiveViaMainForm.BackGround_Dome_Command.CancellationPending Then
            Do While MiveViaMainForm.BackGround_Dome_Command.IsBusy
                Pause_Soft(200)
                Application.DoEvents()
            Loop
        End If

        If MiveViaMainForm.BackGround_Dome_Command.IsBusy = False Then
            MiveViaMainForm.BackGround_Dome_Command.RunWorkerAsync()
        End If

    End Sub


    ''' <summary>
    ''' The null check on the form lets this run during shutdown or before the main form exists. The
    ''' wait is capped at 10 s, like the dome state stop.
    ''' </summary>
    Sub Background_Worker_Stop_Dome_Command()
        Dim i As Integer = 0

        If MiveViaMainForm IsNot Nothing Then
            MiveViaMainForm.BackGround_Dome_Command.CancelAsync()

            Do While MiveViaMainForm.BackGround_Dome_Command.IsBusy() And (i < Background_Waiting_Loop)
                Pause_Soft(200)
                Application.DoEvents()
                i = i + 1
            Loop
        End If

    End Sub

    ''' <summary>
    ''' Uses a fixed cap of 10 passes, so the wait is at most about 2 s. That is shorter than the 10
    ''' s allowed for the dome workers.
    ''' </summary>
    Sub Background_Worker_Stop_Telescope_State()
        Dim i As Integer = 0

        If MiveViaMainForm IsNot Nothing Then
            MiveViaMainForm.BackGround_Telescope_State.CancelAsync()

            Do While MiveViaMainForm.BackGround_Telescope_State.IsBusy() And i < 10
                Pause_Soft(200)
                Application.DoEvents()
                i = i + 1
            Loop
        End If

    End Sub

    Sub Background_Worker_Stop_Ftp()
        Dim i As Integer = 0

        If MiveViaMainForm IsNot Nothing Then
            MiveViaMainForm.BackGround_Ftp.CancelAsync()

            Do While MiveViaMainForm.BackGround_Ftp.IsBusy() And i < 10
                Pause_Soft(200)
                Application.DoEvents()
                i = i + 1
            Loop
        End If

    End Sub

    ''' <summary>
    ''' These texts are what `My.Settings.Def_Card_Name` stores, so changing one breaks the name
    ''' lookup for a card already saved under it.
    ''' </summary>
    Public Function CardType_To_Txt(ByVal CardType As CardIo.TCardTypes) As String

        Select Case CardType
            Case CardIo.TCardTypes.stMiveViaUSBCard_Simulator
                CardType_To_Txt = "Simulator"

            Case CardIo.TCardTypes.stMiveViaUSBCard_v09
                CardType_To_Txt = "MiveViaUSB v0.9"

            Case CardIo.TCardTypes.stMiveViaUSBCard_v10
                CardType_To_Txt = "MiveViaUSB v1.0"

            Case CardIo.TCardTypes.stMiveViaUSBCard_v11
                CardType_To_Txt = "MiveViaUSB v1.1"

            Case CardIo.TCardTypes.stMiveViaUSBCard_v12
                CardType_To_Txt = "MiveViaUSB v1.2"

            Case CardIo.TCardTypes.stMiveViaUSBCard_v20
                CardType_To_Txt = "MiveViaUSB v2.0 f2.9"

            Case CardIo.TCardTypes.stMiveViaUSBCard_v201
                CardType_To_Txt = "MiveViaUSB v2.0 f3.2"

            Case CardIo.TCardTypes.stMiveViaUSBCard_v21
                CardType_To_Txt = "MiveViaUSB v2.1 f3.6"

            Case CardIo.TCardTypes.stMiveViaUSBCard_21_RollOffRoof
                CardType_To_Txt = "MiveVia USB 2.1 RollOffRoof"

            Case CardIo.TCardTypes.stAudurino_RollOffRoof
                CardType_To_Txt = "Audurino RollOffRoof"

            ' Any unlisted value maps to the same text as the simulator. When read back, that name
            ' therefore resolves to `stMiveViaUSBCard_Simulator`.
            Case Else
                CardType_To_Txt = "Simulator"
        End Select

    End Function

    ''' <summary>
    ''' Reverse lookup from the stored display name to a card type. It compares against
    ''' `CardType_To_Txt`, so names must match exactly; an unknown or empty name gives the
    ''' simulator.
    ''' </summary>
    Function GetCardTypeFromSettings_Top() As CardIo.TCardTypes
        For Each item As CardIo.TCardTypes In ListOfCardTypes
            If CardType_To_Txt(item) = My.Settings.Def_Card_Name Then
                GetCardTypeFromSettings_Top = item
                Exit Function
            End If

        Next
        GetCardTypeFromSettings_Top = CardIo.TCardTypes.stMiveViaUSBCard_Simulator

    End Function

    ''' <summary>
    ''' Tries each card type in `ListOfCardTypes`. For each, it connects, reads the error code and
    ''' firmware version, then closes. A type counts as detected when the error code is 0 and the
    ''' main firmware equals the expected value. A later match overwrites an earlier one and the
    ''' stored card name. If nothing matches, `DetectedCard` keeps its default enum value.
    ''' </summary>
    Function Card_Type_Detect() As CardTypes
        Dim DetectedCard As CardTypes

        For Each item As CardTypes In ListOfCardTypes
            Try
                myDome.card = Nothing
                myDome.card = New CardIo
                DomeCardConnect_Top(False, item)

                ' `CInt` throws on non-numeric text. The `Catch` below then closes the card and
                ' moves on to the next type.
                Dim ErrNum As Integer = CInt(myDome.card.ErrorNumStr)
                If ErrNum = 0 Then
                    ' The roll-off-roof types are not listed in
                    ' `Card_Proper_FirmwareVersion_Main_Get`, so their expected value is 0. They
                    ' match only if the card reports firmware 0.
                    If CDbl(myDome.card.CardVersionFirmware) = Card_Proper_FirmwareVersion_Main_Get(item) Then
                        DetectedCard = item
                        My.Settings.Def_Card_Name = CardType_To_Txt(item)
                    End If
                End If

                myDome.card.CardClose()

            Catch ex As System.Exception
                ' The close is wrapped in its own `Try`, so a failure while closing a half-open
                ' card cannot stop the probing loop.
                If myDome.card IsNot Nothing Then
                    Try
                        myDome.card.CardClose()
                    Catch exClose As System.Exception
                    End Try
                End If
            End Try
        Next

        ' Clears error codes left over from failed probes before the final connect. After that
        ' connect, the codes reflect only the chosen card.
        CardError.ErrorNum = 0
        DriverError.ErrorNum = 0
        DomeCardConnect_Top(False, DetectedCard)

        Card_Type_Detect = DetectedCard

    End Function

    Function GetCardTypeFromSettings() As CardTypes
        GetCardTypeFromSettings = GetCardTypeFromSettings_Top()
    End Function

    ''' <summary>
    ''' Types not listed here, such as the roll-off-roof cards, leave `Version` at 0.
    ''' </summary>
    Function Card_Proper_FirmwareVersion_Main_Get(ByVal CardType As CardIo.TCardTypes) As Double
        Dim Version As Double

        Select Case CardType
            Case CardIo.TCardTypes.stMiveViaUSBCard_Simulator
                Version = 1.0

            Case CardIo.TCardTypes.stMiveViaUSBCard_v09
                Version = 1.0

            Case CardIo.TCardTypes.stMiveViaUSBCard_v10
                Version = 1.9

            Case CardIo.TCardTypes.stMiveViaUSBCard_v11
                Version = 1.9

            Case CardIo.TCardTypes.stMiveViaUSBCard_v12
                Version = 2.1

            Case CardIo.TCardTypes.stMiveViaUSBCard_v20
                Version = 2.9

            Case CardIo.TCardTypes.stMiveViaUSBCard_v201
                Version = 3.5

            Case CardIo.TCardTypes.stMiveViaUSBCard_v21
                Version = 3.52
        End Select

        Card_Proper_FirmwareVersion_Main_Get = Version

    End Function

    ''' <summary>
    ''' Expected rotary firmware per card type. Unlisted types return 0, as in the main version
    ''' table.
    ''' </summary>
    Function Card_Proper_FirmwareVersion_Rotary_Get(ByVal CardType As CardIo.TCardTypes) As Double
        Dim Version As Double

        Select Case CardType
            Case CardIo.TCardTypes.stMiveViaUSBCard_Simulator
                Version = 1.0

            Case CardIo.TCardTypes.stMiveViaUSBCard_v09
                Version = 1.0

            Case CardIo.TCardTypes.stMiveViaUSBCard_v10
                Version = 1.0

            Case CardIo.TCardTypes.stMiveViaUSBCard_v11
                Version = 1.0

            Case CardIo.TCardTypes.stMiveViaUSBCard_v12
                Version = 1.0

            Case CardIo.TCardTypes.stMiveViaUSBCard_v20
                Version = 2.9

            Case CardIo.TCardTypes.stMiveViaUSBCard_v201
                Version = 3.5

            Case CardIo.TCardTypes.stMiveViaUSBCard_v21
                Version = 3.6
        End Select

        Card_Proper_FirmwareVersion_Rotary_Get = Version

    End Function

    ''' <summary>
    ''' Returns False when there is no card. The main firmware must equal the expected value
    ''' exactly. The rotary firmware may equal its expected value or be 0.9. For example, a v2.0
    ''' f2.9 card reporting main 2.9 and rotary 0.9 passes, while main 2.9 with rotary 3.5 fails.
    ''' </summary>
    Function Card_Proper_FirmwareVersion_Check() As Boolean
        Dim Result As Boolean = False

        If myDome.card IsNot Nothing Then
            Dim MainVersion As Double = CDbl(myDome.card.CardVersionFirmware)
            Dim RotaryVersion As Double = CDbl(myDome.card.CardVersionFirmwareRotary)
            Dim MainProper As Double = Card_Proper_FirmwareVersion_Main_Get(myDome.card.CardType)
            Dim RotaryProper As Double = Card_Proper_FirmwareVersion_Rotary_Get(myDome.card.CardType)

            If MainVersion = MainProper And (RotaryVersion = RotaryProper Or RotaryVersion = 0.9) Then Result = True
        End If

        Card_Proper_FirmwareVersion_Check = Result

    End Function

    ''' <summary>
    ''' Precondition: `myDome.card` must be set, since its `CardType` is read without a check.
    ''' </summary>
    Function OldCardTypes() As Boolean
        Dim Result As Boolean = False

        Select Case myDome.card.CardType
            Case CardIo.TCardTypes.stMiveViaUSBCard_v10, CardIo.TCardTypes.stMiveViaUSBCard_v09
                Result = True
        End Select

        OldCardTypes = Result

    End Function

    ''' <summary>
    ''' Each enabled sensor's time is its `CMax` × `Period`, and disabled sensors contribute 0. The
    ''' largest is capped at 255 so it fits a byte.
    ''' </summary>
    Function Get_Auto_Close_Time_From_Settings() As Byte
        Dim MaxTime As UInteger = 0

        ' Worked example: cloud sensor enabled with `CMax` 5 and `Period` 60 gives 300, and the
        ' rain sensor enabled with 3 × 20 gives 60. The maximum is 300, which the cap turns into
        ' 255.
        Dim CloudTime As Object = IIf(My.Settings.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable, 1, 0) * My.Settings.Def_CloseShutter_Automatically_Card_Cloud_Sensor_CMax * My.Settings.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Period
        Dim RainTime As Object = IIf(My.Settings.Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable, 1, 0) * My.Settings.Def_CloseShutter_Automatically_Card_Rain_Sensor_CMax * My.Settings.Def_CloseShutter_Automatically_Card_Rain_Sensor_Period
        Dim FreeInputTime As Object = IIf(My.Settings.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable, 1, 0) * My.Settings.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_CMax * My.Settings.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Period
        Dim NoPowerTime As Object = IIf(My.Settings.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable, 1, 0) * My.Settings.Def_CloseShutter_Automatically_Card_NoPower_Sensor_CMax * My.Settings.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Period
        Dim DomeBatteryTime As Object = IIf(My.Settings.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable, 1, 0) * My.Settings.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_CMax * My.Settings.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Period
        Dim ShutterBatteryTime As Object = IIf(My.Settings.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable, 1, 0) * My.Settings.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_CMax * My.Settings.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Period
        Dim PCLinkTime As Object = IIf(My.Settings.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable, 1, 0) * My.Settings.Def_CloseShutter_Automatically_Card_PCLink_Sensor_CMax * My.Settings.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Period

        If CloudTime >= MaxTime Then MaxTime = CloudTime
        If RainTime >= MaxTime Then MaxTime = RainTime
        If FreeInputTime >= MaxTime Then MaxTime = FreeInputTime
        If NoPowerTime >= MaxTime Then MaxTime = NoPowerTime
        If DomeBatteryTime >= MaxTime Then MaxTime = DomeBatteryTime
        If ShutterBatteryTime >= MaxTime Then MaxTime = ShutterBatteryTime
        If PCLinkTime >= MaxTime Then MaxTime = PCLinkTime

        ' The cap must come before `CByte`, which throws on values above 255.
        If MaxTime > 255 Then MaxTime = 255

        Get_Auto_Close_Time_From_Settings = CByte(MaxTime)

    End Function

    ''' <summary>
    ''' Replaces any existing card object and opens the selected type, trying up to three times.
    ''' `DomeInertia_Table_Load` runs whether or not the open succeeds.
    ''' </summary>
    Sub DomeCardConnect_Top(ByVal ShowInfo As Boolean, ByVal Card_Type As CardTypes)
        Dim CardOpen As Integer

        log.AddToLog(CardIo.TAction.DomeConnect, myDome.DomeAzCounter, "Last Error= " & CardError.ErrorNum)

        If myDome.card Is Nothing Then
        Else
            ' An existing card is disconnected only if it reports that it exists. Otherwise it is
            ' simply replaced by the new object below.
            If myDome.card.CardExists Then
                DomeCardDisconnect_Top(False)
                myDome.card = Nothing
            End If
        End If

        myDome.card = New CardIo
        myDome.Mode = CardIo.TAction.DomeConnect

        myDome.card.Card_Select(Card_Type)
        CardOpen = myDome.card.CardOpen(Card_Type)
        ' A result of 0 means the open failed. Error 3001 is set and the open is retried after
        ' 1303 ms. Three failures take about 2.6 s in all, and `DriverError` stays at 3001.
        If CardOpen = 0 Then
            DriverError.ErrorNum = 3001
            Pause_Soft(1303)
            CardOpen = myDome.card.CardOpen(Card_Type)
        End If
        If CardOpen = 0 Then
            DriverError.ErrorNum = 3001
            Pause_Soft(1303)
            CardOpen = myDome.card.CardOpen(Card_Type)
        End If
        If CardOpen = 0 Then
            If ShowInfo Then MsgBox(myDome.card.CardName & " is not Connected")
        End If
        ' Error codes are cleared only after a successful open, including the 3001 set by any
        ' retries.
        If CardOpen > 0 Then
            ' USB connection OK 

            CardError.ErrorNum = 0
            DriverError.ErrorNum = 0
            myDome.card.SavePosition = True

            ' The setting chooses whether the card's safe-communication mode runs or is stopped
            ' for this connection.
            If My.Settings.Def_Card_Restart_After_USB_Connection_Lost Then
                myDome.card.SafeCommunication_Start()
            Else
                myDome.card.SafeCommunication_Stop()
            End If

        End If

        DomeInertia_Table_Load()

    End Sub


    ''' <summary>
    ''' Safe communication is stopped before the card is closed. Both error codes are cleared
    ''' whether or not a card existed.
    ''' </summary>
    Sub DomeCardDisconnect_Top(ByVal ShowInfo As Boolean)
        myDome.Mode = CardIo.TAction.DomeDisconnect
        log.AddToLog(CardIo.TAction.DomeDisconnect, myDome.DomeAzCounter, "Last Error= " & CardError.ErrorNum)

        If Not (myDome.card Is Nothing) Then
            myDome.card.SafeCommunication_Stop()
            myDome.card.CardClose()
        End If

        If ShowInfo Then MsgBox("Disconnect MiveVia USB Card")
        CardError.ErrorNum = 0
        DriverError.ErrorNum = 0
    End Sub

    ''' <summary>
    ''' Reconnects using the type stored on the main form. It goes through the full connect,
    ''' including the retries and the inertia table load.
    ''' </summary>
    Sub DomeCardReconnect_Top(ByVal ShowInfo As Boolean)
        DomeCardConnect_Top(ShowInfo, MiveViaMainForm.Detected_Card_Type)

    End Sub

    ''' <summary>
    ''' Any exception yields False. Because the form is read inside the `Try`, a missing main form
    ''' also yields False rather than throwing.
    ''' </summary>
    Function MiveViaUSB_cardExists_Top(ByVal card As Object) As Boolean

        If card Is Nothing Then Return False
        Dim i As Boolean = False

        Try
            i = MiveViaMainForm.CanSelect

            ' `card` is declared as `Object`, so `CardExists` is resolved at run time. A card
            ' object without that member throws and is caught below.
            i = card.CardExists

        Catch ex As System.Exception
            i = False
        End Try

        Return i

    End Function

    Private Sub Pause_ASCOM(ByVal miliseconds As Integer)
        Dim util As New Util()
        util.WaitForMilliseconds(miliseconds)
        util = Nothing
    End Sub

    ''' <summary>
    ''' Each pass waits the full requested time, so the loop normally runs once. A request of 0 or
    ''' less returns at once without waiting.
    ''' </summary>
    Private Sub Pause_VB(ByVal miliseconds As Integer)
        Dim t1 As DateTime = Now
        Dim elapsed As Integer = 0

        While (elapsed < miliseconds)
            Pause_ASCOM(miliseconds)
            ' Elapsed time is measured by the wall clock, so the total covers any extra time
            ' spent in DoEvents. Only the window's thread pumps its messages (under Mono a worker
            ' thread pumping them froze the window).
            elapsed = CInt(Now.Subtract(t1).TotalMilliseconds)
            If Not Threading.Thread.CurrentThread.IsThreadPoolThread Then Application.DoEvents()
        End While

    End Sub

    ''' <summary>
    ''' The single wait used across this module. For example, `Pause_Soft(200)` blocks about 200 ms
    ''' and, on a non-pool thread, then pumps window messages once.
    ''' </summary>
    Sub Pause_Soft(ByVal miliseconds As Integer)
        Pause_VB(miliseconds)
    End Sub


#End Region

End Module
