' Drives a dome-control card through a DCMClass_3_0 object: it opens the device, loads channel
' roles and names from My.Settings, and pushes counter, home, shutter, auto-close, thermostat,
' debounce and battery settings to the card. Hardware state arrives as one packed 64-bit word from
' CardState_Current, whose getter unpacks fixed bits into the mOut and mInp caches. The dome,
' shutter and accessory getters read only those caches, so CardState_Current must be read first
' for them to show fresh hardware state. Output writes go through setStateOutDigitalChannel, which
' maps a role through OutRole to a card channel. After a card call the code checks
' myDome.CardError.ErrorNum, where nonzero means the call failed.
Option Explicit On

Imports System.Windows.Forms
Imports ASCOM.DeviceInterface
Imports ASCOM.Utilities
Imports DCMlib_3_0

Public Class MiveViaCard_v201
    Public Enum Relays_Number_For_Thermostate As Byte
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
    ''' <summary>
    ''' Index 0 is an empty placeholder. Entries 1 to 13 are indexed by the byte value of a TInpRole
    ''' through InputName, matching the 1..13 loops in CardInit and CardState_Current.
    ''' </summary>
    Public DefInputName As String() = {"", "AzCounter", "RotateCCW",
                "AtHome", "Shutter 1 Open", "Shutter 1 Close",
                "PowerFailure", "Observatory Safe", "Cloud Sensor",
                "Rain Sensor", "Scope At Home", "Free Input", "Shutter 2 Open",
                "Shutter 2 Close"}
    ''' <summary>
    ''' Nineteen entries: index 0 is empty and 1 to 18 are indexed by TOutRole through OutputName,
    ''' matching the 18 output slots in mOut and mOutRole.
    ''' </summary>
    Public DefOutputName As String() = {"", "Rotate CCW", "Rotate CW",
                                        "Shutter Open", "Shutter Close",
                                        "Telescope", "CCD", "Light", "FAN", "Relase 1",
                                        "Relase 2", "Relase 3", "Relase 4",
                                        "Shutter 2 Open",
                                        "Shutter 2 Close",
                                        "Shift", "Scope Sync", "Wind Sync", "Weather Protect"}

    Public CardType As TCardTypes = TCardTypes.stMiveViaUSBCard_v201
    ''' <summary>
    ''' Cached input states, slots 0..13; slot 0 is never filled. CardState_Current refreshes slots
    ''' 1..13, and each slot holds the input bit chosen by that slot's role in mInpRole.
    ''' </summary>
    Private mInp(13) As CheckState  'private  input state
    ''' <summary>
    ''' Cached output states, slots 0..18. CardState_Current refreshes them, and
    ''' setStateOutDigitalChannel compares against them before writing, so a stale cache can
    ''' suppress or repeat a write.
    ''' </summary>
    Private mOut(18) As CheckState  'privie output state
    ''' <summary>
    ''' Assigning an array copies the reference, not the elements, so InputName writes also change
    ''' the shared DefInputName array; the same holds for mOutputName and DefOutputName below.
    ''' </summary>
    Private mInputName As String() = DefInputName  'input cannel names
    Private mOutputName As String() = DefOutputName  'output cannel names
    ''' <summary>
    ''' Role assigned to each input slot. GetInput selects the physical input by this role, so
    ''' changing a slot's role changes which card bit feeds that slot.
    ''' </summary>
    Private mInpRole(13) As TInpRole  'Function mask for input channel
    ''' <summary>
    ''' Role-to-channel table. OutRoleToOutput returns the entry for a role, and
    ''' CardSetDigitalChannel/CardClearDigitalChannel send that value to the card as the channel
    ''' number.
    ''' </summary>
    Private mOutRole(18) As TOutRole  'Function mask for output channel

    Private Card As New DCMClass_3_0


    ' these are the state of the card and events
    Private CardCounts = 0  'FTDI USB count 
    Private CardList(63)() As Byte
    Private CardState As UInt64 = 0
    Private CardStateCurrent As UInt64 = 0
    ''' <summary>
    ''' Fallback word used by CardState_Current when a read reports an error; it changes only
    ''' through the CardState_Old setter.
    ''' </summary>
    Private CardStateOld As UInt64 = 0

    Private CardActionCurrent As TAction
    Private CardActionOld As TAction

    ''' <summary>
    ''' Cached result of the last DomeState read; DomeStateTxt formats this cached value instead of
    ''' recomputing it.
    ''' </summary>
    Private Dome_State As TDomeState = TDomeState.DomeStop  'Current Dome State 
    ''' <summary>
    ''' Only stored and returned here; DomeState reads it so a pending DomeRotateTo command is
    ''' reported while no rotation relay reports movement.
    ''' </summary>
    Private Dome_Command As TDomeState = TDomeState.DomeStop  'Current Dome Command 
    Private Dome_Command_Old As TDomeState = TDomeState.DomeStop  'Previous Dome Command

    ''' <summary>
    ''' Recomputed by each Shutter_1_State read; Shutter_1_StateTxt and the counter logic use
    ''' whatever the last computation left here.
    ''' </summary>
    Private m_Shutter_1_State As TShutterState = TShutterState.ShutterStop
    Private m_Shutter_1_Command As TShutterState = TShutterState.ShutterStop
    Private m_Shutter_1_Command_Old As TShutterState = TShutterState.ShutterStop

    Private m_Shutter_2_State As TShutterState = TShutterState.ShutterStop
    Private m_Shutter_2_Command As TShutterState = TShutterState.ShutterStop
    Private m_Shutter_2_Command_Old As TShutterState = TShutterState.ShutterStop

    Private mOnOfAllState As CheckState = CheckState.Unchecked
    ''' <summary>
    ''' Last accepted azimuth counter; CardReadCounter returns it again when a card read fails.
    ''' </summary>
    Private m_CounterAz As Long = 0
    Private m_Shutter_Power_OnlyAtHomePosition As Boolean

    Private mSavePosition As Boolean = True
    ''' <summary>
    ''' Last good extended rotation counter, kept by CardRotateCounter_Read and returned as-is by
    ''' CardRotateCounter_Get.
    ''' </summary>
    Private m_CardRotateCounter As Long = 0
    ''' <summary>
    ''' Untyped, so an Object. Input_PowerFailure writes it and Inp12 returns it, so the
    ''' power-failure input only changes when Input_PowerFailure is read.
    ''' </summary>
    Private m_PowerFailure = CheckState.Unchecked

    ' Shutter Counts settings
    Private m_shutter_1_counter As Long = My.Settings.Def_Shutter_1_Counter
    ''' <summary>
    ''' Shutter positions start from saved defaults. Without an encoder, the counters move by
    ''' exactly one step per read of Shutter_x_Counter while the shutter is moving.
    ''' </summary>
    Private m_shutter_2_counter As Long = My.Settings.Def_Shutter_2_Counter

    ''' <summary>
    ''' Full-open counts used to scale the counter into degrees. The counter getters raise these
    ''' when a counter passes them and save the new value back to settings.
    ''' </summary>
    Private m_shutter_1_Counter_MaxValue As Long = My.Settings.Def_Shutter_1_Counter_MaxValue
    Private m_shutter_2_Counter_MaxValue As Long = My.Settings.Def_Shutter_2_Counter_MaxValue

    ''' <summary>
    ''' Angle reached at full open; Shutter_x_Degrees_Position scales it by counter/max.
    ''' </summary>
    Private m_shutter_1_MaxOpening_Degree As Double = My.Settings.Def_Shutter_1_MaxOpening_Degree
    Private m_shutter_2_MaxOpening_Degree As Double = My.Settings.Def_Shutter_2_MaxOpening_Degree

    ''' <summary>
    ''' Slots 1 to 14 take their display names from settings. The four extra roles Shift, ScopeSync,
    ''' WindSync and WeatherProtect always get fixed text.
    ''' </summary>
    Private Sub GetOutputNamesFromDefSettings()
        OutputName(TOutRole.RotateCCW) = My.Settings.Def_Relays_Name_01
        OutputName(TOutRole.RotateCW) = My.Settings.Def_Relays_Name_02
        OutputName(TOutRole.Shutter_1_Open) = My.Settings.Def_Relays_Name_03
        OutputName(TOutRole.Shutter_1_Close) = My.Settings.Def_Relays_Name_04

        OutputName(TOutRole.TelescopeOnOff) = My.Settings.Def_Relays_Name_05
        OutputName(TOutRole.CCDOnOff) = My.Settings.Def_Relays_Name_06
        OutputName(TOutRole.LightOnOff) = My.Settings.Def_Relays_Name_07
        OutputName(TOutRole.FanOnOff) = My.Settings.Def_Relays_Name_08

        OutputName(TOutRole.Rel1) = My.Settings.Def_Relays_Name_09
        OutputName(TOutRole.Rel2) = My.Settings.Def_Relays_Name_10
        OutputName(TOutRole.Rel3) = My.Settings.Def_Relays_Name_11
        OutputName(TOutRole.Rel4) = My.Settings.Def_Relays_Name_12

        OutputName(TOutRole.Shutter_2_Open) = My.Settings.Def_Relays_Name_13
        OutputName(TOutRole.Shutter_2_Close) = My.Settings.Def_Relays_Name_14

        OutputName(TOutRole.Shift) = "Shift"
        OutputName(TOutRole.ScopeSync) = "Scope Sync"
        OutputName(TOutRole.WindSync) = "Wind Sync"
        OutputName(TOutRole.WeatherProtect) = "Weather Protect"
    End Sub

    ''' <summary>
    ''' Only seven input slots get names from settings. The remaining slots keep the text already in
    ''' the shared name array, initially the DefInputName defaults.
    ''' </summary>
    Private Sub GetInputNamesFromDefSettings()
        Me.InputName(TInpRole.AzCounter) = My.Settings.Def_Sensor_Name_01
        Me.InputName(TInpRole.RotateCCW) = My.Settings.Def_Sensor_Name_02
        Me.InputName(TInpRole.AtHome) = My.Settings.Def_Sensor_Name_03
        Me.InputName(TInpRole.Shutter_1_Open) = My.Settings.Def_Sensor_Name_04
        Me.InputName(TInpRole.Shutter_1_Close) = My.Settings.Def_Sensor_Name_05

        Me.InputName(TInpRole.Shutter_2_Open) = My.Settings.Def_Sensor_Name_06
        Me.InputName(TInpRole.Shutter_2_Close) = My.Settings.Def_Sensor_Name_07
    End Sub

    ''' <summary>
    ''' Maps the fourteen configurable output roles to channel numbers stored in settings. The four
    ''' extra roles are fixed to the values 29 to 32 instead of being read from settings.
    ''' </summary>
    Private Sub GetOutRoleFromDefSettings()
        OutRole(TOutRole.RotateCCW) = My.Settings.Def_Relays_Role_Number_01_Rotation_CCW
        OutRole(TOutRole.RotateCW) = My.Settings.Def_Relays_Role_Number_02_Rotation_CW
        OutRole(TOutRole.Shutter_1_Open) = My.Settings.Def_Relays_Role_Number_03_Shutter_1_Open
        OutRole(TOutRole.Shutter_1_Close) = My.Settings.Def_Relays_Role_Number_04_Shutter_1_Close

        OutRole(TOutRole.TelescopeOnOff) = My.Settings.Def_Relays_Role_Number_05_Scope_On_Off
        OutRole(TOutRole.CCDOnOff) = My.Settings.Def_Relays_Role_Number_06_CCD_On_Off
        OutRole(TOutRole.LightOnOff) = My.Settings.Def_Relays_Role_Number_07_Light_On_Off
        OutRole(TOutRole.FanOnOff) = My.Settings.Def_Relays_Role_Number_08_Fan_On_Off

        OutRole(TOutRole.Rel1) = My.Settings.Def_Relays_Role_Number_09_REL1
        OutRole(TOutRole.Rel2) = My.Settings.Def_Relays_Role_Number_10_REL2
        OutRole(TOutRole.Rel3) = My.Settings.Def_Relays_Role_Number_11_REL3
        OutRole(TOutRole.Rel4) = My.Settings.Def_Relays_Role_Number_12_REL4

        OutRole(TOutRole.Shutter_2_Open) = My.Settings.Def_Relays_Role_Number_13_Shutter2_Open
        OutRole(TOutRole.Shutter_2_Close) = My.Settings.Def_Relays_Role_Number_14_Shutter2_Close

        OutRole(TOutRole.Shift) = CType(29, TOutRole)
        OutRole(TOutRole.ScopeSync) = CType(30, TOutRole)
        OutRole(TOutRole.WindSync) = CType(31, TOutRole)
        OutRole(TOutRole.WeatherProtect) = CType(32, TOutRole)
    End Sub

    ''' <summary>
    ''' Each stored role goes through CByte before the enum cast, so a setting outside 0..255 raises
    ''' an OverflowException. Every input slot, including PowerFailure and FreeInput, is assigned
    ''' here.
    ''' </summary>
    Private Sub GetInputRoleFromDefSettings()
        InpRole(TInpRole.AzCounter) = CType(CByte(My.Settings.Def_Sensor_Role_Number_01_Az_Counter), TInpRole)
        InpRole(TInpRole.RotateCCW) = CType(CByte(My.Settings.Def_Sensor_Role_Number_02_Rotate_CCW), TInpRole)
        InpRole(TInpRole.AtHome) = CType(CByte(My.Settings.Def_Sensor_Role_Number_03_Home), TInpRole)
        InpRole(TInpRole.Shutter_1_Open) = CType(CByte(My.Settings.Def_Sensor_Role_Number_04_Shutter_1_Open), TInpRole)
        InpRole(TInpRole.Shutter_1_Close) = CType(CByte(My.Settings.Def_Sensor_Role_Number_05_Shutter_1_Close), TInpRole)
        InpRole(TInpRole.Shutter_2_Open) = CType(CByte(My.Settings.Def_Sensor_Role_Number_06_Shutter_2_Open), TInpRole)
        InpRole(TInpRole.Shutter_2_Close) = CType(CByte(My.Settings.Def_Sensor_Role_Number_07_Shutter_2_Close), TInpRole)
        InpRole(TInpRole.ScopeAthome) = CType(CByte(My.Settings.Def_Sensor_Role_Number_08_Scope_At_Home), TInpRole)
        InpRole(TInpRole.RainSensor) = CType(CByte(My.Settings.Def_Sensor_Role_Number_09_Rain_Sensor), TInpRole)
        InpRole(TInpRole.CloudSensor) = CType(CByte(My.Settings.Def_Sensor_Role_Number_10_Cloud_Sensor), TInpRole)
        InpRole(TInpRole.ObservatorySafe) = CType(CByte(My.Settings.Def_Sensor_Role_Number_11_Observatory_Safe), TInpRole)
        InpRole(TInpRole.PowerFailure) = CType(CByte(My.Settings.Def_Sensor_Role_Number_12_Power_Failure), TInpRole)
        InpRole(TInpRole.FreeInput) = CType(CByte(My.Settings.Def_Sensor_Role_Number_13_Free_Input), TInpRole)
    End Sub

    ''' <summary>
    ''' Resets both state caches to Unchecked, reloads roles and names, then opens the device only
    ''' while CardCounts is 0. CardCounts becomes 1 only when ErrorNum is 0 afterward, and that
    ''' count is returned to CardOpen.
    ''' </summary>
    Private Function CardInit()
        For Ind As Integer = 1 To 13
            Me.Inp(CType(CByte(Ind), TInpRole)) = CheckState.Unchecked
        Next
        For Ind As Integer = 1 To 18
            Me.Out(CType(Ind, TOutRole)) = CheckState.Unchecked
        Next
        Me.GetInputRoleFromDefSettings()
        Me.GetOutRoleFromDefSettings()
        Me.GetOutputNamesFromDefSettings()
        Me.GetInputNamesFromDefSettings()
        ' OpenDevice is skipped when a device count is already held, so the error check below then
        ' tests whatever ErrorNum already contains.
        If CardCounts = 0 Then Card.OpenDevice(myDome.CardError.ErrorNum)
        If myDome.CardError.ErrorNum = 0 Then
            CardCounts = 1
        End If
        Return CardCounts
    End Function

    ''' <summary>
    ''' Not cached: each get and set is a round trip to the card's impulses-per-turn value.
    ''' </summary>
    Public Property DomeAzCounterFor360 As UInt32  'az counter setting for 360 degree imp per turn
        Get
            Return Card.GetImpPerTurn(myDome.CardError.ErrorNum)
        End Get
        Set(ByVal value As UInt32)
            Card.SetImpPerTurn(value, myDome.CardError.ErrorNum)
        End Set
    End Property

    ''' <summary>
    ''' Opens the card if needed, then writes the full configuration, but only while ErrorNum is
    ''' still 0 after init. It ends with a Stop command and logging setup. Any path that leaves
    ''' CardCounts at 0 sets ErrorNum to 100, which CardCriticalErrors treats as critical. Returns
    ''' the count, so 0 means not opened.
    ''' </summary>
    Public Function CardOpen()    'open card 
        If CardCounts = 0 Then
            CardInit()
        End If
        If CardCounts > 0 Then

            If myDome.CardError.ErrorNum = 0 Then
                ' Counter limits go first, then impulses per turn, then stop pause. The
                ' home-sensor value computed next depends on the same per-turn setting.
                Card.SetCounterMaxExt(CType(My.Settings.Def_DomeAzCounter_Max, Integer), myDome.CardError.ErrorNum)
                Card.SetCounterMinExt(CType(My.Settings.Def_DomeAzCounter_Min, Integer), myDome.CardError.ErrorNum)
                Me.DomeAzCounterFor360 = CType(My.Settings.Def_DomeAzCounterFor360, UInt32)
                Card.SetStopTime(CType(My.Settings.Def_DomeStopPause, UInt32), myDome.CardError.ErrorNum)
                ' Converts the home angle into counts measured back from a full turn: N −
                ' home/(360/N). Example: N = 1000, home = 90°: 360/1000 = 0.36, 90/0.36 = 250,
                ' 1000 − 250 = 750. A home angle above 360 gives a negative result, which the
                ' UInt32 conversion rejects with an OverflowException.
                Dim val As UInt32 = CType((My.Settings.Def_DomeAzCounterFor360 - (My.Settings.Def_DomeHomePosition / (360 / My.Settings.Def_DomeAzCounterFor360))), UInt32)
                ' CShort limits the stored position to 32767; a larger count from a large per-turn
                ' setting raises an OverflowException here.
                Card.SetHomeSensorPosition(CShort(val), myDome.CardError.ErrorNum)

                ' The assigned 0 is ignored: the Shutters_Config setter builds its byte from the
                ' two-shutter and cable-power settings and sends that to the card.
                Me.Shutters_Config = 0
                ' Sends the close order chosen from the two sequence settings, then pushes the
                ' thermostat settings, debounce times, auto-close time and both battery
                ' thresholds.
                Me.Shutters_Set_Auto_Close_Order()
                Me.Thermostats_Set_Settings_In_Card()
                Me.CardSetDebounceTime_Counter(My.Settings.Def_DebounceTime_Counter)
                Me.CardSetDebounceTime_Sensors(My.Settings.Def_DebounceTime_Sensors)
                Card.SetAutoCloseTime(Dome_TopLevel_Command.Get_Auto_Close_Time_From_Settings(), myDome.CardError.ErrorNum)
                Me.Low_Battery_Treshold_Dome = CType(My.Settings.Def_Low_Battery_Treshold_Dome, Single)
                Me.Low_Battery_Treshold_Shutter = CType(My.Settings.Def_Low_Battery_Treshold_Shutter, Single)
                ' Reading this property pulls the card's auto-close mask and switches on the
                ' matching settings. It never switches any off and never writes the mask back to
                ' the card.
                Dim m_Shutter_AutoClose_Events As Integer = Me.Shutter_AutoClose_Events

                ' The card takes 1 or 0 for the home-sensor active-state flag, chosen from the
                ' boolean setting.
                If My.Settings.Def_Card_NegHomeSensor Then
                    Card.NegHomeSensorActiveState(1, myDome.CardError.ErrorNum)
                Else
                    Card.NegHomeSensorActiveState(0, myDome.CardError.ErrorNum)
                End If

                ' Stop is issued once all settings are written, so the card starts from a halted
                ' state.
                Card.Stop(myDome.CardError.ErrorNum)


                Card.LoggingPath = CType(myDome.log.GetLogFileName("c:\MiveVia\MiveViaUSBCard_LowLevel_Log.txt", "MiveViaUSBCard_LowLevel_Log.txt"), String)
                Card.LoggingEnable = My.Settings.Def_Log_Enable
            End If
        Else
            CardCounts = 0
        End If
        If CardCounts = 0 Then myDome.CardError.ErrorNum = 100
        Return CardCounts
    End Function

    ''' <summary>
    ''' Closes only when a device is held and ErrorNum is not 20. With code 20 the device stays open
    ''' and CardCounts stays above 0.
    ''' </summary>
    Public Sub CardClose()  ' close card 
        If CardCounts > 0 And myDome.CardError.ErrorNum <> 20 Then
            Card.CloseDevice(myDome.CardError.ErrorNum)
            CardCounts = 0
        End If
    End Sub

    ''' <summary>
    ''' Looks up the role assigned to slot i and returns the physical input property bound to that
    ''' role. A role that matches no case leaves the property's default, CheckState.Unchecked.
    ''' </summary>
    Private ReadOnly Property GetInput(ByVal i As TInpRole) As CheckState
        Get
            Select Case Me.InpRole(i)
                Case TInpRole.AzCounter
                    Return Inp1
                Case TInpRole.RotateCCW
                    Return Inp2
                Case TInpRole.AtHome
                    Return Inp3
                Case TInpRole.Shutter_1_Open
                    Return Inp4
                Case TInpRole.Shutter_1_Close
                    Return Inp5
                Case TInpRole.Shutter_2_Open
                    Return Inp6
                Case TInpRole.Shutter_2_Close
                    Return Inp7
                Case TInpRole.ScopeAthome
                    Return Inp8
                Case TInpRole.RainSensor
                    Return Inp9
                Case TInpRole.CloudSensor
                    Return Inp10
                Case TInpRole.ObservatorySafe
                    Return Inp11
                Case TInpRole.PowerFailure
                    Return Inp12
                Case TInpRole.FreeInput
                    Return Inp13
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Unlike GetInput, this selects on i directly and not through OutRole. Reads of an output slot
    ''' always come from the same fixed bit, while writes go to the channel given by OutRole.
    ''' </summary>
    Private ReadOnly Property GetOutput(ByVal i As TOutRole) As CheckState
        Get
            Select Case i
                Case TOutRole.RotateCCW
                    Return Out1
                Case TOutRole.RotateCW
                    Return Out2
                Case TOutRole.Shutter_1_Open
                    Return Out3
                Case TOutRole.Shutter_1_Close
                    Return Out4
                Case TOutRole.TelescopeOnOff
                    Return Out5
                Case TOutRole.CCDOnOff
                    Return Out6
                Case TOutRole.LightOnOff
                    Return Out7
                Case TOutRole.FanOnOff
                    Return Out8
                Case TOutRole.Rel1
                    Return Out9
                Case TOutRole.Rel2
                    Return Out10
                Case TOutRole.Rel3
                    Return Out11
                Case TOutRole.Rel4
                    Return Out12
                Case TOutRole.Shutter_2_Open
                    Return Out13
                Case TOutRole.Shutter_2_Close
                    Return Out14
                Case TOutRole.Shift
                    Return Out15
                Case TOutRole.ScopeSync
                    Return Out16
                Case TOutRole.WindSync
                    Return Out17
                Case TOutRole.WeatherProtect
                    Return Out18
            End Select
        End Get
    End Property


    ''' <summary>
    ''' Single point where a logical output role becomes the channel number sent to the card.
    ''' </summary>
    Private Function OutRoleToOutput(ByVal i As TOutRole) As TOutRole
        Return Me.OutRole(i)
    End Function

