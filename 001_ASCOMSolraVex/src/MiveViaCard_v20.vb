' Drives a USB dome controller card through the DCMlib_2_0 driver object: rotation and shutter
' relays, switched power outputs, sensor inputs, azimuth and shutter counters, analog readings and
' the card's thermostats. CardOpen, which calls CardInit while nothing has been found, searches
' for devices, opens the first one and pushes configuration from My.Settings. After that,
' CardState_Current is the polling point: it reads one packed word into CardState and refreshes
' the cached mOut and mInp arrays that the dome, shutter and relay getters read. Setters and most
' other members call the driver directly, and nearly every call reports its error through the
' shared myDome.CardError.ErrorNum.
Imports System.Windows.Forms
Imports ASCOM.Utilities

Public Class MiveViaCard_v20
    ''' <summary>
    ''' Byte codes that the card's thermostat getters and setters use for relay outputs, with 0
    ''' meaning no relay. The numbers do not follow output order (r_2 is 1 and r_1 is 2). Convert
    ''' only through Thermostate_RelayName_To_RelayNumber and Thermostate_RelayNumber_To_RelayName,
    ''' never by arithmetic on relay indexes.
    ''' </summary>
    Enum Relays_Number_For_Thermostate As Byte
        none = 0
        r_2 = 1
        r_1 = 2
        r_4 = 3
        r_3 = 4
        r_fan = 5
        r_scope = 6
        r_ccd = 7
        r_cw = 8
        r_ccw = 9
        r_light = 10
        r_open1 = 11
        r_open2 = 12
        r_close1 = 13
        r_close2 = 14
    End Enum
    'Mapping inupt and output pins
    Public DefInputName() As String = {"", "AzCounter", "RotateCCW", "AtHome", "Shutter 1 Open", "Shutter 1 Close", "PowerFailure", "Observatory Safe", "Cloud Sensor", "Rain Sensor", "Scope At Home", "Free Input", "Shutter 2 Open", "Shutter 2 Close"}

    ''' <summary>
    ''' Default output names. Index 0 is an empty entry and indexes 1 to 18 match the range of mOut,
    ''' just as the 13 input names after the empty entry in DefInputName match mInp. These defaults
    ''' are live, not copies: see mInputName and mOutputName below.
    ''' </summary>
    Public DefOutputName() As String = {"", "Rotate CCW", "Rotate CW", "Shutter Open", "Shutter Close", "Telescope", "CCD", "Light", "FAN", "Relase 1", "Relase 2", "Relase 3", "Relase 4", "Shutter 2 Open", "Shutter 2 Close", "Shift", "Scope Sync", "Wind Sync", "Weather Protect"}


    Public CardType As CardIo.TCardTypes = CardIo.TCardTypes.stMiveViaUSBCard_v20

    ''' <summary>
    ''' Cached input states indexed by input role, with the loops using 1 to 13. Only
    ''' CardState_Current fills it, and Inp and the sensor Input_ properties read it, so those reads
    ''' are only as fresh as the last poll.
    ''' </summary>
    Dim mInp(13) As CheckState '                                                 state for inputs
    ''' <summary>
    ''' Cached output states for roles 1 to 18. setStateOutDigitalChannel compares against this
    ''' cache to decide whether to call the driver at all, so the cache must be refreshed through
    ''' CardState_Current for that check to reflect the relays.
    ''' </summary>
    Dim mOut(18) As CheckState '                                                 state for outputs
    ''' <summary>
    ''' Assigning an array copies only the reference, so mInputName and DefInputName are one array,
    ''' and the same holds for mOutputName and DefOutputName. Renaming through InputName, OutputName
    ''' or the GetInputName and GetOutputName properties therefore also changes the public default
    ''' arrays.
    ''' </summary>
    Dim mInputName() As String = DefInputName '                                            names for inputs
    Dim mOutputName() As String = DefOutputName '                                          names for outputs
    ''' <summary>
    ''' Role translation tables, loaded from My.Settings by GetInputRoleFromDefSettings and
    ''' GetOutRoleFromDefSettings. The input table is applied when reading (GetInput chooses which
    ''' physical input serves a role). The output table is applied when writing (OutRoleToOutput
    ''' chooses which card channel a role drives).
    ''' </summary>
    Dim mInpRole(13) As CardIo.TInpRole
    Dim mOutRole(18) As CardIo.TOutRole

    ''' <summary>
    ''' Single driver instance shared by every member; most of its calls take CardHandler first and
    ''' leave their error code in myDome.CardError.ErrorNum.
    ''' </summary>
    Dim Card As New DCMlib_2_0.DCMClass_2_0() '                                   Card driver
    ''' <summary>
    ''' Handle returned by OpenDevices. It is set to 0 in CardOpen when no device was counted, and
    ''' CardClose acts only when it is above 0.
    ''' </summary>
    Dim CardHandler = 0 '                                                         Card handler
    ''' <summary>
    ''' Number of devices returned by FindDevices. It also serves as the presence flag: CardOpen,
    ''' CardExists, CardStateTxt and FTDIDeviceName all branch on whether it is above 0.
    ''' </summary>
    Dim CardCounts = 0 '                                                          Number of avilible cards
    ''' <summary>
    ''' Device descriptors filled by FindDevices. Only entry 0 is ever opened or named, so with
    ''' several cards attached only the first listed one is used.
    ''' </summary>
    Dim CardList(63)() As Byte '                                                 Card list
    ''' <summary>
    ''' Last packed digital word read from the card. Output relays sit in bits 0 to 7, 20 to 25 and
    ''' 28 to 31, and sensor inputs in bits 12 to 19, 26, 27 and 32, as decoded by the InpN and OutN
    ''' properties.
    ''' </summary>
    Dim CardState As ULong = 0 '                                                  Card state
    Dim CardStateCurrent As ULong = 0 '                                           Card state current
    ''' <summary>
    ''' Word used by CardState_Current when a read fails. It changes only through the CardState_Old
    ''' setter, never inside this class.
    ''' </summary>
    Dim CardStateOld As ULong = 0 '                                               Card state old
    Dim CardActionCurrent As CardIo.TAction 'not in use
    Dim CardActionOld As CardIo.TAction 'not in use
    ''' <summary>
    ''' Written by the DomeState getter and read by DomeStateTxt. The text therefore shows whatever
    ''' DomeState computed last.
    ''' </summary>
    Dim Dome_State As CardIo.TDomeState = CardIo.TDomeState.DomeStop
    ''' <summary>
    ''' Commanded dome action, stored for callers. Inside this class it is read only by DomeState,
    ''' to report DomeRotateTo while no rotation relay decides otherwise.
    ''' </summary>
    Dim Dome_Command As CardIo.TDomeState = CardIo.TDomeState.DomeStop
    Dim Dome_Command_Old As CardIo.TDomeState = CardIo.TDomeState.DomeStop
    ''' <summary>
    ''' Shutter state fields are overwritten by the Shutter_1_State and Shutter_2_State getters and
    ''' read by the matching StateTxt properties. The command fields are plain storage for callers.
    ''' </summary>
    Dim m_Shutter_1_State As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
    Dim m_Shutter_1_Command As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
    Dim m_Shutter_1_Command_Old As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
    Dim m_Shutter_2_State As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
    Dim m_Shutter_2_Command As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
    Dim m_Shutter_2_Command_Old As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
    Dim mOnOfAllState As CheckState = CheckState.Unchecked '                   State of OnOff all

    ''' <summary>
    ''' Fills names for the 14 configurable outputs from settings. The last four roles always get
    ''' fixed literal names, because no setting is read for them, so renaming those outputs through
    ''' settings has no effect here.
    ''' </summary>
    Private Sub GetOutputNamesFromDefSettings()
        [OutputName](CardIo.TOutRole.RotateCCW) = My.Settings.Def_Relays_Name_01
        [OutputName](CardIo.TOutRole.RotateCW) = My.Settings.Def_Relays_Name_02
        [OutputName](CardIo.TOutRole.Shutter_1_Open) = My.Settings.Def_Relays_Name_03
        [OutputName](CardIo.TOutRole.Shutter_1_Close) = My.Settings.Def_Relays_Name_04
        [OutputName](CardIo.TOutRole.TelescopeOnOff) = My.Settings.Def_Relays_Name_05
        [OutputName](CardIo.TOutRole.CCDOnOff) = My.Settings.Def_Relays_Name_06
        [OutputName](CardIo.TOutRole.LightOnOff) = My.Settings.Def_Relays_Name_07
        [OutputName](CardIo.TOutRole.FanOnOff) = My.Settings.Def_Relays_Name_08
        [OutputName](CardIo.TOutRole.Rel1) = My.Settings.Def_Relays_Name_09
        [OutputName](CardIo.TOutRole.Rel2) = My.Settings.Def_Relays_Name_10
        [OutputName](CardIo.TOutRole.Rel3) = My.Settings.Def_Relays_Name_11
        [OutputName](CardIo.TOutRole.Rel4) = My.Settings.Def_Relays_Name_12
        [OutputName](CardIo.TOutRole.Shutter_2_Open) = My.Settings.Def_Relays_Name_13
        [OutputName](CardIo.TOutRole.Shutter_2_Close) = My.Settings.Def_Relays_Name_14

        [OutputName](CardIo.TOutRole.Shift) = "Shift"
        [OutputName](CardIo.TOutRole.ScopeSync) = "Scope Sync"
        [OutputName](CardIo.TOutRole.WindSync) = "Wind Sync"
        [OutputName](CardIo.TOutRole.WeatherProtect) = "Weather Protect"
    End Sub
    ''' <summary>
    ''' Only seven input names come from settings. The other six roles (scope at home, rain, cloud,
    ''' observatory safe, power failure, free input) keep whatever mInputName already holds, which
    ''' starts as DefInputName.
    ''' </summary>
    Private Sub GetInputNamesFromDefSettings()
        [InputName](CardIo.TInpRole.AzCounter) = My.Settings.Def_Sensor_Name_01
        [InputName](CardIo.TInpRole.RotateCCW) = My.Settings.Def_Sensor_Name_02
        [InputName](CardIo.TInpRole.AtHome) = My.Settings.Def_Sensor_Name_03
        [InputName](CardIo.TInpRole.Shutter_1_Open) = My.Settings.Def_Sensor_Name_04
        [InputName](CardIo.TInpRole.Shutter_1_Close) = My.Settings.Def_Sensor_Name_05
        [InputName](CardIo.TInpRole.Shutter_2_Open) = My.Settings.Def_Sensor_Name_06
        [InputName](CardIo.TInpRole.Shutter_2_Close) = My.Settings.Def_Sensor_Name_07
    End Sub
    ''' <summary>
    ''' Maps each output role to the card channel number that CardSetDigitalChannel and
    ''' CardClearDigitalChannel send. Moving a relay to another channel is a settings change, not a
    ''' code change. The last four roles always receive fixed numbers that no setting can override.
    ''' </summary>
    Private Sub GetOutRoleFromDefSettings()
        [OutRole](CardIo.TOutRole.RotateCCW) = My.Settings.Def_Relays_Role_Number_01_Rotation_CCW
        [OutRole](CardIo.TOutRole.RotateCW) = My.Settings.Def_Relays_Role_Number_02_Rotation_CW
        [OutRole](CardIo.TOutRole.Shutter_1_Open) = My.Settings.Def_Relays_Role_Number_03_Shutter_1_Open
        [OutRole](CardIo.TOutRole.Shutter_1_Close) = My.Settings.Def_Relays_Role_Number_04_Shutter_1_Close
        [OutRole](CardIo.TOutRole.TelescopeOnOff) = My.Settings.Def_Relays_Role_Number_05_Scope_On_Off
        [OutRole](CardIo.TOutRole.CCDOnOff) = My.Settings.Def_Relays_Role_Number_06_CCD_On_Off
        [OutRole](CardIo.TOutRole.LightOnOff) = My.Settings.Def_Relays_Role_Number_07_Light_On_Off
        [OutRole](CardIo.TOutRole.FanOnOff) = My.Settings.Def_Relays_Role_Number_08_Fan_On_Off
        [OutRole](CardIo.TOutRole.Rel1) = My.Settings.Def_Relays_Role_Number_09_REL1
        [OutRole](CardIo.TOutRole.Rel2) = My.Settings.Def_Relays_Role_Number_10_REL2
        [OutRole](CardIo.TOutRole.Rel3) = My.Settings.Def_Relays_Role_Number_11_REL3
        [OutRole](CardIo.TOutRole.Rel4) = My.Settings.Def_Relays_Role_Number_12_REL4
        [OutRole](CardIo.TOutRole.Shutter_2_Open) = My.Settings.Def_Relays_Role_Number_13_Shutter2_Open
        [OutRole](CardIo.TOutRole.Shutter_2_Close) = My.Settings.Def_Relays_Role_Number_14_Shutter2_Close

        [OutRole](CardIo.TOutRole.Shift) = 29
        [OutRole](CardIo.TOutRole.ScopeSync) = 30
        [OutRole](CardIo.TOutRole.WindSync) = 31
        [OutRole](CardIo.TOutRole.WeatherProtect) = 32

    End Sub
    ''' <summary>
    ''' CType to Byte throws OverflowException for a setting outside 0 to 255, and the Byte then
    ''' widens to TInpRole. Each stored value selects the physical input that GetInput reads for
    ''' that role. For example, if the RainSensor setting holds the CloudSensor value,
    ''' Input_RainSensor reports Inp10, which is bit 19.
    ''' </summary>
    Private Sub GetInputRoleFromDefSettings()
        [InpRole](CardIo.TInpRole.AzCounter) = CType(My.Settings.Def_Sensor_Role_Number_01_Az_Counter, Byte)
        [InpRole](CardIo.TInpRole.RotateCCW) = CType(My.Settings.Def_Sensor_Role_Number_02_Rotate_CCW, Byte)
        [InpRole](CardIo.TInpRole.AtHome) = CType(My.Settings.Def_Sensor_Role_Number_03_Home, Byte)
        [InpRole](CardIo.TInpRole.Shutter_1_Open) = CType(My.Settings.Def_Sensor_Role_Number_04_Shutter_1_Open, Byte)
        [InpRole](CardIo.TInpRole.Shutter_1_Close) = CType(My.Settings.Def_Sensor_Role_Number_05_Shutter_1_Close, Byte)
        [InpRole](CardIo.TInpRole.Shutter_2_Open) = CType(My.Settings.Def_Sensor_Role_Number_06_Shutter_2_Open, Byte)
        [InpRole](CardIo.TInpRole.Shutter_2_Close) = CType(My.Settings.Def_Sensor_Role_Number_07_Shutter_2_Close, Byte)
        [InpRole](CardIo.TInpRole.ScopeAthome) = CType(My.Settings.Def_Sensor_Role_Number_08_Scope_At_Home, Byte)
        [InpRole](CardIo.TInpRole.RainSensor) = CType(My.Settings.Def_Sensor_Role_Number_09_Rain_Sensor, Byte)
        [InpRole](CardIo.TInpRole.CloudSensor) = CType(My.Settings.Def_Sensor_Role_Number_10_Cloud_Sensor, Byte)
        [InpRole](CardIo.TInpRole.ObservatorySafe) = CType(My.Settings.Def_Sensor_Role_Number_11_Observatory_Safe, Byte)
        [InpRole](CardIo.TInpRole.PowerFailure) = CType(My.Settings.Def_Sensor_Role_Number_12_Power_Failure, Byte)
        [InpRole](CardIo.TInpRole.FreeInput) = CType(My.Settings.Def_Sensor_Role_Number_13_Free_Input, Byte)
    End Sub
    ''' <summary>
    ''' Translates role i through mInpRole and returns the InpN chosen by the translated value, not
    ''' by i itself. A translated value that matches no Case leaves the return at its default,
    ''' Unchecked.
    ''' </summary>
    Private ReadOnly Property [GetInput](ByVal i As CardIo.TInpRole) As CheckState
        Get
            Select Case [InpRole](i)
                Case CardIo.TInpRole.AzCounter : GetInput = Inp1
                Case CardIo.TInpRole.RotateCCW : GetInput = Inp2
                Case CardIo.TInpRole.AtHome : GetInput = Inp3
                Case CardIo.TInpRole.Shutter_1_Open : GetInput = Inp4
                Case CardIo.TInpRole.Shutter_1_Close : GetInput = Inp5
                Case CardIo.TInpRole.Shutter_2_Open : GetInput = Inp6
                Case CardIo.TInpRole.Shutter_2_Close : GetInput = Inp7
                Case CardIo.TInpRole.ScopeAthome : GetInput = Inp8
                Case CardIo.TInpRole.RainSensor : GetInput = Inp9
                Case CardIo.TInpRole.CloudSensor : GetInput = Inp10
                Case CardIo.TInpRole.ObservatorySafe : GetInput = Inp11
                Case CardIo.TInpRole.PowerFailure : GetInput = Inp12
                Case CardIo.TInpRole.FreeInput : GetInput = Inp13
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Unlike GetInput, no role translation is applied here: role i always reads the same fixed bit
    ''' through its OutN. Translation for outputs happens only on writes, through OutRoleToOutput.
    ''' An unmatched value gives Unchecked.
    ''' </summary>
    Private ReadOnly Property [GetOutput](ByVal i As CardIo.TOutRole) As CheckState
        Get
            Select Case i
                Case CardIo.TOutRole.RotateCCW : GetOutput = Out1
                Case CardIo.TOutRole.RotateCW : GetOutput = Out2
                Case CardIo.TOutRole.Shutter_1_Open : GetOutput = Out3
                Case CardIo.TOutRole.Shutter_1_Close : GetOutput = Out4
                Case CardIo.TOutRole.TelescopeOnOff : GetOutput = Out5
                Case CardIo.TOutRole.CCDOnOff : GetOutput = Out6
                Case CardIo.TOutRole.LightOnOff : GetOutput = Out7
                Case CardIo.TOutRole.FanOnOff : GetOutput = Out8
                Case CardIo.TOutRole.Rel1 : GetOutput = Out9
                Case CardIo.TOutRole.Rel2 : GetOutput = Out10
                Case CardIo.TOutRole.Rel3 : GetOutput = Out11
                Case CardIo.TOutRole.Rel4 : GetOutput = Out12
                Case CardIo.TOutRole.Shutter_2_Open : GetOutput = Out13
                Case CardIo.TOutRole.Shutter_2_Close : GetOutput = Out14
                Case CardIo.TOutRole.Shift : GetOutput = Out15
                Case CardIo.TOutRole.ScopeSync : GetOutput = Out16
                Case CardIo.TOutRole.WindSync : GetOutput = Out17
                Case CardIo.TOutRole.WeatherProtect : GetOutput = Out18
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Returns the card channel stored for role i in mOutRole. Both the set and clear paths use it,
    ''' so both address the same channel for a given role.
    ''' </summary>
    Private Function OutRoleToOutput(ByVal i As CardIo.TOutRole) As CardIo.TOutRole
        OutRoleToOutput = [OutRole](i)
    End Function

    ' inputs
    Private ReadOnly Property Inp1() As CheckState
        Get
            ' Each InpN and OutN decodes one bit of the last CardState word through getBit; none
            ' of them reads the card. The azimuth counter input is bit 12.
            Inp1 = getBit(CardState, 12) 'AZ counter
        End Get
    End Property
    Private ReadOnly Property Inp2() As CheckState
        Get
            ' Returns a constant instead of a bit, so any role mapped to Inp2 through mInpRole
            ' always reads Unchecked.
            Inp2 = CheckState.Unchecked 'Unchecked, it is counter work
        End Get
    End Property
    Private ReadOnly Property Inp3() As CheckState
        Get
            Inp3 = getBit(CardState, 13) 'Home
        End Get
    End Property
    Private ReadOnly Property Inp4() As CheckState
        Get
            Inp4 = getBit(CardState, 14) 'Shutter_1_Open
        End Get
    End Property
    Private ReadOnly Property Inp5() As CheckState
        Get
            Inp5 = getBit(CardState, 15) 'Shutter_1_Close
        End Get
    End Property
    Private ReadOnly Property Inp6() As CheckState
        Get
            Inp6 = getBit(CardState, 26) 'Shutter_2_Open
        End Get
    End Property
    Private ReadOnly Property Inp7() As CheckState
        Get
            Inp7 = getBit(CardState, 27) 'Shutter_2_Close
        End Get
    End Property
    Private ReadOnly Property Inp8() As CheckState
        Get
            Inp8 = getBit(CardState, 17) 'Scope at home
        End Get
    End Property
    Private ReadOnly Property Inp9() As CheckState
        Get
            ' Bit 32 lies in the upper half of the word, above every output bit, so this input is
            ' read correctly only if CardState holds more than 32 bits of card data.
            Inp9 = getBit(CardState, 32) 'Rain Sensor
        End Get
    End Property
    Private ReadOnly Property Inp10() As CheckState
        Get
            Inp10 = getBit(CardState, 19) 'Cloud Sensor
        End Get
    End Property
    Private ReadOnly Property Inp11() As CheckState
        Get
            Inp11 = getBit(CardState, 18) 'Observatory Safe
        End Get
    End Property
    Private ReadOnly Property Inp12() As CheckState
        Get
            ' Not taken from CardState. It returns m_PowerFailure, which changes only when
            ' Input_PowerFailure is read, so this input lags until that property is polled.
            Inp12 = m_PowerFailure 'Power Failure
        End Get
    End Property
    Private ReadOnly Property Inp13() As CheckState
        Get
            Inp13 = getBit(CardState, 16) 'Free Input
        End Get
    End Property

    'outputs
    Private ReadOnly Property Out1() As CheckState
        Get
            ' Output bits 0 to 7 are not in role order. Rotation and shutter 1 relays take bits 0
            ' to 3, then fan is bit 4, light 5, CCD 6 and telescope 7.
            Out1 = getBit(CardState, 0) 'rotate CCW
        End Get
    End Property
    Private ReadOnly Property Out2() As CheckState
        Get
            Out2 = getBit(CardState, 1) 'rotate CW
        End Get
    End Property
    Private ReadOnly Property Out3() As CheckState
        Get
            Out3 = getBit(CardState, 2) 'shutter Open
        End Get
    End Property
    Private ReadOnly Property Out4() As CheckState
        Get
            Out4 = getBit(CardState, 3) 'shutter Close
        End Get
    End Property
    Private ReadOnly Property Out5() As CheckState
        Get
            Out5 = getBit(CardState, 7) 'telescope 
        End Get
    End Property
    Private ReadOnly Property Out6() As CheckState
        Get
            Out6 = getBit(CardState, 6) 'CCD 
        End Get
    End Property
    Private ReadOnly Property Out7() As CheckState
        Get
            Out7 = getBit(CardState, 5) 'light
        End Get
    End Property
    Private ReadOnly Property Out8() As CheckState
        Get
            Out8 = getBit(CardState, 4) 'FAN
        End Get
    End Property
    Private ReadOnly Property Out9() As CheckState
        Get
            ' Relays 1 to 4 occupy bits 20 to 23, the shutter 2 relays bits 24 and 25, and the
            ' last four roles bits 28 to 31. Bits 26 and 27 between them are shutter 2 inputs.
            Out9 = getBit(CardState, 20) 'Rel1
        End Get
    End Property
    Private ReadOnly Property Out10() As CheckState
        Get
            Out10 = getBit(CardState, 21) 'Rel2
        End Get
    End Property
    Private ReadOnly Property Out11() As CheckState
        Get
            Out11 = getBit(CardState, 22) 'Rel3
        End Get
    End Property
    Private ReadOnly Property Out12() As CheckState
        Get
            Out12 = getBit(CardState, 23) 'Rel4
        End Get
    End Property
    Private ReadOnly Property Out13() As CheckState
        Get
            Out13 = getBit(CardState, 24) 'Shutter_2_Open
        End Get
    End Property
    Private ReadOnly Property Out14() As CheckState
        Get
            Out14 = getBit(CardState, 25) 'Shutter_2_Close
        End Get
    End Property
    Private ReadOnly Property Out15() As CheckState
        Get
            Out15 = getBit(CardState, 28) 'Shift
        End Get
    End Property
    Private ReadOnly Property Out16() As CheckState
        Get
            Out16 = getBit(CardState, 29) 'Scope Sync
        End Get
    End Property
    Private ReadOnly Property Out17() As CheckState
        Get
            Out17 = getBit(CardState, 30) 'Wind Sync
        End Get
    End Property
    Private ReadOnly Property Out18() As CheckState
        Get
            Out18 = getBit(CardState, 31) 'Weather Protect
        End Get
    End Property

    ''' <summary>
    ''' Builds the name from the first eight bytes of CardList(0), one character per byte through
    ''' Chr. Only the first found device is named, and the fixed text is returned when no card was
    ''' counted.
    ''' </summary>
    Public ReadOnly Property FTDIDeviceName() As String ' name of FTDI device
        Get
            If CardCounts > 0 Then
                FTDIDeviceName = ""
                For i = 0 To 7 'eigth letters
                    FTDIDeviceName = FTDIDeviceName & Chr(CardList(0)(i))
                Next
            Else
                FTDIDeviceName = "No FTDI Found"
            End If
        End Get
    End Property
    '
    '
    Public Property [Inp](ByVal i As CardIo.TInpRole) As CheckState
        Get
            ' The enum value is used directly as the array index, so a role above 13 here (or
            ' above 18 for Out) throws IndexOutOfRangeException.
            Inp = mInp(i)
        End Get
        Set(ByVal value As CheckState)
            mInp(i) = value
        End Set
    End Property
    Public Property [Out](ByVal i As CardIo.TOutRole) As CheckState
        Get
            Out = mOut(i)
        End Get
        Set(ByVal value As CheckState)
            mOut(i) = value
        End Set
    End Property
    '
    '
    Public Property [InputName](ByVal i As CardIo.TInpRole) As String
        Set(ByVal Value As String)
            ' Writes into the array shared with DefInputName.
            mInputName(i) = Value
        End Set
        Get
            InputName = mInputName(i)
        End Get
    End Property
    Public Property [OutputName](ByVal i As CardIo.TOutRole) As String
        Set(ByVal Value As String)
            mOutputName(i) = Value
        End Set
        Get
            OutputName = mOutputName(i)
        End Get
    End Property
    '
    '
    Public Property [InpRole](ByVal i As CardIo.TInpRole) As CardIo.TInpRole
        Set(ByVal Value As CardIo.TInpRole)
            mInpRole(i) = Value
        End Set
        Get
            InpRole = mInpRole(i)
        End Get
    End Property
    Public Property [OutRole](ByVal i As CardIo.TOutRole) As CardIo.TOutRole
        Set(ByVal Value As CardIo.TOutRole)
            mOutRole(i) = Value
        End Set
        Get
            OutRole = mOutRole(i)
        End Get
    End Property
    '
    '
    ReadOnly Property CardName()
        Get
            CardName = "MiveViaUSBCard v2.0"
        End Get
    End Property
    '
    Sub SetInpOutRolesAndNamesFromDefSettings()
        ' Reloads the role tables and names from settings without any driver call. The cached mInp
        ' and mOut states are left untouched.
        GetInputRoleFromDefSettings()
        GetOutRoleFromDefSettings()
        GetOutputNamesFromDefSettings()
        GetInputNamesFromDefSettings()
    End Sub
    '
    Private Function CardInit()
        ' Clears the cached states and reloads roles and names. It searches for devices only if
        ' none were counted yet, so a second call keeps the earlier list. Returns the device
        ' count.
        Dim i As Integer
        For i = 1 To 13
            Inp(i) = CheckState.Unchecked
        Next i
        For i = 1 To 18
            Out(i) = CheckState.Unchecked
        Next i

        'set InpRole settings
        GetInputRoleFromDefSettings()
        GetOutRoleFromDefSettings()
        GetOutputNamesFromDefSettings()
        GetInputNamesFromDefSettings()

        If CardCounts = 0 Then
            CardCounts = Card.FindDevices(CardList, myDome.CardError.ErrorNum)
            ' The search error is cleared whatever happened, so a failed search shows only as a
            ' count of 0. CardOpen then turns that into error 100.
            myDome.CardError.ErrorNum = 0
        End If

        CardInit = CardCounts
    End Function

    ''' <summary>
    ''' Counts per full dome turn, held only in My.Settings. CardOpen and CardReadCounter read the
    ''' setting directly rather than this property.
    ''' </summary>
    Property DomeAzCounterFor360() As UInteger
        Get
            DomeAzCounterFor360 = My.Settings.Def_DomeAzCounterFor360
        End Get
        Set(value As UInteger)
            My.Settings.Def_DomeAzCounterFor360 = value
        End Set

    End Property

    Function CardOpen()
        ' While nothing is found, each CardOpen repeats the search through CardInit, then opens
        ' only the first listed device.
        If CardCounts = 0 Then CardInit()
        If CardCounts > 0 Then
            CardHandler = Card.OpenDevices(CardList(0), myDome.CardError.ErrorNum)

            ' The configuration block runs only when the open reported no error. Otherwise
            ' CardHandler keeps whatever OpenDevices returned and nothing is configured.
            If myDome.CardError.ErrorNum = 0 Then

                Card.SetCounterMaxExt(CardHandler, My.Settings.Def_DomeAzCounter_Max, myDome.CardError.ErrorNum)
                Card.SetCounterMinExt(CardHandler, My.Settings.Def_DomeAzCounter_Min, myDome.CardError.ErrorNum)
                DomeAzCounterFor360 = My.Settings.Def_DomeAzCounterFor360
                ' The stop pause setting is divided by four before it reaches the card, so a
                ' setting of 1000 sends 250.
                Card.SetStopTime(CardHandler, My.Settings.Def_DomeStopPause / 4, myDome.CardError.ErrorNum)
                ' Converts the home angle in degrees into counts measured back from the full-turn
                ' count. With 3600 counts per turn and home at 90 degrees, 360/3600 is 0.1, 90/0.1
                ' is 900, and 3600 - 900 gives 2700. The result is rounded into a UInteger, so the
                ' home angle must stay within 0 to 360 to keep the value non-negative.
                Dim HomePosition As UInteger = My.Settings.Def_DomeAzCounterFor360 - My.Settings.Def_DomeHomePosition / (360 / My.Settings.Def_DomeAzCounterFor360)
                Card.SetHomeSensorPosition(CardHandler, HomePosition, myDome.CardError.ErrorNum)
                ' The driver receives 1 for two shutters and 0 for one. Shutter_2_Counter reads
                ' the same setting to decide whether to count shutter 2 in software.
                Dim ShutterConfig As Integer = IIf(My.Settings.Def_Use_Two_Shutters, 1, 0)
                Card.SetShutterConfig(CardHandler, ShutterConfig, myDome.CardError.ErrorNum)
                '****
                Dim PowerOnlyAtHome As Integer = IIf(My.Settings.Def_Shutter_Powered_By_Cable, 0, 1)
                ' Cable-powered shutters give 0 and others 1. The property setter turns this into
                ' 0 or 1 again and sends it to the card.
                Shutter_Power_OnlyAtHomePosition = PowerOnlyAtHome
                CardSetDebounceTime_Counter(My.Settings.Def_DebounceTime_Counter)
                CardSetDebounceTime_Sensors(My.Settings.Def_DebounceTime_Sensors)
                Card.SetAutoCloseTime(CardHandler, Dome_TopLevel_Command.Get_Auto_Close_Time_From_Settings(), myDome.CardError.ErrorNum)
                ' Both thresholds go through the property setters, which write to the card; no
                ' copy is kept in this class.
                Low_Battery_Treshold_Dome = My.Settings.Def_Low_Battery_Treshold_Dome
                Low_Battery_Treshold_Shutter = My.Settings.Def_Low_Battery_Treshold_Shutter
                ' Read only for its side effect. The getter fetches the card's auto-close flags
                ' and turns on every matching enable setting. It never turns one off.
                Dim tmp As Integer = Me.Shutter_AutoClose_Events
                If My.Settings.Def_Card_NegHomeSensor Then
                    Card.NegHomeSensorActiveState(CardHandler, 1, myDome.CardError.ErrorNum)
                Else
                    Card.NegHomeSensorActiveState(CardHandler, 0, myDome.CardError.ErrorNum)
                End If

                ' Pulls the thermostat configuration from the card into My.Settings. On every
                ' successful open, the values stored in the card replace the local thermostat
                ' settings.
                Thermostats_Get_Settings_From_Card()
                Card.Stop(CardHandler, myDome.CardError.ErrorNum)
            End If
        Else
            CardHandler = 0
        End If
        ' 100 is one of the codes CardCriticalErrors treats as critical. It is set after any
        ' failed search, whichever branch ran above.
        If CardCounts = 0 Then
            myDome.CardError.ErrorNum = 100
        End If
        CardOpen = CardCounts
    End Function
    Sub CardClose()

        ' Closes only with a handle above 0 and when the last error is not 20. CardHandler is not
        ' reset afterwards, so later driver calls still receive the old handle.
        If CardHandler > 0 And myDome.CardError.ErrorNum <> 20 Then Card.CloseDevice(CardHandler, myDome.CardError.ErrorNum)
    End Sub
    '
    ReadOnly Property CardStateTxt() As String
        Get
            Select Case CardCounts
                Case 0 : CardStateTxt = "MiveViaUSB Card ver. 2.0 not found"
                Case Else : CardStateTxt = "MiveViaUSB Card ver. 2.0 connected"
            End Select
        End Get
    End Property
    Function CardCriticalErrors() As Boolean
        CardCriticalErrors = False
        ' Codes 1, 2, 3 and 100 are critical. Every other value, including the stand-by code 112,
        ' returns False.
        If myDome.CardError.ErrorNum = 1 Or _
           myDome.CardError.ErrorNum = 2 Or _
           myDome.CardError.ErrorNum = 3 Or _
           myDome.CardError.ErrorNum = 100 Then CardCriticalErrors = True
    End Function
    ReadOnly Property CardExists() As Boolean
        Get
            If CardCounts > 0 Then
                CardExists = True
                ' With a card counted, any nonzero error except 33 and 112 (stand-by, which
                ' DomeState reports) reports the card as absent, so a single failed call makes
                ' later state reads return 0.
                If myDome.CardError.ErrorNum > 0 And _
                      myDome.CardError.ErrorNum <> 33 And myDome.CardError.ErrorNum <> 112 Then
                    CardExists = False
                End If

            Else
                CardExists = False
            End If
            CardExists = CardExists
        End Get
    End Property
    ''' <summary>
    ''' Same as InputName but takes a Byte, which widens to the role enum; GetOutputName does the
    ''' same for outputs.
    ''' </summary>
    Property [GetInputName](ByVal i As Byte) As String
        Set(ByVal Value As String)
            InputName(i) = Value
        End Set
        Get
            GetInputName = InputName(i)
        End Get
    End Property

    Property [GetOutputName](ByVal i As Byte) As String
        Set(ByVal Value As String)
            OutputName(i) = Value
        End Set
        Get
            GetOutputName = OutputName(i)
        End Get
    End Property
    ''' <summary>
    ''' Splits the value into its eight bytes with BitConverter, so bit 0 is the lowest bit of the
    ''' first byte. On a little-endian machine bit n is bit n of the number: 4096 gives Checked for
    ''' bit 12 and Unchecked for bit 13. When BitNumber is beyond the array length, the function
    ''' returns its default, Unchecked.
    ''' </summary>
    Shared Function getBit(ByVal [value] As Long, ByVal BitNumber As Integer) As CheckState
        'Return the status of a single bit
        ' [BitNumber] is 0 based
        ' Caution: No error checking is done
        Dim TempArray As System.Collections.BitArray
        'Convert the Long to a byte array
        Dim byteArray() As Byte
        byteArray = System.BitConverter.GetBytes([value])
        TempArray = New System.Collections.BitArray(byteArray)

        If Not TempArray.Length < BitNumber Then
            'Get the bit
            If TempArray.Get(BitNumber) Then
                getBit = CheckState.Checked
            Else
                getBit = CheckState.Unchecked
            End If
        End If

    End Function
    '
    '
    Property CardState_Old() As ULong
        Get
            ' Callers must set this to a good reading. CardState_Current falls back to it on read
            ' errors but never updates it itself.
            CardState_Old = CardStateOld
        End Get
        Set(ByVal value As ULong)
            CardStateOld = value
        End Set
    End Property
    ReadOnly Property CardState_Current() As ULong
        Get
            ' Starts at 0, so with no card present the result is 0 and the cached mInp and mOut
            ' keep their previous values.
            CardState = 0
            If CardExists Then
                CardState = Card.ReadAllDigitalExt(CardHandler, myDome.CardError.ErrorNum)
                ' On any nonzero error, the word from CardState_Old is used for this poll and a
                ' Pause_Soft(100) follows.
                If myDome.CardError.ErrorNum Then
                    CardState = CardStateOld
                    Dome_TopLevel_Command.Pause_Soft(100)
                End If

                ' Outputs are refreshed before inputs. Both loops decode the same CardState word,
                ' so one poll updates every cached relay and sensor together.
                For i = 1 To 18
                    Out(i) = GetOutput(i)
                Next
                For i = 1 To 13
                    Inp(i) = [GetInput](i)
                Next
            End If
            CardState_Current = CardState
        End Get
    End Property
    Property DomeCommand() As CardIo.TDomeState
        Set(ByVal Value As CardIo.TDomeState)
            Dome_Command = Value
        End Set
        Get
            DomeCommand = Dome_Command
        End Get
    End Property
    Property DomeCommandOld() As CardIo.TDomeState
        Set(ByVal Value As CardIo.TDomeState)
            Dome_Command_Old = Value
        End Set
        Get
            DomeCommandOld = Dome_Command_Old
        End Get
    End Property
    ReadOnly Property DomeState() As CardIo.TDomeState
        Get
            ' Later checks override earlier ones. The state starts as Unknown, becomes RotateTo if
            ' that was commanded, then CCW, CW or Stop from the cached relays, and error 112 wins
            ' last. With both rotation relays on, none of CCW, CW or Stop applies, so the result
            ' stays Unknown or RotateTo. DomeFindHome is never produced here.
            Dome_State = CardIo.TDomeState.DomeUnknown  'just to check
            If DomeCommand = CardIo.TDomeState.DomeRotateTo Then Dome_State = CardIo.TDomeState.DomeRotateTo
            If DomeRotateCCW = CheckState.Checked Then Dome_State = CardIo.TDomeState.DomeRotateCCW
            If DomeRotateCW = CheckState.Checked Then Dome_State = CardIo.TDomeState.DomeRotateCW
            If DomeStop = CheckState.Checked Then Dome_State = CardIo.TDomeState.DomeStop
            If myDome.CardError.ErrorNum = 112 Then Dome_State = CardIo.TDomeState.DomeOnStanBy

            DomeState = Dome_State
        End Get
    End Property
    Public ReadOnly Property DomeStateTxt() As String 'dome state as string
        Get
            Dim Txt As String = ""
            ' Reads the field DomeState stored last, not the live relays. The text is current only
            ' after a DomeState read, and Unknown shows as Card Error.
            Select Case Dome_State
                Case CardIo.TDomeState.DomeStop : Txt = "Stop"
                Case CardIo.TDomeState.DomeRotateCW : Txt = "Rotate CW"
                Case CardIo.TDomeState.DomeRotateCCW : Txt = "Rotate CCW"
                Case CardIo.TDomeState.DomeRotateTo : Txt = "Rotate To"
                Case CardIo.TDomeState.DomeOnStanBy : Txt = "StandBy"
                Case CardIo.TDomeState.DomeFindHome : Txt = "FindHome"

                Case CardIo.TDomeState.DomeUnknown : Txt = "Card Error"
            End Select
            DomeStateTxt = Txt
        End Get

    End Property
    '

    Sub FindHome()
        ' Only issues the driver command. Nothing here records that a home search is running.
        Card.FindHome(CardHandler, myDome.CardError.ErrorNum)
    End Sub
    '

    Property DomeRotateCCW() As CheckState
        Get
            DomeRotateCCW = CheckState.Unchecked
            ' Checked only when the cached CCW relay is on and the CW relay off. Both relays on
            ' counts as neither direction; DomeRotateCW mirrors this.
            If Out(CardIo.TOutRole.RotateCCW) = CheckState.Checked And Out(CardIo.TOutRole.RotateCW) = CheckState.Unchecked Then DomeRotateCCW = CheckState.Checked
        End Get
        Set(ByVal value As CheckState)
            ' Goes through setStateOutDigitalChannel, so nothing is sent when the cache already
            ' matches the requested state.
            setStateOutDigitalChannel(CardIo.TOutRole.RotateCCW, value)
        End Set
    End Property
    '
    Property DomeRotateCW() As CheckState
        Get
            DomeRotateCW = CheckState.Unchecked
            If Out(CardIo.TOutRole.RotateCW) = CheckState.Checked And Out(CardIo.TOutRole.RotateCCW) = CheckState.Unchecked Then DomeRotateCW = CheckState.Checked
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.RotateCW, value)
        End Set
    End Property
    Property DomeStop() As CheckState
        Get
            DomeStop = CheckState.Unchecked
            If Out(CardIo.TOutRole.RotateCCW) = CheckState.Unchecked And Out(CardIo.TOutRole.RotateCW) = CheckState.Unchecked Then DomeStop = CheckState.Checked
        End Get
        Set(ByVal Value As CheckState)
            ' The assigned value is ignored: any assignment, Unchecked included, sends a stop
            ' command.
            Card.Stop(CardHandler, myDome.CardError.ErrorNum)
        End Set
    End Property
    '
    Sub DomeRotate(ByVal direction As CardIo.TDomeState, ByVal DeltaAzCounter As Long) 'direction and Delta is only valid for rotate to command 
        ' Clamps the count to 0 to 65535 before passing it on, so 70000 becomes 65535 and -5
        ' becomes 0. Only CW and CCW start motion; any other direction returns without a driver
        ' call.
        If DeltaAzCounter > 65535 Then DeltaAzCounter = 65535
        If DeltaAzCounter < 0 Then DeltaAzCounter = 0
        DeltaAzCounter = Convert.ToUInt16(DeltaAzCounter)
        Select Case direction
            Case CardIo.TDomeState.DomeRotateCW : Card.CWRotation(CardHandler, DeltaAzCounter, myDome.CardError.ErrorNum)
            Case CardIo.TDomeState.DomeRotateCCW : Card.CCWRotation(CardHandler, DeltaAzCounter, myDome.CardError.ErrorNum)
        End Select
    End Sub
    'Access to shutters
    Property Shutter_1_Command() As CardIo.TShutterState
        Set(ByVal Value As CardIo.TShutterState)
            m_Shutter_1_Command = Value
        End Set
        Get
            Shutter_1_Command = m_Shutter_1_Command
        End Get
    End Property
    Property Shutter_1_CommandOld() As CardIo.TShutterState
        Set(ByVal Value As CardIo.TShutterState)
            m_Shutter_1_Command_Old = Value
        End Set
        Get
            Shutter_1_CommandOld = m_Shutter_1_Command_Old
        End Get
    End Property
    Property Shutter_1_State() As CardIo.TShutterState
        Set(ByVal Value As CardIo.TShutterState)
            m_Shutter_1_State = Value
        End Set
        Get
            m_Shutter_1_State = CardIo.TShutterState.ShutterUnknown
            ' Later checks win. Stop comes first, from both relays off, then the open sensor, then
            ' the close sensor, and finally the closing and opening relays, so a running relay
            ' outranks any limit sensor. With both relays on and neither sensor active, the result
            ' is Unknown. Shutter_2_State follows the same order.
            If Shutter_1_Stop Then m_Shutter_1_State = CardIo.TShutterState.ShutterStop
            If Inp(CardIo.TInpRole.Shutter_1_Open) Then m_Shutter_1_State = CardIo.TShutterState.ShutterIsOpen
            If Inp(CardIo.TInpRole.Shutter_1_Close) Then m_Shutter_1_State = CardIo.TShutterState.ShutterIsClose
            If Shutter_1_Close Then m_Shutter_1_State = CardIo.TShutterState.ShutterIsClosing
            If Shutter_1_Open Then m_Shutter_1_State = CardIo.TShutterState.ShutterIsOpening

            Shutter_1_State = m_Shutter_1_State
        End Get
    End Property
    Public ReadOnly Property Shutter_1_StateTxt() As String
        Get
            Dim Text As String = "Shutter Error"
            ' Uses the field from the last Shutter_1_State read. Unknown and any unlisted value
            ' read Shutter Error.
            Select Case m_Shutter_1_State
                Case CardIo.TShutterState.ShutterIsOpen : Text = "Open"
                Case CardIo.TShutterState.ShutterIsClose : Text = "Close"
                Case CardIo.TShutterState.ShutterStop : Text = "Stopped"
                Case CardIo.TShutterState.ShutterIsClosing : Text = "Closing Now"
                Case CardIo.TShutterState.ShutterIsOpening : Text = "Opening Now"
                Case CardIo.TShutterState.ShutterUnknown : Text = "Shutter Error"
            End Select
            Shutter_1_StateTxt = Text
        End Get
    End Property
    '
    '
    Property Shutter_1_Open() As CheckState
        Get
            Shutter_1_Open = CheckState.Unchecked
            If Out(CardIo.TOutRole.Shutter_1_Open) = CheckState.Checked And Out(CardIo.TOutRole.Shutter_1_Close) = CheckState.Unchecked Then Shutter_1_Open = CheckState.Checked
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.Shutter_1_Open, value)
        End Set
    End Property
    '
    Property Shutter_1_Close() As CheckState
        Get
            Shutter_1_Close = CheckState.Unchecked
            If Out(CardIo.TOutRole.Shutter_1_Open) = CheckState.Unchecked And Out(CardIo.TOutRole.Shutter_1_Close) = CheckState.Checked Then Shutter_1_Close = CheckState.Checked

        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.Shutter_1_Close, value)
        End Set
    End Property
    '
    Property Shutter_1_Stop() As CheckState
        Get
            Shutter_1_Stop = CheckState.Unchecked
            If Out(CardIo.TOutRole.Shutter_1_Open) = CheckState.Unchecked And Out(CardIo.TOutRole.Shutter_1_Close) = CheckState.Unchecked Then Shutter_1_Stop = CheckState.Checked
        End Get
        Set(ByVal value As CheckState)
            ' The value is ignored. The close relay and then the open relay are cleared through
            ' the cache check, then the same Stop command that DomeStop sends is issued.
            setStateOutDigitalChannel(CardIo.TOutRole.Shutter_1_Close, CheckState.Unchecked)
            setStateOutDigitalChannel(CardIo.TOutRole.Shutter_1_Open, CheckState.Unchecked)
            Card.Stop(CardHandler, myDome.CardError.ErrorNum)
        End Set
    End Property


    'Access to shutters
    Property Shutter_2_Command() As CardIo.TShutterState
        Set(ByVal Value As CardIo.TShutterState)
            m_Shutter_2_Command = Value
        End Set
        Get
            Shutter_2_Command = m_Shutter_2_Command
        End Get
    End Property
    Property Shutter_2_CommandOld() As CardIo.TShutterState
        Set(ByVal Value As CardIo.TShutterState)
            m_Shutter_2_Command_Old = Value
        End Set
        Get
            Shutter_2_CommandOld = m_Shutter_2_Command_Old
        End Get
    End Property
    Property Shutter_2_State() As CardIo.TShutterState
        Set(ByVal Value As CardIo.TShutterState)
            m_Shutter_2_State = Value
        End Set
        Get
            m_Shutter_2_State = CardIo.TShutterState.ShutterUnknown
            If Shutter_2_Stop Then m_Shutter_2_State = CardIo.TShutterState.ShutterStop
            If Inp(CardIo.TInpRole.Shutter_2_Open) Then m_Shutter_2_State = CardIo.TShutterState.ShutterIsOpen
            If Inp(CardIo.TInpRole.Shutter_2_Close) Then m_Shutter_2_State = CardIo.TShutterState.ShutterIsClose
            If Shutter_2_Close Then m_Shutter_2_State = CardIo.TShutterState.ShutterIsClosing
            If Shutter_2_Open Then m_Shutter_2_State = CardIo.TShutterState.ShutterIsOpening

            Shutter_2_State = m_Shutter_2_State
        End Get
    End Property
    Public ReadOnly Property Shutter_2_StateTxt() As String
        Get
            Dim Text As String = "Shutter Error"
            Select Case m_Shutter_2_State
                Case CardIo.TShutterState.ShutterIsOpen : Text = "Open"
                Case CardIo.TShutterState.ShutterIsClose : Text = "Close"
                Case CardIo.TShutterState.ShutterStop : Text = "Stopped"
                Case CardIo.TShutterState.ShutterIsClosing : Text = "Closing Now"
                Case CardIo.TShutterState.ShutterIsOpening : Text = "Opening Now"
                Case CardIo.TShutterState.ShutterUnknown : Text = "Shutter Error"
            End Select
            Shutter_2_StateTxt = Text
        End Get
    End Property
    '
    '
    Property Shutter_2_Open() As CheckState
        Get
            Shutter_2_Open = CheckState.Unchecked
            If Out(CardIo.TOutRole.Shutter_2_Open) = CheckState.Checked And Out(CardIo.TOutRole.Shutter_2_Close) = CheckState.Unchecked Then Shutter_2_Open = CheckState.Checked
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.Shutter_2_Open, value)
        End Set
    End Property
    '
    Property Shutter_2_Close() As CheckState
        Get
            Shutter_2_Close = CheckState.Unchecked
            If Out(CardIo.TOutRole.Shutter_2_Open) = CheckState.Unchecked And Out(CardIo.TOutRole.Shutter_2_Close) = CheckState.Checked Then Shutter_2_Close = CheckState.Checked
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.Shutter_2_Close, value)
        End Set
    End Property
    'zatrzymanie czesci 2
    Property Shutter_2_Stop() As CheckState
        Get
            Shutter_2_Stop = CheckState.Unchecked
            If Out(CardIo.TOutRole.Shutter_2_Open) = CheckState.Unchecked And Out(CardIo.TOutRole.Shutter_2_Close) = CheckState.Unchecked Then Shutter_2_Stop = CheckState.Checked
        End Get
        Set(ByVal value As CheckState)
            ' Clears both shutter 2 relays by direct driver calls, without the cache check, and
            ' sends no Stop command.
            CardClearDigitalChannel(CardIo.TOutRole.Shutter_2_Open)
            CardClearDigitalChannel(CardIo.TOutRole.Shutter_2_Close)
        End Set
    End Property

    '
    '
    Property TelescopeOnOff() As CheckState
        Get
            ' The on/off properties from here to WeatherProtect share one pattern: the getter
            ' reads the cached output from the last poll, and the setter goes through
            ' setStateOutDigitalChannel.
            TelescopeOnOff = CheckState.Unchecked
            If Out(CardIo.TOutRole.TelescopeOnOff) = CheckState.Checked Then TelescopeOnOff = CheckState.Checked
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.TelescopeOnOff, value)
        End Set
    End Property
    '
    '
    Property CCDOnOff() As CheckState
        Get
            CCDOnOff = CheckState.Unchecked
            If Out(CardIo.TOutRole.CCDOnOff) = CheckState.Checked Then CCDOnOff = CheckState.Checked
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.CCDOnOff, value)
        End Set
    End Property
    '
    '
    Property LightOnOff() As CheckState
        Get
            LightOnOff = CheckState.Unchecked
            If Out(CardIo.TOutRole.LightOnOff) = CheckState.Checked Then LightOnOff = CheckState.Checked

        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.LightOnOff, value)
        End Set
    End Property

    Property FanOnOff() As CheckState
        Get
            FanOnOff = CheckState.Unchecked
            If Out(CardIo.TOutRole.FanOnOff) = CheckState.Checked Then FanOnOff = CheckState.Checked
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.FanOnOff, value)
        End Set
    End Property
    '
    Property REL1_OnOff() As CheckState
        Get
            REL1_OnOff = CheckState.Unchecked
            If Out(CardIo.TOutRole.Rel1) = CheckState.Checked Then REL1_OnOff = CheckState.Checked
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.Rel1, value)
        End Set


    End Property
    Property REL2_OnOff() As CheckState
        Get
            REL2_OnOff = CheckState.Unchecked
            If Out(CardIo.TOutRole.Rel2) = CheckState.Checked Then REL2_OnOff = CheckState.Checked
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.Rel2, value)
        End Set
    End Property
    Property REL3_OnOff() As CheckState
        Get
            REL3_OnOff = CheckState.Unchecked
            If Out(CardIo.TOutRole.Rel3) = CheckState.Checked Then REL3_OnOff = CheckState.Checked
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.Rel3, value)
        End Set
    End Property
    Property REL4_OnOff() As CheckState
        Get
            REL4_OnOff = CheckState.Unchecked
            If Out(CardIo.TOutRole.Rel4) = CheckState.Checked Then REL4_OnOff = CheckState.Checked
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.Rel4, value)
        End Set
    End Property
    Property Shift() As CheckState
        Get
            Shift = CheckState.Unchecked
            If Out(CardIo.TOutRole.Shift) = CheckState.Checked Then Shift = CheckState.Checked

        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.Shift, value)
        End Set
    End Property

    Property ScopeSync() As CheckState
        Get
            ScopeSync = CheckState.Unchecked
            If Out(CardIo.TOutRole.ScopeSync) = CheckState.Checked Then ScopeSync = CheckState.Checked
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.ScopeSync, value)
        End Set
    End Property
    Property WindSync() As CheckState
        Get
            WindSync = CheckState.Unchecked
            If Out(CardIo.TOutRole.WindSync) = CheckState.Checked Then WindSync = CheckState.Checked

        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.WindSync, value)
        End Set
    End Property
    Property WeatherProtect() As CheckState
        Get
            WeatherProtect = CheckState.Unchecked
            If Out(CardIo.TOutRole.WeatherProtect) = CheckState.Checked Then WeatherProtect = CheckState.Checked

        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.WeatherProtect, value)
        End Set
    End Property

    'Card options
    Sub CardSetDebounceTime_Counter(ByVal DebounceTime As Integer)
        Card.SetCounterDebounceTimeExt(CardHandler, DebounceTime, myDome.CardError.ErrorNum)
    End Sub
    Sub CardSetDebounceTime_Sensors(ByVal DebounceTime As Integer)
        Card.SetDebounceTimeInputs(CardHandler, DebounceTime, myDome.CardError.ErrorNum)
    End Sub
    Sub CardClearAllDigital()
        ' A driver call only. mOut is not changed here and catches up on the next
        ' CardState_Current.
        Card.ClearAllDigital(CardHandler, myDome.CardError.ErrorNum)
    End Sub
    Sub CardSetDigitalChannel(ByVal Channel As CardIo.TOutRole)
        ' The role is translated to a card channel through mOutRole before the call, as it also is
        ' in CardClearDigitalChannel.
        Card.SetDigitalChannel(CardHandler, OutRoleToOutput(Channel), myDome.CardError.ErrorNum)
    End Sub
    Sub CardClearDigitalChannel(ByVal Channel As CardIo.TOutRole)
        Card.ClearDigitalChannel(CardHandler, OutRoleToOutput(Channel), myDome.CardError.ErrorNum)
    End Sub
    Sub setStateOutDigitalChannel(ByVal Channel As CardIo.TOutRole, ByVal state As CheckState)
        ' Skips the driver call when the cached state already matches, so a cache older than the
        ' last hardware change can hold back a write until the next CardState_Current.
        ' Indeterminate matches no Case and writes nothing.
        If [Out](Channel) = state Then Exit Sub
        Select Case state
            Case CheckState.Checked : CardSetDigitalChannel(Channel)
            Case CheckState.Unchecked : CardClearDigitalChannel(Channel)
        End Select
    End Sub
    Sub CardResetCounter(ByVal CounterNr As Integer)
        Card.ResetCounter(CardHandler, myDome.CardError.ErrorNum)
    End Sub

    ''' <summary>
    ''' Last value produced by CardReadCounter, returned again when a read fails and exposed through
    ''' CounterAz.
    ''' </summary>
    Dim m_CounterAz As Long = 0
    ReadOnly Property CounterAz() As Long
        Get
            CounterAz = m_CounterAz
        End Get
    End Property
    Function CardReadCounter(ByVal CounterNr As Integer, ByVal direction As CardIo.TDomeState) As Integer
        ' On error, the last value in m_CounterAz is used and a Pause_Soft(100) follows. Negative
        ' readings wrap by one full turn: with 3600 counts per turn, -10 becomes 3590. The result
        ' is stored for the next failure and for CounterAz.
        CardReadCounter = Card.ReadCounter(CardHandler, myDome.CardError.ErrorNum)
        If myDome.CardError.ErrorNum Then
            CardReadCounter = m_CounterAz
            Dome_TopLevel_Command.Pause_Soft(100)
        End If
        If (CardReadCounter < 0) Then CardReadCounter = My.Settings.Def_DomeAzCounterFor360 + CardReadCounter

        m_CounterAz = CardReadCounter
    End Function
    '
    Property OnOffAllState() As CheckState
        Get
            OnOffAllState = mOnOfAllState
        End Get
        Set(ByVal Value As CheckState)
            mOnOfAllState = Value
        End Set
    End Property
    '
    '
    ReadOnly Property CardVersionFirmware() As String
        Get

            CardVersionFirmware = Card.ReadVersionFirmware(CardHandler, myDome.CardError.ErrorNum)
        End Get
    End Property
    ReadOnly Property CardVersionFirmwareRotary() As String
        Get

            CardVersionFirmwareRotary = Card.ReadVersionFirmwareRotary(CardHandler, myDome.CardError.ErrorNum)
        End Get
    End Property
    ReadOnly Property CardVersionDll() As String
        Get

            CardVersionDll = Card.ReadVersionDll()
        End Get
    End Property
    Public Sub RestartUSBPort()

        Card.FtReset(CardHandler, myDome.CardError.ErrorNum)

    End Sub
    '
    '
    Dim m_IsFullSystemCalReq As Boolean = False
    ReadOnly Property IsFullSystemCalReq() As Boolean
        Get
            IsFullSystemCalReq = m_IsFullSystemCalReq
        End Get
    End Property
    Sub FullSystemCal()

        MsgBox("Do nothing")
    End Sub
    '
    '
    'Timers
    '
    Property Shutter_AutoClose_Events() As Integer
        Get
            Dim tmp As Byte
            ' Bits 0 to 6 of the card's flag byte each switch one enable setting on. A clear bit
            ' leaves its setting as it was, so this getter can only add enables. The raw byte is
            ' returned.
            tmp = Card.GetAutoCloseEvents(CardHandler, myDome.CardError.ErrorNum)
            If getBit(tmp, 0) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable = True
            If getBit(tmp, 1) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable = True
            If getBit(tmp, 2) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable = True
            If getBit(tmp, 3) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable = True
            If getBit(tmp, 4) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable = True
            If getBit(tmp, 5) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable = True
            If getBit(tmp, 6) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable = True
            Return tmp
        End Get

        Set(ByVal Value As Integer)

            ' Value is ignored; the mask is rebuilt from the seven settings as powers of two: rain
            ' 1, cloud 2, no power 4, shutter battery 8, PC link 16, free input 32, dome battery
            ' 64. Rain and cloud alone give 3.
            Dim tmp As Integer = 0
            If My.Settings.Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable Then tmp = tmp + 1
            If My.Settings.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable Then tmp = tmp + CType(2, Integer)
            If My.Settings.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable Then tmp = tmp + CType(4, Integer)
            If My.Settings.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable Then tmp = tmp + CType(8, Integer)
            If My.Settings.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable Then tmp = tmp + CType(16, Integer)
            If My.Settings.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable Then tmp = tmp + CType(32, Integer)
            If My.Settings.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable Then tmp = tmp + CType(64, Integer)
            Card.SetAutoCloseEvents(CardHandler, tmp, myDome.CardError.ErrorNum)
        End Set
    End Property

    Dim m_Shutter_Power_OnlyAtHomePosition As Integer
    Property Shutter_Power_OnlyAtHomePosition()
        Get
            Shutter_Power_OnlyAtHomePosition = m_Shutter_Power_OnlyAtHomePosition
        End Get

        Set(ByVal Value)
            ' Value is converted to Boolean first, so 1 becomes 1 and 0 becomes 0. The stored
            ' field and the card receive the same number.
            Dim tmp As Integer = IIf(Value, 1, 0)
            m_Shutter_Power_OnlyAtHomePosition = tmp
            Card.PowerOnlyAtHome(CardHandler, tmp, myDome.CardError.ErrorNum)
        End Set
    End Property
    'save/restart position
    Dim mSavePosition As Boolean = True
    Property SavePosition() As Boolean
        Get
            SavePosition = mSavePosition
        End Get
        Set(ByVal value As Boolean)
            ' The card is written only when its reported firmware version compares above
            ' myDome.mNewFirmvareVersion. Otherwise the setter changes nothing, including
            ' mSavePosition.
            If CardVersionFirmware > myDome.mNewFirmvareVersion Then 'default setting version
                If value Then
                    Card.EPOSSAVE(CardHandler, myDome.CardError.ErrorNum)
                    mSavePosition = True
                Else
                    Card.DPOSSAVE(CardHandler, myDome.CardError.ErrorNum)
                    mSavePosition = False
                End If
            End If
        End Set
    End Property
    'Uproszczony odczyt licznika 
    Dim m_CardRotateCounter As Long = 0
    Public ReadOnly Property CardRotateCounter_Read() As Long
        Get
            ' Same fallback as CardReadCounter but with no wrap: a failed read returns the last
            ' good value after a pause, and CardRotateCounter_Get returns that value without any
            ' driver call.
            Dim tmp As Long = Card.ReadCounterExt(CardHandler, myDome.CardError.ErrorNum)
            If myDome.CardError.ErrorNum = 0 Then
                m_CardRotateCounter = tmp
                CardRotateCounter_Read = tmp
            Else
                CardRotateCounter_Read = m_CardRotateCounter
                Dome_TopLevel_Command.Pause_Soft(100)
            End If
        End Get
    End Property
    Public ReadOnly Property CardRotateCounter_Get() As Long
        Get
            CardRotateCounter_Get = m_CardRotateCounter
        End Get
    End Property
    Public Sub CardRotateCounter_Reset()
        Card.ResetCounterExt(CardHandler, myDome.CardError.ErrorNum)
    End Sub
    Public ReadOnly Property ErrorNumStr() As String
        Get
            ErrorNumStr = Card.ErrorNum
        End Get
    End Property

    Public ReadOnly Property ErrorInfo()
        Get
            ErrorInfo = Card.ErrorInfo
        End Get
    End Property

    Public Property PowerOnOff() As CheckState
        Get
            ' Driver value 1 maps to Unchecked and 0 to Checked; any other value leaves the
            ' default, Unchecked. Setting Checked sends StandByOff and Unchecked sends StandByOn.
            Select Case Card.GetPowerState(CardHandler, myDome.CardError.ErrorNum)
                Case 1 : PowerOnOff = CheckState.Unchecked
                Case 0 : PowerOnOff = CheckState.Checked
            End Select
        End Get
        Set(ByVal value As CheckState)
            Select Case value
                Case CheckState.Checked : Card.StandByOff(CardHandler, myDome.CardError.ErrorNum)
                Case CheckState.Unchecked : Card.StandByOn(CardHandler, myDome.CardError.ErrorNum)
            End Select
        End Set
    End Property
    'reads link strength if negative value the cable is too long and there's need to decrease baud rate to 9600
    Public ReadOnly Property Multimeter_LinkStrength()
        Get
            Multimeter_LinkStrength = Card.ReadLinkStrength(CardHandler, myDome.CardError.ErrorNum)
        End Get

    End Property
    Public ReadOnly Property Multimeter_Temperature_In()
        Get
            ' Adds the per-sensor offset from settings to the raw reading. Humidity, pressure and
            ' the voltage reads below are returned as the driver gives them.
            Multimeter_Temperature_In = Card.ReadTempIn(CardHandler, myDome.CardError.ErrorNum) + My.Settings.Def_Temp_Offset_In
        End Get
    End Property
    Public ReadOnly Property Multimeter_Temperature_Out()
        Get
            Multimeter_Temperature_Out = Card.ReadTempOut(CardHandler, myDome.CardError.ErrorNum) + My.Settings.Def_Temp_Offset_Out
        End Get
    End Property
    Public ReadOnly Property Multimeter_Temperature_HumiditySensor()
        Get
            Multimeter_Temperature_HumiditySensor = Card.READTEMPHUM(CardHandler, myDome.CardError.ErrorNum) + My.Settings.Def_Temp_Offset_Humidity
        End Get
    End Property
    Public ReadOnly Property Multimeter_Humidity()
        Get
            Multimeter_Humidity = Card.READHUM(CardHandler, myDome.CardError.ErrorNum)
        End Get
    End Property
    Public ReadOnly Property Multimeter_Preassure()
        Get
            Multimeter_Preassure = Card.ReadPressure(CardHandler, myDome.CardError.ErrorNum)
        End Get
    End Property
    Public ReadOnly Property Multimeter_PowerSource12V_Internal_Main()
        Get
            Multimeter_PowerSource12V_Internal_Main = Card.ReadMainAnalog2(CardHandler, myDome.CardError.ErrorNum)
        End Get
    End Property
    Public ReadOnly Property Multimeter_PowerSource12V_Internal_Shutter()
        Get
            Multimeter_PowerSource12V_Internal_Shutter = Card.READANALOG2(CardHandler, myDome.CardError.ErrorNum)
        End Get
    End Property
    Public ReadOnly Property Multimeter_PowerSource12V_Battery_Main()
        Get
            Multimeter_PowerSource12V_Battery_Main = Card.ReadMainAnalog1(CardHandler, myDome.CardError.ErrorNum)
        End Get
    End Property
    Public ReadOnly Property Multimeter_PowerSource12V_Battery_Shutter()
        Get
            Multimeter_PowerSource12V_Battery_Shutter = Card.READANALOG1(CardHandler, myDome.CardError.ErrorNum)
        End Get
    End Property
    Dim m_PowerFailure = CheckState.Unchecked
    Public ReadOnly Property Input_PowerFailure() As CheckState
        Get
            ' Reading this property is the only thing that updates m_PowerFailure, and with it
            ' Inp12 and any role mapped to it.
            If Card.READ230(CardHandler, myDome.CardError.ErrorNum) Then
                m_PowerFailure = CheckState.Checked
            Else
                m_PowerFailure = CheckState.Unchecked
            End If
            Input_PowerFailure = m_PowerFailure
        End Get
    End Property
    Public ReadOnly Property Input_ObservatorySafe() As CheckState
        Get
            ' Returns the cached value from the last CardState_Current, after role translation in
            ' GetInput; no driver call is made.
            Input_ObservatorySafe = Inp(CardIo.TInpRole.ObservatorySafe)
        End Get
    End Property
    Public ReadOnly Property Input_RainSensor() As CheckState
        Get
            Input_RainSensor = Inp(CardIo.TInpRole.RainSensor)
        End Get
    End Property
    Public ReadOnly Property Input_CloudSensor() As CheckState
        Get
            Input_CloudSensor = Inp(CardIo.TInpRole.CloudSensor)
        End Get
    End Property
    Public ReadOnly Property Input_ScopeAtHomeSensor() As CheckState
        Get
            Input_ScopeAtHomeSensor = Inp(CardIo.TInpRole.ScopeAthome)
        End Get
    End Property
    Public ReadOnly Property Input_FreeInputSensor() As CheckState
        Get
            Input_FreeInputSensor = Inp(CardIo.TInpRole.FreeInput)
        End Get
    End Property
    Public Property Low_Battery_Treshold_Shutter() As Single
        Get
            ' Getter and setter both talk to the card directly. CardOpen pushes the settings value
            ' through the setter.
            Low_Battery_Treshold_Shutter = Card.GetLowVoltageRotary(CardHandler, myDome.CardError.ErrorNum)
        End Get
        Set(ByVal vol As Single)
            Card.SetLowVoltageRotary(CardHandler, vol, myDome.CardError.ErrorNum)
        End Set
    End Property
    Public Property Low_Battery_Treshold_Dome() As Single
        Get
            Low_Battery_Treshold_Dome = Card.GetLowVoltageMain(CardHandler, myDome.CardError.ErrorNum)
        End Get
        Set(ByVal vol As Single)
            Card.SetLowVoltageMain(CardHandler, vol, myDome.CardError.ErrorNum)
        End Set
    End Property
    ''' <summary>
    ''' Shutter counters, their maxima and opening angles start from saved settings when the object
    ''' is created. Only the maxima are written back to settings, inside the counter getters.
    ''' </summary>
    Dim m_shutter_1_counter As Long = My.Settings.Def_Shutter_1_Counter
    Dim m_shutter_2_counter As Long = My.Settings.Def_Shutter_2_Counter
    Dim m_shutter_1_Counter_MaxValue As Long = My.Settings.Def_Shutter_1_Counter_MaxValue
    Dim m_shutter_2_Counter_MaxValue As Long = My.Settings.Def_Shutter_2_Counter_MaxValue
    Dim m_shutter_1_MaxOpening_Degree As Double = My.Settings.Def_Shutter_1_MaxOpening_Degree
    Dim m_shutter_2_MaxOpening_Degree As Double = My.Settings.Def_Shutter_2_MaxOpening_Degree
    Public Property Shutter_1_Counter() As Long
        Get
            ' With an encoder, the card's rotary counter is read. Without one, the count moves by
            ' one per getter call while the shutter is opening or closing, so its scale depends on
            ' how often this property is polled.
            If My.Settings.Def_Shutter_1_Have_Encoder Then
                m_shutter_1_counter = Card.ReadRotaryCounter1(CardHandler, myDome.CardError.ErrorNum)
            Else
                If Shutter_1_State = CardIo.TShutterState.ShutterIsOpening Then m_shutter_1_counter = m_shutter_1_counter + CType(1, Long)
                If Shutter_1_State = CardIo.TShutterState.ShutterIsClosing Then m_shutter_1_counter = m_shutter_1_counter - CType(1, Long)
            End If
            ' A larger count raises the maximum and saves it to settings before the sensor checks
            ' below run.
            If m_shutter_1_counter > m_shutter_1_Counter_MaxValue Then
                m_shutter_1_Counter_MaxValue = m_shutter_1_counter
                My.Settings.Def_Shutter_1_Counter_MaxValue = m_shutter_1_Counter_MaxValue
            End If
            ' The closed state forces 0 and resets the card counter; the open state forces the
            ' learned maximum. Without an encoder, 40 polls while opening from 0 give 40, and a
            ' previous maximum of 35 becomes 40 and is saved.
            If Shutter_1_State = CardIo.TShutterState.ShutterIsClose Then
                m_shutter_1_counter = 0
                Card.ResetRotaryCounter1(CardHandler, myDome.CardError.ErrorNum)
            End If

            If Shutter_1_State = CardIo.TShutterState.ShutterIsOpen Then
                m_shutter_1_counter = m_shutter_1_Counter_MaxValue


            End If

            Shutter_1_Counter = m_shutter_1_counter

        End Get
        Set(ByVal value As Long)
            ' A value of 0 also resets the card's rotary counter. Any other value changes only the
            ' local count, which the next getter may overwrite.
            m_shutter_1_counter = value
            If value = 0 Then Card.ResetRotaryCounter1(CardHandler, myDome.CardError.ErrorNum)
        End Set
    End Property

    Public Property Shutter_2_Counter() As Long
        Get
            If My.Settings.Def_Shutter_2_Have_Encoder Then
                m_shutter_2_counter = Card.ReadRotaryCounter2(CardHandler, myDome.CardError.ErrorNum)
            Else
                ' With a single shutter, the software count stays still, but the maximum and
                ' sensor checks below still run.
                If My.Settings.Def_Use_Two_Shutters Then
                    If Shutter_2_State = CardIo.TShutterState.ShutterIsOpening Then m_shutter_2_counter = m_shutter_2_counter + CType(1, Long)
                    If Shutter_2_State = CardIo.TShutterState.ShutterIsClosing Then m_shutter_2_counter = m_shutter_2_counter - CType(1, Long)
                End If
            End If

            If m_shutter_2_counter > m_shutter_2_Counter_MaxValue Then
                m_shutter_2_Counter_MaxValue = m_shutter_2_counter
                My.Settings.Def_Shutter_2_Counter_MaxValue = m_shutter_2_Counter_MaxValue
            End If
            If Shutter_2_State = CardIo.TShutterState.ShutterIsClose Then
                m_shutter_2_counter = 0
                Card.ResetRotaryCounter2(CardHandler, myDome.CardError.ErrorNum)
            End If

            If Shutter_2_State = CardIo.TShutterState.ShutterIsOpen Then
                m_shutter_2_counter = m_shutter_2_Counter_MaxValue
            End If

            Shutter_2_Counter = m_shutter_2_counter
        End Get
        Set(ByVal value As Long)
            m_shutter_2_counter = value
            If value = 0 Then Card.ResetRotaryCounter2(CardHandler, myDome.CardError.ErrorNum)
        End Set
    End Property
    Public ReadOnly Property Shutter_1_Counter_Get() As Long
        Get
            Shutter_1_Counter_Get = m_shutter_1_counter
        End Get
    End Property
    Public ReadOnly Property Shutter_2_Counter_Get() As Long
        Get
            Shutter_2_Counter_Get = m_shutter_2_counter
        End Get
    End Property
    Public Property Shutter_1_Counter_MaxValue() As Long
        Get
            Shutter_1_Counter_MaxValue = m_shutter_1_Counter_MaxValue
        End Get
        Set(ByVal value As Long)
            ' 0 becomes 1, so a maximum set here can never be 0 in the degree calculation. The
            ' value is not saved to settings by this setter.
            If value = 0 Then value = 1
            m_shutter_1_Counter_MaxValue = value
        End Set
    End Property
    Public Property Shutter_2_Counter_MaxValue() As Long
        Get
            Shutter_2_Counter_MaxValue = m_shutter_2_Counter_MaxValue
        End Get
        Set(ByVal value As Long)
            If value = 0 Then value = 1
            m_shutter_2_Counter_MaxValue = value
        End Set
    End Property
    Public ReadOnly Property Shutter_1_Degrees_Position() As Double
        Get
            If m_shutter_1_Counter_MaxValue = 0 Then
                Shutter_1_Degrees_Position = 0
            Else
                ' Scales the count linearly. With a maximum of 200 counts, 90 degrees full opening
                ' and a count of 50, the position is 90 * 50/200 = 22.5. The count can exceed the
                ' maximum only until the next counter read raises it.
                Shutter_1_Degrees_Position = m_shutter_1_MaxOpening_Degree * (m_shutter_1_counter / m_shutter_1_Counter_MaxValue)
            End If
        End Get
    End Property
    Public ReadOnly Property Shutter_2_Degrees_Position() As Double
        Get
            If m_shutter_2_Counter_MaxValue = 0 Then
                Shutter_2_Degrees_Position = 0
            Else
                Shutter_2_Degrees_Position = m_shutter_2_MaxOpening_Degree * (m_shutter_2_counter / m_shutter_2_Counter_MaxValue)
            End If
        End Get
    End Property
    '
    '
    Public Function Thermostate_RelayName_To_RelayNumber(ByVal RelayName) As Byte
        ' Upper-cases the name first, so matching ignores case. An unknown name, such as NONE,
        ' returns 0, the none code.
        Thermostate_RelayName_To_RelayNumber = 0 'for error
        Select Case RelayName.ToUpper
            Case "TELESCOPE" : Return CType(Relays_Number_For_Thermostate.r_scope, Byte)
            Case "CCD" : Return CType(Relays_Number_For_Thermostate.r_ccd, Byte)
            Case "LIGHT" : Return CType(Relays_Number_For_Thermostate.r_light, Byte)
            Case "FAN" : Return CType(Relays_Number_For_Thermostate.r_fan, Byte)
            Case "REL1" : Return CType(Relays_Number_For_Thermostate.r_1, Byte)
            Case "REL2" : Return CType(Relays_Number_For_Thermostate.r_2, Byte)
            Case "REL3" : Return CType(Relays_Number_For_Thermostate.r_3, Byte)
            Case "REL4" : Return CType(Relays_Number_For_Thermostate.r_4, Byte)
            Case "REL_SHUTTER_1_OPEN" : Return CType(Relays_Number_For_Thermostate.r_open1, Byte)
            Case "REL_SHUTTER_1_CLOSE" : Return CType(Relays_Number_For_Thermostate.r_close1, Byte)
            Case "REL_SHUTTER_2_OPEN" : Return CType(Relays_Number_For_Thermostate.r_open2, Byte)
            Case "REL_SHUTTER_2_CLOSE" : Return CType(Relays_Number_For_Thermostate.r_close2, Byte)

        End Select
    End Function
    Public Function Thermostate_RelayNumber_To_RelayName(ByVal ThermostateNumber) As String
        ' Reverse of the name lookup. 0 and any unknown number give NONE, so NONE survives a round
        ' trip through both functions as 0.
        Thermostate_RelayNumber_To_RelayName = "NONE"
        Select Case ThermostateNumber
            Case Relays_Number_For_Thermostate.r_scope : Return "TELESCOPE"
            Case Relays_Number_For_Thermostate.r_ccd : Return "CCD"
            Case Relays_Number_For_Thermostate.r_light : Return "LIGHT"
            Case Relays_Number_For_Thermostate.r_fan : Return "FAN"
            Case Relays_Number_For_Thermostate.r_1 : Return "REL1"
            Case Relays_Number_For_Thermostate.r_2 : Return "REL2"
            Case Relays_Number_For_Thermostate.r_3 : Return "REL3"
            Case Relays_Number_For_Thermostate.r_4 : Return "REL4"
            Case Relays_Number_For_Thermostate.r_open1 : Return "REL_SHUTTER_1_OPEN"
            Case Relays_Number_For_Thermostate.r_close1 : Return "REL_SHUTTER_1_CLOSE"
            Case Relays_Number_For_Thermostate.r_open2 : Return "REL_SHUTTER_2_OPEN"
            Case Relays_Number_For_Thermostate.r_close2 : Return "REL_SHUTTER_2_CLOSE"

        End Select
    End Function

    Public Function Thermostate_Mode_To_HeatingMode(ByVal mode) As String
        ' Card mode 1 is Lower and 2 is Biger; anything else is None.
        Thermostate_Mode_To_HeatingMode = "None"
        Select Case mode
            Case 1 : Return "Lower"
            Case 2 : Return "Biger"
        End Select
    End Function
    Public Function Thermostate_HeatingMode_To_Mode(ByVal CstrMode) As Byte
        ' An exact, case-sensitive match, unlike the relay name lookup. None or any other text
        ' gives 0.
        Thermostate_HeatingMode_To_Mode = 0 ' for error
        Select Case CstrMode
            Case "Lower" : Return 1
            Case "Biger" : Return 2
        End Select
    End Function

    Public Sub Thermostats_Get_Settings_From_Card()
        With My.Settings
            ' Copies each of the three thermostats' threshold, two relay outputs, mode and
            ' hysteresis from the card into My.Settings, turning relay and mode numbers into names
            ' with the functions above.
            .Def_Temp_In_Treshold = Card.GetTherm1Val(CardHandler, myDome.CardError.ErrorNum)
            .Def_Temp_Out_Treshold = Card.GetTherm2Val(CardHandler, myDome.CardError.ErrorNum)
            .Def_Temp_Hum_Treshold = Card.GetTherm3Val(CardHandler, myDome.CardError.ErrorNum)

            .Def_Temp_In_ActiveRelay1 = Thermostate_RelayNumber_To_RelayName(Card.GetTherm1out1(CardHandler, myDome.CardError.ErrorNum))
            .Def_Temp_Out_ActiveRelay1 = Thermostate_RelayNumber_To_RelayName(Card.GetTherm2out1(CardHandler, myDome.CardError.ErrorNum))
            .Def_Temp_Hum_ActiveRelay1 = Thermostate_RelayNumber_To_RelayName(Card.GetTherm3out1(CardHandler, myDome.CardError.ErrorNum))

            .Def_Temp_In_ActiveRelay2 = Thermostate_RelayNumber_To_RelayName(Card.GetTherm1out2(CardHandler, myDome.CardError.ErrorNum))
            .Def_Temp_Out_ActiveRelay2 = Thermostate_RelayNumber_To_RelayName(Card.GetTherm2out2(CardHandler, myDome.CardError.ErrorNum))
            .Def_Temp_Hum_ActiveRelay2 = Thermostate_RelayNumber_To_RelayName(Card.GetTherm3out2(CardHandler, myDome.CardError.ErrorNum))

            .Def_Temp_In_Active_If_Biger_Lower = Thermostate_Mode_To_HeatingMode(Card.GetTherm1mode(CardHandler, myDome.CardError.ErrorNum))
            .Def_Temp_Out_Active_If_Biger_Lower = Thermostate_Mode_To_HeatingMode(Card.GetTherm2mode(CardHandler, myDome.CardError.ErrorNum))
            .Def_Temp_Hum_Active_If_Biger_Lower = Thermostate_Mode_To_HeatingMode(Card.GetTherm3mode(CardHandler, myDome.CardError.ErrorNum))

            .Def_Temp_In_Hist = Card.GetTherm1Hist(CardHandler, myDome.CardError.ErrorNum)
            .Def_Temp_Out_Hist = Card.GetTherm2Hist(CardHandler, myDome.CardError.ErrorNum)
            .Def_Temp_Hum_Hist = Card.GetTherm3Hist(CardHandler, myDome.CardError.ErrorNum)

        End With
    End Sub
    Public Sub Thermostats_Set_Settings_In_Card()
        ' Mirror of Thermostats_Get_Settings_From_Card: pushes the same settings into the card,
        ' turning names back into numbers. Unknown relay names and modes are sent as 0.
        Card.SetTherm1Val(CardHandler, My.Settings.Def_Temp_In_Treshold, myDome.CardError.ErrorNum)
        Card.SetTherm2Val(CardHandler, My.Settings.Def_Temp_Out_Treshold, myDome.CardError.ErrorNum)
        Card.SetTherm3Val(CardHandler, My.Settings.Def_Temp_Hum_Treshold, myDome.CardError.ErrorNum)

        Card.SetTherm1out1(CardHandler, Thermostate_RelayName_To_RelayNumber(My.Settings.Def_Temp_In_ActiveRelay1), myDome.CardError.ErrorNum)
        Card.SetTherm2out1(CardHandler, Thermostate_RelayName_To_RelayNumber(My.Settings.Def_Temp_Out_ActiveRelay1), myDome.CardError.ErrorNum)
        Card.SetTherm3out1(CardHandler, Thermostate_RelayName_To_RelayNumber(My.Settings.Def_Temp_Hum_ActiveRelay1), myDome.CardError.ErrorNum)

        Card.SetTherm1out2(CardHandler, Thermostate_RelayName_To_RelayNumber(My.Settings.Def_Temp_In_ActiveRelay2), myDome.CardError.ErrorNum)
        Card.SetTherm2out2(CardHandler, Thermostate_RelayName_To_RelayNumber(My.Settings.Def_Temp_Out_ActiveRelay2), myDome.CardError.ErrorNum)
        Card.SetTherm3out2(CardHandler, Thermostate_RelayName_To_RelayNumber(My.Settings.Def_Temp_Hum_ActiveRelay2), myDome.CardError.ErrorNum)

        Card.SetTherm1mode(CardHandler, Thermostate_HeatingMode_To_Mode(My.Settings.Def_Temp_In_Active_If_Biger_Lower), myDome.CardError.ErrorNum)
        Card.SetTherm2mode(CardHandler, Thermostate_HeatingMode_To_Mode(My.Settings.Def_Temp_Out_Active_If_Biger_Lower), myDome.CardError.ErrorNum)
        Card.SetTherm3mode(CardHandler, Thermostate_HeatingMode_To_Mode(My.Settings.Def_Temp_Hum_Active_If_Biger_Lower), myDome.CardError.ErrorNum)

        Card.SetTherm1Hist(CardHandler, My.Settings.Def_Temp_In_Hist, myDome.CardError.ErrorNum)
        Card.SetTherm2Hist(CardHandler, My.Settings.Def_Temp_Out_Hist, myDome.CardError.ErrorNum)
        Card.SetTherm3Hist(CardHandler, My.Settings.Def_Temp_Hum_Hist, myDome.CardError.ErrorNum)
    End Sub
    Public Sub SafeCommunication_Start()

    End Sub
    Public Sub SafeCommunication_Stop()

    End Sub
End Class
