' Drives one USB dome-control card through a DCMlib card object: it finds and opens the first
' device, polls one digital state word, decodes that word into cached input and relay states, and
' switches relays by role. CardOpen must run first; it calls CardInit, which loads role maps and
' names from My.Settings, then opens CardList(0) and sets the counter limits and debounce time.
' Each CardState_Current read refreshes the Out and Inp caches, and the dome and shutter state
' getters derive their answers from those caches. Relay setters go through
' setStateOutDigitalChannel, which maps a role to a card channel with the OutRole table. Card
' calls pass the shared myDome.CardError.ErrorNum, which CardExists, CardCriticalErrors and
' DomeState read back.
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports ASCOM.Utilities
''' <summary>
''' Driver for one MiveVia USB card. Inputs and relays are decoded from one state word that
''' CardState_Current reads. The Inp and Out arrays only cache that read, so every getter that goes
''' through them reports the last poll, not the last command sent.
''' </summary>
Public Class MiveViaCard_v10

#Region "Variables for input/ouput relays Roles and Names and ECT..."

    '***********Definition of ALL *************
    Public DefInputName As String() = {"", "AzCounter", "RotateCCW", "AtHome", "Shutter 1 Open", "Shutter 1 Close", "PowerFailure", "Observatory Safe", "Cloud Sensor", "Rain Sensor", "Scope At Home", "Free Input", "Shutter 2 Open", "Shutter 2 Close"}
    ''' <summary>
    ''' Index 0 of both default tables is blank so that the 1-based role values index them directly:
    ''' 14 input names fill 0..13 and 19 output names fill 0..18, the same bounds as mInp and mOut.
    ''' </summary>
    Public DefOutputName As String() = {"", "Rotate CCW", "Rotate CW", "Shutter Open", "Shutter Close", "Telescope", "CCD", "Light", "FAN", "Relase 1", "Relase 2", "Relase 3", "Relase 4", "Shutter 2 Open", "Shutter 2 Close", "", "", "", ""}
    ''' <summary>
    ''' Identifies this class's card kind with a fixed CardIo value; no shown method here changes
    ''' it.
    ''' </summary>
    Public CardType As CardIo.TCardTypes = CardIo.TCardTypes.stMiveViaUSBCard_v10

    Private mInp(13) As System.Windows.Forms.CheckState  'Yes i know it works even with options base1 but why not use IT ONLY? 
    Private mOut(18) As System.Windows.Forms.CheckState
    ''' <summary>
    ''' Assigning an array copies the reference, not the elements, so mInputName and DefInputName
    ''' are one array and every name written through InputName also changes DefInputName; the same
    ''' holds for the output tables below.
    ''' </summary>
    Private mInputName As String() = DefInputName
    Private mOutputName As String() = DefOutputName
    ''' <summary>
    ''' Per-role maps loaded from My.Settings. For inputs, the stored value picks which bit decoder
    ''' (Inp1..Inp13) answers for a role; for outputs, it is the channel number sent to the card.
    ''' Entries never loaded keep the enum default 0.
    ''' </summary>
    Private mInpRole(13) As CardIo.TInpRole
    Private mOutRole(18) As CardIo.TOutRole

#End Region

#Region "Computer Card Variables and ECT..."
    ''' <summary>
    ''' All hardware access goes through this object; its calls take the handle and
    ''' myDome.CardError.ErrorNum, and the code reads ErrorNum afterwards as the result code of the
    ''' call.
    ''' </summary>
    Private Card As New DCMlib_1_0.DCMClass_1_0
    ''' <summary>
    ''' Handle returned by OpenDevices; 0 means no device was opened, and CardClose only closes when
    ''' it is above 0.
    ''' </summary>
    Private CardHandler = 0
    ''' <summary>
    ''' Number of devices found by FindDevices. 0 means none: CardOpen then retries enumeration,
    ''' CardExists and CardStateTxt report no card, and FTDIDeviceName returns its fixed text.
    ''' </summary>
    Private CardCounts = 0
    ''' <summary>
    ''' Device list filled by FindDevices; only its first entry, CardList(0), is opened or read as a
    ''' name.
    ''' </summary>
    Private CardList = Nothing

#End Region

#Region "Card/Dome state and ECT..."
    ''' <summary>
    ''' Raw word from the last ReadAllDigital call. Each poll sets it to 0 first, so when no card is
    ''' usable every bit-decoded Inp and Out property reads Unchecked.
    ''' </summary>
    Private CardState As UInt64 = 0
    Private CardStateCurrent As UInt64 = 0
    ''' <summary>
    ''' Exposed through CardState_Old; the REL1-4, Shift, ScopeSync and WindSync setters write 1
    ''' into it.
    ''' </summary>
    Private CardStateOld As UInt64 = 0
    Private CardActionCurrent As CardIo.TAction
    Private CardActionOld As CardIo.TAction
    ''' <summary>
    ''' Written by the DomeState getter and by FindHome; DomeStateTxt reads this field and does not
    ''' recompute it.
    ''' </summary>
    Private Dome_State As CardIo.TDomeState = CardIo.TDomeState.DomeStop
    Private Dome_Command As CardIo.TDomeState = CardIo.TDomeState.DomeStop
    Private Dome_Command_Old As CardIo.TDomeState = CardIo.TDomeState.DomeStop
#End Region
#Region "Card Shutter State and ECT..."
    ''' <summary>
    ''' Last value computed by the Shutter_1_State getter or assigned through its setter;
    ''' Shutter_1_StateTxt reads it.
    ''' </summary>
    Private m_Shutter_1_State As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
    Private m_Shutter_1_Command As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
    Private m_Shutter_1_Command_Old As CardIo.TShutterState = CardIo.TShutterState.ShutterStop


    Private m_Shutter_2_State As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
    Private m_Shutter_2_Command As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
    Private m_Shutter_2_Command_Old As CardIo.TShutterState = CardIo.TShutterState.ShutterStop

    Private mOnOfAllState As CheckState = CheckState.Unchecked
    ''' <summary>
    ''' Counts Shutter_2_State reads made while shutter 2 is moving; the Shutter_2_Open and
    ''' Shutter_2_Close setters reset it to 0, and passing 1000 ends the move in the cache.
    ''' </summary>
    Private m_Shutter_Move_Counter_2 = 0
#End Region

#Region "Output Relays State and ECT..."
    ''' <summary>
    ''' Backing values for the REL, Shift, ScopeSync and WindSync properties; their setters store
    ''' here without any card call.
    ''' </summary>
    Private m_REL1_OnOff As System.Windows.Forms.CheckState = CheckState.Unchecked
    Private m_REL2_OnOff As System.Windows.Forms.CheckState = CheckState.Unchecked
    Private m_REL3_OnOff As System.Windows.Forms.CheckState = CheckState.Unchecked
    Private m_REL4_OnOff As CheckState = CheckState.Unchecked
    Private m_Shift As System.Windows.Forms.CheckState = CheckState.Unchecked
    Private Global_TelescopeSync As System.Windows.Forms.CheckState = CheckState.Unchecked
    Private m_WindSync As System.Windows.Forms.CheckState = CheckState.Unchecked
#End Region