#Region "Read Inputs"
    ''' <summary>
    ''' Inputs are bits of the last CardState: 12, 13, 14, 15 for inputs 1 and 3 to 5; 26 and 27 for
    ''' 6 and 7; then 17, 32, 19, 18 and 16.
    ''' </summary>
    Private ReadOnly Property Inp1() As CheckState
        Get
            Return (getBit(CardState, 12))
        End Get
    End Property
    ''' <summary>
    ''' Input 2 has no bit in the packed state and always reads Unchecked.
    ''' </summary>
    Private ReadOnly Property Inp2() As CheckState
        Get
            Return CheckState.Unchecked
        End Get
    End Property
    Private ReadOnly Property Inp3() As CheckState
        Get
            Return (getBit(CardState, 13))
        End Get
    End Property
    Private ReadOnly Property Inp4() As CheckState
        Get
            Return (getBit(CardState, 14))
        End Get
    End Property
    Private ReadOnly Property Inp5() As CheckState
        Get
            Return (getBit(CardState, 15))
        End Get
    End Property
    Private ReadOnly Property Inp6() As CheckState
        Get
            Return (getBit(CardState, 26))
        End Get
    End Property
    Private ReadOnly Property Inp7() As CheckState
        Get
            Return (getBit(CardState, 27))
        End Get
    End Property
    Private ReadOnly Property Inp8() As CheckState
        Get
            Return (getBit(CardState, 17))
        End Get
    End Property

    ''' <summary>
    ''' Bit 32 sits in the upper half of the 64-bit state word, above all the output bits.
    ''' </summary>
    Private ReadOnly Property Inp9() As CheckState
        Get
            Return (getBit(CardState, 32))
        End Get
    End Property
    Private ReadOnly Property Inp10() As CheckState
        Get
            Return (getBit(CardState, 19))
        End Get
    End Property
    Private ReadOnly Property Inp11() As CheckState
        Get
            Return (getBit(CardState, 18))
        End Get
    End Property
    ''' <summary>
    ''' Not taken from CardState: returns the value last stored by Input_PowerFailure.
    ''' </summary>
    Private ReadOnly Property Inp12() As CheckState
        Get
            Return CType(m_PowerFailure, CheckState)
        End Get
    End Property
    Private ReadOnly Property Inp13() As CheckState
        Get
            Return (getBit(CardState, 16))
        End Get
    End Property

#End Region
#Region "Read Outputs"
    ''' <summary>
    ''' Outputs 1 to 4 are bits 0 to 3. Outputs 5 to 8 run in reverse over bits 7 down to 4.
    ''' </summary>
    Private ReadOnly Property Out1() As CheckState
        Get
            Return (getBit(CardState, 0))
        End Get
    End Property
    Private ReadOnly Property Out2() As CheckState
        Get
            Return (getBit(CardState, 1))
        End Get
    End Property
    Private ReadOnly Property Out3() As CheckState
        Get
            Return (getBit(CardState, 2))
        End Get
    End Property
    Private ReadOnly Property Out4() As CheckState
        Get
            Return (getBit(CardState, 3))
        End Get
    End Property
    ''' <summary>
    ''' Example: a state word of 128 has only bit 7 set, so Out5 reads Checked and Out6 to Out8 read
    ''' Unchecked.
    ''' </summary>
    Private ReadOnly Property Out5() As CheckState
        Get
            Return (getBit(CardState, 7))
        End Get
    End Property
    Private ReadOnly Property Out6() As CheckState
        Get
            Return (getBit(CardState, 6))
        End Get
    End Property
    Private ReadOnly Property Out7() As CheckState
        Get
            Return (getBit(CardState, 5))
        End Get
    End Property
    Private ReadOnly Property Out8() As CheckState
        Get
            Return (getBit(CardState, 4))
        End Get
    End Property

    ''' <summary>
    ''' Outputs 9 to 14 are bits 20 to 25, between the input bits 16..19 and 26..27.
    ''' </summary>
    Private ReadOnly Property Out9() As CheckState
        Get
            Return (getBit(CardState, 20))
        End Get
    End Property
    Private ReadOnly Property Out10() As CheckState
        Get
            Return (getBit(CardState, 21))
        End Get
    End Property
    Private ReadOnly Property Out11() As CheckState
        Get
            Return (getBit(CardState, 22))
        End Get
    End Property
    Private ReadOnly Property Out12() As CheckState
        Get
            Return (getBit(CardState, 23))
        End Get
    End Property
    Private ReadOnly Property Out13() As CheckState
        Get
            Return (getBit(CardState, 24))
        End Get
    End Property
    Private ReadOnly Property Out14() As CheckState
        Get
            Return (getBit(CardState, 25))
        End Get
    End Property
    ''' <summary>
    ''' Outputs 15 to 18 are bits 28 to 31, the last bits of the lower 32-bit half.
    ''' </summary>
    Private ReadOnly Property Out15() As CheckState
        Get
            Return getBit(CardState, 28)
        End Get
    End Property
    Private ReadOnly Property Out16() As CheckState
        Get
            Return getBit(CardState, 29)
        End Get
    End Property
    Private ReadOnly Property Out17() As CheckState
        Get
            Return getBit(CardState, 30)
        End Get
    End Property
    Private ReadOnly Property Out18() As CheckState
        Get
            Return getBit(CardState, 31)
        End Get
    End Property

