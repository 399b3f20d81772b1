' Drives a MiveViaUSB v1.1 dome controller card through the DCMlib card object, turning its packed
' digital word into dome and shutter states and turning commands into channel writes. CardOpen
' searches for devices through CardInit, opens the first one and loads counter limits and debounce
' time. After that, each read of CardState_Current fetches the whole digital word into CardState
' and decodes it into the mInp and mOut caches, using the Inp1 to Inp13 and Out1 to Out18 bit
' readers and the role tables. The dome and shutter getters read only those caches, so they show
' the last poll, while the dome, shutter 1 and power switch setters write card channels directly
' through the OutRole channel map. The second shutter is run in memory instead, and its motion is
' ended by counting state reads. Every card call is handed the shared myDome.CardError.ErrorNum,
' which CardExists, CardCriticalErrors and DomeState then inspect.
Imports ASCOM.DeviceInterface
Public Class MiveViaCard_v11
    'Standard
    Public DefInputName() As String = {"", "AzCounter", "RotateCCW", "AtHome", "Shutter 1 Open", "Shutter 1 Close", "PowerFailure", "Observatory Safe", "Cloud Sensor", "Rain Sensor", "Scope At Home", "Free Input", "Shutter 2 Open", "Shutter 2 Close"}
    ''' <summary>
    ''' Nineteen entries for output slots 0 to 18; slots 15 to 18 start empty, and
    ''' GetOutputNamesFromDefSettings does not fill them, so they stay blank unless set through
    ''' OutputName.
    ''' </summary>
    Public DefOutputName() As String = {"", "Rotate CCW", "Rotate CW", "Shutter Open", "Shutter Close", "Telescope", "CCD", "Light", "FAN", "Relase 1", "Relase 2", "Relase 3", "Relase 4", "Shutter 2 Open", "Shutter 2 Close", "", "", "", ""}
    Public CardType As CardIo.TCardTypes = CardIo.TCardTypes.stMiveViaUSBCard_v11
    'Online
    Private mInp(13) As CheckState
    ''' <summary>
    ''' Cache of decoded output states indexed 1 to 18, rewritten from Out1 to Out18 on each
    ''' CardState_Current read; the dome and shutter getters consult this cache and never the card.
    ''' </summary>
    Private mOut(18) As CheckState
    ''' <summary>
    ''' Arrays are reference types, so this field holds the same array as DefInputName, and a write
    ''' through InputName also changes DefInputName; mOutputName shares DefOutputName in the same
    ''' way.
    ''' </summary>
    Private mInputName As String() = DefInputName
    Private mOutputName As String() = DefOutputName
    ''' <summary>
    ''' Per-slot role tables loaded from settings. GetInput switches on mInpRole to pick which
    ''' hardware reader fills a slot, and OutRoleToOutput returns mOutRole as the channel number
    ''' sent to the card.
    ''' </summary>
    Private mInpRole(13) As CardIo.TInpRole
    Private mOutRole(18) As CardIo.TOutRole
    ''' <summary>
    ''' The handle returned by OpenDevices; it stays 0 when no card is found, and CardClose only
    ''' acts when it is above 0.
    ''' </summary>
    Private Card As New DCMlib_1_0.DCMClass_1_0
    Private CardHandler = 0
    ''' <summary>
    ''' Stays 0 until FindDevices reports at least one device; CardInit searches only while it is 0,
    ''' so once a card has been found no new search is made.
    ''' </summary>
    Private CardCounts = 0 'number fo cards do access fo USB interface
    Private CardList = Nothing
    ''' <summary>
    ''' Last word returned by ReadAllDigital, which every Inp and Out bit reader samples.
    ''' CardState_Current sets it to 0 before reading, so with no card every bit reader sees
    ''' Unchecked.
    ''' </summary>
    Private CardState As ULong = 0 'Card Output
    Private CardStateCurrent As ULong = 0 'Card Output
    Private CardStateOld As ULong = 0 'Card Ouput
    Private CardActionCurrent As CardIo.TAction 'Card Action en cours
    Private CardActionOld As CardIo.TAction 'Card Action old
    ''' <summary>
    ''' Holds the last result of the DomeState getter, or DomeFindHome after FindHome; DomeStateTxt
    ''' formats this field without recomputing it.
    ''' </summary>
    Private Dome_State As CardIo.TDomeState = CardIo.TDomeState.DomeStop
    Private Dome_Command As CardIo.TDomeState = CardIo.TDomeState.DomeStop
    Private Dome_Command_Old As CardIo.TDomeState = CardIo.TDomeState.DomeStop
    Private m_Shutter_1_State As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
    Private m_Shutter_1_Command As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
    Private m_Shutter_1_Command_Old As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
    Private m_Shutter_2_State As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
    Private m_Shutter_2_Command As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
    Private m_Shutter_2_Command_Old As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
    Private mOnOfAllState As CheckState = CheckState.Unchecked
    ''' <summary>
    ''' Counts Shutter_2_State reads made while shutter 2 is moving. The Shutter_2_Open and
    ''' Shutter_2_Close setters reset it to 0, and once it passes 1000 the motion is ended.
    ''' </summary>
    Private m_Shutter_Move_Counter_2 = 0
    Private m_REL1_OnOff As CheckState = CheckState.Unchecked
    Private m_REL2_OnOff As CheckState = CheckState.Unchecked
    Private m_REL3_OnOff As CheckState = CheckState.Unchecked
    Private m_REL4_OnOff As CheckState = CheckState.Unchecked
    Private m_Shift As CheckState = CheckState.Unchecked
    Private Global_TelescopeSync As CheckState = CheckState.Unchecked
    Private m_WindSync As CheckState = CheckState.Unchecked
    Private m_CounterAz As Long = 0
    Private m_IsFullSystemCalReq As Boolean = False
    Private m_Shutter_Power_OnlyAtHomePosition As Boolean  'True = se referee uniquement a la position Home Pour la puissance
    Private mSavePosition As Boolean = True
    Private m_CardRotateCounter As Long = 0
    Private m_PowerState As CheckState = CheckState.Checked
    Private m_AutoClose_Events As Long
    Private m_PowerFailure = CheckState.Unchecked
    Private s_WeatherProtect As CheckState = CheckState.Unchecked 'VR 6.3e Allows to state the shutter is closed clor safety
    ''' <summary>
    ''' Position counters and their full-travel values are seeded from settings when the object is
    ''' built; the Shutter_x_Counter getters step them, and the Degrees properties divide one by the
    ''' other.
    ''' </summary>
    Private m_shutter_1_counter As Long = My.Settings.Def_Shutter_1_Counter    'Memorise Shutter 1 Counter
    Private m_shutter_2_counter As Long = My.Settings.Def_Shutter_2_Counter    'Memorise Shutter 2 Counter
    Private m_shutter_1_Counter_MaxValue As Long = My.Settings.Def_Shutter_1_Counter_MaxValue 'Counter Max Value for Shutter 1
    Private m_shutter_2_Counter_MaxValue As Long = My.Settings.Def_Shutter_2_Counter_MaxValue 'Counter Max Value for Shutter 2
    Private m_shutter_1_MaxOpening_Degree As Double = My.Settings.Def_Shutter_1_MaxOpening_Degree 'is the maximum Angle of the shutter in Degree
    Private m_shutter_2_MaxOpening_Degree As Double = My.Settings.Def_Shutter_2_MaxOpening_Degree 'Shutter 2

    ''' <summary>
    ''' Names are loaded only for the fourteen roles from RotateCCW to Shutter_2_Close; Shift,
    ''' ScopeSync, WindSync and WeatherProtect keep whatever name they already hold.
    ''' </summary>
    Private Sub GetOutputNamesFromDefSettings()
        Me.OutputName(CardIo.TOutRole.RotateCCW) = My.Settings.Def_Relays_Name_01
        Me.OutputName(CardIo.TOutRole.RotateCW) = My.Settings.Def_Relays_Name_02
        Me.OutputName(CardIo.TOutRole.Shutter_1_Open) = My.Settings.Def_Relays_Name_03
        Me.OutputName(CardIo.TOutRole.Shutter_1_Close) = My.Settings.Def_Relays_Name_04
        Me.OutputName(CardIo.TOutRole.TelescopeOnOff) = My.Settings.Def_Relays_Name_05
        Me.OutputName(CardIo.TOutRole.CCDOnOff) = My.Settings.Def_Relays_Name_06
        Me.OutputName(CardIo.TOutRole.LightOnOff) = My.Settings.Def_Relays_Name_07
        Me.OutputName(CardIo.TOutRole.FanOnOff) = My.Settings.Def_Relays_Name_08
        Me.OutputName(CardIo.TOutRole.Rel1) = My.Settings.Def_Relays_Name_09
        Me.OutputName(CardIo.TOutRole.Rel2) = My.Settings.Def_Relays_Name_10
        Me.OutputName(CardIo.TOutRole.Rel3) = My.Settings.Def_Relays_Name_11
        Me.OutputName(CardIo.TOutRole.Rel4) = My.Settings.Def_Relays_Name_12
        Me.OutputName(CardIo.TOutRole.Shutter_2_Open) = My.Settings.Def_Relays_Name_13
        Me.OutputName(CardIo.TOutRole.Shutter_2_Close) = My.Settings.Def_Relays_Name_14
    End Sub

    ''' <summary>
    ''' Only seven of the thirteen input slots are named from settings; the rest keep the current
    ''' mInputName entries, which start as the DefInputName strings.
    ''' </summary>
    Private Sub GetInputNamesFromDefSettings()
        Me.InputName(CardIo.TInpRole.AzCounter) = My.Settings.Def_Sensor_Name_01
        Me.InputName(CardIo.TInpRole.RotateCCW) = My.Settings.Def_Sensor_Name_02
        Me.InputName(CardIo.TInpRole.AtHome) = My.Settings.Def_Sensor_Name_03
        Me.InputName(CardIo.TInpRole.Shutter_1_Open) = My.Settings.Def_Sensor_Name_04
        Me.InputName(CardIo.TInpRole.Shutter_1_Close) = My.Settings.Def_Sensor_Name_05
        Me.InputName(CardIo.TInpRole.Shutter_2_Open) = My.Settings.Def_Sensor_Name_06
        Me.InputName(CardIo.TInpRole.Shutter_2_Close) = My.Settings.Def_Sensor_Name_07
    End Sub

    ''' <summary>
    ''' Each setting gives the card channel number used for that output role. The Shift, ScopeSync,
    ''' WindSync and WeatherProtect slots are not loaded here, so they keep the default value 0.
    ''' </summary>
    Private Sub GetOutRoleFromDefSettings()
        Me.OutRole(CardIo.TOutRole.RotateCCW) = My.Settings.Def_Relays_Role_Number_01_Rotation_CCW
        Me.OutRole(CardIo.TOutRole.RotateCW) = My.Settings.Def_Relays_Role_Number_02_Rotation_CW
        Me.OutRole(CardIo.TOutRole.Shutter_1_Open) = My.Settings.Def_Relays_Role_Number_03_Shutter_1_Open
        Me.OutRole(CardIo.TOutRole.Shutter_1_Close) = My.Settings.Def_Relays_Role_Number_04_Shutter_1_Close
        Me.OutRole(CardIo.TOutRole.TelescopeOnOff) = My.Settings.Def_Relays_Role_Number_05_Scope_On_Off
        Me.OutRole(CardIo.TOutRole.CCDOnOff) = My.Settings.Def_Relays_Role_Number_06_CCD_On_Off
        Me.OutRole(CardIo.TOutRole.LightOnOff) = My.Settings.Def_Relays_Role_Number_07_Light_On_Off
        Me.OutRole(CardIo.TOutRole.FanOnOff) = My.Settings.Def_Relays_Role_Number_08_Fan_On_Off
        Me.OutRole(CardIo.TOutRole.Rel1) = My.Settings.Def_Relays_Role_Number_09_REL1
        Me.OutRole(CardIo.TOutRole.Rel2) = My.Settings.Def_Relays_Role_Number_10_REL2
        Me.OutRole(CardIo.TOutRole.Rel3) = My.Settings.Def_Relays_Role_Number_11_REL3
        Me.OutRole(CardIo.TOutRole.Rel4) = My.Settings.Def_Relays_Role_Number_12_REL4
        Me.OutRole(CardIo.TOutRole.Shutter_2_Open) = My.Settings.Def_Relays_Role_Number_13_Shutter2_Open
        Me.OutRole(CardIo.TOutRole.Shutter_2_Close) = My.Settings.Def_Relays_Role_Number_14_Shutter2_Close
    End Sub

    ''' <summary>
    ''' Each setting is converted to Byte and stored as the role for a slot. After this runs,
    ''' GetInput for slot i reads the hardware input of whatever role the setting names, so two
    ''' slots can end up reading the same input.
    ''' </summary>
    Private Sub GetInputRoleFromDefSettings()
        Me.InpRole(CardIo.TInpRole.AzCounter) = CType(My.Settings.Def_Sensor_Role_Number_01_Az_Counter, Byte)
        Me.InpRole(CardIo.TInpRole.RotateCCW) = CType(My.Settings.Def_Sensor_Role_Number_02_Rotate_CCW, Byte)
        Me.InpRole(CardIo.TInpRole.AtHome) = CType(My.Settings.Def_Sensor_Role_Number_03_Home, Byte)
        Me.InpRole(CardIo.TInpRole.Shutter_1_Open) = CType(My.Settings.Def_Sensor_Role_Number_04_Shutter_1_Open, Byte)
        Me.InpRole(CardIo.TInpRole.Shutter_1_Close) = CType(My.Settings.Def_Sensor_Role_Number_05_Shutter_1_Close, Byte)
        Me.InpRole(CardIo.TInpRole.Shutter_2_Open) = CType(My.Settings.Def_Sensor_Role_Number_06_Shutter_2_Open, Byte)
        Me.InpRole(CardIo.TInpRole.Shutter_2_Close) = CType(My.Settings.Def_Sensor_Role_Number_07_Shutter_2_Close, Byte)
        Me.InpRole(CardIo.TInpRole.ScopeAthome) = CType(My.Settings.Def_Sensor_Role_Number_08_Scope_At_Home, Byte)
        Me.InpRole(CardIo.TInpRole.RainSensor) = CType(My.Settings.Def_Sensor_Role_Number_09_Rain_Sensor, Byte)
        Me.InpRole(CardIo.TInpRole.CloudSensor) = CType(My.Settings.Def_Sensor_Role_Number_10_Cloud_Sensor, Byte)
        Me.InpRole(CardIo.TInpRole.ObservatorySafe) = CType(My.Settings.Def_Sensor_Role_Number_11_Observatory_Safe, Byte)
        Me.InpRole(CardIo.TInpRole.PowerFailure) = CType(My.Settings.Def_Sensor_Role_Number_12_Power_Failure, Byte)
        Me.InpRole(CardIo.TInpRole.FreeInput) = CType(My.Settings.Def_Sensor_Role_Number_13_Free_Input, Byte)
    End Sub

    ''' <summary>
    ''' Clears both state caches, reloads roles and names from settings, and searches for devices
    ''' only when none are known yet. FindDevices fills CardList and writes the shared error number.
    ''' The count it returns is also what CardOpen, CardExists and CardStateTxt test.
    ''' </summary>
    Private Function CardInit()
        Dim I As Integer
        For I = 1 To 13
            Me.Inp(CType(I, CardIo.TInpRole)) = CheckState.Unchecked
        Next
        For I = 1 To 18
            Me.Out(CType(I, CardIo.TOutRole)) = CheckState.Unchecked
        Next
        GetInputRoleFromDefSettings()
        GetOutRoleFromDefSettings()
        GetOutputNamesFromDefSettings()
        GetInputNamesFromDefSettings()
        If CardCounts = 0 Then
            CardCounts = Card.FindDevices(CardList, myDome.CardError.ErrorNum)
        End If
        Return CardCounts
    End Function

    ''' <summary>
    ''' Maps a slot to a hardware reader through its configured role. For example, if
    ''' InpRole(AtHome) were set to Shutter_1_Open, Inp(AtHome) would be filled from Inp4, which is
    ''' bit 14. A role matching no case falls out of the Select and returns the default CheckState,
    ''' Unchecked.
    ''' </summary>
    Private ReadOnly Property GetInput(ByVal i As CardIo.TInpRole) As CheckState
        Get
            Select Case Me.InpRole(i)
                Case CardIo.TInpRole.AzCounter : Return Inp1

                Case CardIo.TInpRole.RotateCCW : Return Inp2

                Case CardIo.TInpRole.AtHome : Return Inp3

                Case CardIo.TInpRole.Shutter_1_Open : Return Inp4

                Case CardIo.TInpRole.Shutter_1_Close : Return Inp5

                Case CardIo.TInpRole.Shutter_2_Open : Return Inp6

                Case CardIo.TInpRole.Shutter_2_Close : Return Inp7

                Case CardIo.TInpRole.ScopeAthome : Return Inp8

                Case CardIo.TInpRole.RainSensor : Return Inp9

                Case CardIo.TInpRole.CloudSensor : Return Inp10

                Case CardIo.TInpRole.ObservatorySafe : Return Inp11

                Case CardIo.TInpRole.PowerFailure : Return Inp12

                Case CardIo.TInpRole.FreeInput : Return Inp13

            End Select
        End Get
    End Property

    ''' <summary>
    ''' Selects on the slot itself rather than on OutRole, so output slot k is always filled from
    ''' Outk whatever channel number is configured for that role.
    ''' </summary>
    Private ReadOnly Property GetOutput(ByVal i As CardIo.TOutRole) As CheckState
        Get
            Select Case i

                Case CardIo.TOutRole.RotateCCW : Return Out1

                Case CardIo.TOutRole.RotateCW : Return Out2

                Case CardIo.TOutRole.Shutter_1_Open : Return Out3

                Case CardIo.TOutRole.Shutter_1_Close : Return Out4

                Case CardIo.TOutRole.TelescopeOnOff : Return Out5

                Case CardIo.TOutRole.CCDOnOff : Return Out6

                Case CardIo.TOutRole.LightOnOff : Return Out7

                Case CardIo.TOutRole.FanOnOff : Return Out8

                Case CardIo.TOutRole.Rel1 : Return Out9

                Case CardIo.TOutRole.Rel2 : Return Out10

                Case CardIo.TOutRole.Rel3 : Return Out11

                Case CardIo.TOutRole.Rel4 : Return Out12

                Case CardIo.TOutRole.Shutter_2_Open : Return Out13

                Case CardIo.TOutRole.Shutter_2_Close : Return Out14

                Case CardIo.TOutRole.Shift : Return Out15

                Case CardIo.TOutRole.ScopeSync : Return Out16

                Case CardIo.TOutRole.WindSync : Return Out17

                Case CardIo.TOutRole.WeatherProtect : Return Out18
            End Select
        End Get
    End Property


    ''' <summary>
    ''' The configured role value is used directly as the card channel. For example, if
    ''' OutRole(LightOnOff) holds 7, CardSetDigitalChannel(LightOnOff) sets channel 7.
    ''' </summary>
    Private Function OutRoleToOutput(ByVal i As CardIo.TOutRole) As CardIo.TOutRole
        Return OutRole(i)
    End Function

    ''' <summary>
    ''' Each InpN reader returns one bit of the CardState word via getBit. For example, with
    ''' CardState = 4096 (bit 12 only), Inp1 is Checked and every other input reader is Unchecked.
    ''' </summary>
    Private ReadOnly Property Inp1() As CheckState
        Get
            Return getBit(CardState, 12) ' Az Counter
        End Get
    End Property

    ''' <summary>
    ''' Always Unchecked; no card bit is read for this slot.
    ''' </summary>
    Private ReadOnly Property Inp2() As CheckState
        Get
            Return CheckState.Unchecked
        End Get
    End Property


    Private ReadOnly Property Inp3() As CheckState
        Get
            Return getBit(CardState, 13) ' Home
        End Get
    End Property

    Private ReadOnly Property Inp4() As CheckState
        Get
            Return getBit(CardState, 14) 'Shutter 1 Open
        End Get
    End Property

    Private ReadOnly Property Inp5() As CheckState
        Get
            Return getBit(CardState, 15) 'Shutter 1 Close
        End Get
    End Property

    Private ReadOnly Property Inp6() As CheckState
        Get
            Return getBit(CardState, 26) 'Shutter 2 Open
        End Get
    End Property
    Private ReadOnly Property Inp7() As CheckState
        Get
            Return getBit(CardState, 27) 'Shutter 2 Close
        End Get
    End Property
    Private ReadOnly Property Inp8() As CheckState
        Get
            Return getBit(CardState, 17) 'Scope at Home
        End Get
    End Property
    Private ReadOnly Property Inp9() As CheckState
        Get
            ' Bit 32 is the lowest bit of the upper 32-bit half of CardState; getBit can reach it
            ' because a Long is split into 64 bits.
            Return getBit(CardState, 32) 'Rain Sensor
        End Get
    End Property
    Private ReadOnly Property Inp10() As CheckState
        Get
            Return getBit(CardState, 19) ''Cloud Sensor
        End Get
    End Property
    Private ReadOnly Property Inp11() As CheckState
        Get
            Return getBit(CardState, 18) 'Observatory Safe
        End Get
    End Property
    Private ReadOnly Property Inp12() As CheckState
        Get
            Return CheckState.Unchecked 'Not used anymore
        End Get
    End Property
    Private ReadOnly Property Inp13() As CheckState
        Get
            Return getBit(CardState, 16) 'FreeInput
        End Get
    End Property


    ''' <summary>
    ''' Output readers sample the same CardState word as the inputs. For example, CardState = 327680
    ''' sets bits 16 and 18, so Out1 and Out2 are Checked, and the DomeRotateCCW getter, which needs
    ''' both, then reports Checked.
    ''' </summary>
    Private ReadOnly Property Out1() As CheckState
        Get
            Return getBit(CardState, 16) 'Rotate CCW
        End Get
    End Property

    Private ReadOnly Property Out2() As CheckState
        Get
            Return getBit(CardState, 18) 'Rotate CW
        End Get
    End Property

    Private ReadOnly Property Out3() As CheckState
        Get
            Return getBit(CardState, 17) 'Shutter 1 Open
        End Get
    End Property

    Private ReadOnly Property Out4() As CheckState
        Get
            Return getBit(CardState, 19) 'SHutter 1 Close
        End Get
    End Property

    Private ReadOnly Property Out5() As CheckState
        Get
            Return getBit(CardState, 20)
        End Get
    End Property
    Private ReadOnly Property Out6() As CheckState
        Get
            Return getBit(CardState, 21)
        End Get
    End Property
    Private ReadOnly Property Out7() As CheckState
        Get
            Return getBit(CardState, 22)
        End Get
    End Property
    Private ReadOnly Property Out8() As CheckState
        Get
            Return getBit(CardState, 23)
        End Get
    End Property
    ''' <summary>
    ''' Out9 to Out14 are fixed at Unchecked, so every CardState_Current refresh leaves cached slots
    ''' 9 to 14 Unchecked, including both shutter 2 output slots written by the Shutter_2 setters.
    ''' </summary>
    Private ReadOnly Property Out9() As CheckState
        Get
            Return CheckState.Unchecked
        End Get
    End Property
    Private ReadOnly Property Out10() As CheckState
        Get
            Return CheckState.Unchecked
        End Get
    End Property
    Private ReadOnly Property Out11() As CheckState
        Get
            Return CheckState.Unchecked
        End Get
    End Property
    Private ReadOnly Property Out12() As CheckState
        Get
            Return CheckState.Unchecked
        End Get
    End Property
    Private ReadOnly Property Out13() As CheckState
        Get
            Return CheckState.Unchecked
        End Get
    End Property
    Private ReadOnly Property Out14() As CheckState
        Get
            Return CheckState.Unchecked
        End Get
    End Property
    Private ReadOnly Property Out15() As CheckState
        Get
            Return getBit(CardState, 28) 'sHift
        End Get
    End Property

    Private ReadOnly Property Out16() As CheckState
        Get
            Return getBit(CardState, 29) 'SCopeSync
        End Get
    End Property
    Private ReadOnly Property Out17() As CheckState
        Get
            Return getBit(CardState, 30) ' WindSync
        End Get
    End Property
    Private ReadOnly Property Out18() As CheckState
        Get
            Return getBit(CardState, 31) 'WeatherProtect
        End Get
    End Property

    ''' <summary>
    ''' Builds an eight-character string from the first eight character codes of the first device
    ''' entry in CardList; before any device is found it returns the fixed text instead.
    ''' </summary>
    ReadOnly Property FTDIDeviceName() As String
        Get
            If CardCounts > 0 Then
                Dim Temp As String = ""
                For I = 0 To 7
                    Temp = Temp + Chr(CardList(0)(I))
                Next
                Return Temp
            Else
                Return "No FTDI Found"
            End If
        End Get
    End Property

#Region "Inp Out:[In]"
    ''' <summary>
    ''' Plain indexed access to the input cache; a role value outside 0 to 13 raises
    ''' IndexOutOfRangeException, as it would for mOut with values outside 0 to 18.
    ''' </summary>
    Public Property Inp(ByVal i As CardIo.TInpRole) As CheckState
        Get
            Return mInp(i)
        End Get
        Set(ByVal value As CheckState)
            mInp(i) = value
        End Set
    End Property
#End Region

#Region "Out:[Out]"
    Public Property Out(ByVal i As CardIo.TOutRole) As CheckState
        Get
            Return mOut(i)
        End Get
        Set(ByVal value As CheckState)
            mOut(i) = value
        End Set
    End Property

#End Region

#Region "InputName:[In]"
    ''' <summary>
    ''' Writes go into the array shared with DefInputName, so a renamed input also changes the
    ''' default list for the lifetime of the object.
    ''' </summary>
    Public Property InputName(ByVal i As CardIo.TInpRole) As String
        Get
            Return mInputName(i)
        End Get
        Set(ByVal value As String)
            mInputName(i) = value
        End Set
    End Property

#End Region

#Region "OutputName:[Out]"
    Public Property OutputName(ByVal i As CardIo.TOutRole) As String
        Get
            Return mOutputName(i)
        End Get
        Set(ByVal value As String)
            mOutputName(i) = value
        End Set
    End Property

#End Region

#Region "InpRole:[In]"
    Public Property InpRole(ByVal i As CardIo.TInpRole) As CardIo.TInpRole
        Get
            Return mInpRole(i)
        End Get
        Set(ByVal value As CardIo.TInpRole)
            mInpRole(i) = value
        End Set
    End Property

#End Region

#Region "OutRole:[Out]"
    Public Property OutRole(ByVal i As CardIo.TOutRole) As CardIo.TOutRole
        Get
            Return mOutRole(i)
        End Get
        Set(ByVal value As CardIo.TOutRole)
            mOutRole(i) = value
        End Set
    End Property

#End Region

    Public ReadOnly Property CardName() As Object
        Get
            Return "MiveViaUSBCard v1.1"
        End Get

    End Property

    ''' <summary>
    ''' Runs the same four settings loaders as CardInit, but does not clear the state caches or
    ''' search for devices.
    ''' </summary>
    Public Sub SetInpOutRolesAndNamesFromDefSettings()
        GetInputRoleFromDefSettings()
        GetOutRoleFromDefSettings()
        GetOutputNamesFromDefSettings()
        GetInputNamesFromDefSettings()
    End Sub
    ''' <summary>
    ''' Backed directly by the setting, with no card call; CardReadCounter uses the same setting to
    ''' wrap negative counter readings.
    ''' </summary>
    Public Property DomeAzCounterFor360 As UInt32
        Get
            Return My.Settings.Def_DomeAzCounterFor360
        End Get
        Set(ByVal value As UInt32)
            My.Settings.Def_DomeAzCounterFor360 = value
        End Set
    End Property

    ''' <summary>
    ''' Clears the shared error number first, so CardExists afterwards reflects only this open
    ''' attempt. If no card is known, CardInit searches; then the first device is opened and its
    ''' counter max, min and debounce time are set, but only when OpenDevices reported error 0.
    ''' </summary>
    Public Function CardOpen()
        myDome.CardError.ErrorNum = 0 'Clear Card Error
        If CardCounts = 0 Then CardInit()
        If CardCounts > 0 Then
            ' Only the first device in CardList is opened, even when FindDevices reports several.
            CardHandler = Card.OpenDevices(CardList(0), myDome.CardError.ErrorNum)
            If myDome.CardError.ErrorNum = 0 Then
                Card.SetCounterMax(CardHandler, My.Settings.Def_DomeAzCounter_Max, myDome.CardError.ErrorNum)
                Card.SetCounterMin(CardHandler, My.Settings.Def_DomeAzCounter_Min, myDome.CardError.ErrorNum)
                CardSetDebounceTime_Counter(My.Settings.Def_DebounceTime_Counter)
                DomeAzCounterFor360 = CType(My.Settings.Def_DomeAzCounterFor360, UInt32)
            End If
        Else
            CardHandler = 0
        End If
        If CardCounts = 0 Then
            ' Code 100 is in the CardCriticalErrors list, and being nonzero it also makes
            ' CardExists return False.
            myDome.CardError.ErrorNum = 100 'No BC-4 card connected to PC !!!
        End If
        Return CardCounts
    End Function

    ''' <summary>
    ''' Closes only an opened handle; CardHandler and CardCounts keep their values afterwards.
    ''' </summary>
    Public Sub CardClose()
        If CardHandler > 0 Then
            Card.CloseDevice(CardHandler, myDome.CardError.ErrorNum)
        End If
    End Sub

    ''' <summary>
    ''' Depends only on CardCounts, so it reports connected even while the shared error number is
    ''' set.
    ''' </summary>
    ReadOnly Property CardStateTxt() As String

        Get
            Select Case CardCounts '01 MiveViaUSBCard
                Case 0
                    Return "MiveViaUSB Card not found"
                Case Else
                    Return "MiveViaUSB connected"
            End Select

        End Get
    End Property

    ''' <summary>
    ''' Error codes 1, 2, 3 and 100 count as critical; any other value, including 112, which
    ''' DomeState maps to standby, returns False.
    ''' </summary>
    Function CardCriticalErrors() As Boolean
        CardCriticalErrors = False
        If myDome.CardError.ErrorNum = 1 Or myDome.CardError.ErrorNum = 2 Or myDome.CardError.ErrorNum = 3 Or myDome.CardError.ErrorNum = 100 Then
            CardCriticalErrors = True
        End If
    End Function

    ''' <summary>
    ''' True only when a card was found and the shared error number is not above 0. For example,
    ''' count 1 with error 0 gives True, and count 1 with error 112 gives False, which stops
    ''' CardState_Current from reading the card.
    ''' </summary>
    ReadOnly Property CardExists() As Boolean
        Get
            If CardCounts > 0 Then
                CardExists = True
                If myDome.CardError.ErrorNum > 0 Then CardExists = False
            Else
                CardExists = False
            End If
            Return CardExists
        End Get
    End Property

    ''' <summary>
    ''' Takes a Byte and passes it on as a role index, so it reaches the same shared name array as
    ''' InputName.
    ''' </summary>
    Public Property GetInputName(ByVal i As Byte) As String
        Get
            Return InputName(i)
        End Get
        Set(ByVal value As String)
            InputName(i) = value
        End Set
    End Property

    Public Property GetOutputName(ByVal i As Byte) As String
        Get
            Return OutputName(i)
        End Get
        Set(ByVal value As String)
            OutputName(i) = value
        End Set
    End Property

    ''' <summary>
    ''' BitConverter.GetBytes splits the Long into eight bytes, and BitArray numbers bit 0 as the
    ''' lowest bit of the first byte. For example, value 8192 with BitNumber 13 returns Checked. A
    ''' bit number above 64 skips both returns and yields the default CheckState, Unchecked.
    ''' </summary>
    Shared Function getBit(ByVal value As Long, ByVal BitNumber As Integer) As CheckState
        Dim bitArray As System.Collections.BitArray
        bitArray = New System.Collections.BitArray(BitConverter.GetBytes(value))
        If Not (bitArray.Length < BitNumber) Then
            If bitArray(BitNumber) Then
                Return CheckState.Checked
            Else
                Return CheckState.Unchecked
            End If
        End If
    End Function

    ''' <summary>
    ''' Plain storage; the REL, Shift, ScopeSync and WindSync setters force it to 1.
    ''' </summary>
    Public Property CardState_Old() As ULong
        Get
            Return CardStateOld
        End Get
        Set(ByVal value As ULong)
            CardStateOld = value
        End Set
    End Property

    ''' <summary>
    ''' This is the poll that everything else depends on. It reads the digital word only when
    ''' CardExists is True, then rebuilds all 18 output slots and all 13 input slots, so the dome
    ''' and shutter getters must be read after it to see current hardware. With no card, CardState
    ''' is left at 0 and the caches are not touched.
    ''' </summary>
    Public ReadOnly Property CardState_Current() As ULong
        Get
            Me.CardState = 0
            If CardExists Then
                CardState = Card.ReadAllDigital(CardHandler, myDome.CardError.ErrorNum)
                For I = 1 To 18
                    Out(I) = GetOutput(CType(I, CardIo.TOutRole))
                Next
                For I = 1 To 13
                    Me.Inp(CType(I, CardIo.TInpRole)) = GetInput(CType(I, CardIo.TInpRole))
                Next
            End If
            CardStateCurrent = CardState
            ' Reading CardRotateCounter_Read here refreshes m_CardRotateCounter, so
            ' CardRotateCounter_Get afterwards returns the value from this poll.
            Dim RotationCounter As Long = CardRotateCounter_Read
            Return CardState
        End Get
    End Property

    Public Property DomeCommand() As CardIo.TDomeState
        Get
            Return Dome_Command
        End Get
        Set(ByVal value As CardIo.TDomeState)
            Dome_Command = value
        End Set
    End Property

    Public Property DomeCommandOld() As CardIo.TDomeState
        Get
            Return Dome_Command_Old
        End Get
        Set(ByVal value As CardIo.TDomeState)
            Dome_Command_Old = value
        End Set
    End Property

    ''' <summary>
    ''' Later checks override earlier ones. The state starts as Unknown, becomes RotateTo if that is
    ''' the command, then is replaced by CCW, CW or Stop from the cached outputs. If only the
    ''' RotateCW-role output is on, none of the three getters match, so the state stays Unknown, or
    ''' RotateTo when that is commanded.
    ''' </summary>
    Public ReadOnly Property DomeState() As CardIo.TDomeState
        Get
            Dome_State = CardIo.TDomeState.DomeUnknown
            'Translate Dome Command in Dome state
            If DomeCommand = CardIo.TDomeState.DomeRotateTo Then Dome_State = CardIo.TDomeState.DomeRotateTo
            If DomeRotateCCW = CheckState.Checked Then Dome_State = CardIo.TDomeState.DomeRotateCCW
            If DomeRotateCW = CheckState.Checked Then Dome_State = CardIo.TDomeState.DomeRotateCW
            If DomeStop = CheckState.Checked Then Dome_State = CardIo.TDomeState.DomeStop
            ' Error 112 overrides every output-based result and reports standby.
            If myDome.CardError.ErrorNum = 112 Then
                Dome_State = CardIo.TDomeState.DomeOnStanBy
            End If
            Return Dome_State
        End Get
    End Property

    ''' <summary>
    ''' Formats the stored Dome_State field without reading DomeState, so it shows the result of the
    ''' last DomeState read or FindHome call.
    ''' </summary>
    Public ReadOnly Property DomeStateTxt() As String
        Get
            Dim Temp As String = ""
            Select Case Dome_State
                Case CardIo.TDomeState.DomeStop : Temp = "Stop"
                Case CardIo.TDomeState.DomeRotateCW : Temp = "Rotate CW"
                Case CardIo.TDomeState.DomeRotateCCW : Temp = "Rotate CCW"
                Case CardIo.TDomeState.DomeRotateTo : Temp = "Rotate To"
                Case CardIo.TDomeState.DomeOnStanBy : Temp = "StandBy"
                Case CardIo.TDomeState.DomeFindHome : Temp = "FindHome"
                Case CardIo.TDomeState.DomeUnknown : Temp = "Card Error"
            End Select
            Return Temp
        End Get
    End Property
    ''' <summary>
    ''' Only changes the stored state and sends no card command; the next DomeState read replaces
    ''' it.
    ''' </summary>
    Public Sub FindHome()
        Dome_State = CardIo.TDomeState.DomeFindHome
    End Sub
    ''' <summary>
    ''' Encoding used by the three dome getters: CCW means both rotation outputs are on, CW means
    ''' only the RotateCCW-role output is on, and Stop means both are off. The setter drives the
    ''' RotateCW-role channel.
    ''' </summary>
    Public Property DomeRotateCCW() As CheckState
        Get
            Dim Temp As CheckState = CheckState.Unchecked
            If Me.Out(CardIo.TOutRole.RotateCCW) = CheckState.Checked And Me.Out(CardIo.TOutRole.RotateCW) = CheckState.Checked Then Temp = CheckState.Checked
            Return Temp
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.RotateCW, value)
        End Set
    End Property

    ''' <summary>
    ''' Reports CW when the RotateCCW-role output is on and the RotateCW-role output is off; the
    ''' setter drives the RotateCCW-role channel.
    ''' </summary>
    Public Property DomeRotateCW() As CheckState
        Get
            Dim Temp As CheckState = CheckState.Unchecked
            If Me.Out(CardIo.TOutRole.RotateCW) = CheckState.Unchecked And Me.Out(CardIo.TOutRole.RotateCCW) = CheckState.Checked Then Temp = CheckState.Checked
            Return Temp
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.RotateCCW, value)
        End Set
    End Property

    Public Property DomeStop() As CheckState
        Get
            Dim Temp As CheckState = CheckState.Unchecked
            If Me.Out(CardIo.TOutRole.RotateCCW) = CheckState.Unchecked And Me.Out(CardIo.TOutRole.RotateCW) = CheckState.Unchecked Then Temp = CheckState.Checked
            Return Temp
        End Get
        Set(ByVal value As CheckState)
            ' The assigned value is ignored. Any assignment clears whichever direction the getters
            ' report as active.
            ' Each direction runs on the other role's channel (see the setters above), and that
            ' channel is cleared; CCW has both on, so both are cleared.
            If DomeRotateCW Then
                CardClearDigitalChannel(CardIo.TOutRole.RotateCCW)
            End If
            If DomeRotateCCW Then
                CardClearDigitalChannel(CardIo.TOutRole.RotateCCW)
                CardClearDigitalChannel(CardIo.TOutRole.RotateCW)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The step count is clamped to the UInt16 range before the card call. For example, 70000
    ''' becomes 65535, -12 becomes 0, and 300 passes unchanged. Directions other than CW and CCW
    ''' send nothing.
    ''' </summary>
    Public Sub DomeRotate(ByVal direction As CardIo.TDomeState, ByVal DeltaAzCounter As Long)
        If DeltaAzCounter > 65535 Then DeltaAzCounter = 65535
        If DeltaAzCounter < 0 Then DeltaAzCounter = 0
        DeltaAzCounter = Convert.ToUInt16(DeltaAzCounter)
        Select Case direction
            Case CardIo.TDomeState.DomeRotateCW
                Card.CWRotation(CardHandler, CType(DeltaAzCounter, UInt16), myDome.CardError.ErrorNum)
            Case CardIo.TDomeState.DomeRotateCCW
                Card.CCWRotation(CardHandler, CType(DeltaAzCounter, UInt16), myDome.CardError.ErrorNum)
        End Select
    End Sub

    Public Property Shutter_1_Command() As CardIo.TShutterState
        Get
            Return m_Shutter_1_Command
        End Get
        Set(ByVal value As CardIo.TShutterState)
            m_Shutter_1_Command = value
        End Set
    End Property

    Public Property Shutter_1_CommandOld() As CardIo.TShutterState
        Get
            Return m_Shutter_1_Command_Old
        End Get
        Set(ByVal value As CardIo.TShutterState)
            m_Shutter_1_Command_Old = value
        End Set
    End Property

    ''' <summary>
    ''' Later checks override earlier ones: Stop, then the open sensor, then the close sensor, then
    ''' Closing, then Opening. For example, with both outputs off and the close sensor on, the
    ''' result is IsClose; with both outputs on, it is IsOpening whatever the sensors say.
    ''' </summary>
    Public Property Shutter_1_State() As CardIo.TShutterState
        Get
            Shutter_1_State = CardIo.TShutterState.ShutterUnknown
            If Me.Shutter_1_Stop Then Shutter_1_State = CardIo.TShutterState.ShutterStop
            If Me.Inp(CardIo.TInpRole.Shutter_1_Open) Then Shutter_1_State = CardIo.TShutterState.ShutterIsOpen
            If Me.Inp(CardIo.TInpRole.Shutter_1_Close) Then Shutter_1_State = CardIo.TShutterState.ShutterIsClose
            If Me.Shutter_1_Close Then Shutter_1_State = CardIo.TShutterState.ShutterIsClosing
            If Me.Shutter_1_Open Then Shutter_1_State = CardIo.TShutterState.ShutterIsOpening
            m_Shutter_1_State = Shutter_1_State
            Return Shutter_1_State
        End Get
        Set(ByVal value As CardIo.TShutterState)
            m_Shutter_1_State = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike DomeStateTxt, this recomputes the state through Shutter_1_State on each read, which
    ''' also updates m_Shutter_1_State.
    ''' </summary>
    Public ReadOnly Property Shutter_1_StateTxt() As String
        Get
            Shutter_1_StateTxt = "Shutter Error"
            Select Case Shutter_1_State
                Case CardIo.TShutterState.ShutterIsOpen : Shutter_1_StateTxt = "Open"
                Case CardIo.TShutterState.ShutterIsClose : Shutter_1_StateTxt = "Close"
                Case CardIo.TShutterState.ShutterStop : Shutter_1_StateTxt = "Stopped"
                Case CardIo.TShutterState.ShutterIsClosing : Shutter_1_StateTxt = "Closing Now"
                Case CardIo.TShutterState.ShutterIsOpening : Shutter_1_StateTxt = "Opening Now"
                Case CardIo.TShutterState.ShutterUnknown : Shutter_1_StateTxt = "Shutter Error"
            End Select
            Return Shutter_1_StateTxt
        End Get
    End Property

    ''' <summary>
    ''' Shutter 1 uses the same encoding as the dome: opening means both outputs are on, and closing
    ''' means only the Open-role output is on. This setter drives the Close-role channel, and the
    ''' Shutter_1_Close setter drives the Open-role channel.
    ''' </summary>
    Public Property Shutter_1_Open() As CheckState
        Get
            Dim Temp As CheckState = CheckState.Unchecked
            If Me.Out(CardIo.TOutRole.Shutter_1_Open) = CheckState.Checked And Me.Out(CardIo.TOutRole.Shutter_1_Close) = CheckState.Checked Then Temp = CheckState.Checked
            Return Temp
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.Shutter_1_Close, value)
        End Set
    End Property

    Public Property Shutter_1_Close() As CheckState
        Get
            Dim Temp As CheckState = CheckState.Unchecked
            If Me.Out(CardIo.TOutRole.Shutter_1_Open) = CheckState.Checked And Me.Out(CardIo.TOutRole.Shutter_1_Close) = CheckState.Unchecked Then Temp = CheckState.Checked
            Return Temp
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.Shutter_1_Open, value)
        End Set
    End Property

    ''' <summary>
    ''' The setter ignores its value and clears both shutter 1 channels on the card.
    ''' </summary>
    Public Property Shutter_1_Stop() As CheckState
        Get
            Dim Temp As CheckState = CheckState.Unchecked
            If Me.Out(CardIo.TOutRole.Shutter_1_Open) = CheckState.Unchecked And Me.Out(CardIo.TOutRole.Shutter_1_Close) = CheckState.Unchecked Then Temp = CheckState.Checked
            Return Temp
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.Shutter_1_Open, CheckState.Unchecked)
            setStateOutDigitalChannel(CardIo.TOutRole.Shutter_1_Close, CheckState.Unchecked)

        End Set
    End Property

    Public Property Shutter_2_Command() As CardIo.TShutterState
        Get
            Return m_Shutter_2_Command
        End Get
        Set(ByVal value As CardIo.TShutterState)
            m_Shutter_2_Command = value
        End Set
    End Property

    Public Property Shutter_2_CommandOld() As CardIo.TShutterState
        Get
            Return m_Shutter_2_Command_Old
        End Get
        Set(ByVal value As CardIo.TShutterState)
            m_Shutter_2_Command_Old = value
        End Set
    End Property

    ''' <summary>
    ''' Simulates shutter 2 from the cache alone. While an output is on, each read adds one to
    ''' m_Shutter_Move_Counter_2 and clears both end-sensor slots, so the state reads as Opening or
    ''' Closing.
    ''' </summary>
    Public Property Shutter_2_State() As CardIo.TShutterState
        Get
            Shutter_2_State = CardIo.TShutterState.ShutterUnknown
            If Me.Shutter_2_Stop Then Shutter_2_State = CardIo.TShutterState.ShutterStop
            If Me.Inp(CardIo.TInpRole.Shutter_2_Open) Then Shutter_2_State = CardIo.TShutterState.ShutterIsOpen
            If Me.Inp(CardIo.TInpRole.Shutter_2_Close) Then Shutter_2_State = CardIo.TShutterState.ShutterIsClose
            If Me.Shutter_2_Close Then Shutter_2_State = CardIo.TShutterState.ShutterIsClosing
            If Me.Shutter_2_Open Then Shutter_2_State = CardIo.TShutterState.ShutterIsOpening
            If Me.Shutter_2_Open = CheckState.Checked Or Me.Shutter_2_Close = CheckState.Checked Then
                m_Shutter_Move_Counter_2 = m_Shutter_Move_Counter_2 + 1
                Inp(CardIo.TInpRole.Shutter_2_Open) = CheckState.Unchecked
                Inp(CardIo.TInpRole.Shutter_2_Close) = CheckState.Unchecked
                ' Trace after Shutter_2_Open = Checked: reads 1 to 1000 return IsOpening. Read
                ' 1001 sets the open sensor slot and clears the outputs, but still returns
                ' IsOpening because the state was decided above. Read 1002 then gives Stop,
                ' overridden by the open sensor, so the result is IsOpen.
                If m_Shutter_Move_Counter_2 > 1000 Then
                    If Me.Shutter_2_Close = CheckState.Checked Then Inp(CardIo.TInpRole.Shutter_2_Close) = CheckState.Checked
                    If Me.Shutter_2_Open = CheckState.Checked Then Inp(CardIo.TInpRole.Shutter_2_Open) = CheckState.Checked
                    Shutter_2_Stop = CheckState.Checked  'BAD VR6.4k
                End If
            End If
            m_Shutter_2_State = Shutter_2_State
            Return Shutter_2_State
        End Get
        Set(ByVal value As CardIo.TShutterState)
            m_Shutter_2_State = value
        End Set
    End Property

    Public ReadOnly Property Shutter_2_StateTxt() As String
        Get
            Shutter_2_StateTxt = "Shutter Error"
            Select Case Shutter_2_State
                Case CardIo.TShutterState.ShutterIsOpen : Shutter_2_StateTxt = "Open"
                Case CardIo.TShutterState.ShutterIsClose : Shutter_2_StateTxt = "Close"
                Case CardIo.TShutterState.ShutterStop : Shutter_2_StateTxt = "Stopped"
                Case CardIo.TShutterState.ShutterIsClosing : Shutter_2_StateTxt = "Closing Now"
                Case CardIo.TShutterState.ShutterIsOpening : Shutter_2_StateTxt = "Opening Now"
                Case CardIo.TShutterState.ShutterUnknown : Shutter_2_StateTxt = "Shutter Error"
            End Select
            Return Shutter_2_StateTxt
        End Get
    End Property

    ''' <summary>
    ''' Works only on the caches, with no card call: it sets this output, clears the opposite one,
    ''' restarts the move count and marks the open sensor slot at once. A CardState_Current poll
    ''' rewrites these output slots from Out13 and Out14.
    ''' </summary>
    Public Property Shutter_2_Open() As CheckState
        Get
            Dim Temp As CheckState = CheckState.Unchecked
            If Me.Out(CardIo.TOutRole.Shutter_2_Open) = CheckState.Checked And Me.Out(CardIo.TOutRole.Shutter_2_Close) = CheckState.Unchecked Then Temp = CheckState.Checked
            Return Temp
        End Get
        Set(ByVal value As CheckState)
            Me.Out(CardIo.TOutRole.Shutter_2_Open) = value
            Me.Out(CardIo.TOutRole.Shutter_2_Close) = CheckState.Unchecked
            m_Shutter_Move_Counter_2 = 0
            Me.Inp(CardIo.TInpRole.Shutter_2_Open) = value
        End Set
    End Property

    ''' <summary>
    ''' Mirror of Shutter_2_Open for the close direction, with the same cache-only writes and
    ''' move-count reset.
    ''' </summary>
    Public Property Shutter_2_Close() As CheckState
        Get
            Dim Temp As CheckState = CheckState.Unchecked
            If Me.Out(CardIo.TOutRole.Shutter_2_Close) = CheckState.Checked And Me.Out(CardIo.TOutRole.Shutter_2_Open) = CheckState.Unchecked Then Temp = CheckState.Checked
            Return Temp
        End Get
        Set(ByVal value As CheckState)
            Me.Out(CardIo.TOutRole.Shutter_2_Close) = value
            Me.Out(CardIo.TOutRole.Shutter_2_Open) = CheckState.Unchecked
            m_Shutter_Move_Counter_2 = 0
            Me.Inp(CardIo.TInpRole.Shutter_2_Close) = value
        End Set
    End Property

    ''' <summary>
    ''' Clears both cached shutter 2 outputs and leaves the move counter and sensor slots as they
    ''' are.
    ''' </summary>
    Public Property Shutter_2_Stop() As CheckState
        Get
            Dim Temp As CheckState = CheckState.Unchecked
            If Me.Out(CardIo.TOutRole.Shutter_2_Open) = CheckState.Unchecked And Me.Out(CardIo.TOutRole.Shutter_2_Close) = CheckState.Unchecked Then Temp = CheckState.Checked
            Return Temp
        End Get
        Set(ByVal value As CheckState)
            Me.Out(CardIo.TOutRole.Shutter_2_Close) = CheckState.Unchecked
            Me.Out(CardIo.TOutRole.Shutter_2_Open) = CheckState.Unchecked 'VR6.4k
        End Set
    End Property

    ''' <summary>
    ''' The getter reads the cached output, and the setter writes the card channel mapped to this
    ''' role, so the getter shows a new value only after the next CardState_Current poll. CCDOnOff,
    ''' LightOnOff and FanOnOff work the same way.
    ''' </summary>
    Public Property TelescopeOnOff() As CheckState
        Get
            Dim Temp As CheckState = CheckState.Unchecked
            If Me.Out(CardIo.TOutRole.TelescopeOnOff) = CheckState.Checked Then Temp = CheckState.Checked
            Return Temp
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.TelescopeOnOff, value)
        End Set
    End Property

    Public Property CCDOnOff() As CheckState
        Get
            Dim Temp As CheckState = CheckState.Unchecked
            If Me.Out(CardIo.TOutRole.CCDOnOff) = CheckState.Checked Then Temp = CheckState.Checked
            Return Temp
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.CCDOnOff, value)
        End Set
    End Property

    Public Property LightOnOff() As CheckState
        Get
            Dim Temp As CheckState = CheckState.Unchecked
            If Me.Out(CardIo.TOutRole.LightOnOff) = CheckState.Checked Then Temp = CheckState.Checked
            Return Temp
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.LightOnOff, value)
        End Set
    End Property

    Public Property FanOnOff() As CheckState
        Get
            Dim Temp As CheckState = CheckState.Unchecked
            If Me.Out(CardIo.TOutRole.FanOnOff) = CheckState.Checked Then Temp = CheckState.Checked
            Return Temp
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.FanOnOff, value)
        End Set
    End Property

    ''' <summary>
    ''' Only stores the value and sets CardStateOld to 1; no card channel is written here. Shift,
    ''' ScopeSync and WindSync below follow the same pattern.
    ''' </summary>
    Public Property REL1_OnOff() As CheckState
        Get
            Return m_REL1_OnOff
        End Get
        Set(ByVal value As CheckState)
            m_REL1_OnOff = value
            Me.CardStateOld = 1
        End Set
    End Property
    Public Property REL2_OnOff() As CheckState
        Get
            Return m_REL2_OnOff
        End Get
        Set(ByVal value As CheckState)
            m_REL2_OnOff = value
            Me.CardStateOld = 1
        End Set
    End Property
    Public Property REL3_OnOff() As CheckState
        Get
            Return m_REL3_OnOff
        End Get
        Set(ByVal value As CheckState)
            m_REL3_OnOff = value
            Me.CardStateOld = 1
        End Set
    End Property
    Public Property REL4_OnOff() As CheckState
        Get
            Return m_REL4_OnOff
        End Get
        Set(ByVal value As CheckState)
            m_REL4_OnOff = value
            Me.CardStateOld = 1
        End Set
    End Property

    Public Property Shift() As CheckState
        Get
            Return m_Shift
        End Get
        Set(ByVal value As CheckState)
            m_Shift = value
            Me.CardStateOld = 1
        End Set
    End Property
    Public Property ScopeSync() As CheckState
        Get
            Return Global_TelescopeSync
        End Get
        Set(ByVal value As CheckState)
            Global_TelescopeSync = value
            Me.CardStateOld = 1
        End Set
    End Property
    Public Property WindSync() As CheckState
        Get
            Return m_WindSync
        End Get
        Set(ByVal value As CheckState)
            m_WindSync = value
            Me.CardStateOld = 1
        End Set
    End Property


    ''' <summary>
    ''' The debounce time is converted to UInt16, so a value outside 0 to 65535 raises an
    ''' OverflowException before the card is called.
    ''' </summary>
    Sub CardSetDebounceTime_Counter(ByVal DebounceTime As Integer)
        Card.SetCounterDebounceTime(CardHandler, CType(DebounceTime, UInt16), myDome.CardError.ErrorNum)
    End Sub

    Sub CardSetDebounceTime_Sensors(ByVal DebounceTime As Integer)

    End Sub

    Sub CardClearAllDigital()
        Card.ClearAllDigital(CardHandler, myDome.CardError.ErrorNum)
    End Sub

    ''' <summary>
    ''' Sends the configured channel for the role, converted to Byte, to the opened handle;
    ''' CardClearDigitalChannel below does the same for clearing.
    ''' </summary>
    Sub CardSetDigitalChannel(ByVal Channel As CardIo.TOutRole)
        Card.SetDigitalChannel(CardHandler, CType(OutRoleToOutput(Channel), Byte), myDome.CardError.ErrorNum)
    End Sub

    Sub CardClearDigitalChannel(ByVal Channel As CardIo.TOutRole)
        Card.ClearDigitalChannel(CardHandler, CType(OutRoleToOutput(Channel), Byte), myDome.CardError.ErrorNum)
    End Sub

    ''' <summary>
    ''' Checked sets the channel and Unchecked clears it; Indeterminate matches no case and leaves
    ''' the card unchanged.
    ''' </summary>
    Sub setStateOutDigitalChannel(ByVal Channel As CardIo.TOutRole, ByVal state As CheckState)
        Select Case state
            Case CheckState.Checked
                CardSetDigitalChannel(Channel)
            Case CheckState.Unchecked
                CardClearDigitalChannel(Channel)
        End Select
    End Sub
    Sub CardResetCounter(ByVal CounterNr As Integer)
        Card.ResetCounter(CardHandler, myDome.CardError.ErrorNum)
    End Sub
    Public ReadOnly Property CounterAz() As Long
        Get
            Return m_CounterAz
        End Get
    End Property
    ''' <summary>
    ''' The raw reading is kept in m_CounterAz, and a negative value is wrapped by the
    ''' counts-per-360 setting. For example, with the setting at 1000 and a raw value of -50, the
    ''' result is 950, while CounterAz keeps -50.
    ''' </summary>
    Function CardReadCounter(ByVal CounterNr As Integer, ByVal direction As CardIo.TDomeState) As Integer
        '   1:stop
        '   2:Left
        '   3:Right
        Dim Azimuth As Integer 'find look up table
        Azimuth = Card.ReadCounter(CardHandler, myDome.CardError.ErrorNum)
        'VR4.5c
        m_CounterAz = Azimuth
        'VR4.5c
        If Azimuth < 0 Then Azimuth = My.Settings.Def_DomeAzCounterFor360 + Azimuth
        Return Azimuth
    End Function
    Public Property OnOffAllState As CheckState
        Get
            Return mOnOfAllState
        End Get
        Set(ByVal value As CheckState)
            mOnOfAllState = value
        End Set
    End Property
    ''' <summary>
    ''' Queries the card on every read; SavePosition reads it each time it is assigned.
    ''' </summary>
    ReadOnly Property CardVersionFirmware() As String
        Get
            Dim Temp As String
            Temp = Card.ReadVersionFirmware(CardHandler, myDome.CardError.ErrorNum)
            Return Temp
        End Get
    End Property

    ReadOnly Property CardVersionDll() As String
        Get
            Return Card.ReadVersionDll()
        End Get
    End Property
    Public Sub RestartUSBPort()
        Card.FtReset(CardHandler, myDome.CardError.ErrorNum)
    End Sub
    Public ReadOnly Property IsFullSystemCalReq As Boolean
        Get
            Return m_IsFullSystemCalReq
        End Get

    End Property
    Public Sub FullSystemCal()
        MsgBox("Do nothing")
    End Sub
    Public Property Shutter_Power_OnlyAtHomePosition()
        Get
            Return m_Shutter_Power_OnlyAtHomePosition
        End Get
        Set(ByVal value)
            m_Shutter_Power_OnlyAtHomePosition = value
        End Set
    End Property
    ''' <summary>
    ''' Acts only when the firmware version reported by the card compares greater than
    ''' myDome.mNewFirmvareVersion. Otherwise the assignment sends nothing and mSavePosition keeps
    ''' its value.
    ''' </summary>
    Public Property SavePosition() As Boolean
        Get
            Return mSavePosition
        End Get
        Set(ByVal Value As Boolean)
            If Me.CardVersionFirmware > myDome.mNewFirmvareVersion Then
                If Value Then
                    Card.EPOSSAVE(CardHandler, myDome.CardError.ErrorNum)
                    mSavePosition = True
                Else
                    Card.DPOSSAVE(CardHandler, myDome.CardError.ErrorNum)
                    mSavePosition = False
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Each read queries the card's extended counter and caches it; CardRotateCounter_Get returns
    ''' that cache without a card call.
    ''' </summary>
    Public ReadOnly Property CardRotateCounter_Read() As Long
        Get
            m_CardRotateCounter = Card.ReadCounterExt(CardHandler, myDome.CardError.ErrorNum)
            Return Me.m_CardRotateCounter
        End Get
    End Property
    Public ReadOnly Property CardRotateCounter_Get As Long
        Get
            Return Me.m_CardRotateCounter
        End Get
    End Property
    Public Sub CardRotateCounter_Reset()  'i never utilised it
        Card.ResetCounterExt(CardHandler, myDome.CardError.ErrorNum)
    End Sub
    ''' <summary>
    ''' Both error properties read the shared myDome.CardError.ErrorNum, which holds the status of
    ''' the most recent card call.
    ''' </summary>
    Public ReadOnly Property ErrorNumStr() As String
        Get
            Return CType(myDome.CardError.ErrorNum, String)
        End Get
    End Property
    Public ReadOnly Property ErrorInfo()
        Get
            Return CType(myDome.CardError.ErrorNum, Object)
        End Get
    End Property
    Public Property PowerOnOff() As CheckState
        Get
            Return m_PowerState
        End Get
        Set(ByVal value As CheckState)
            m_PowerState = value

        End Set
    End Property

    ''' <summary>
    ''' Bit layout: 1 rain, 2 cloud, 4 no power, 8 low shutter battery, 16 PC link, 32 free input,
    ''' 64 low dome battery. Example: rain plus PC link gives 17. The getter only switches settings
    ''' on for bits present, never off, and returns the stored mask.
    ''' </summary>
    Public Property Shutter_AutoClose_Events() As Integer
        Get
            Dim temp As Long
            temp = m_AutoClose_Events
            If getBit(temp, 0) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable = True
            If getBit(temp, 1) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable = True
            If getBit(temp, 2) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable = True
            If getBit(temp, 3) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable = True
            If getBit(temp, 4) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable = True
            If getBit(temp, 5) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable = True
            If getBit(temp, 6) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable = True
            Return CInt(temp)
        End Get
        Set(ByVal value As Integer)
            Dim Temp As Integer = 0
            If My.Settings.Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable Then Temp = Temp + 1
            If My.Settings.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable Then Temp = Temp + 2
            If My.Settings.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable Then Temp = Temp + 4
            If My.Settings.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable Then Temp = Temp + 8
            If My.Settings.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable Then Temp = Temp + 16
            If My.Settings.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable Then Temp = Temp + 32
            If My.Settings.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable Then Temp = Temp + 64

            m_AutoClose_Events = Temp
        End Set
    End Property
    ''' <summary>
    ''' The multimeter and Input_ properties return fixed values and read nothing from the card;
    ''' only Input_PowerFailure returns a field, m_PowerFailure, which starts Unchecked.
    ''' </summary>
    ReadOnly Property Multimeter_LinkStrength() As Object
        Get
            Return 100
        End Get
    End Property
    ReadOnly Property Multimeter_Temperature_In() As Object
        Get
            Return 0
        End Get
    End Property
    ReadOnly Property Multimeter_Temperature_Out() As Object
        Get
            Return 0
        End Get
    End Property
    ReadOnly Property Multimeter_Temperature_HumiditySensor() As Object
        Get
            Return 0
        End Get
    End Property
    ReadOnly Property Multimeter_Humidity() As Object
        Get
            Return 0
        End Get
    End Property
    ReadOnly Property Multimeter_Preassure() As Object
        Get
            Return 0
        End Get
    End Property
    ReadOnly Property Multimeter_PowerSource12V_Internal_Main() As Object
        Get
            Return 0
        End Get
    End Property
    ReadOnly Property Multimeter_PowerSource12V_Internal_Shutter() As Object
        Get
            Return 0
        End Get
    End Property
    ReadOnly Property Multimeter_PowerSource12V_Battery_Main() As Object
        Get
            Return 0
        End Get
    End Property
    ReadOnly Property Multimeter_PowerSource12V_Battery_Shutter() As Object
        Get
            Return 0
        End Get
    End Property
    ReadOnly Property Input_PowerFailure() As CheckState
        Get
            Return CType(m_PowerFailure, CheckState)
        End Get
    End Property
    ReadOnly Property Input_ObservatorySafe() As CheckState
        Get
            Return CheckState.Checked
        End Get
    End Property

    ReadOnly Property Input_RainSensor() As CheckState
        Get
            Return CheckState.Unchecked
        End Get
    End Property
    ReadOnly Property Input_CloudSensor() As CheckState
        Get
            Return CheckState.Unchecked
        End Get
    End Property
    ReadOnly Property Input_ScopeAtHomeSensor() As CheckState
        Get
            Return CheckState.Unchecked
        End Get
    End Property
    ReadOnly Property Input_FreeInputSensor() As CheckState
        Get
            Return CheckState.Unchecked
        End Get
    End Property
    ''' <summary>
    ''' Stored only; it is not linked to the Out18 bit reader.
    ''' </summary>
    Public Property WeatherProtect() As CheckState
        Get
            Return s_WeatherProtect
        End Get
        Set(ByVal value As CheckState)
            s_WeatherProtect = value
        End Set
    End Property

    ''' <summary>
    ''' Without an encoder, each read steps the counter by 1 while opening or closing, so the count
    ''' measures reads, not time. A count above the stored maximum raises the maximum and saves it
    ''' to settings. For example, with max 100 and counter 100 while opening, one read gives 101 and
    ''' max becomes 101. Closed forces 0, and open forces the maximum.
    ''' </summary>
    Public Property Shutter_1_Counter() As Long
        Get
            If My.Settings.Def_Shutter_1_Have_Encoder Then
            Else
                If Shutter_1_State = CardIo.TShutterState.ShutterIsOpening Then m_shutter_1_counter = m_shutter_1_counter + 1
                If Shutter_1_State = CardIo.TShutterState.ShutterIsClosing Then m_shutter_1_counter = m_shutter_1_counter - 1
            End If
            If m_shutter_1_counter > m_shutter_1_Counter_MaxValue Then
                m_shutter_1_Counter_MaxValue = m_shutter_1_counter
                My.Settings.Def_Shutter_1_Counter_MaxValue = m_shutter_1_Counter_MaxValue
            End If
            If Shutter_1_State = CardIo.TShutterState.ShutterIsClose Then m_shutter_1_counter = 0
            If Shutter_1_State = CardIo.TShutterState.ShutterIsOpen Then m_shutter_1_counter = m_shutter_1_Counter_MaxValue
            Return m_shutter_1_counter
        End Get
        Set(ByVal value As Long)
            m_shutter_1_counter = value
        End Set
    End Property


    ''' <summary>
    ''' Same stepping as shutter 1, but only when two shutters are configured. This getter calls
    ''' Shutter_2_State up to four times per read, and each call advances the move counter while
    ''' moving, so about 250 counter reads end a simulated move.
    ''' </summary>
    Public Property Shutter_2_Counter() As Long
        Get
            If My.Settings.Def_Shutter_2_Have_Encoder Then
            Else
                If My.Settings.Def_Use_Two_Shutters Then 'VR6.4d
                    If Shutter_2_State = CardIo.TShutterState.ShutterIsOpening Then m_shutter_2_counter = m_shutter_2_counter + 1
                    If Shutter_2_State = CardIo.TShutterState.ShutterIsClosing Then m_shutter_2_counter = m_shutter_2_counter - 1
                End If
            End If
            If m_shutter_2_counter > m_shutter_2_Counter_MaxValue Then
                m_shutter_2_Counter_MaxValue = m_shutter_2_counter
                My.Settings.Def_Shutter_2_Counter_MaxValue = m_shutter_2_Counter_MaxValue
            End If
            If Shutter_2_State = CardIo.TShutterState.ShutterIsClose Then m_shutter_2_counter = 0
            If Shutter_2_State = CardIo.TShutterState.ShutterIsOpen Then m_shutter_2_counter = m_shutter_2_Counter_MaxValue
            Return m_shutter_2_counter
        End Get
        Set(ByVal value As Long)
            m_shutter_2_counter = value
        End Set
    End Property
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
    ''' A value of 0 is stored as 1 so the Degrees division stays defined; unlike the automatic
    ''' growth in the counter getters, this setter does not save to settings.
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
    ''' Scales the maximum opening angle by the fraction of full travel. For example, with 90
    ''' degrees, counter 50 and max 200, the result is 22.5. A zero maximum returns 0.
    ''' </summary>
    Public ReadOnly Property Shutter_1_Degrees_Position() As Double
        Get
            If m_shutter_1_Counter_MaxValue = 0 Then Return 0
            Return m_shutter_1_MaxOpening_Degree * (m_shutter_1_counter / m_shutter_1_Counter_MaxValue)
        End Get
    End Property
    Public ReadOnly Property Shutter_2_Degrees_Position() As Double
        Get
            If m_shutter_2_Counter_MaxValue = 0 Then Return 0
            Return m_shutter_2_MaxOpening_Degree * (m_shutter_2_counter / m_shutter_2_Counter_MaxValue)
        End Get
    End Property
    ''' <summary>
    ''' Returns the integer 1, which is converted to the string "1".
    ''' </summary>
    Public ReadOnly Property CardVersionFirmwareRotary() As String
        Get
            Return 1
        End Get
    End Property
    Public Sub Thermostats_Set_Settings_In_Card()
    End Sub
    Public Sub SafeCommunication_Start()

    End Sub
    Public Sub SafeCommunication_Stop()

    End Sub
End Class