#Region "Computer Card Variables and ECT..."
    '***************************ROTATIONS***************
    Private m_CounterAz As Int64 = 0       'I lavori con un Long perchè così posso contare anche tino a 359...  e vedere se sono  nella Tolleranza corretta
    Private m_IsFullSystemCalReq As Boolean = False
    Private m_Shutter_Power_OnlyAtHomePosition As Boolean
    Private mSavePosition As Boolean = True
    ''' <summary>
    ''' Restored from My.Settings in CardInit, overwritten by every CardRotateCounter_Read (so by
    ''' every poll), copied from m_CounterAz by CardRotateCounter_Get and zeroed by
    ''' CardRotateCounter_Reset.
    ''' </summary>
    Private m_CardRotateCounter As Int64 = 0
    Private m_PowerState As CheckState = CheckState.Checked
    ''' <summary>
    ''' Bit mask of shutter auto-close triggers, bits 0..6, built by the Shutter_AutoClose_Events
    ''' setter.
    ''' </summary>
    Private m_AutoClose_Events As Int64
    Private m_PowerFailure = CheckState.Unchecked
    Private s_WeatherProtect As System.Windows.Forms.CheckState = CheckState.Unchecked

#End Region

#Region "Shutter Board Variables and ECT..."
    ''' <summary>
    ''' Shutter counters and their calibration start from My.Settings when the instance is built;
    ''' the MaxValue fields are set here directly and so do not pass through the setters that turn 0
    ''' into 1.
    ''' </summary>
    Private m_shutter_1_counter As Int64 = My.Settings.Def_Shutter_1_Counter
    Private m_shutter_2_counter As Int64 = My.Settings.Def_Shutter_2_Counter
    Private m_shutter_1_Counter_MaxValue As Int64 = My.Settings.Def_Shutter_1_Counter_MaxValue 'Max counter for shutter 1
    Private m_shutter_2_Counter_MaxValue As Int64 = My.Settings.Def_Shutter_2_Counter_MaxValue 'Max counter for shutter 2
    Private m_shutter_1_MaxOpening_Degree As Double = My.Settings.Def_Shutter_1_MaxOpening_Degree    'Max counter for shutter 1
    Private m_shutter_2_MaxOpening_Degree As Double = My.Settings.Def_Shutter_2_MaxOpening_Degree    'Max counter for shutter 1
#End Region

#Region "Shutter Board Variables and ECT..."
    ''' <summary>
    ''' Each name goes to its role index, where SetLabelsName reads it.
    ''' </summary>
    Private Sub GetOutputNamesFromDefSettings()
        ' Roles Shift, ScopeSync, WindSync and WeatherProtect get no name here and keep what the
        ' shared name array already holds.
        OutputName(CardIo.TOutRole.RotateCCW) = My.Settings.Def_Relays_Name_01
        OutputName(CardIo.TOutRole.RotateCW) = My.Settings.Def_Relays_Name_02
        OutputName(CardIo.TOutRole.Shutter_1_Open) = My.Settings.Def_Relays_Name_03
        OutputName(CardIo.TOutRole.Shutter_1_Close) = My.Settings.Def_Relays_Name_04
        OutputName(CardIo.TOutRole.TelescopeOnOff) = My.Settings.Def_Relays_Name_05
        OutputName(CardIo.TOutRole.CCDOnOff) = My.Settings.Def_Relays_Name_06
        OutputName(CardIo.TOutRole.LightOnOff) = My.Settings.Def_Relays_Name_07
        OutputName(CardIo.TOutRole.FanOnOff) = My.Settings.Def_Relays_Name_08
        OutputName(CardIo.TOutRole.Rel1) = My.Settings.Def_Relays_Name_09
        OutputName(CardIo.TOutRole.Rel2) = My.Settings.Def_Relays_Name_10
        OutputName(CardIo.TOutRole.Rel3) = My.Settings.Def_Relays_Name_11
        OutputName(CardIo.TOutRole.Rel4) = My.Settings.Def_Relays_Name_12
        OutputName(CardIo.TOutRole.Shutter_2_Open) = My.Settings.Def_Relays_Name_13
        OutputName(CardIo.TOutRole.Shutter_2_Close) = My.Settings.Def_Relays_Name_14
    End Sub
    ''' <summary>
    ''' Only seven input roles are renamed; ScopeAthome, RainSensor, CloudSensor, ObservatorySafe,
    ''' PowerFailure and FreeInput keep the names already in the shared array.
    ''' </summary>
    Private Sub GetInputNamesFromDefSettings()
        InputName(CardIo.TInpRole.AzCounter) = My.Settings.Def_Sensor_Name_01
        InputName(CardIo.TInpRole.RotateCCW) = My.Settings.Def_Sensor_Name_02
        InputName(CardIo.TInpRole.AtHome) = My.Settings.Def_Sensor_Name_03
        InputName(CardIo.TInpRole.Shutter_1_Open) = My.Settings.Def_Sensor_Name_04
        InputName(CardIo.TInpRole.Shutter_1_Close) = My.Settings.Def_Sensor_Name_05
        InputName(CardIo.TInpRole.Shutter_2_Open) = My.Settings.Def_Sensor_Name_06
        InputName(CardIo.TInpRole.Shutter_2_Close) = My.Settings.Def_Sensor_Name_07

    End Sub
    ''' <summary>
    ''' Each setting gives the card channel for a role; OutRoleToOutput reads this table before
    ''' every set or clear call, so a wrong value here switches a different physical relay.
    ''' </summary>
    Private Sub GetOutRoleFromDefSettings()
        OutRole(CardIo.TOutRole.RotateCCW) = My.Settings.Def_Relays_Role_Number_01_Rotation_CCW
        OutRole(CardIo.TOutRole.RotateCW) = My.Settings.Def_Relays_Role_Number_02_Rotation_CW
        OutRole(CardIo.TOutRole.Shutter_1_Open) = My.Settings.Def_Relays_Role_Number_03_Shutter_1_Open
        OutRole(CardIo.TOutRole.Shutter_1_Close) = My.Settings.Def_Relays_Role_Number_04_Shutter_1_Close
        OutRole(CardIo.TOutRole.TelescopeOnOff) = My.Settings.Def_Relays_Role_Number_05_Scope_On_Off
        OutRole(CardIo.TOutRole.CCDOnOff) = My.Settings.Def_Relays_Role_Number_06_CCD_On_Off
        OutRole(CardIo.TOutRole.LightOnOff) = My.Settings.Def_Relays_Role_Number_07_Light_On_Off
        OutRole(CardIo.TOutRole.FanOnOff) = My.Settings.Def_Relays_Role_Number_08_Fan_On_Off
        OutRole(CardIo.TOutRole.Rel1) = My.Settings.Def_Relays_Role_Number_09_REL1
        OutRole(CardIo.TOutRole.Rel2) = My.Settings.Def_Relays_Role_Number_10_REL2
        OutRole(CardIo.TOutRole.Rel3) = My.Settings.Def_Relays_Role_Number_11_REL3
        OutRole(CardIo.TOutRole.Rel4) = My.Settings.Def_Relays_Role_Number_12_REL4
        OutRole(CardIo.TOutRole.Shutter_2_Open) = My.Settings.Def_Relays_Role_Number_13_Shutter2_Open
        OutRole(CardIo.TOutRole.Shutter_2_Close) = My.Settings.Def_Relays_Role_Number_14_Shutter2_Close

    End Sub
    ''' <summary>
    ''' All thirteen input roles are mapped. GetInput selects on these values, so if the AtHome
    ''' entry held the Shutter_1_Open role, Inp(AtHome) would report Inp4, which decodes bit 14.
    ''' </summary>
    Private Sub GetInputRoleFromDefSettings()
        InpRole(CardIo.TInpRole.AzCounter) = My.Settings.Def_Sensor_Role_Number_01_Az_Counter
        InpRole(CardIo.TInpRole.RotateCCW) = My.Settings.Def_Sensor_Role_Number_02_Rotate_CCW
        InpRole(CardIo.TInpRole.AtHome) = My.Settings.Def_Sensor_Role_Number_03_Home
        InpRole(CardIo.TInpRole.Shutter_1_Open) = My.Settings.Def_Sensor_Role_Number_04_Shutter_1_Open
        InpRole(CardIo.TInpRole.Shutter_1_Close) = My.Settings.Def_Sensor_Role_Number_05_Shutter_1_Close
        InpRole(CardIo.TInpRole.Shutter_2_Open) = My.Settings.Def_Sensor_Role_Number_06_Shutter_2_Open
        InpRole(CardIo.TInpRole.Shutter_2_Close) = My.Settings.Def_Sensor_Role_Number_07_Shutter_2_Close
        InpRole(CardIo.TInpRole.ScopeAthome) = My.Settings.Def_Sensor_Role_Number_08_Scope_At_Home
        InpRole(CardIo.TInpRole.RainSensor) = My.Settings.Def_Sensor_Role_Number_09_Rain_Sensor
        InpRole(CardIo.TInpRole.CloudSensor) = My.Settings.Def_Sensor_Role_Number_10_Cloud_Sensor
        InpRole(CardIo.TInpRole.ObservatorySafe) = My.Settings.Def_Sensor_Role_Number_11_Observatory_Safe
        InpRole(CardIo.TInpRole.PowerFailure) = My.Settings.Def_Sensor_Role_Number_12_Power_Failure
        InpRole(CardIo.TInpRole.FreeInput) = My.Settings.Def_Sensor_Role_Number_13_Free_Input
    End Sub
    ''' <summary>
    ''' Resets the caches for roles 1..13 and 1..18, reloads roles and names, restores the azimuth
    ''' and rotate counters from My.Settings, and then enumerates devices once. CardOpen ignores the
    ''' return value and reads CardCounts after the call.
    ''' </summary>
    Private Function CardInit()
        Dim i As Integer, U As Integer
        i = CardCounts
        For U = 1 To 13
            Me.Inp(U) = CheckState.Unchecked
        Next

        For U = 1 To 18
            Me.Out(U) = CheckState.Unchecked
        Next
        GetInputRoleFromDefSettings() 'This function copy input role from setup to shared variables.
        GetOutRoleFromDefSettings() 'This function copy Output role from setup to shared variables.
        GetOutputNamesFromDefSettings() 'This function copy Output names from setup to shared variables.
        GetInputNamesFromDefSettings() 'This function copy Input names from setup to shared variables.

        ' Counters start from the saved values, so CounterAz and CardRotateCounter_Get report the
        ' stored position before any card read.
        m_CounterAz = My.Settings.Def_Dome_Counter_Az
        m_CardRotateCounter = My.Settings.Def_Dome_Counter_Rotate


        ' An error raised by FindDevices jumps to L1, which exits with CardCounts unchanged at 0;
        ' CardOpen then reports ErrorNum 100.
        On Error GoTo L1
        ' Enumeration happens only while CardCounts is 0; once devices are known, later calls
        ' reset caches and settings but do not search again.
        If CardCounts = 0 Then
            CardCounts = Card.FindDevices(CardList, myDome.CardError.ErrorNum)
            If CardCounts = 0 Then Exit Function
        Else

            Exit Function
        End If

L1:
        On Error GoTo L2
        Exit Function
L2:
        CardInit = CardCounts


    End Function

#End Region

#Region "Class Private state Variables and ECT..."
    ''' <summary>
    ''' Resolves a role to a bit decoder through InpRole. If InpRole(i) matches no case, for example
    ''' an entry left at 0, nothing is assigned and the property returns the CheckState default,
    ''' Unchecked.
    ''' </summary>
    Private ReadOnly Property GetInput(ByVal i As CardIo.TInpRole) As CheckState
        Get
            Select Case InpRole(i)
                Case CardIo.TInpRole.AzCounter
                    GetInput = Inp1
                Case CardIo.TInpRole.RotateCCW
                    GetInput = Inp2
                Case CardIo.TInpRole.AtHome
                    GetInput = Inp3
                Case CardIo.TInpRole.Shutter_1_Open
                    GetInput = Inp4
                Case CardIo.TInpRole.Shutter_1_Close
                    GetInput = Inp5
                Case CardIo.TInpRole.Shutter_2_Open
                    GetInput = Inp6
                Case CardIo.TInpRole.Shutter_2_Close
                    GetInput = Inp7
                Case CardIo.TInpRole.ScopeAthome
                    GetInput = Inp8
                Case CardIo.TInpRole.RainSensor
                    GetInput = Inp9
                Case CardIo.TInpRole.CloudSensor
                    GetInput = Inp10
                Case CardIo.TInpRole.ObservatorySafe
                    GetInput = Inp11
                Case CardIo.TInpRole.PowerFailure
                    GetInput = Inp12
                Case CardIo.TInpRole.FreeInput
                    GetInput = Inp13
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Unlike GetInput, this selects on the role itself, not on OutRole, so each output role is
    ''' always decoded from the same numbered Out property whatever channel the role is wired to;
    ''' unknown roles return Unchecked.
    ''' </summary>
    Private ReadOnly Property GetOutput(ByVal i As CardIo.TOutRole) As CheckState
        Get
            Select Case i
                Case CardIo.TOutRole.RotateCCW
                    GetOutput = Out1
                Case CardIo.TOutRole.RotateCW
                    GetOutput = Out2
                Case CardIo.TOutRole.Shutter_1_Open
                    GetOutput = Out3
                Case CardIo.TOutRole.Shutter_1_Close
                    GetOutput = Out4
                Case CardIo.TOutRole.TelescopeOnOff
                    GetOutput = Out5
                Case CardIo.TOutRole.CCDOnOff
                    GetOutput = Out6
                Case CardIo.TOutRole.LightOnOff
                    GetOutput = Out7
                Case CardIo.TOutRole.FanOnOff
                    GetOutput = Out8
                Case CardIo.TOutRole.Rel1
                    GetOutput = Out9
                Case CardIo.TOutRole.Rel2
                    GetOutput = Out10
                Case CardIo.TOutRole.Rel3
                    GetOutput = Out11
                Case CardIo.TOutRole.Rel4
                    GetOutput = Out12
                Case CardIo.TOutRole.Shutter_2_Open
                    GetOutput = Out13
                Case CardIo.TOutRole.Shutter_2_Close
                    GetOutput = Out14
                Case CardIo.TOutRole.Shift
                    GetOutput = Out15
                Case CardIo.TOutRole.ScopeSync
                    GetOutput = Out16
                Case CardIo.TOutRole.WindSync
                    GetOutput = Out17
                Case CardIo.TOutRole.WeatherProtect
                    GetOutput = Out18
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Turns a logical output role into the card channel number used by CardSetDigitalChannel and
    ''' CardClearDigitalChannel.
    ''' </summary>
    Private Function OutRoleToOutput(ByVal i As CardIo.TOutRole) As CardIo.TOutRole
        OutRoleToOutput = OutRole(i)
    End Function
    ''' <summary>
    ''' Bits are read from the last polled word through getBit; with CardState = 4096 (only bit 12
    ''' set) Inp1 reads Checked and every other decoder reads Unchecked.
    ''' </summary>
    Private ReadOnly Property Inp1() As CheckState
        Get
            Inp1 = getBit(CLng(CardState), 12)
        End Get
    End Property
    Private ReadOnly Property Inp2() As CheckState
        Get

            ' No bit is decoded for this input; it always reads Unchecked, as does Inp12.
            Inp2 = CheckState.Unchecked

        End Get
    End Property
    Private ReadOnly Property Inp3() As CheckState
        Get

            Inp3 = getBit(CLng(CardState), 13)

        End Get
    End Property
    Private ReadOnly Property Inp4() As CheckState
        Get

            Inp4 = getBit(CLng(CardState), 14)

        End Get
    End Property
    Private ReadOnly Property Inp5() As CheckState
        Get

            Inp5 = getBit(CLng(CardState), 15)

        End Get
    End Property
    Private ReadOnly Property Inp6() As CheckState
        Get

            Inp6 = getBit(CLng(CardState), 26)

        End Get
    End Property
    Private ReadOnly Property Inp7() As CheckState
        Get

            Inp7 = getBit(CLng(CardState), 27)

        End Get
    End Property
    Private ReadOnly Property Inp8() As CheckState
        Get

            Inp8 = getBit(CLng(CardState), 17)

        End Get
    End Property
    Private ReadOnly Property Inp9() As CheckState
        Get

            Inp9 = getBit(CLng(CardState), 32)

        End Get
    End Property
    Private ReadOnly Property Inp10() As CheckState
        Get

            Inp10 = getBit(CLng(CardState), 19)

        End Get
    End Property
    Private ReadOnly Property Inp11() As CheckState
        Get

            Inp11 = getBit(CLng(CardState), 18)

        End Get
    End Property
    Private ReadOnly Property Inp12() As CheckState
        Get

            Inp12 = CheckState.Unchecked

        End Get
    End Property
    Private ReadOnly Property Inp13() As CheckState
        Get

            ' Bit 16 is also decoded by Out1, so one card bit feeds both the FreeInput-slot input
            ' and the RotateCCW output; bits 17, 18 and 19 are likewise shared between Inp8,
            ' Inp11, Inp10 and Out3, Out2, Out4.
            Inp13 = getBit(CLng(CardState), 16)

        End Get
    End Property
    Private ReadOnly Property Out1() As CheckState
        Get
            Out1 = getBit(CLng(CardState), 16)

        End Get
    End Property
    Private ReadOnly Property Out2() As CheckState
        Get

            Out2 = getBit(CLng(CardState), 18)

        End Get
    End Property
    Private ReadOnly Property Out3() As CheckState
        Get

            Out3 = getBit(CLng(CardState), 17)

        End Get
    End Property
    Private ReadOnly Property Out4() As CheckState
        Get

            Out4 = getBit(CLng(CardState), 19)

        End Get
    End Property
    Private ReadOnly Property Out5() As CheckState
        Get

            Out5 = getBit(CLng(CardState), 20)

        End Get
    End Property
    Private ReadOnly Property Out6() As CheckState
        Get

            Out6 = getBit(CLng(CardState), 21)

        End Get
    End Property
    Private ReadOnly Property Out7() As CheckState
        Get

            Out7 = getBit(CLng(CardState), 22)

        End Get
    End Property
    Private ReadOnly Property Out8() As CheckState
        Get

            Out8 = getBit(CLng(CardState), 23)

        End Get
    End Property
    Private ReadOnly Property Out9() As CheckState
        Get

            ' Out9 through Out14 decode no bit and always read Unchecked, so a poll with a card
            ' present writes Unchecked into the Rel1-4 and shutter 2 output caches.
            Out9 = CheckState.Unchecked

        End Get
    End Property
    Private ReadOnly Property Out10() As CheckState
        Get

            Out10 = CheckState.Unchecked

        End Get
    End Property
    Private ReadOnly Property Out11() As CheckState
        Get

            Out11 = CheckState.Unchecked

        End Get
    End Property
    Private ReadOnly Property Out12() As CheckState
        Get

            Out12 = CheckState.Unchecked

        End Get
    End Property
    Private ReadOnly Property Out13() As CheckState
        Get

            Out13 = CheckState.Unchecked 'Shutter_2_Open

        End Get
    End Property
    Private ReadOnly Property Out14() As CheckState
        Get

            Out14 = CheckState.Unchecked 'Shutter_2_Close

        End Get
    End Property
    Private ReadOnly Property Out15() As CheckState
        Get

            ' Out15..Out18 decode bits 28..31, the Shift, ScopeSync, WindSync and WeatherProtect
            ' roles in GetOutput.
            Out15 = getBit(CLng(CardState), 28)

        End Get
    End Property
    Private ReadOnly Property Out16() As CheckState
        Get
            Out16 = getBit(CLng(CardState), 29)

        End Get
    End Property
    Private ReadOnly Property Out17() As CheckState
        Get
            Out17 = getBit(CLng(CardState), 30)

        End Get
    End Property
    Private ReadOnly Property Out18() As CheckState
        Get
            Out18 = getBit(CLng(CardState), 31)

        End Get
    End Property
#End Region

#Region "CArd Public variables and ECT..."
    ''' <summary>
    ''' Builds the name from the first eight elements of CardList(0), each turned into a character
    ''' with Chr; this needs CardInit to have found at least one device.
    ''' </summary>
    Public ReadOnly Property FTDIDeviceName() As String
        Get
            Dim i As Integer
            Dim s As String = ""
            If CardCounts > 0 Then 'Siamo sicuri che la prima YInternal Board è la 0
                For i = 0 To 7
                    s = s & Chr(CardList(0)(i))
                Next

                Return s
            Else
                Return "No FTDI Found"
            End If

        End Get

    End Property


    ''' <summary>
    ''' The role value is the array index, so it must lie in 0..13 here and in 0..18 for Out,
    ''' InputName and the role tables sized the same way; other values raise
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Property Inp(ByVal i As CardIo.TInpRole) As CheckState
        Get
            Return mInp(i)
        End Get
        Set(ByVal Value As CheckState)
            mInp(i) = Value
        End Set
    End Property

    Public Property Out(ByVal i As CardIo.TOutRole) As CheckState
        Get
            Return mOut(i)
        End Get
        Set(ByVal value As CheckState)
            mOut(i) = value
        End Set
    End Property

    Public Property InputName(ByVal i As CardIo.TInpRole) As String
        Get
            Return mInputName(i)
        End Get
        Set(ByVal value As String)
            mInputName(i) = value
        End Set
    End Property

    Public Property OutputName(ByVal i As CardIo.TOutRole) As String
        Get
            Return mOutputName(i)
        End Get
        Set(ByVal value As String)
            mOutputName(i) = value
        End Set
    End Property

    Public Property InpRole(ByVal i As CardIo.TInpRole) As CardIo.TInpRole
        Get
            Return mInpRole(i)
        End Get
        Set(ByVal value As CardIo.TInpRole)
            mInpRole(i) = value
        End Set
    End Property

    Public Property OutRole(ByVal i As CardIo.TOutRole) As CardIo.TOutRole
        Get
            Return mOutRole(i)
        End Get
        Set(ByVal value As CardIo.TOutRole)
            mOutRole(i) = value
        End Set
    End Property
    Public ReadOnly Property CardName()
        Get
            Return "MiveViaUSBCard v1.0"
        End Get
    End Property

    ''' <summary>
    ''' Runs the same four loads as CardInit without resetting caches or touching the card, so
    ''' changed settings take effect without reopening.
    ''' </summary>
    Public Sub SetInpOutRolesAndNamesFromDefSettings()
        GetInputRoleFromDefSettings() 'This function copy input role from setup to shared variables.
        GetOutRoleFromDefSettings() 'This function copy Output role from setup to shared variables.
        GetOutputNamesFromDefSettings() 'This function copy Output names from setup to shared variables.
        GetInputNamesFromDefSettings() 'This function copy Input names from setup to shared variables.
    End Sub
    ''' <summary>
    ''' Kept only in My.Settings. The getter converts to UInt32 and the setter back with CInt, so
    ''' assigned values must not exceed Int32.MaxValue or the conversion throws OverflowException.
    ''' </summary>
    Public Property DomeAzCounterFor360() As UInt32
        Get
            Return CType(My.Settings.Def_DomeAzCounterFor360, UInt32)
        End Get
        Set(ByVal value As UInt32)
            My.Settings.Def_DomeAzCounterFor360 = CInt(value)
        End Set
    End Property
    ''' <summary>
    ''' Clears ErrorNum, enumerates if needed, and opens only the first listed device. Counter
    ''' limits, debounce time and the per-360 count are applied only when OpenDevices leaves
    ''' ErrorNum at 0. Returns CardCounts, not the handle.
    ''' </summary>
    Public Function CardOpen()
        myDome.CardError.ErrorNum = 0
        If CardCounts = 0 Then CardInit()

        If CardCounts > 0 Then
            CardHandler = Card.OpenDevices(CardList(0), myDome.CardError.ErrorNum)
            If myDome.CardError.ErrorNum = 0 Then
                ' Each of these calls rewrites ErrorNum, so after CardOpen it holds the result of
                ' the last card call, the debounce setting; CShort requires the max and min
                ' settings to lie in -32768..32767.
                Card.SetCounterMax(CardHandler, CShort(My.Settings.Def_DomeAzCounter_Max), myDome.CardError.ErrorNum)
                Card.SetCounterMin(CardHandler, CShort(My.Settings.Def_DomeAzCounter_Min), myDome.CardError.ErrorNum)
                CardSetDebounceTime_Counter(My.Settings.Def_DebounceTime_Counter)
                ' Writes the setting back to itself through the property, which requires it to be
                ' non-negative for the UInt32 conversion.
                DomeAzCounterFor360 = CInt(My.Settings.Def_DomeAzCounterFor360)
            End If
        Else
            CardHandler = 0
        End If
        If CardCounts = 0 Then
            ' 100 overrides whatever FindDevices left, and CardCriticalErrors treats it as
            ' critical.
            myDome.CardError.ErrorNum = 100
        End If
        Return CardCounts
    End Function
    Public Sub CardClose()
        ' CardHandler and CardCounts keep their values after closing, so a later CardOpen reuses
        ' the device list already found.
        If CardHandler > 0 Then Card.CloseDevice(CardHandler, myDome.CardError.ErrorNum)
    End Sub
    Public ReadOnly Property CardStateTxt() As String
        Get
            ' Depends only on how many devices were found, not on ErrorNum, so it can say
            ' connected while CardExists is False.
            Select Case CardCounts
                Case Is = 0
                    Return "MiveViaUSB Card not found"
                Case Else
                    Return "MiveViaUSB connected"
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Returns True only for ErrorNum 1, 2, 3 or 100; any other code, including 0, gives False.
    ''' </summary>
    Public Function CardCriticalErrors() As Boolean
        Dim x As Boolean = False
        Select Case True
            Case myDome.CardError.ErrorNum = 1 Or myDome.CardError.ErrorNum = 2 Or myDome.CardError.ErrorNum = 3 Or myDome.CardError.ErrorNum = 100
                x = True
            Case Else
                x = False
        End Select
        Return x
    End Function
    ''' <summary>
    ''' True only when a device was found and ErrorNum is not above 0. Card calls rewrite ErrorNum,
    ''' including the counter read each poll makes, so this can change from one poll to the next.
    ''' </summary>
    Public ReadOnly Property CardExists() As Boolean
        Get
            If Me.CardCounts > 0 Then
                CardExists = True
                If myDome.CardError.ErrorNum > 0 Then
                    CardExists = False
                End If
            Else
                CardExists = False
            End If
            Return CardExists
        End Get
    End Property

    ''' <summary>
    ''' Byte index widened to the role type; the same 0..13 and 0..18 bounds apply as in InputName
    ''' and OutputName.
    ''' </summary>
    Public Property GetInputName(ByVal i As Byte) As String
        Get
            Return InputName(i)
        End Get
        Set(ByVal Value As String)
            InputName(i) = Value
        End Set
    End Property
    Public Property GetOutputName(ByVal i As Byte) As String
        Get
            Return OutputName(i)
        End Get
        Set(ByVal Value As String)
            OutputName(i) = Value
        End Set
    End Property
    ''' <summary>
    ''' Splits the value into 64 bits in machine byte order; on a little-endian machine bit n is
    ''' (value &gt;&gt; n) And 1, so getBit(4096, 12) is Checked. For BitNumber above 64 nothing is
    ''' assigned and the result is the default, Unchecked.
    ''' </summary>
    Public Shared Function getBit(ByVal value As Int64, ByVal BitNumber As Integer) As CheckState
        'Create your bit array
        Dim bits As New BitArray(BitConverter.GetBytes(value))

        'Check that there are enough bits to check
        If Not bits.Length < BitNumber Then
            'Return the bit state
            If bits.Item(BitNumber) = True Then
                getBit = CheckState.Checked
            Else
                getBit = CheckState.Unchecked
            End If
        End If
    End Function

    Public Property CardState_Old() As UInt64
        Get
            CardState_Old = CardStateOld
        End Get
        Set(ByVal value As UInt64)
            CardStateOld = value
        End Set
    End Property
    ''' <summary>
    ''' The poll. It zeroes the word, reads it only when CardExists, then rebuilds Out for roles
    ''' 1..18 and Inp for roles 1..13 from the new word. When no card is usable the caches keep
    ''' their previous values while CardState stays 0.
    ''' </summary>
    Public ReadOnly Property CardState_Current() As UInt64
        Get
            Dim i As Integer

            CardState = 0
            If CardExists Then
                CardState = Card.ReadAllDigital(CardHandler, myDome.CardError.ErrorNum)
                For i = 1 To 18
                    ' Writing the caches here undoes any cache-only changes, such as those made by
                    ' the shutter 2 setters, with the values decoded from the word.
                    Out(i) = GetOutput(i)
                Next i
                For i = 1 To 13
                    Inp(i) = GetInput(i)

                Next
            End If
            ' The counter read below runs even without a card, refreshing m_CardRotateCounter and
            ' rewriting ErrorNum on every poll.
            CardStateCurrent = CardState
            Dim DomeCounter As Int64
            DomeCounter = CardRotateCounter_Read
            Return CardState
        End Get
    End Property
    ''' <summary>
    ''' Stored only; DomeState reads it to report DomeRotateTo.
    ''' </summary>
    Public Property DomeCommand() As CardIo.TDomeState
        Get
            Return Dome_Command
        End Get
        Set(ByVal Value As CardIo.TDomeState)
            Dome_Command = Value
        End Set
    End Property
    Public Property DomeCommandOld() As CardIo.TDomeState
        Get
            Return Dome_Command_Old
        End Get
        Set(ByVal Value As CardIo.TDomeState)
            Dome_Command_Old = Value
        End Set
    End Property
    ''' <summary>
    ''' Later checks override earlier ones: Unknown, then RotateTo if commanded, then the CCW, CW
    ''' and Stop relay patterns, and finally StandBy when ErrorNum is 112. RotateTo survives only
    ''' when RotateCW reads on and RotateCCW off, a pattern none of the three direction getters
    ''' claims.
    ''' </summary>
    Public ReadOnly Property DomeState() As CardIo.TDomeState

        Get
            Dome_State = CardIo.TDomeState.DomeUnknown
            If DomeCommand = CardIo.TDomeState.DomeRotateTo Then Dome_State = CardIo.TDomeState.DomeRotateTo
            If DomeRotateCCW = CheckState.Checked Then Dome_State = CardIo.TDomeState.DomeRotateCCW
            If DomeRotateCW = CheckState.Checked Then Dome_State = CardIo.TDomeState.DomeRotateCW
            If DomeStop = CheckState.Checked Then Dome_State = CardIo.TDomeState.DomeStop
            If myDome.CardError.ErrorNum = 112 Then Dome_State = CardIo.TDomeState.DomeOnStanBy


            Return Dome_State
        End Get
    End Property
    ''' <summary>
    ''' Reads the field last written by DomeState or FindHome; call DomeState first for a current
    ''' value. A state not listed returns an empty string.
    ''' </summary>
    Public ReadOnly Property DomeStateTxt() As String
        Get
            DomeStateTxt = ""
            Select Case Dome_State
                Case CardIo.TDomeState.DomeStop
                    Return "Stop"
                Case CardIo.TDomeState.DomeRotateCW
                    Return "Rotate CW"
                Case CardIo.TDomeState.DomeRotateCCW
                    Return "Rotate CCW"
                Case CardIo.TDomeState.DomeRotateTo
                    Return "Rotate To"
                Case CardIo.TDomeState.DomeOnStanBy
                    Return "StandBy"
                Case CardIo.TDomeState.DomeFindHome
                    Return "FindHome"
                Case CardIo.TDomeState.DomeUnknown
                    Return "Card Error"
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Sets the reported state only, with no card call; the next DomeState read replaces it.
    ''' </summary>
    Public Sub FindHome()
        Dome_State = CardIo.TDomeState.DomeFindHome
    End Sub

    ''' <summary>
    ''' Reads Checked only when both rotation relays were on at the last poll. The setter switches
    ''' only the RotateCW role channel, so the RotateCCW channel must already be on for this to read
    ''' Checked.
    ''' </summary>
    Public Property DomeRotateCCW() As CheckState
        Get
            DomeRotateCCW = CheckState.Unchecked
            If Out(CardIo.TOutRole.RotateCCW) = CheckState.Checked And Out(CardIo.TOutRole.RotateCW) = CheckState.Checked Then DomeRotateCCW = CheckState.Checked
        End Get
        Set(ByVal value As CheckState)
            ' An Indeterminate value drives nothing, since setStateOutDigitalChannel handles only
            ' Checked and Unchecked.
            setStateOutDigitalChannel(CardIo.TOutRole.RotateCW, value)
        End Set
    End Property
    Public Property DomeRotateCW() As CheckState
        Get
            DomeRotateCW = CheckState.Unchecked
            ' Reads Checked when the RotateCCW role relay is on and RotateCW off, which is what
            ' the setter below produces by switching the RotateCCW role channel.
            If Out(CardIo.TOutRole.RotateCW) = CheckState.Unchecked And Out(CardIo.TOutRole.RotateCCW) = CheckState.Checked Then DomeRotateCW = CheckState.Checked

        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.RotateCCW, value)
        End Set
    End Property
    Public Property DomeStop() As CheckState
        Get
            DomeStop = CheckState.Unchecked
            If Out(CardIo.TOutRole.RotateCCW) = CheckState.Unchecked And Out(CardIo.TOutRole.RotateCW) = CheckState.Unchecked Then DomeStop = CheckState.Checked


        End Get
        Set(ByVal value As CheckState)
            ' Both tests read the Out cache, so which relay is cleared depends on the last
            ' CardState_Current poll. Each direction runs on the other role's channel (see the
            ' setters above), and that channel is cleared; CCW has both on, so both are cleared.
            If CInt(Me.DomeRotateCW) <> 0 Then CardClearDigitalChannel(CardIo.TOutRole.RotateCCW)
            If CInt(Me.DomeRotateCCW) <> 0 Then CardClearDigitalChannel(CardIo.TOutRole.RotateCW) : CardClearDigitalChannel(CardIo.TOutRole.RotateCCW)
        End Set
    End Property
    ''' <summary>
    ''' Clamps the requested count to 0..65535 and sends it as text: -5 becomes "0", 70000 becomes
    ''' "65535", 120 stays "120". Only the CW and CCW directions reach the card; any other value
    ''' does nothing. Relay caches are not touched.
    ''' </summary>
    Public Sub DomeRotate(ByVal direction As CardIo.TDomeState, ByVal DeltaAzCounter As Int64)
        If DeltaAzCounter > UInt16.MaxValue Then DeltaAzCounter = UInt16.MaxValue
        If DeltaAzCounter < 0 Then DeltaAzCounter = 0
        DeltaAzCounter = Convert.ToUInt16(DeltaAzCounter)

        Select Case direction
            Case CardIo.TDomeState.DomeRotateCW
                Card.CWRotation(CardHandler, CStr(DeltaAzCounter), myDome.CardError.ErrorNum)
            Case CardIo.TDomeState.DomeRotateCCW
                Card.CCWRotation(CardHandler, CStr(DeltaAzCounter), myDome.CardError.ErrorNum)
        End Select

    End Sub
    ''' <summary>
    ''' The shutter command fields are stored only; no shown method acts on them.
    ''' </summary>
    Public Property Shutter_1_Command() As CardIo.TShutterState
        Get
            Return m_Shutter_1_Command
        End Get
        Set(ByVal Value As CardIo.TShutterState)
            m_Shutter_1_Command = Value
        End Set
    End Property
    Public Property Shutter_1_CommandOld() As CardIo.TShutterState
        Get
            Return m_Shutter_1_Command_Old
        End Get
        Set(ByVal Value As CardIo.TShutterState)
            m_Shutter_1_Command_Old = Value
        End Set
    End Property
    ''' <summary>
    ''' Checks run in order and later ones win: Unknown, Stop when both relays are off, then the
    ''' open and close sensors, then Closing and Opening. With both relays off and the open sensor
    ''' on, the result is IsOpen. The setter stores a value without moving anything.
    ''' </summary>
    Public Property Shutter_1_State() As CardIo.TShutterState
        Get


            Shutter_1_State = CardIo.TShutterState.ShutterUnknown
            If Shutter_1_Stop Then Shutter_1_State = CardIo.TShutterState.ShutterStop

            If Not Inp(CardIo.TInpRole.Shutter_1_Open) = CheckState.Unchecked Then Shutter_1_State = CardIo.TShutterState.ShutterIsOpen
            If Not Inp(CardIo.TInpRole.Shutter_1_Close) = CheckState.Unchecked Then Shutter_1_State = CardIo.TShutterState.ShutterIsClose
            If Not Shutter_1_Close = CheckState.Unchecked Then Shutter_1_State = CardIo.TShutterState.ShutterIsClosing
            If Not Shutter_1_Open = CheckState.Unchecked Then Shutter_1_State = CardIo.TShutterState.ShutterIsOpening
            m_Shutter_1_State = Shutter_1_State
            Return Shutter_1_State
        End Get
        Set(ByVal Value As CardIo.TShutterState)
            m_Shutter_1_State = Value
        End Set
    End Property
    ''' <summary>
    ''' Reads the field last written by Shutter_1_State, so it shows the state from the most recent
    ''' computation, not a new one.
    ''' </summary>
    Public ReadOnly Property Shutter_1_StateTxt() As String
        Get
            Shutter_1_StateTxt = "Shutter Error"
            Select Case m_Shutter_1_State
                Case CardIo.TShutterState.ShutterIsOpen
                    Return "Open"
                Case CardIo.TShutterState.ShutterIsClose
                    Return "Close"
                Case CardIo.TShutterState.ShutterStop
                    Return "Stopped"
                Case CardIo.TShutterState.ShutterIsClosing
                    Return "Closing Now"
                Case CardIo.TShutterState.ShutterIsOpening
                    Return "Opening Now"
                Case CardIo.TShutterState.ShutterUnknown
                    Return "Shutter Error"
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Opening means both shutter 1 relays on. The setter ignores the assigned value and only
    ''' switches the Shutter_1_Close role channel on, so the Open role channel must already be on
    ''' for the getter to read Checked.
    ''' </summary>
    Public Property Shutter_1_Open() As CheckState
        Get
            Shutter_1_Open = CheckState.Unchecked
            If Out(CardIo.TOutRole.Shutter_1_Open) = CheckState.Checked And Out(CardIo.TOutRole.Shutter_1_Close) = CheckState.Checked Then Shutter_1_Open = CheckState.Checked

        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.Shutter_1_Close, CheckState.Checked) 'Si Sic Si deve sempre Resettare 
        End Set
    End Property
    ''' <summary>
    ''' Closing means the Open role relay on and the Close role relay off. The setter only switches
    ''' the Open role channel on and never clears Close, so from the opening pattern the getter
    ''' keeps reporting Opening until a stop clears both.
    ''' </summary>
    Public Property Shutter_1_Close() As CheckState
        Get
            Shutter_1_Close = CheckState.Unchecked
            If Out(CardIo.TOutRole.Shutter_1_Open) = CheckState.Checked And Out(CardIo.TOutRole.Shutter_1_Close) = CheckState.Unchecked Then Shutter_1_Close = CheckState.Checked
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.Shutter_1_Open, CheckState.Checked) 'Si Sic Si deve sempre Resettare 
        End Set
    End Property
    Public Property Shutter_1_Stop() As CheckState
        Get
            Shutter_1_Stop = CheckState.Unchecked
            If Out(CardIo.TOutRole.Shutter_1_Open) = CheckState.Unchecked And Out(CardIo.TOutRole.Shutter_1_Close) = CheckState.Unchecked Then Shutter_1_Stop = CheckState.Checked
        End Get
        Set(ByVal value As CheckState)


            ' TriState.False has the value 0, which equals CheckState.Unchecked, so both calls
            ' clear their channels.
            setStateOutDigitalChannel(CardIo.TOutRole.Shutter_1_Open, TriState.False) 'Si Sic Si deve sempre Resettare 
            setStateOutDigitalChannel(CardIo.TOutRole.Shutter_1_Close, TriState.False) 'Si Sic Si deve sempre Resettare 
        End Set
    End Property

    Public Property Shutter_2_Command() As CardIo.TShutterState
        Get
            Return m_Shutter_2_Command
        End Get
        Set(ByVal Value As CardIo.TShutterState)
            m_Shutter_2_Command = Value
        End Set
    End Property
    Public Property Shutter_2_CommandOld() As CardIo.TShutterState
        Get
            Return m_Shutter_2_Command_Old
        End Get
        Set(ByVal Value As CardIo.TShutterState)
            m_Shutter_2_Command_Old = Value
        End Set
    End Property
    ''' <summary>
    ''' Same precedence as shutter 1, but Opening and Closing here need the other relay off. While
    ''' moving, each read bumps the move counter and clears both shutter 2 sensor caches; the 1001st
    ''' read after a setter copies the direction into the matching sensor cache and stops, and the
    ''' next read reports IsOpen or IsClose.
    ''' </summary>
    Public Property Shutter_2_State() As CardIo.TShutterState
        Get


            Shutter_2_State = CardIo.TShutterState.ShutterUnknown

            If Shutter_2_Stop Then Shutter_2_State = CardIo.TShutterState.ShutterStop
            If Not Inp(CardIo.TInpRole.Shutter_2_Open) = CheckState.Unchecked Then Shutter_2_State = CardIo.TShutterState.ShutterIsOpen
            If Not Inp(CardIo.TInpRole.Shutter_2_Close) = CheckState.Unchecked Then Shutter_2_State = CardIo.TShutterState.ShutterIsClose
            If Not Shutter_2_Close = CheckState.Unchecked Then Shutter_2_State = CardIo.TShutterState.ShutterIsClosing
            If Not Shutter_2_Open = CheckState.Unchecked Then Shutter_2_State = CardIo.TShutterState.ShutterIsOpening

            'Texas board has no digital shutter closed feedback.
            'We have to set that the shutter is closed by counting or by timing.....

            If (Shutter_2_Open = CheckState.Checked Or Shutter_2_Close = CheckState.Checked) Then
                m_Shutter_Move_Counter_2 = m_Shutter_Move_Counter_2 + 1
                ' Clearing the sensor caches comes after the state above was chosen, so it affects
                ' only later reads.
                Inp(CardIo.TInpRole.Shutter_2_Open) = CheckState.Unchecked
                Inp(CardIo.TInpRole.Shutter_2_Close) = CheckState.Unchecked
                If m_Shutter_Move_Counter_2 > 1000 Then
                    If Shutter_2_Close = CheckState.Checked Then Inp(CardIo.TInpRole.Shutter_2_Close) = CheckState.Checked
                    If Shutter_2_Open = CheckState.Checked Then Inp(CardIo.TInpRole.Shutter_2_Open) = CheckState.Checked
                    ' Shutter_2_Stop writes only the Out cache; the value returned for this read
                    ' is still the moving state.
                    Shutter_2_Stop = CheckState.Checked
                End If
            End If

            m_Shutter_2_State = Shutter_2_State
            Return Shutter_2_State
        End Get
        Set(ByVal Value As CardIo.TShutterState)
            m_Shutter_2_State = Value
        End Set
    End Property
    ''' <summary>
    ''' Builds text from the field last written by Shutter_2_State; unknown values keep the default
    ''' "Shutter Error".
    ''' </summary>
    Public ReadOnly Property Shutter_2_StateTxt() As String
        Get
            Shutter_2_StateTxt = "Shutter Error"
            Select Case m_Shutter_2_State
                Case CardIo.TShutterState.ShutterIsOpen
                    Shutter_2_StateTxt = "Open"
                Case CardIo.TShutterState.ShutterIsClose
                    Shutter_2_StateTxt = "Close"
                Case CardIo.TShutterState.ShutterStop
                    Shutter_2_StateTxt = "Stopped"
                Case CardIo.TShutterState.ShutterIsClosing
                    Shutter_2_StateTxt = "Closing Now"
                Case CardIo.TShutterState.ShutterIsOpening
                    Shutter_2_StateTxt = "Opening Now"
                Case CardIo.TShutterState.ShutterUnknown
                    Shutter_2_StateTxt = "Shutter Error"
            End Select

            Return Shutter_2_StateTxt

        End Get
    End Property
    ''' <summary>
    ''' Both setters for shutter 2 work on the caches only, with no card call: they set one relay
    ''' role, clear the other, restart the move counter and mirror the value into the matching
    ''' sensor cache. A poll with a card present overwrites all of these.
    ''' </summary>
    Public Property Shutter_2_Open() As CheckState
        Get
            Shutter_2_Open = CheckState.Unchecked
            If Out(CardIo.TOutRole.Shutter_2_Open) = CheckState.Checked And Out(CardIo.TOutRole.Shutter_2_Close) = CheckState.Unchecked Then Shutter_2_Open = CheckState.Checked
        End Get
        Set(ByVal value As CheckState)

            Out(CardIo.TOutRole.Shutter_2_Open) = value : Out(CardIo.TOutRole.Shutter_2_Close) = CheckState.Unchecked

            m_Shutter_Move_Counter_2 = 0
            Inp(CardIo.TInpRole.Shutter_2_Open) = value
        End Set
    End Property
    Public Property Shutter_2_Close() As CheckState

        Get
            Shutter_2_Close = CheckState.Unchecked
            If Out(CardIo.TOutRole.Shutter_2_Close) = CheckState.Checked And Out(CardIo.TOutRole.Shutter_2_Open) = CheckState.Unchecked Then Shutter_2_Close = CheckState.Checked

        End Get
        Set(ByVal value As CheckState)


            Out(CardIo.TOutRole.Shutter_2_Close) = value : Out(CardIo.TOutRole.Shutter_2_Open) = CheckState.Unchecked

            m_Shutter_Move_Counter_2 = 0
            Inp(CardIo.TInpRole.Shutter_2_Close) = value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Clears both shutter 2 output caches without a card call.
    ''' </summary>
    Public Property Shutter_2_Stop() As CheckState
        Get
            Shutter_2_Stop = CheckState.Unchecked
            If Out(CardIo.TOutRole.Shutter_2_Open) = CheckState.Unchecked And Out(CardIo.TOutRole.Shutter_2_Close) = CheckState.Unchecked Then Shutter_2_Stop = CheckState.Checked
        End Get
        Set(ByVal value As CheckState)
            Out(CardIo.TOutRole.Shutter_2_Close) = CheckState.Unchecked : Out(CardIo.TOutRole.Shutter_2_Open) = CheckState.Unchecked
        End Set


    End Property
#Region "Output Relays..."
    ''' <summary>
    ''' The getter reads the last polled cache, so a value set here shows only after the next
    ''' CardState_Current; the setter sends the change through the role-to-channel map.
    ''' </summary>
    Public Property TelescopeOnOff() As CheckState
        Get
            TelescopeOnOff = CheckState.Unchecked
            If Out(CardIo.TOutRole.TelescopeOnOff) = CheckState.Checked Then TelescopeOnOff = CheckState.Checked

        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.TelescopeOnOff, value)

        End Set
    End Property
    Public Property CCDOnOff() As CheckState
        Get
            CCDOnOff = CheckState.Unchecked
            If Out(CardIo.TOutRole.CCDOnOff) = CheckState.Checked Then CCDOnOff = CheckState.Checked

        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.CCDOnOff, value)

        End Set
    End Property
    Public Property LightOnOff() As CheckState
        Get
            LightOnOff = CheckState.Unchecked
            If Out(CardIo.TOutRole.LightOnOff) = CheckState.Checked Then LightOnOff = CheckState.Checked

        End Get
        Set(ByVal value As CheckState)

            setStateOutDigitalChannel(CardIo.TOutRole.LightOnOff, value)

        End Set
    End Property
    Public Property FanOnOff() As CheckState
        Get
            FanOnOff = CheckState.Unchecked
            If Out(CardIo.TOutRole.FanOnOff) = CheckState.Checked Then FanOnOff = CheckState.Checked

        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.FanOnOff, value)

        End Set
    End Property
    ''' <summary>
    ''' Stores the value only; no relay is switched here.
    ''' </summary>
    Public Property REL1_OnOff() As CheckState
        Get
            REL1_OnOff = m_REL1_OnOff
        End Get
        Set(ByVal Value As CheckState)
            m_REL1_OnOff = Value
            CardStateOld = 1
        End Set
    End Property
    Public Property REL2_OnOff() As CheckState
        Get
            REL2_OnOff = m_REL2_OnOff
        End Get
        Set(ByVal Value As CheckState)
            m_REL2_OnOff = Value
            CardStateOld = 1
        End Set
    End Property
    Public Property REL3_OnOff() As CheckState
        Get
            REL3_OnOff = m_REL3_OnOff
        End Get
        Set(ByVal Value As CheckState)
            m_REL3_OnOff = Value
            CardStateOld = 1
        End Set
    End Property
    Public Property REL4_OnOff() As CheckState
        Get
            REL4_OnOff = m_REL4_OnOff
        End Get
        Set(ByVal Value As CheckState)
            m_REL4_OnOff = Value
            CardStateOld = 1
        End Set
    End Property
    Public Property Shift() As CheckState
        Get
            Shift = m_Shift
        End Get
        Set(ByVal Value As CheckState)
            m_Shift = Value
            CardStateOld = 1
        End Set
    End Property
    Public Property ScopeSync() As CheckState
        Get
            ScopeSync = Global_TelescopeSync
        End Get
        Set(ByVal Value As CheckState)
            Global_TelescopeSync = Value
            CardStateOld = 1
        End Set
    End Property
    Public Property WindSync() As CheckState
        Get
            WindSync = m_WindSync
        End Get
        Set(ByVal Value As CheckState)

            m_WindSync = Value
            CardStateOld = 1
        End Set
    End Property

    ''' <summary>
    ''' Sends the value straight to the card; it needs an opened handle, which is why CardOpen calls
    ''' it only after OpenDevices succeeds.
    ''' </summary>
    Public Sub CardSetDebounceTime_Counter(ByVal DebounceTime As Integer)
        Card.SetCounterDebounceTime(CardHandler, DebounceTime, myDome.CardError.ErrorNum)
    End Sub
    Public Sub CardSetDebounceTime_Sensors(ByVal DebounceTime As Integer)
    End Sub
    ''' <summary>
    ''' Clears every card output at once; the Out cache still shows the old states until the next
    ''' poll.
    ''' </summary>
    Public Sub CardClearAllDigital()
        Card.ClearAllDigital(CardHandler, myDome.CardError.ErrorNum)
    End Sub
    Public Sub CardSetDigitalChannel(ByVal Channel As CardIo.TOutRole)
        ' Roles missing from the OutRole table map to channel 0; CByte requires the channel number
        ' to lie in 0..255.
        Card.SetDigitalChannel(CardHandler, CByte(OutRoleToOutput(Channel)), myDome.CardError.ErrorNum)
    End Sub

    Public Sub CardClearDigitalChannel(ByVal Channel As CardIo.TOutRole)
        Card.ClearDigitalChannel(CardHandler, CByte(OutRoleToOutput(Channel)), myDome.CardError.ErrorNum)
    End Sub
    ''' <summary>
    ''' Roles whose enum value is above 8 are ignored, and an Indeterminate state drives nothing.
    ''' </summary>
    Public Sub setStateOutDigitalChannel(ByVal Channel As CardIo.TOutRole, ByVal state As CheckState)
        If Channel > 8 Then Exit Sub
        Select Case state
            Case CheckState.Checked : CardSetDigitalChannel(Channel)
            Case CheckState.Unchecked : CardClearDigitalChannel(Channel)
        End Select
    End Sub
#End Region

#Region "Shutter Angle and ECT..."
    ''' <summary>
    ''' CounterNr is not passed on; the library call resets the card's one counter.
    ''' </summary>
    Public Sub CardResetCounter(ByVal CounterNr As Integer)
        Card.ResetCounter(CardHandler, myDome.CardError.ErrorNum)
    End Sub

    ''' <summary>
    ''' Holds the raw value from the last CardReadCounter call, or the saved setting after CardInit.
    ''' </summary>
    Public ReadOnly Property CounterAz() As Int64
        Get
            Return m_CounterAz
        End Get
    End Property
    ''' <summary>
    ''' Stores the raw reading, sign included, in m_CounterAz and returns it wrapped into positive
    ''' counts. With 1000 counts per 360, a raw -30 returns 970 while CounterAz stays -30. CounterNr
    ''' and direction do not affect the result.
    ''' </summary>
    Public Function CardReadCounter(ByVal CounterNr As Integer, ByVal direction As CardIo.TDomeState) As Integer
        'Questa funzione viene chiamata solo nella fine di una rotazione a prescidere dalla durata della rotazione stessa.
        'in caso di rotazioni infinite o con autostop la funzione non viene chiamata nemmeno alla fine della rotazione
        'la LIB gestisce fino a 20 counters.. ma a noi serve solo uno per cui passimao il numero counter andndo a vedere quanto 
        'quanto corrisponde.  le 2 costanti di ritorno.. ed alutre cose.. diventano quindi uno ad uno. 

        Dim i As Int64

        i = Card.ReadCounter(CardHandler, myDome.CardError.ErrorNum)
        m_CounterAz = i
        If i < 0 Then i = My.Settings.Def_DomeAzCounterFor360 + i
        Return i


    End Function

    Public Property OnOffAllState() As CheckState
        Get
            Return mOnOfAllState
        End Get
        Set(ByVal value As CheckState)
            mOnOfAllState = value
        End Set
    End Property
#End Region

#Region "Versions Firmware and ECT..."
    Public ReadOnly Property CardVersionFirmware() As String
        Get
            ' Needs an opened handle; unlike the DLL version below, this call reports into
            ' ErrorNum.
            Return Card.ReadVersionFirmware(CardHandler, myDome.CardError.ErrorNum)
        End Get
    End Property
    Public ReadOnly Property CardVersionDll() As String
        Get
            Return Card.ReadVersionDll()
        End Get
    End Property
#End Region

    Public Sub RestartUSBPort()

    End Sub

#Region "Calibration Track and Full Dome Calibration"
    Public ReadOnly Property IsFullSystemCalReq() As Boolean
        Get
            Return m_IsFullSystemCalReq
        End Get
    End Property


    Public Sub FullSystemCal()
        MsgBox("Do nothing")
    End Sub
#End Region

#Region "Shutter MOve in Home position Only"
    ''' <summary>
    ''' Untyped and stored only; nothing in this class reads it to gate shutter movement.
    ''' </summary>
    Public Property Shutter_Power_OnlyAtHomePosition() 'Tutto questo serve per poter impostare la rotazione OnlyShutter_Power_OnlyAtHomePositionAtRMSTransit)
        Get
            Return m_Shutter_Power_OnlyAtHomePosition
        End Get
        Set(ByVal Value)
            m_Shutter_Power_OnlyAtHomePosition = Value
        End Set
    End Property
#End Region

    Public Property SavePosition() As Boolean
        Get
            Return mSavePosition
        End Get
        Set(ByVal value As Boolean)
            mSavePosition = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the same card counter as CardReadCounter but returns it without wrapping and leaves
    ''' m_CounterAz alone; CardState_Current calls this on every poll.
    ''' </summary>
    Public ReadOnly Property CardRotateCounter_Read() As Int64
        Get
            m_CardRotateCounter = Card.ReadCounter(CardHandler, myDome.CardError.ErrorNum)
            Return m_CardRotateCounter
        End Get
    End Property
    Public ReadOnly Property CardRotateCounter_Get() As Int64
        Get
            'Se si vuole il Valore anche se il Counter non e' disponibile viene letto dalla lib
            m_CardRotateCounter = m_CounterAz
            Return m_CardRotateCounter
        End Get

    End Property
    ''' <summary>
    ''' Zeroes and saves the value CardInit restores next time; the counter on the card itself is
    ''' reset only by CardResetCounter.
    ''' </summary>
    Public Sub CardRotateCounter_Reset()
        m_CardRotateCounter = 0
        My.Settings.Def_Dome_Counter_Rotate = m_CardRotateCounter
    End Sub

    Public ReadOnly Property ErrorNumStr() As String
        Get
            ' The numeric error code is converted to its decimal text.
            ErrorNumStr = myDome.CardError.ErrorNum
        End Get

    End Property
    Public ReadOnly Property ErrorInfo()
        Get
            ErrorInfo = myDome.CardError.ErrorNum
        End Get

    End Property
#Region "Roof and Shutter Security Check"
    Public Property PowerOnOff() As CheckState
        Get
            Return m_PowerState
        End Get
        Set(ByVal Value As CheckState)
            m_PowerState = Value
        End Set
    End Property

    ''' <summary>
    ''' Bits 0..6 are rain, cloud, no power, low shutter battery, PC link, free input and low dome
    ''' battery. The getter only turns matching settings on, never off. The setter rebuilds the mask
    ''' from the seven settings flags whatever value is assigned; rain and cloud enabled give 1 + 2
    ''' = 3.
    ''' </summary>
    Public Property Shutter_AutoClose_Events() As Integer
        Get

            Dim x As Long
            x = m_AutoClose_Events
            If getBit(x, 0) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable = True
            If getBit(x, 1) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable = True
            If getBit(x, 2) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable = True
            If getBit(x, 3) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable = True
            If getBit(x, 4) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable = True
            If getBit(x, 5) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable = True
            If getBit(x, 6) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable = True
            Return CInt(x)
        End Get
        Set(ByVal Value As Integer)

            Dim x As Integer = 0
            If My.Settings.Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable Then x += 1
            If My.Settings.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable Then x += 2
            If My.Settings.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable Then x += 4
            If My.Settings.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable Then x += 8
            If My.Settings.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable Then x += 16
            If My.Settings.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable Then x += 32
            If My.Settings.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable Then x += 64
            m_AutoClose_Events = x
        End Set

    End Property
#End Region


#Region "PSU Card Multimeter and ECT..."
    ''' <summary>
    ''' The multimeter properties return fixed numbers without any card call.
    ''' </summary>
    Public ReadOnly Property Multimeter_LinkStrength()
        Get
            Return 100
        End Get
    End Property
    'Multimeter_LinkStrength  (Real Number) (Correspond to alternate USB/Serial Communications)
    Public ReadOnly Property Multimeter_Temperature_In()
        Get
            Return 0
        End Get
    End Property
    Public ReadOnly Property Multimeter_Temperature_Out()
        Get
            Return 0
        End Get
    End Property
    Public ReadOnly Property Multimeter_Temperature_HumiditySensor()
        Get
            Return 0
        End Get
    End Property
    Public ReadOnly Property Multimeter_Humidity()
        Get
            Return 0
        End Get
    End Property
    Public ReadOnly Property Multimeter_Preassure()
        Get
            Return 0
        End Get
    End Property


    Public ReadOnly Property Multimeter_PowerSource12V_Internal_Main()
        Get
            Return 0
        End Get
    End Property
    Public ReadOnly Property Multimeter_PowerSource12V_Internal_Shutter()
        Get
            Return 0
        End Get
    End Property
    Public ReadOnly Property Multimeter_PowerSource12V_Battery_Main()
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property Multimeter_PowerSource12V_Battery_Shutter()
        Get
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' Returns its own field, not the polled Inp(PowerFailure) cache that CardState_Current fills.
    ''' </summary>
    Public ReadOnly Property Input_PowerFailure() As CheckState
        Get
            Return m_PowerFailure
        End Get
    End Property
#End Region

#Region "Input Observatory Safe"
    ''' <summary>
    ''' These Input_ properties return fixed states and do not consult the Inp cache filled by the
    ''' poll.
    ''' </summary>
    Public ReadOnly Property Input_ObservatorySafe() As CheckState
        Get
            Return CheckState.Checked
        End Get
    End Property
#End Region

#Region "Input Rain Sensor"
    Public ReadOnly Property Input_RainSensor() As CheckState
        Get
            Return CheckState.Unchecked
        End Get
    End Property
#End Region

#Region "Input Clouds Sensor"
    Public ReadOnly Property Input_CloudSensor() As CheckState
        Get
            Return CheckState.Unchecked
        End Get
    End Property
#End Region

#Region "Input Scopehome"
    Public ReadOnly Property Input_ScopeAtHomeSensor() As CheckState
        Get
            Return CheckState.Unchecked
        End Get
    End Property
#End Region

#Region "Input Free Input"
    Public ReadOnly Property Input_FreeInputSensor() As CheckState
        Get
            Return CheckState.Unchecked
        End Get
    End Property
#End Region

#Region "Input Rain Sensor"
    ''' <summary>
    ''' Stored only; it is separate from the WeatherProtect output role, which GetOutput decodes
    ''' from bit 31.
    ''' </summary>
    Public Property WeatherProtect() As CheckState
        Get
            Return s_WeatherProtect
        End Get
        Set(ByVal value As CheckState)
            s_WeatherProtect = value
        End Set
    End Property
#End Region

#Region "Shutter Counter"
    ''' <summary>
    ''' Without an encoder, each read moves the estimate by one while opening or closing, so it
    ''' counts reads, not time. A count above the stored maximum raises the maximum and saves it.
    ''' Reaching the closed sensor sets 0 and the open sensor sets the maximum; with max 500 and
    ''' count 500, an opening read makes both 501.
    ''' </summary>
    Public Property Shutter_1_Counter() As Int64
        Get


            ' With an encoder setting the count changes only through the setter and the
            ' end-position clamps below.
            If My.Settings.Def_Shutter_1_Have_Encoder Then
            Else
                If Shutter_1_State = CardIo.TShutterState.ShutterIsOpening Then
                    m_shutter_1_counter += 1
                End If
                If Shutter_1_State = CardIo.TShutterState.ShutterIsClosing Then
                    m_shutter_1_counter -= 1
                End If
            End If

            'Max Counter Estimation
            If m_shutter_1_counter > m_shutter_1_Counter_MaxValue Then
                m_shutter_1_Counter_MaxValue = m_shutter_1_counter
                My.Settings.Def_Shutter_1_Counter_MaxValue = m_shutter_1_Counter_MaxValue
            End If

            If Shutter_1_State = CardIo.TShutterState.ShutterIsClose Then m_shutter_1_counter = 0
            If Shutter_1_State = CardIo.TShutterState.ShutterIsOpen Then m_shutter_1_counter = m_shutter_1_Counter_MaxValue


            Return m_shutter_1_counter
        End Get
        Set(ByVal Value As Int64)
            m_shutter_1_counter = Value
        End Set
    End Property
    ''' <summary>
    ''' Same estimate as shutter 1, counted only when two shutters are enabled. Each call reads
    ''' Shutter_2_State two to four times, and every such read while moving advances the move
    ''' counter, so reading only this property ends a simulated move after about 251 calls.
    ''' </summary>
    Public Property Shutter_2_Counter() As Int64
        Get
            If My.Settings.Def_Shutter_2_Have_Encoder Then
            Else
                If My.Settings.Def_Use_Two_Shutters Then
                    If Shutter_2_State = CardIo.TShutterState.ShutterIsOpening Then
                        m_shutter_2_counter += 1
                    End If
                    If Shutter_2_State = CardIo.TShutterState.ShutterIsClosing Then
                        m_shutter_2_counter -= 1
                    End If
                End If

            End If

            'Max Counter Estimation
            If m_shutter_2_counter > m_shutter_2_Counter_MaxValue Then
                m_shutter_2_Counter_MaxValue = m_shutter_2_counter
                My.Settings.Def_Shutter_2_Counter_MaxValue = m_shutter_2_Counter_MaxValue
            End If
            If Shutter_2_State = CardIo.TShutterState.ShutterIsClose Then m_shutter_2_counter = 0
            If Shutter_2_State = CardIo.TShutterState.ShutterIsOpen Then m_shutter_2_counter = m_shutter_2_Counter_MaxValue
            Return m_shutter_2_counter
        End Get
        Set(ByVal Value As Int64)
            m_shutter_2_counter = Value
        End Set
    End Property
    Public ReadOnly Property Shutter_1_Counter_Get() As Int64
        Get
            Return m_shutter_1_counter
        End Get
    End Property
    Public ReadOnly Property Shutter_2_Counter_Get() As Int64
        Get
            Return m_shutter_2_counter
        End Get
    End Property
    Public Property Shutter_1_Counter_MaxValue() As Int64
        Get
            Return m_shutter_1_Counter_MaxValue
        End Get
        Set(ByVal Value As Int64)
            'Per evitare Exception Add by Overflow causata da Questi contatori vengono modificati da programma.
            If Value = 0 Then Value = 1
            m_shutter_1_Counter_MaxValue = Value
        End Set
    End Property
    Public Property Shutter_2_Counter_MaxValue() As Int64
        Get
            Return m_shutter_2_Counter_MaxValue
        End Get
        Set(ByVal Value As Int64)
            'Per evitare Exception Add by Overflow causata da Questi contatori vengono modificati da programma.
            If Value = 0 Then Value = 1
            m_shutter_2_Counter_MaxValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Scales the count to degrees: max opening 90, count 250 and max 500 give 90 * 0.5 = 45.0. The
    ''' zero check covers a maximum loaded from settings, which does not pass through the setter.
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

#End Region

#Region "Versions Firmware and ECT..."
    Public ReadOnly Property CardVersionFirmwareRotary() As String
        Get
            ' The Integer 1 is converted to the String "1".
            Return 1
        End Get
    End Property

#End Region

#Region "Security Functions and ECT..."
    Public Sub Thermostats_Set_Settings_In_Card()

        'Non sono configurati nella scheda...  letti dalla scheda stessa
    End Sub
    Public Sub SafeCommunication_Start()

    End Sub

    Public Sub SafeCommunication_Stop()


    End Sub
#End Region

End Class