#End Region
    ''' <summary>
    ''' Untyped, so it returns an Object holding the fixed card label used by FTDIDeviceName and
    ''' CardStateTxt.
    ''' </summary>
    Public ReadOnly Property CardName()
        Get
            Return "MiveViaUSBCard v2.01"
        End Get
    End Property


    ''' <summary>
    ''' show info about card connectivity and functionalities
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FTDIDeviceName As String
        Get
            ' The port is queried from the card on every read while a device count is held.
            If CardCounts > 0 Then
                Return CardName & " at port: " & Card.GetPortCom(myDome.CardError.ErrorNum)
            Else
                Return CardName & "not found (no FTDI)"
            End If
        End Get
    End Property


    ''' <summary>
    ''' The role's byte value is the array index; values above 13 raise an IndexOutOfRangeException.
    ''' </summary>
    Public Property Inp(ByVal i As TInpRole) As CheckState

        Get
            Return (Me.mInp(CByte(i)))
        End Get
        Set(ByVal value As CheckState)
            Me.mInp(CByte(i)) = value
        End Set
    End Property

    ''' <summary>
    ''' Indexed directly by the role value; valid slots are 0..18.
    ''' </summary>
    Public Property Out(ByVal i As TOutRole) As CheckState
        Get
            Return (Me.mOut(i))
        End Get
        Set(ByVal value As CheckState)
            Me.mOut(i) = value
        End Set
    End Property

    ''' <summary>
    ''' Writes land in the array shared with DefInputName, so renamed inputs also change those
    ''' defaults for this instance.
    ''' </summary>
    Public Property InputName(ByVal i As TInpRole) As String
        Get
            Return (Me.mInputName(CByte(i)))
        End Get
        Set(ByVal value As String)
            Me.mInputName(CByte(i)) = value
        End Set
    End Property

    Public Property OutputName(ByVal i As TOutRole) As String
        Get
            Return (Me.mOutputName(i))
        End Get
        Set(ByVal value As String)
            Me.mOutputName(i) = value
        End Set
    End Property

    ''' <summary>
    ''' Holds which physical input a slot reports; GetInput reads it on every refresh.
    ''' </summary>
    Public Property InpRole(ByVal i As TInpRole) As TInpRole
        Get
            Return (Me.mInpRole(CByte(i)))
        End Get
        Set(ByVal value As TInpRole)
            Me.mInpRole(CByte(i)) = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the card channel for each output role; setting it changes where future writes go but
    ''' not which bit the getters read.
    ''' </summary>
    Public Property OutRole(ByVal i As TOutRole) As TOutRole
        Get
            Return (Me.mOutRole(i))
        End Get
        Set(ByVal value As TOutRole)
            Me.mOutRole(i) = value
        End Set
    End Property

    ''' <summary>
    ''' Runs the same four loaders as CardInit without clearing caches or touching the device, so it
    ''' can reapply settings while the card stays open.
    ''' </summary>
    Public Sub SetInpOutRolesAndNamesFromDefSettings()
        Me.GetInputRoleFromDefSettings()
        Me.GetOutRoleFromDefSettings()
        Me.GetOutputNamesFromDefSettings()
        Me.GetInputNamesFromDefSettings()
    End Sub

    ''' <summary>
    ''' Reflects only whether a device count is held; error codes are not considered here.
    ''' </summary>
    Public ReadOnly Property CardStateTxt() As String
        Get
            Select Case CardCounts
                Case 0
                    Return CardName & " not found"
                Case Else
                    Return CardName & " connected"
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Codes 1, 2, 3 and 100 are critical. Code 100 is set by CardOpen when the device did not
    ''' open.
    ''' </summary>
    Public Function CardCriticalErrors() As Boolean
        Dim rez = False
        If myDome.CardError.ErrorNum = 1 Or
            myDome.CardError.ErrorNum = 2 Or
            myDome.CardError.ErrorNum = 3 Or
            myDome.CardError.ErrorNum = 100 Then
            rez = True
        End If
        Return rez
    End Function

    ''' <summary>
    ''' True only when a device is held and no critical code is present; CardState_Current reads the
    ''' card only when this is true.
    ''' </summary>
    Public ReadOnly Property CardExists() As Boolean
        Get
            Dim rez As Boolean

            If CardCounts > 0 Then
                rez = True

                If Me.CardCriticalErrors() Then
                    rez = False
                End If
            End If

            Return rez
        End Get
    End Property

    ''' <summary>
    ''' Byte-indexed access for callers without the enum; the byte is cast to TInpRole and goes
    ''' through InputName.
    ''' </summary>
    Public Property GetInputName(ByVal i As Byte) As String
        Get
            Return (Me.InputName(CType(i, TInpRole)))
        End Get
        Set(ByVal value As String)
            Me.InputName(CType(i, TInpRole)) = value
        End Set
    End Property

    Public Property GetOutputName(ByVal i As Byte) As String
        Get
            Return (Me.OutputName(CType(i, TOutRole)))
        End Get
        Set(ByVal value As String)
            Me.OutputName(CType(i, TOutRole)) = value
        End Set
    End Property

    ''' <summary>
    ''' BitConverter.GetBytes turns the Long into 8 bytes and BitArray indexes bit 0 as the low bit
    ''' of the first byte, so on little-endian hosts bit n matches bit n of value. Example: value
    ''' 4096 = 2^12 gives Checked for BitNumber 12. If BitNumber exceeds the length, rez keeps its
    ''' default of Unchecked.
    ''' </summary>
    Public Shared Function getBit(ByVal value As Long, ByVal BitNumber As Integer) As CheckState
        Dim rez As CheckState
        Dim af As New BitArray(System.BitConverter.GetBytes(value))
        If af.Length < BitNumber Then
            'do nothing
        Else
            If af(BitNumber) = True Then
                rez = CheckState.Checked
            Else : rez = CheckState.Unchecked
            End If
        End If
        Return rez
    End Function


    ''' <summary>
    ''' read or set the control status flag for the card
    ''' </summary>
    ''' <value>card state int</value>
    ''' <returns>card state int</returns>
    ''' <remarks></remarks>
    Public Property CardState_Old As UInt64
        Get
            Return (CardStateOld)
        End Get
        Set(ByVal value As UInt64)
            ' Holds the last good packed state; CardState_Current substitutes it when a card read
            ' sets an error.
            CardStateOld = value
        End Set
    End Property

    ''' <summary>
    ''' read every time from card
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CardState_Current() As UInt64
        Get
            ' Starts from 0, so the property returns 0 and leaves both caches untouched when
            ' CardExists is false. On a failed read it reuses CardStateOld and pauses through
            ' Pause_Soft(100). It then rebuilds all 18 output slots and 13 input slots from the
            ' chosen word. The state getters depend on this side effect.
            CardState = 0
            If Me.CardExists Then
                'read digital inputs
                CardState = Card.GetAllDigitalExt(myDome.CardError.ErrorNum)
                If myDome.CardError.ErrorNum <> 0 Then
                    CardState = CardStateOld   ' drop reading from the card
                    Dome_TopLevel_Command.Pause_Soft(100)
                End If
                ' Output slots are filled by fixed bit position; input slots use each slot's
                ' assigned role through GetInput.
                For Ind As Integer = 1 To 18
                    Me.Out(CType(Ind, TOutRole)) = GetOutput(CType(Ind, TOutRole))
                Next
                For Ind As Integer = 1 To 13
                    Me.Inp(CType(CByte(Ind), TInpRole)) = Me.GetInput(CType(CByte(Ind), TInpRole))
                Next
            End If
            Return CardState
        End Get
    End Property

#Region "Dome Command"
    ''' <summary>
    ''' Plain storage for the requested dome command; only DomeState reads it here.
    ''' </summary>
    Public Property DomeCommand() As TDomeState
        Get
            Return Dome_Command
        End Get
        Set(ByVal value As TDomeState)
            Dome_Command = value
        End Set
    End Property

    Public Property DomeCommandOld() As TDomeState
        Get
            Return Dome_Command_Old
        End Get
        Set(ByVal value As TDomeState)
            Dome_Command_Old = value
        End Set
    End Property
#End Region
#Region "Dome State"
    ''' <summary>
    ''' return the card dome state
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DomeState() As TDomeState
        Get
            ' Checks run in order and later matches overwrite earlier ones: a RotateTo command,
            ' then a CCW relay, then a CW relay, then both relays off. Error 112 overrides all as
            ' standby. Example: both relays on makes CCW, CW and Stop all false, so the result
            ' stays Unknown, or RotateTo if that command is pending.
            Dome_State = TDomeState.DomeUnknown
            If Me.DomeCommand = TDomeState.DomeRotateTo Then
                Dome_State = TDomeState.DomeRotateTo
            End If
            If Me.DomeRotateCCW = CheckState.Checked Then
                Dome_State = TDomeState.DomeRotateCCW
            End If
            If Me.DomeRotateCW = CheckState.Checked Then
                Dome_State = TDomeState.DomeRotateCW
            End If
            If Me.DomeStop = CheckState.Checked Then
                Dome_State = TDomeState.DomeStop
            End If
            If myDome.CardError.ErrorNum = 112 Then
                Dome_State = TDomeState.DomeOnStanBy
            End If
            Return Dome_State
        End Get
    End Property

    Public ReadOnly Property DomeStateTxt() As String
        Get
            ' Formats the cached Dome_State from the last DomeState read. A state not listed in
            ' the Select returns the empty string set first.
            DomeStateTxt = ""
            Select Case Dome_State
                Case TDomeState.DomeStop
                    Return "Stop"
                Case TDomeState.DomeRotateCW
                    Return "Rotate CW"
                Case TDomeState.DomeRotateCCW
                    Return "Rotate CCW"
                Case TDomeState.DomeRotateTo
                    Return "Rotate To"
                Case TDomeState.DomeOnStanBy
                    Return "StandBy"
                Case TDomeState.DomeFindHome
                    Return "FindHome"
                Case TDomeState.DomeUnknown
                    Return "Card Error"
            End Select
        End Get
    End Property
#End Region
#Region "Dome Commands"
    ''' <summary>
    ''' Find home and remove calibration
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub FindHome()
        Card.FindHome(myDome.CardError.ErrorNum)
    End Sub

    ''' <summary>
    ''' Reports CCW only when the CCW relay is on and CW is off in the cached outputs. The setter
    ''' writes through setStateOutDigitalChannel, which skips the write when the cache already
    ''' matches.
    ''' </summary>
    Public Property DomeRotateCCW() As CheckState
        Get
            Dim rez As CheckState = CheckState.Unchecked
            If (Me.Out(TOutRole.RotateCCW) = CheckState.Checked And Me.Out(TOutRole.RotateCW) = CheckState.Unchecked) Then
                rez = CheckState.Checked
            End If
            Return rez
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(TOutRole.RotateCCW, value)
        End Set
    End Property

    Public Property DomeRotateCW() As CheckState
        Get
            Dim rez As CheckState = CheckState.Unchecked
            If (Me.Out(TOutRole.RotateCW) = CheckState.Checked And Me.Out(TOutRole.RotateCCW) = CheckState.Unchecked) Then
                rez = CheckState.Checked
            End If
            Return rez
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(TOutRole.RotateCW, value)
        End Set
    End Property

    ''' <summary>
    ''' The setter ignores the value and always sends Card.Stop; the getter reports Checked when
    ''' both rotation relays read off.
    ''' </summary>
    Public Property DomeStop As CheckState
        Get
            Dim rez As CheckState = CheckState.Unchecked
            If (Me.Out(TOutRole.RotateCCW) = CheckState.Unchecked And Me.Out(TOutRole.RotateCW) = CheckState.Unchecked) Then
                rez = CheckState.Checked
            End If
            Return rez
        End Get
        Set(ByVal Value As CheckState)
            Card.Stop(myDome.CardError.ErrorNum)
        End Set
    End Property

    ''' <summary>
    ''' Clamps the step count to 0..65535 to fit the card's UInt16 argument. Example: 70000 becomes
    ''' 65535 and −5 becomes 0. Directions other than CW and CCW send nothing.
    ''' </summary>
    Public Sub DomeRotate(ByVal direction As TDomeState, ByVal DeltaAzCounter As Long)
        If DeltaAzCounter > 65535 Then DeltaAzCounter = 65535
        If DeltaAzCounter < 0 Then DeltaAzCounter = 0
        DeltaAzCounter = System.Convert.ToUInt16(DeltaAzCounter)
        Select Case direction
            Case TDomeState.DomeRotateCW
                Card.CWRotation(CType(DeltaAzCounter, UInt16), myDome.CardError.ErrorNum)
            Case TDomeState.DomeRotateCCW
                Card.CCWRotation(CType(DeltaAzCounter, UInt16), myDome.CardError.ErrorNum)
        End Select
    End Sub
#End Region
#Region "Card Shutter 1 commands"
    ''' <summary>
    ''' Stored request only; no card call is made when it changes.
    ''' </summary>
    Public Property Shutter_1_Command() As TShutterState
        Get
            Return m_Shutter_1_Command
        End Get
        Set(ByVal value As TShutterState)
            m_Shutter_1_Command = value
        End Set
    End Property

    Public Property Shutter_1_CommandOld() As TShutterState
        Get
            Return m_Shutter_1_Command_Old
        End Get
        Set(ByVal value As TShutterState)
            m_Shutter_1_Command_Old = value
        End Set
    End Property

    ''' <summary>
    ''' CheckState values act as Booleans here, with Unchecked as False. Later checks override
    ''' earlier ones, so the priority is opening, closing, close sensor, open sensor, stopped,
    ''' unknown. Example: the close relay is on while the close limit input is Checked, so the
    ''' result is ShutterIsClosing.
    ''' </summary>
    Public Property Shutter_1_State() As TShutterState
        Get
            m_Shutter_1_State = TShutterState.ShutterUnknown
            If Me.Shutter_1_Stop Then
                m_Shutter_1_State = TShutterState.ShutterStop
            End If
            If Me.Inp(TInpRole.Shutter_1_Open) Then
                m_Shutter_1_State = TShutterState.ShutterIsOpen
            End If
            If Me.Inp(TInpRole.Shutter_1_Close) Then
                m_Shutter_1_State = TShutterState.ShutterIsClose
            End If
            If Me.Shutter_1_Close Then
                m_Shutter_1_State = TShutterState.ShutterIsClosing
            End If
            If Me.Shutter_1_Open Then
                m_Shutter_1_State = TShutterState.ShutterIsOpening
            End If
            Return m_Shutter_1_State
        End Get
        Set(ByVal value As TShutterState)
            m_Shutter_1_State = value
        End Set
    End Property

    ''' <summary>
    ''' Formats the cached state from the last Shutter_1_State read, which the counter getter also
    ''' refreshes.
    ''' </summary>
    Public ReadOnly Property Shutter_1_StateTxt() As String
        Get
            Dim r As String = "Shutter Error"
            Select Case m_Shutter_1_State
                Case TShutterState.ShutterIsOpen
                    r = "Open"
                Case TShutterState.ShutterIsClose
                    r = "Close"
                Case TShutterState.ShutterStop
                    r = "Stopped"
                Case TShutterState.ShutterIsClosing
                    r = "Closing Now"
                Case TShutterState.ShutterIsOpening
                    r = "Opening Now"
                Case TShutterState.ShutterUnknown
                    r = "Shutter Error"
            End Select
            Shutter_1_StateTxt = r
        End Get
    End Property

    ''' <summary>
    ''' True only when the open relay is on and the close relay is off, so both relays on reads as
    ''' neither opening nor closing.
    ''' </summary>
    Public Property Shutter_1_Open() As CheckState
        Get
            Dim rez As CheckState = CheckState.Unchecked
            If (Me.Out(TOutRole.Shutter_1_Open) = CheckState.Checked And Me.Out(TOutRole.Shutter_1_Close) = CheckState.Unchecked) Then
                rez = CheckState.Checked
            End If
            Return rez
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(TOutRole.Shutter_1_Open, value)
        End Set
    End Property

    Public Property Shutter_1_Close() As CheckState
        Get
            Dim rez As CheckState = CheckState.Unchecked
            If (Me.Out(TOutRole.Shutter_1_Open) = CheckState.Unchecked And Me.Out(TOutRole.Shutter_1_Close) = CheckState.Checked) Then
                rez = CheckState.Checked
            End If
            Return rez
        End Get

        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(TOutRole.Shutter_1_Close, value)
        End Set
    End Property

    ''' <summary>
    ''' Clears both relays through the cache-compare path, then also sends Card.Stop, the same call
    ''' the DomeStop setter uses. The assigned value is ignored.
    ''' </summary>
    Public Property Shutter_1_Stop() As CheckState
        Get
            Dim rez As CheckState = CheckState.Unchecked
            If (Me.Out(TOutRole.Shutter_1_Open) = CheckState.Unchecked And Me.Out(TOutRole.Shutter_1_Close) = CheckState.Unchecked) Then
                rez = CheckState.Checked
            End If
            Return rez
        End Get

        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(TOutRole.Shutter_1_Close, CheckState.Unchecked)
            setStateOutDigitalChannel(TOutRole.Shutter_1_Open, CheckState.Unchecked)
            Card.Stop(myDome.CardError.ErrorNum)
        End Set
    End Property
#End Region

#Region "Card Shutter 2 commands"


    Public Property Shutter_2_Command() As TShutterState
        Get
            Return m_Shutter_2_Command
        End Get
        Set(ByVal value As TShutterState)
            m_Shutter_2_Command = value
        End Set
    End Property

    Public Property Shutter_2_CommandOld() As TShutterState
        Get
            Return m_Shutter_2_Command_Old
        End Get
        Set(ByVal value As TShutterState)
            m_Shutter_2_Command_Old = value
        End Set
    End Property


    ''' <summary>
    ''' Same priority order as shutter 1, built from the shutter 2 relays and limit inputs.
    ''' </summary>
    Public Property Shutter_2_State() As TShutterState
        Get
            Me.m_Shutter_2_State = TShutterState.ShutterUnknown

            If Me.Shutter_2_Stop Then
                m_Shutter_2_State = TShutterState.ShutterStop
            End If

            If Me.Inp(TInpRole.Shutter_2_Open) Then
                m_Shutter_2_State = TShutterState.ShutterIsOpen
            End If

            If Me.Inp(TInpRole.Shutter_2_Close) Then
                m_Shutter_2_State = TShutterState.ShutterIsClose
            End If

            If Me.Shutter_2_Close Then
                m_Shutter_2_State = TShutterState.ShutterIsClosing
            End If

            If Me.Shutter_2_Open Then
                m_Shutter_2_State = TShutterState.ShutterIsOpening
            End If
            Return m_Shutter_2_State
        End Get
        Set(ByVal value As TShutterState)
            m_Shutter_2_State = value
        End Set
    End Property

    ''' <summary>
    ''' Formats the cached state from the last Shutter_2_State read.
    ''' </summary>
    Public ReadOnly Property Shutter_2_StateTxt() As String
        Get
            Dim r As String = "Shutter Error"
            Select Case m_Shutter_2_State
                Case TShutterState.ShutterIsOpen
                    r = "Open"
                Case TShutterState.ShutterIsClose
                    r = "Close"
                Case TShutterState.ShutterStop
                    r = "Stopped"
                Case TShutterState.ShutterIsClosing
                    r = "Closing Now"
                Case TShutterState.ShutterIsOpening
                    r = "Opening Now"
                Case TShutterState.ShutterUnknown
                    r = "Shutter Error"
            End Select
            Shutter_2_StateTxt = r
        End Get
    End Property

    Public Property Shutter_2_Open() As CheckState
        Get
            Dim rez As CheckState = CheckState.Unchecked
            If (Me.Out(TOutRole.Shutter_2_Open) = CheckState.Checked And Me.Out(TOutRole.Shutter_2_Close) = CheckState.Unchecked) Then
                rez = CheckState.Checked
            End If
            Return rez
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(TOutRole.Shutter_2_Open, value)
        End Set
    End Property

    Public Property Shutter_2_Close() As CheckState
        Get
            Dim rez As CheckState = CheckState.Unchecked
            If (Me.Out(TOutRole.Shutter_2_Open) = CheckState.Unchecked And Me.Out(TOutRole.Shutter_2_Close) = CheckState.Checked) Then
                rez = CheckState.Checked
            End If
            Return rez
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(TOutRole.Shutter_2_Close, value)
        End Set
    End Property

    ''' <summary>
    ''' Unlike shutter 1, the setter clears both channels directly without comparing against the
    ''' cache and sends no Card.Stop. The value is ignored.
    ''' </summary>
    Public Property Shutter_2_Stop() As CheckState
        Get
            Dim rez As CheckState = CheckState.Unchecked
            If (Me.Out(TOutRole.Shutter_2_Open) = CheckState.Unchecked And Me.Out(TOutRole.Shutter_2_Close) = CheckState.Unchecked) Then
                rez = CheckState.Checked
            End If
            Return rez
        End Get
        Set(ByVal value As CheckState)
            Me.CardClearDigitalChannel(TOutRole.Shutter_2_Open)
            Me.CardClearDigitalChannel(TOutRole.Shutter_2_Close)
        End Set
    End Property
#End Region
#Region "Card Accessory commands"
    ''' <summary>
    ''' The accessory getters below only echo the cached output slot. Their setters write only when
    ''' the requested state differs from that cache.
    ''' </summary>
    Public Property TelescopeOnOff() As CheckState
        Get
            Dim rez As CheckState = CheckState.Unchecked
            If Me.Out(TOutRole.TelescopeOnOff) = CheckState.Checked Then
                rez = CheckState.Checked
            End If
            Return rez
        End Get
        Set(ByVal value As CheckState)
            Me.setStateOutDigitalChannel(TOutRole.TelescopeOnOff, value)
        End Set
    End Property

    Public Property CCDOnOff() As CheckState
        Get
            Dim rez As CheckState = CheckState.Unchecked
            If Me.Out(TOutRole.CCDOnOff) = CheckState.Checked Then
                rez = CheckState.Checked
            End If
            Return rez
        End Get
        Set(ByVal value As CheckState)
            Me.setStateOutDigitalChannel(TOutRole.CCDOnOff, value)
        End Set
    End Property

    Public Property LightOnOff() As CheckState
        Get
            Dim rez As CheckState = CheckState.Unchecked
            If Me.Out(TOutRole.LightOnOff) = CheckState.Checked Then
                rez = CheckState.Checked
            End If
            Return rez
        End Get
        Set(ByVal value As CheckState)
            Me.setStateOutDigitalChannel(TOutRole.LightOnOff, value)
        End Set
    End Property

    Public Property FanOnOff() As CheckState
        Get
            Dim rez As CheckState = CheckState.Unchecked
            If Me.Out(TOutRole.FanOnOff) = CheckState.Checked Then
                rez = CheckState.Checked
            End If
            Return rez
        End Get
        Set(ByVal value As CheckState)
            Me.setStateOutDigitalChannel(TOutRole.FanOnOff, value)
        End Set
    End Property

    Public Property REL1_OnOff() As CheckState
        Get
            Dim rez As CheckState = CheckState.Unchecked
            If Me.Out(TOutRole.Rel1) = CheckState.Checked Then
                rez = CheckState.Checked
            End If
            Return rez
        End Get
        Set(ByVal value As CheckState)
            Me.setStateOutDigitalChannel(TOutRole.Rel1, value)
        End Set
    End Property
    Public Property REL2_OnOff() As CheckState
        Get
            Dim rez As CheckState = CheckState.Unchecked
            If Me.Out(TOutRole.Rel2) = CheckState.Checked Then
                rez = CheckState.Checked
            End If
            Return rez
        End Get
        Set(ByVal value As CheckState)
            Me.setStateOutDigitalChannel(TOutRole.Rel2, value)
        End Set
    End Property
    Public Property REL3_OnOff() As CheckState
        Get
            Dim rez As CheckState = CheckState.Unchecked
            If Me.Out(TOutRole.Rel3) = CheckState.Checked Then
                rez = CheckState.Checked
            End If
            Return rez
        End Get
        Set(ByVal value As CheckState)
            Me.setStateOutDigitalChannel(TOutRole.Rel3, value)
        End Set
    End Property
    Public Property REL4_OnOff() As CheckState
        Get
            Dim rez As CheckState = CheckState.Unchecked
            If Me.Out(TOutRole.Rel4) = CheckState.Checked Then
                rez = CheckState.Checked
            End If
            Return rez
        End Get
        Set(ByVal value As CheckState)
            Me.setStateOutDigitalChannel(TOutRole.Rel4, value)
        End Set
    End Property

    ''' <summary>
    ''' Shift and the three properties after it drive roles whose channels are fixed to 29..32 by
    ''' GetOutRoleFromDefSettings, while their getters read bits 28..31.
    ''' </summary>
    Public Property Shift() As CheckState
        Get
            Dim rez As CheckState = CheckState.Unchecked
            If Me.Out(TOutRole.Shift) = CheckState.Checked Then
                rez = CheckState.Checked
            End If
            Return rez
        End Get

        Set(ByVal value As CheckState)
            Me.setStateOutDigitalChannel(TOutRole.Shift, value)
        End Set
    End Property

    Public Property ScopeSync() As CheckState
        Get
            Dim rez As CheckState = CheckState.Unchecked
            If Me.Out(TOutRole.ScopeSync) = CheckState.Checked Then
                rez = CheckState.Checked
            End If
            Return rez
        End Get

        Set(ByVal value As CheckState)
            Me.setStateOutDigitalChannel(TOutRole.ScopeSync, value)
        End Set
    End Property

    Public Property WindSync() As CheckState
        Get
            Dim rez As CheckState = CheckState.Unchecked
            If Me.Out(TOutRole.WindSync) = CheckState.Checked Then
                rez = CheckState.Checked
            End If
            Return rez
        End Get

        Set(ByVal value As CheckState)
            Me.setStateOutDigitalChannel(TOutRole.WindSync, value)
        End Set
    End Property

    Public Property WeatherProtect() As CheckState
        Get
            Dim rez As CheckState = CheckState.Unchecked
            If Me.Out(TOutRole.WeatherProtect) = CheckState.Checked Then
                rez = CheckState.Checked
            End If
            Return rez
        End Get

        Set(ByVal value As CheckState)
            Me.setStateOutDigitalChannel(TOutRole.WeatherProtect, value)
        End Set
    End Property


#End Region
#Region "Card Low Level commands"
    ''' <summary>
    ''' The conversion to UInt16 raises an OverflowException for debounce values outside 0..65535.
    ''' </summary>
    Public Sub CardSetDebounceTime_Counter(ByVal DebounceTime As Integer)
        Card.SetCounterDebounceTimeExt(CType(DebounceTime, UInt16), myDome.CardError.ErrorNum)
    End Sub

    Public Sub CardSetDebounceTime_Sensors(ByVal DebounceTime As Integer)
        Card.SetDebounceTimeInputs(CType(DebounceTime, UInt16), myDome.CardError.ErrorNum)
    End Sub


    Public Sub CardClearAllDigital()
        Card.ClearAllDigital(myDome.CardError.ErrorNum)
    End Sub

    ''' <summary>
    ''' Sends the role's mapped channel from OutRole as a byte. Example: Shift is mapped to 29 by
    ''' default, so channel 29 is set.
    ''' </summary>
    Public Sub CardSetDigitalChannel(ByVal Channel As TOutRole)
        Card.SetDigitalChannel(CByte(OutRoleToOutput(Channel)), myDome.CardError.ErrorNum)
    End Sub

    Public Sub CardClearDigitalChannel(ByVal Channel As TOutRole)
        Card.ClearDigitalChannel(CByte(OutRoleToOutput(Channel)), myDome.CardError.ErrorNum)
    End Sub

    ''' <summary>
    ''' Compares against the cached state, which changes only on the next CardState_Current read.
    ''' Two Checked calls before a refresh therefore both write, and a stale Checked cache
    ''' suppresses a needed write. Indeterminate sends nothing.
    ''' </summary>
    Public Sub setStateOutDigitalChannel(ByVal Channel As TOutRole, ByVal state As CheckState)
        If Me.Out(Channel) <> state Then
            Select Case state
                Case CheckState.Checked
                    Me.CardSetDigitalChannel(Channel)
                Case CheckState.Unchecked
                    Me.CardClearDigitalChannel(Channel)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Issues the card's single azimuth counter reset.
    ''' </summary>
    Public Sub CardResetCounter(ByVal CounterNr As Integer)
        Card.ResetCounter(myDome.CardError.ErrorNum)
    End Sub

    Public ReadOnly Property CounterAz() As Long
        Get
            Return m_CounterAz
        End Get
    End Property

    'return the position of the dome
    Public Function CardReadCounter(ByVal CounterNr As Integer, ByVal direction As TDomeState) As Integer
        ' On a read error the previous value is reused after a short pause. A negative count is
        ' wrapped by adding the per-turn setting. Example: per-turn 1000 and a reading of −20 give
        ' 980, which becomes the new fallback in m_CounterAz.
        Dim az_counter As Integer
        az_counter = Card.GetCounter(myDome.CardError.ErrorNum)
        If myDome.CardError.ErrorNum <> 0 Then
            az_counter = m_CounterAz   ' drop reading from the card
            Dome_TopLevel_Command.Pause_Soft(100)
        End If
        If az_counter < 0 Then az_counter = My.Settings.Def_DomeAzCounterFor360 + az_counter
        m_CounterAz = az_counter
        Return az_counter
    End Function

#End Region
#Region "Card On Off All property"
    ''' <summary>
    ''' Plain flag storage; no card call is made.
    ''' </summary>
    Public Property OnOffAllState() As CheckState
        Get
            Return mOnOfAllState
        End Get
        Set(ByVal value As CheckState)
            mOnOfAllState = value
        End Set
    End Property
#End Region
#Region " Multimeter section"
#Region "Firmware version"
    ''' <summary>
    ''' Each read queries the card; SavePosition compares this string against
    ''' myDome.mNewFirmvareVersion.
    ''' </summary>
    Public ReadOnly Property CardVersionFirmware() As String
        Get
            Return CStr(Card.GetVersionFirmware(myDome.CardError.ErrorNum))
        End Get
    End Property

    Public ReadOnly Property CardVersionFirmwareRotary() As String
        Get
            Return CStr(Card.GetVersionFirmwareRotary(myDome.CardError.ErrorNum))
        End Get
    End Property

    ''' <summary>
    ''' Reports the library's version instead of the card's.
    ''' </summary>
    Public ReadOnly Property CardVersionDll() As String
        Get
            Return CStr(Card.DllVersion())
        End Get
    End Property

    Public Sub RestartUSBPort()

    End Sub
#End Region

    ''' <summary>
    ''' Untyped property; the setter coerces any value through CBool, so a non-convertible value
    ''' raises an InvalidCastException.
    ''' </summary>
    Public Property Shutter_Power_OnlyAtHomePosition()
        Get
            Return Me.m_Shutter_Power_OnlyAtHomePosition
        End Get
        Set(ByVal value)
            Me.m_Shutter_Power_OnlyAtHomePosition = CBool(value)
        End Set
    End Property
#Region "Shutter auto close"
    ''' <summary>
    ''' Bits 0 to 6 of the card mask map to rain, cloud, no-power, low shutter battery, PC link,
    ''' free input and low dome battery. The getter only sets matching settings to True. Example: a
    ''' mask of 5 enables rain and no-power. The setter ignores its value and rebuilds the mask from
    ''' settings. Example: rain plus low dome battery gives 1 + 64 = 65.
    ''' </summary>
    Public Property Shutter_AutoClose_Events() As Integer
        Get

            Dim rez As Byte = Card.GetAutoCloseEvents(myDome.CardError.ErrorNum)
            If getBit(rez, 0) = CheckState.Checked Then
                My.Settings.Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable = True
            End If

            If getBit(rez, 1) = CheckState.Checked Then
                My.Settings.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable = True
            End If

            If getBit(rez, 2) = CheckState.Checked Then
                My.Settings.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable = True
            End If

            If getBit(rez, 3) = CheckState.Checked Then
                My.Settings.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable = True
            End If

            If getBit(rez, 4) = CheckState.Checked Then
                My.Settings.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable = True
            End If

            If getBit(rez, 5) = CheckState.Checked Then
                My.Settings.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable = True
            End If

            If getBit(rez, 6) = CheckState.Checked Then
                My.Settings.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable = True
            End If

            Return rez
        End Get

        Set(ByVal value As Integer)
            Dim rez As Integer = 0
            If My.Settings.Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable Then
                rez += 1 << 0
            End If
            If My.Settings.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable Then
                rez += 1 << 1
            End If
            If My.Settings.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable Then
                rez += 1 << 2
            End If
            If My.Settings.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable Then
                rez += 1 << 3
            End If
            If My.Settings.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable Then
                rez += 1 << 4
            End If
            If My.Settings.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable Then
                rez += 1 << 5
            End If
            If My.Settings.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable Then
                rez += 1 << 6
            End If

            ' At most seven bits are set, so the sum stays within 0..127 and CByte cannot
            ' overflow.
            Card.SetAutoCloseEvents(CByte(rez), myDome.CardError.ErrorNum)
        End Set
    End Property
#End Region

    ''' <summary>
    ''' The setter acts only when the card firmware compares greater than the reference version.
    ''' Otherwise both the card and mSavePosition stay unchanged.
    ''' </summary>
    Public Property SavePosition() As Boolean
        Get
            Return mSavePosition
        End Get
        Set(ByVal value As Boolean)
            If (CardVersionFirmware > myDome.mNewFirmvareVersion) Then
                If value = True Then
                    Card.EnablePosSave(myDome.CardError.ErrorNum)
                    mSavePosition = True
                Else
                    Card.DisablePosSave(myDome.CardError.ErrorNum)
                    mSavePosition = False
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each read queries the card. A success updates m_CardRotateCounter; a failure returns that
    ''' cached value after Pause_Soft(100).
    ''' </summary>
    Public ReadOnly Property CardRotateCounter_Read() As Long
        Get
            Dim rezLong As Long
            Dim r As Long

            r = Card.GetCounterExt(myDome.CardError.ErrorNum)
            If myDome.CardError.ErrorNum = 0 Then
                rezLong = r
                m_CardRotateCounter = r
            Else
                rezLong = m_CardRotateCounter
                Dome_TopLevel_Command.Pause_Soft(100)
            End If

            Return rezLong
        End Get
    End Property

    Public ReadOnly Property CardRotateCounter_Get() As Long
        Get
            Return m_CardRotateCounter
        End Get
    End Property
    Public Sub CardRotateCounter_Reset()
        Card.ResetCounterExt(myDome.CardError.ErrorNum)
    End Sub

    ''' <summary>
    ''' Returns the card object's own ErrorNum converted to text, separate from
    ''' myDome.CardError.ErrorNum.
    ''' </summary>
    Public ReadOnly Property ErrorNumStr As String
        Get
            Return Me.Card.ErrorNum
        End Get
    End Property

    Public ReadOnly Property ErrorInfo
        Get
            Return Card.ErrorInfo
        End Get
    End Property


    ''' <summary>
    ''' The card's power flag is inverted: 1 reads as Unchecked and 0 as Checked, and any other
    ''' value gives the default Unchecked. Setting Checked leaves standby; setting Unchecked enters
    ''' it.
    ''' </summary>
    Public Property PowerOnOff As CheckState
        Get
            Dim rez As CheckState
            Select Case Card.GetPowerState(myDome.CardError.ErrorNum)
                Case 1
                    rez = CheckState.Unchecked
                Case 0
                    rez = CheckState.Checked
            End Select
            Return rez
        End Get
        Set(value As CheckState)
            Select Case value
                Case CheckState.Checked
                    Card.StandByOff(myDome.CardError.ErrorNum)
                Case CheckState.Unchecked
                    Card.StandByOn(myDome.CardError.ErrorNum)
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Thin pass-throughs that switch the card's safe-communication mode on and off.
    ''' </summary>
    Public Sub SafeCommunication_Start()
        Card.StartSafeCommunication(myDome.CardError.ErrorNum)
    End Sub

    Public Sub SafeCommunication_Stop()
        Card.StopSafeCommunication(myDome.CardError.ErrorNum)
    End Sub
#End Region
#Region "Power Source 12V"

    Public ReadOnly Property Multimeter_LinkStrength()
        Get
            Return Card.GetLinkStrength(myDome.CardError.ErrorNum)
        End Get
    End Property

#End Region

#Region "Temperature and Humidity section"
    ''' <summary>
    ''' Each reading adds a per-sensor offset from settings to the card value. Humidity and pressure
    ''' below are returned without an offset.
    ''' </summary>
    Public ReadOnly Property Multimeter_Temperature_In()
        Get
            Return Card.GetTempIn(myDome.CardError.ErrorNum) + My.Settings.Def_Temp_Offset_In
        End Get
    End Property

    Public ReadOnly Property Multimeter_Temperature_Out()
        Get
            Return Card.GetTempOut(myDome.CardError.ErrorNum) + My.Settings.Def_Temp_Offset_Out
        End Get
    End Property

    Public ReadOnly Property Multimeter_Temperature_HumiditySensor()
        Get
            Return Card.GetTempHum(myDome.CardError.ErrorNum) + My.Settings.Def_Temp_Offset_Humidity
        End Get
    End Property


    Public ReadOnly Property Multimeter_Humidity()
        Get
            Return Card.GetHum(myDome.CardError.ErrorNum)
        End Get
    End Property

    Public ReadOnly Property Multimeter_Preassure()
        Get
            Return Card.GetPressure(myDome.CardError.ErrorNum)
        End Get

    End Property
#End Region
#Region "Power Source 12V"

    ''' <summary>
    ''' Main-side readings come from the GetMainAnalog calls and shutter-side readings from the
    ''' plain GetAnalog calls; channel 2 is internal supply and channel 1 is battery.
    ''' </summary>
    Public ReadOnly Property Multimeter_PowerSource12V_Internal_Main()
        Get
            Return Card.GetMainAnalog2(myDome.CardError.ErrorNum)
        End Get
    End Property

    Public ReadOnly Property Multimeter_PowerSource12V_Internal_Shutter()
        Get
            Return Card.GetAnalog2(myDome.CardError.ErrorNum)
        End Get
    End Property

    Public ReadOnly Property Multimeter_PowerSource12V_Battery_Main()
        Get
            Return Card.GetMainAnalog1(myDome.CardError.ErrorNum)
        End Get

    End Property

    Public ReadOnly Property Multimeter_PowerSource12V_Battery_Shutter()
        Get
            Return Card.GetAnalog1(myDome.CardError.ErrorNum)
        End Get

    End Property

    ''' <summary>
    ''' Reads the mains flag from the card and stores it in m_PowerFailure. Inp12 then reports this
    ''' value to the PowerFailure slot at the next CardState_Current refresh.
    ''' </summary>
    Public ReadOnly Property Input_PowerFailure() As CheckState
        Get
            Dim tmp As Boolean
            tmp = Card.Get230(myDome.CardError.ErrorNum)

            If Not CBool(tmp) Then
                m_PowerFailure = CheckState.Unchecked
            Else
                m_PowerFailure = CheckState.Checked
            End If
            Return CType(m_PowerFailure, CheckState)
        End Get
    End Property

    ''' <summary>
    ''' These return cached slots, so they reflect the last CardState_Current refresh and not a new
    ''' card read.
    ''' </summary>
    Public ReadOnly Property Input_ObservatorySafe() As CheckState
        Get
            Return Me.Inp(TInpRole.ObservatorySafe)
        End Get
    End Property

    Public ReadOnly Property Input_RainSensor() As CheckState
        Get
            Return Me.Inp(TInpRole.RainSensor)
        End Get
    End Property

    Public ReadOnly Property Input_CloudSensor() As CheckState
        Get
            Return Me.Inp(TInpRole.CloudSensor)
        End Get
    End Property

    Public ReadOnly Property Input_ScopeAtHomeSensor() As CheckState
        Get
            Return Me.Inp(TInpRole.ScopeAthome)
        End Get
    End Property

    Public ReadOnly Property Input_FreeInputSensor() As CheckState
        Get
            Return Me.Inp(TInpRole.FreeInput)
        End Get
    End Property

    ''' <summary>
    ''' The shutter threshold uses the card's rotary voltage calls and the dome threshold its main
    ''' voltage calls. CardOpen writes both from settings.
    ''' </summary>
    Public Property Low_Battery_Treshold_Shutter() As Single
        Get
            Return Card.GetLowVoltageRotary(myDome.CardError.ErrorNum)
        End Get
        Set(ByVal value As Single)
            Card.SetLowVoltageRotary(value, myDome.CardError.ErrorNum)
        End Set
    End Property

    Public Property Low_Battery_Treshold_Dome() As Single
        Get
            Return Card.GetLowVoltageMain(myDome.CardError.ErrorNum)
        End Get
        Set(ByVal value As Single)
            Card.SetLowVoltageMain(value, myDome.CardError.ErrorNum)
        End Set
    End Property


#End Region
#Region "Thermostate"
    ''' <summary>
    ''' The name is uppercased, so matching ignores case. Unknown names return the initial 0, the
    ''' none code. The shutter names return literals equal to r_open1 = 11, r_open2 = 12, r_close1 =
    ''' 13 and r_close2 = 14. Example: "rel1" maps to r_1, which is 2.
    ''' </summary>
    Public Function Thermostate_RelayName_To_RelayNumber(ByVal RelayName) As Byte
        Thermostate_RelayName_To_RelayNumber = 0
        Select Case RelayName.ToUpper
            Case "TELESCOPE"
                Return CByte(Relays_Number_For_Thermostate.r_scope)
            Case "CCD"
                Return CByte(Relays_Number_For_Thermostate.r_ccd)
            Case "LIGHT"
                Return CByte(Relays_Number_For_Thermostate.r_light)
            Case "FAN"
                Return CByte(Relays_Number_For_Thermostate.r_fan)
            Case "REL1"
                Return CByte(Relays_Number_For_Thermostate.r_1)
            Case "REL2"
                Return CByte(Relays_Number_For_Thermostate.r_2)
            Case "REL3"
                Return CByte(Relays_Number_For_Thermostate.r_3)
            Case "REL4"
                Return CByte(Relays_Number_For_Thermostate.r_4)
            Case "REL_SHUTTER_1_OPEN"
                Return 11
            Case "REL_SHUTTER_1_CLOSE"
                Return 13
            Case "REL_SHUTTER_2_OPEN"
                Return 12
            Case "REL_SHUTTER_2_CLOSE"
                Return 14
        End Select
    End Function

    ''' <summary>
    ''' Inverse of the name-to-number map; unknown codes, including 0, give "NONE", which maps back
    ''' to 0.
    ''' </summary>
    Public Function Thermostate_RelayNumber_To_RelayName(ByVal ThermostateNumber) As String
        Thermostate_RelayNumber_To_RelayName = "NONE"
        Select Case ThermostateNumber
            Case Relays_Number_For_Thermostate.r_scope
                Return "TELESCOPE"
            Case Relays_Number_For_Thermostate.r_ccd
                Return "CCD"
            Case Relays_Number_For_Thermostate.r_light
                Return "LIGHT"
            Case Relays_Number_For_Thermostate.r_fan
                Return "FAN"
            Case Relays_Number_For_Thermostate.r_1
                Return "REL1"
            Case Relays_Number_For_Thermostate.r_2
                Return "REL2"
            Case Relays_Number_For_Thermostate.r_3
                Return "REL3"
            Case Relays_Number_For_Thermostate.r_4
                Return "REL4"
            Case Relays_Number_For_Thermostate.r_open1
                Return "REL_SHUTTER_1_OPEN"
            Case Relays_Number_For_Thermostate.r_close1
                Return "REL_SHUTTER_1_CLOSE"
            Case Relays_Number_For_Thermostate.r_open2
                Return "REL_SHUTTER_2_OPEN"
            Case Relays_Number_For_Thermostate.r_close2
                Return "REL_SHUTTER_2_CLOSE"
        End Select

    End Function

    ''' <summary>
    ''' Card modes 0, 1 and 2 map to "None", "Lower" and "Biger"; any other code falls back to
    ''' "None".
    ''' </summary>
    Public Function Thermostate_Mode_To_HeatingMode(ByVal mode) As String
        Thermostate_Mode_To_HeatingMode = "None"
        Select Case mode
            Case 0
                Return ("None")
            Case 1
                Return ("Lower")
            Case 2
                Return ("Biger")
        End Select
    End Function

    ''' <summary>
    ''' Inverse of the mode map; the comparison is case-insensitive and unknown text gives 0.
    ''' </summary>
    Public Function Thermostate_HeatingMode_To_Mode(ByVal CstrMode As String) As Byte
        Thermostate_HeatingMode_To_Mode = 0
        Select Case CstrMode.ToUpper
            Case "LOWER"
                Return (1)
            Case "BIGER"
                Return (2)
            Case "NONE"
                Return (0)
        End Select
    End Function

    ''' <summary>
    ''' Copies the three thermostats' threshold, two output relays, mode and hysteresis from the
    ''' card into settings. Relay numbers and modes are converted to the text forms the settings
    ''' hold.
    ''' </summary>
    Public Sub Thermostats_Get_Settings_From_Card()
        My.Settings.Def_Temp_In_Treshold = Card.GetTherm1Val(myDome.CardError.ErrorNum)
        My.Settings.Def_Temp_Out_Treshold = Card.GetTherm2Val(myDome.CardError.ErrorNum)
        My.Settings.Def_Temp_Hum_Treshold = Card.GetTherm3Val(myDome.CardError.ErrorNum)

        My.Settings.Def_Temp_In_ActiveRelay1 = Me.Thermostate_RelayNumber_To_RelayName(Card.GetTherm1Out1(myDome.CardError.ErrorNum))
        My.Settings.Def_Temp_Out_ActiveRelay1 = Me.Thermostate_RelayNumber_To_RelayName(Card.GetTherm2Out1(myDome.CardError.ErrorNum))
        My.Settings.Def_Temp_Hum_ActiveRelay1 = Me.Thermostate_RelayNumber_To_RelayName(Card.GetTherm3Out1(myDome.CardError.ErrorNum))

        My.Settings.Def_Temp_In_ActiveRelay2 = Me.Thermostate_RelayNumber_To_RelayName(Card.GetTherm1Out2(myDome.CardError.ErrorNum))
        My.Settings.Def_Temp_Out_ActiveRelay2 = Me.Thermostate_RelayNumber_To_RelayName(Card.GetTherm2Out2(myDome.CardError.ErrorNum))
        My.Settings.Def_Temp_Hum_ActiveRelay2 = Me.Thermostate_RelayNumber_To_RelayName(Card.GetTherm3Out2(myDome.CardError.ErrorNum))

        My.Settings.Def_Temp_In_Active_If_Biger_Lower = Me.Thermostate_Mode_To_HeatingMode(Card.GetTherm1Mode(myDome.CardError.ErrorNum))
        My.Settings.Def_Temp_Out_Active_If_Biger_Lower = Me.Thermostate_Mode_To_HeatingMode(Card.GetTherm2Mode(myDome.CardError.ErrorNum))
        My.Settings.Def_Temp_Hum_Active_If_Biger_Lower = Me.Thermostate_Mode_To_HeatingMode(Card.GetTherm3Mode(myDome.CardError.ErrorNum))

        My.Settings.Def_Temp_In_Hist = Card.GetTherm1Hist(myDome.CardError.ErrorNum)
        My.Settings.Def_Temp_Out_Hist = Card.GetTherm2Hist(myDome.CardError.ErrorNum)
        My.Settings.Def_Temp_Hum_Hist = Card.GetTherm3Hist(myDome.CardError.ErrorNum)
    End Sub

    ''' <summary>
    ''' Reverse of the read above: settings text is mapped back to card codes before each set.
    ''' CardOpen calls this during configuration.
    ''' </summary>
    Public Sub Thermostats_Set_Settings_In_Card()

        Card.SetTherm1Val(CType(My.Settings.Def_Temp_In_Treshold, Single), myDome.CardError.ErrorNum)
        Card.SetTherm2Val(CType(My.Settings.Def_Temp_Out_Treshold, Single), myDome.CardError.ErrorNum)
        Card.SetTherm3Val(CType(My.Settings.Def_Temp_Hum_Treshold, Single), myDome.CardError.ErrorNum)

        Card.SetTherm1Out1(Me.Thermostate_RelayName_To_RelayNumber(My.Settings.Def_Temp_In_ActiveRelay1), myDome.CardError.ErrorNum)
        Card.SetTherm2Out1(Me.Thermostate_RelayName_To_RelayNumber(My.Settings.Def_Temp_Out_ActiveRelay1), myDome.CardError.ErrorNum)
        Card.SetTherm3Out1(Me.Thermostate_RelayName_To_RelayNumber(My.Settings.Def_Temp_Hum_ActiveRelay1), myDome.CardError.ErrorNum)
        Card.SetTherm1Out2(Me.Thermostate_RelayName_To_RelayNumber(My.Settings.Def_Temp_In_ActiveRelay2), myDome.CardError.ErrorNum)
        Card.SetTherm2Out2(Me.Thermostate_RelayName_To_RelayNumber(My.Settings.Def_Temp_Out_ActiveRelay2), myDome.CardError.ErrorNum)
        Card.SetTherm3Out2(Me.Thermostate_RelayName_To_RelayNumber(My.Settings.Def_Temp_Hum_ActiveRelay2), myDome.CardError.ErrorNum)

        Card.SetTherm1Mode(Me.Thermostate_HeatingMode_To_Mode(My.Settings.Def_Temp_In_Active_If_Biger_Lower), myDome.CardError.ErrorNum)
        Card.SetTherm2Mode(Me.Thermostate_HeatingMode_To_Mode(My.Settings.Def_Temp_Out_Active_If_Biger_Lower), myDome.CardError.ErrorNum)
        Card.SetTherm3Mode(Me.Thermostate_HeatingMode_To_Mode(My.Settings.Def_Temp_Hum_Active_If_Biger_Lower), myDome.CardError.ErrorNum)

        Card.SetTherm1Hist(CType((My.Settings.Def_Temp_In_Hist), Single), myDome.CardError.ErrorNum)
        Card.SetTherm2Hist(CType((My.Settings.Def_Temp_Out_Hist), Single), myDome.CardError.ErrorNum)
        Card.SetTherm3Hist(CType((My.Settings.Def_Temp_Hum_Hist), Single), myDome.CardError.ErrorNum)
    End Sub

#End Region

#Region "Shutter encoder"
    ''' <summary>
    ''' With an encoder the card's rotary count is used. Without one, each read while opening adds 1
    ''' and each read while closing subtracts 1, so the count depends on how often this is polled. A
    ''' closed limit forces 0 and resets the card counter; an open limit forces the learned maximum.
    ''' Example: max 100, count 100, one more read while opening gives 101, which becomes the saved
    ''' max.
    ''' </summary>
    Public Property Shutter_1_Counter() As Long
        Get
            If My.Settings.Def_Shutter_1_Have_Encoder Then
                m_shutter_1_counter = Card.GetRotaryCounter1(myDome.CardError.ErrorNum)
            Else
                If Me.Shutter_1_State = TShutterState.ShutterIsOpening Then
                    m_shutter_1_counter += 1
                End If
                If Me.Shutter_1_State = TShutterState.ShutterIsClosing Then
                    m_shutter_1_counter -= 1
                End If
            End If
            If m_shutter_1_counter > m_shutter_1_Counter_MaxValue Then
                m_shutter_1_Counter_MaxValue = m_shutter_1_counter
                My.Settings.Def_Shutter_1_Counter_MaxValue = m_shutter_1_Counter_MaxValue
            End If

            If Me.Shutter_1_State = TShutterState.ShutterIsClose Then
                m_shutter_1_counter = 0
                Card.ResetRotaryCounter1(myDome.CardError.ErrorNum)
            End If

            '' for more safety 
            If Me.Shutter_1_State = TShutterState.ShutterIsOpen Then
                m_shutter_1_counter = m_shutter_1_Counter_MaxValue
            End If
            Return m_shutter_1_counter

        End Get
        Set(ByVal value As Long)
            ' Setting 0 also resets the card's rotary counter so both sides agree; other values
            ' change only the local count.
            m_shutter_1_counter = value
            If value = 0 Then
                Card.ResetRotaryCounter1(myDome.CardError.ErrorNum)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same scheme as shutter 1, but simulated stepping happens only when the two-shutter setting
    ''' is on.
    ''' </summary>
    Public Property Shutter_2_Counter() As Long
        Get
            If My.Settings.Def_Shutter_2_Have_Encoder Then

                m_shutter_2_counter = Card.GetRotaryCounter2(myDome.CardError.ErrorNum)
            Else
                If My.Settings.Def_Use_Two_Shutters = True Then
                    If Me.Shutter_2_State = TShutterState.ShutterIsOpening Then
                        m_shutter_2_counter += 1
                    End If
                    If Me.Shutter_2_State = TShutterState.ShutterIsClosing Then
                        m_shutter_2_counter -= 1
                    End If
                End If

            End If
            If m_shutter_2_counter > m_shutter_2_Counter_MaxValue Then
                m_shutter_2_Counter_MaxValue = m_shutter_2_counter
                My.Settings.Def_Shutter_2_Counter_MaxValue = m_shutter_2_Counter_MaxValue
            End If

            If Me.Shutter_2_State = TShutterState.ShutterIsClose Then
                m_shutter_2_counter = 0
                Card.ResetRotaryCounter2(myDome.CardError.ErrorNum)

            End If

            '' for more safety
            If Me.Shutter_2_State = TShutterState.ShutterIsOpen Then
                m_shutter_2_counter = m_shutter_2_Counter_MaxValue
            End If

            Return m_shutter_2_counter
        End Get

        Set(ByVal value As Long)
            m_shutter_2_counter = value
            If value = 0 Then Card.ResetRotaryCounter2(myDome.CardError.ErrorNum)
        End Set
    End Property

    ''' <summary>
    ''' Returns the cached count without stepping or card access, unlike the Shutter_x_Counter
    ''' getters.
    ''' </summary>
    Public ReadOnly Property Shutter_1_Counter_Get() As Long
        Get
            Return m_shutter_1_counter
        End Get
    End Property

    Public ReadOnly Property Shutter_2_Counter_Get() As Long
        Get
            Return m_shutter_2_counter
        End Get
    End Property

    ''' <summary>
    ''' A zero maximum is replaced by 1, so values set here never make the degree calculation divide
    ''' by zero.
    ''' </summary>
    Public Property Shutter_1_Counter_MaxValue() As Long
        Get
            Return m_shutter_1_Counter_MaxValue
        End Get
        Set(ByVal value As Long)
            If value = 0 Then value = 1
            m_shutter_1_Counter_MaxValue = value
        End Set
    End Property

    Public Property Shutter_2_Counter_MaxValue() As Long
        Get
            Return m_shutter_2_Counter_MaxValue
        End Get
        Set(ByVal value As Long)
            If value = 0 Then value = 1
            m_shutter_2_Counter_MaxValue = value
        End Set
    End Property

    ''' <summary>
    ''' Scales the cached count into degrees. Example: max opening 90°, count 50, max 100 gives 45°.
    ''' A zero maximum from the initial setting returns 0.
    ''' </summary>
    Public ReadOnly Property Shutter_1_Degrees_Position() As Double
        Get
            Shutter_1_Degrees_Position = 0
            If m_shutter_1_Counter_MaxValue = 0 Then Exit Property
            Return m_shutter_1_MaxOpening_Degree * (m_shutter_1_counter / m_shutter_1_Counter_MaxValue)
        End Get
    End Property

    Public ReadOnly Property Shutter_2_Degrees_Position() As Double
        Get
            Shutter_2_Degrees_Position = 0
            If (m_shutter_2_Counter_MaxValue = 0) Then Exit Property
            Return m_shutter_2_MaxOpening_Degree * (m_shutter_2_counter / m_shutter_2_Counter_MaxValue)
        End Get
    End Property

    ''' <summary>
    ''' Bit 0 means two shutters, and bit 1 set means not cable-powered. The getter rewrites both
    ''' settings from the card; the setter ignores its value and builds the byte from settings.
    ''' Example: two shutters on battery give 1 + 2 = 3.
    ''' </summary>
    Public Property Shutters_Config() As Byte
        Get
            Dim rez As Byte = Card.GetShutterConfig(myDome.CardError.ErrorNum)
            If getBit(rez, 0) = CheckState.Checked Then
                My.Settings.Def_Use_Two_Shutters = True
            Else
                My.Settings.Def_Use_Two_Shutters = False
            End If

            If getBit(rez, 1) = CheckState.Checked Then
                My.Settings.Def_Shutter_Powered_By_Cable = False
            Else
                My.Settings.Def_Shutter_Powered_By_Cable = True
            End If
            Return rez
        End Get
        Set(ByVal value As Byte)
            Dim rez As Byte = 0

            If My.Settings.Def_Use_Two_Shutters Then
                rez += CByte(1 << 0)
            End If

            If Not My.Settings.Def_Shutter_Powered_By_Cable Then
                rez += CByte(1 << 1)
            End If
            Card.SetShutterConfig(rez, myDome.CardError.ErrorNum)
        End Set
    End Property

    ''' <summary>
    ''' Maps the two close-sequence settings to the card's order code. Pairs: none/none, none/1 and
    ''' 1/none give 0; none/2, 1/1 and 2/none give 1; 1/2 gives 2; 2/1 and 2/2 give 3. Any other
    ''' combination keeps 0.
    ''' </summary>
    Public Sub Shutters_Set_Auto_Close_Order()
        Dim tmp As Byte = 0
        If My.Settings.Def_Shutter_Sequence_Close_1 = "none" And My.Settings.Def_Shutter_Sequence_Close_2 = "none" Then
            tmp = 0
        End If
        If My.Settings.Def_Shutter_Sequence_Close_1 = "none" And My.Settings.Def_Shutter_Sequence_Close_2 = "1" Then
            tmp = 0
        End If
        If My.Settings.Def_Shutter_Sequence_Close_1 = "none" And My.Settings.Def_Shutter_Sequence_Close_2 = "2" Then
            tmp = 1
        End If
        If My.Settings.Def_Shutter_Sequence_Close_1 = "1" And My.Settings.Def_Shutter_Sequence_Close_2 = "none" Then
            tmp = 0
        End If
        If My.Settings.Def_Shutter_Sequence_Close_1 = "1" And My.Settings.Def_Shutter_Sequence_Close_2 = "1" Then
            tmp = 1
        End If

        If My.Settings.Def_Shutter_Sequence_Close_1 = "1" And My.Settings.Def_Shutter_Sequence_Close_2 = "2" Then
            tmp = 2
        End If

        If My.Settings.Def_Shutter_Sequence_Close_1 = "2" And My.Settings.Def_Shutter_Sequence_Close_2 = "none" Then
            tmp = 1
        End If

        If My.Settings.Def_Shutter_Sequence_Close_1 = "2" And My.Settings.Def_Shutter_Sequence_Close_2 = "1" Then
            tmp = 3
        End If

        If My.Settings.Def_Shutter_Sequence_Close_1 = "2" And My.Settings.Def_Shutter_Sequence_Close_2 = "2" Then
            tmp = 3
        End If

        Card.SetAutoCloseOrder(tmp, myDome.CardError.ErrorNum)
    End Sub

#End Region

    ''' <summary>
    ''' Starts calibration and blocks the calling thread, polling GetStatus every Pause_Soft(200)
    ''' until it returns 0. The loop has no time limit.
    ''' </summary>
    Public Sub FullSystemCal()
        Dim NewImpPerTurn As UInt32

        Card.FullSystemCal(myDome.CardError.ErrorNum)
        Do Until Card.GetStatus(myDome.CardError.ErrorNum) = 0
            Dome_TopLevel_Command.Pause_Soft(200)
        Loop
        NewImpPerTurn = Card.GetImpPerTurn(myDome.CardError.ErrorNum)

        ' On OK the card's impulses-per-turn, read again from the card, is saved to settings. The
        ' card already holds the new value, so nothing is written back.
        If MsgBox("Calibration Done" & vbNewLine &
                  "Do you want to save new Az Counter for 360° value=" & NewImpPerTurn.ToString, MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
            My.Settings.Def_DomeAzCounterFor360 = Card.GetImpPerTurn(myDome.CardError.ErrorNum)
        End If
    End Sub

    ''' <summary>
    ''' Returns true if the system calibration is required.
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property IsFullSystemCalReq() As Boolean
        Get
            ' Queried from the card on every read.
            Return Card.IsFullSystemCalReq(myDome.CardError.ErrorNum)

        End Get
    End Property
End Class
