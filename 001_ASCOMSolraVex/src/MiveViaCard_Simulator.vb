' Simulates a dome controller card entirely in memory: relay outputs and sensor inputs are
' CheckState arrays, and every card operation reads or writes those arrays instead of hardware.
' Dome rotation is simulated by CardReadCounter, which moves an azimuth counter one step per call
' in the direction of the rotate relays, stops at configured limits or when a goto countdown runs
' out, and sets the home input near whole turns. Shutter open and close setters switch relays and
' clear the limit inputs, and the shutter counter getters then step one count per read. Weather,
' power and multimeter readings are random, while names, roles, counter scale and limits come from
' My.Settings. CardOpen runs CardInit and must be called before CardExists or CardState_Current
' report a card; CardReadCounter also reads MyDome.DomeAction and MyDome.Mode and queues commands
' on Dome_TopLevel_Command.
Imports System.Collections
Imports ASCOM.SolraVex.CardIo
Imports System.Windows.Forms
Imports PowerStatus = ASCOM.SolraVex.CardIo.PowerStatus

Public Class MiveViaCard_Simulator

    'Default Names and Roles of Inputs and Outputs
    Public DefInputName() As String = {"", "AzCounter", "RotateCCW", "AtHome", "Shutter 1 Open", "Shutter 1 Close", "PowerFailure", "Observatory Safe", "Cloud Sensor", "Rain Sensor", "Scope At Home", "Free Input", "Shutter 2 Open", "Shutter 2 Close"}
    ''' <summary>
    ''' Nineteen entries, indexes 0 to 18, matching the bounds of mOut. Only the first fourteen
    ''' output slots get names from settings, so the last four keep these defaults.
    ''' </summary>
    Public DefOutputName() As String = {"", "Rotate CCW", "Rotate CW", "Shutter Open", "Shutter Close", "Telescope", "CCD", "Light", "FAN", "Relase 1", "Relase 2", "Relase 3", "Relase 4", "Shutter 2 Open", "Shutter 2 Close", "Shift", "Scope Sync", "Wind Sync", "Weather Protect"}
    Public CardType As TCardTypes = TCardTypes.stMiveViaUSBCard_Simulator

    'Tips for adding a New Communication Card to the MiveVia
    ' =========================================================================================
    '   Simulator.vb
    '   Name: CardIo.Vb
    ' ------------------------------------------------------
    '1. Modify the file CardIO.VB - Add New Card To Special CardTypes "stMiveViaUSBCard_Simulator"
    '2. Modify file Simulator.VB - Add new Card Handling
    '3. Setting hardware after communication establishment - find procedure Setup_Hardware in CardIo.
    ' =========================================================================================

    ' 1.2
    Private mInp(0 To 13) As CheckState
    ''' <summary>
    ''' Both state arrays are indexed directly by TInpRole and TOutRole values. A role value outside
    ''' 0..13 for inputs or 0..18 for outputs throws IndexOutOfRangeException in the Inp and Out
    ''' properties.
    ''' </summary>
    Private mOut(0 To 18) As CheckState
    'TInputName
    'TOutputName
    Private mInputName() As String = DefInputName
    ''' <summary>
    ''' Both fields are assigned the default arrays themselves, not copies, because arrays are
    ''' reference types. Any write through InputName or OutputName therefore also changes
    ''' DefInputName or DefOutputName. The defaults are declared first, so they are already filled
    ''' when these initializers run.
    ''' </summary>
    Private mOutputName() As String = DefOutputName
    'TInpRole
    'TOutRole
    Dim mInpRole(0 To 13) As TInpRole
    ''' <summary>
    ''' Role tables, one per input and output slot. GetInput looks a slot up here before choosing
    ''' which InpN alias to read. The slots stay at the enum's zero value until CardInit or
    ''' SetInpOutRolesAndNamesFromDefSettings loads them from settings.
    ''' </summary>
    Dim mOutRole(0 To 18) As TOutRole
    '  1.3
    ' Card Handler, Card Counts, Card List, Card State Current, Card State Old
    Dim Card = New Object                                           'Class handle
    Dim CardHandler = 0                                             'Handler
    ''' <summary>
    ''' Zero means no card is open. CardInit is the only code that changes it, from 0 to 1.
    ''' FTDIDeviceName, CardExists, CardStateTxt and CardOpen all branch on whether it is above
    ''' zero.
    ''' </summary>
    Dim CardCounts = 0                                              'Number of hardwared USB Cards, First Card has index = 1
    Dim CardList                                                    'Card List
    ''' <summary>
    ''' CardState_Current sets this to -1 before its check and to 0 once a card exists. That value
    ''' is copied into CardStateCurrent and is also the value the property returns.
    ''' </summary>
    Dim CardState As Integer = -1                                   'Card State (Hardware Pointer)
    Dim CardStateCurrent As Int64 = -1                              'Current Card state (Hardware State)
    Dim CardStateOld As Int64 = -1                                  'Old Card state (Hardware State)

    Dim CardActionCurrent As TAction                                'Current Action of the Card
    Dim CardActionOld As TAction                                    'Old Action of the Card

    ''' <summary>
    ''' Cached rotation state. Only the DomeState getter updates it, from the rotate relays, and
    ''' DomeStateTxt reads the cache. The text therefore describes the most recent DomeState read,
    ''' not the relays as they are right now.
    ''' </summary>
    Dim Dome_State As TDomeState = TDomeState.DomeStop              'Current State of the Dome
    Dim Dome_Command As TDomeState = TDomeState.DomeStop            'Current Command of the Dome
    Dim Dome_Command_Old As TDomeState = TDomeState.DomeStop        'Old Command of the Dome

    ''' <summary>
    ''' Cached state of shutter 1. It is written by the open, close and stop setters, by the
    ''' Shutter_1_State setter, and by the getters of Shutter_1_State, Shutter_1_Open and
    ''' Shutter_1_Close. Shutter_1_StateTxt reads it without refreshing it.
    ''' </summary>
    Dim m_Shutter_1_State As TShutterState = TShutterState.ShutterStop                    'Current State of the Shutter
    Dim m_Shutter_1_Command As TShutterState = TShutterState.ShutterStop                  'Current Command of the Shutter
    Dim m_Shutter_1_Command_Old As TShutterState = TShutterState.ShutterStop              'Old Command of the Shutter

    Dim m_Shutter_2_State As TShutterState = TShutterState.ShutterStop                    'Current State of the Shutter
    Dim m_Shutter_2_Command As TShutterState = TShutterState.ShutterStop                  'Current Command of the Shutter
    Dim m_Shutter_2_Command_Old As TShutterState = TShutterState.ShutterStop              'Old Command of the Shutter

    Dim mOnOfAllState As CheckState = CheckState.Unchecked
    Dim ErrorNum = 0                                                'Error Number
    ''' <summary>
    ''' Simulated azimuth count. CardReadCounter adds one per CCW step and wraps it to 0 at a full
    ''' turn. It subtracts one per CW step with no wrap, so the value can go negative.
    ''' CardResetCounter clears it.
    ''' </summary>
    Dim Counter As Integer = 0                                      'Az Counter (QuadRate)
    ''' <summary>
    ''' Goto countdown. DomeRotate stores the requested delta here, and CardReadCounter takes one
    ''' off per poll during goto-type actions and stops the dome once it drops below zero.
    ''' </summary>
    Dim RotateTo As Integer = 0                                     'The Rotation values
    Dim m_Shutter_Move_Counter_1 = 0                                'Counter of free False Sensor Activations

    ''' <summary>
    ''' Published copy of Counter. CardReadCounter refreshes it and CounterAz returns it. CardInit
    ''' seeds it from the saved Def_Dome_Counter_Az setting before Counter is copied from it.
    ''' </summary>
    Dim m_CounterAz As Int64 = 0                                    'External Az - Counter variable

    ' Set Card Inputs And Output Names From Default Settings
    Private Sub GetOutputNamesFromDefSettings()
        ' Loads relay names for the first fourteen output roles from settings. The Shift,
        ' ScopeSync, WindSync and WeatherProtect outputs are not listed here, so they keep the
        ' names from DefOutputName.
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
    End Sub


    Private Sub GetInputNamesFromDefSettings()
        ' Loads names for seven inputs only. The weather, power, observatory, scope-at-home and
        ' free inputs keep their DefInputName entries.
        InputName(TInpRole.AzCounter) = My.Settings.Def_Sensor_Name_01        'Azimuth (Quadrate) counter

        InputName(TInpRole.RotateCCW) = My.Settings.Def_Sensor_Name_02        'True If Rotate CCW
        InputName(TInpRole.AtHome) = My.Settings.Def_Sensor_Name_03        'Telescope is at home True

        InputName(TInpRole.Shutter_1_Open) = My.Settings.Def_Sensor_Name_04        'Shutter is open True
        InputName(TInpRole.Shutter_1_Close) = My.Settings.Def_Sensor_Name_05        'Shutter is closed True

        InputName(TInpRole.Shutter_2_Open) = My.Settings.Def_Sensor_Name_06        'Shutter is open True
        InputName(TInpRole.Shutter_2_Close) = My.Settings.Def_Sensor_Name_07        'Shutter is closed True
    End Sub

    Private Sub GetOutRoleFromDefSettings()
        ' Each output slot's role comes from a settings value. GetOutput indexes outputs directly
        ' and does not consult this table. Only the fourteen listed slots are loaded, and the rest
        ' keep whatever role they already hold.
        Me.OutRole(TOutRole.RotateCCW) = My.Settings.Def_Relays_Role_Number_01_Rotation_CCW
        Me.OutRole(TOutRole.RotateCW) = My.Settings.Def_Relays_Role_Number_02_Rotation_CW

        Me.OutRole(TOutRole.Shutter_1_Open) = My.Settings.Def_Relays_Role_Number_03_Shutter_1_Open
        Me.OutRole(TOutRole.Shutter_1_Close) = My.Settings.Def_Relays_Role_Number_04_Shutter_1_Close

        Me.OutRole(TOutRole.TelescopeOnOff) = My.Settings.Def_Relays_Role_Number_05_Scope_On_Off
        Me.OutRole(TOutRole.CCDOnOff) = My.Settings.Def_Relays_Role_Number_06_CCD_On_Off
        Me.OutRole(TOutRole.LightOnOff) = My.Settings.Def_Relays_Role_Number_07_Light_On_Off
        Me.OutRole(TOutRole.FanOnOff) = My.Settings.Def_Relays_Role_Number_08_Fan_On_Off

        Me.OutRole(TOutRole.Rel1) = My.Settings.Def_Relays_Role_Number_09_REL1
        Me.OutRole(TOutRole.Rel2) = My.Settings.Def_Relays_Role_Number_10_REL2
        Me.OutRole(TOutRole.Rel3) = My.Settings.Def_Relays_Role_Number_11_REL3
        Me.OutRole(TOutRole.Rel4) = My.Settings.Def_Relays_Role_Number_12_REL4

        Me.OutRole(TOutRole.Shutter_2_Open) = My.Settings.Def_Relays_Role_Number_13_Shutter2_Open
        Me.OutRole(TOutRole.Shutter_2_Close) = My.Settings.Def_Relays_Role_Number_14_Shutter2_Close
    End Sub


    ' Set Card Inputs And Output Roles From Default Settings
    Private Sub GetInputRoleFromDefSettings()
        ' Loads all thirteen input roles. GetInput uses these to redirect a slot to the input of
        ' its configured role, so they must be loaded before CardState_Current is read.
        Me.InpRole(TInpRole.AzCounter) = My.Settings.Def_Sensor_Role_Number_01_Az_Counter

        Me.InpRole(TInpRole.RotateCCW) = My.Settings.Def_Sensor_Role_Number_02_Rotate_CCW
        Me.InpRole(TInpRole.AtHome) = My.Settings.Def_Sensor_Role_Number_03_Home

        Me.InpRole(TInpRole.Shutter_1_Open) = My.Settings.Def_Sensor_Role_Number_04_Shutter_1_Open
        Me.InpRole(TInpRole.Shutter_1_Close) = My.Settings.Def_Sensor_Role_Number_05_Shutter_1_Close

        Me.InpRole(TInpRole.Shutter_2_Open) = My.Settings.Def_Sensor_Role_Number_06_Shutter_2_Open
        Me.InpRole(TInpRole.Shutter_2_Close) = My.Settings.Def_Sensor_Role_Number_07_Shutter_2_Close

        Me.InpRole(TInpRole.ScopeAthome) = My.Settings.Def_Sensor_Role_Number_08_Scope_At_Home
        Me.InpRole(TInpRole.RainSensor) = My.Settings.Def_Sensor_Role_Number_09_Rain_Sensor
        Me.InpRole(TInpRole.CloudSensor) = My.Settings.Def_Sensor_Role_Number_10_Cloud_Sensor
        Me.InpRole(TInpRole.ObservatorySafe) = My.Settings.Def_Sensor_Role_Number_11_Observatory_Safe
        Me.InpRole(TInpRole.PowerFailure) = My.Settings.Def_Sensor_Role_Number_12_Power_Failure
        Me.InpRole(TInpRole.FreeInput) = My.Settings.Def_Sensor_Role_Number_13_Free_Input
    End Sub

    ' Card Initialize, Open, Init Settings
    Private Function CardInit() As Object
        'Set false to all input sensors (inp1 .. inp13) by default state
        For j As Integer = 1 To 13
            ' Every input starts off. Index 0 lies outside the loop and keeps its zero-initialised
            ' value.
            Inp(j) = CheckState.Unchecked
        Next
        'Set Shutter Close inputs = True
        Inp(TInpRole.Shutter_1_Close) = CheckState.Checked
        ' Both shutters start with their closed limit input set, so the state getters read the
        ' shutters as closed and the shutter counter getters reset their counts to 0.
        Inp(TInpRole.Shutter_2_Close) = CheckState.Checked

        'Set false to all output channels (out1 .. out18) by default state
        For j As Integer = 1 To 18
            ' All eighteen relays start off, so DomeStop and both shutter stop getters report
            ' Checked straight after init.
            Out(j) = CheckState.Unchecked
        Next

        GetInputRoleFromDefSettings()
        GetOutRoleFromDefSettings()

        GetOutputNamesFromDefSettings()
        ' The four settings loads are the same ones SetInpOutRolesAndNamesFromDefSettings runs.
        ' After them the azimuth and rotate counters are restored from saved settings, and Counter
        ' is copied from m_CounterAz so rotation resumes from the stored position.
        GetInputNamesFromDefSettings()

        'Set Dome Az Counter
        m_CounterAz = My.Settings.Def_Dome_Counter_Az

        'Set Card Rotate Counter
        m_CardRotateCounter = My.Settings.Def_Dome_Counter_Rotate

        'Set Az Counter
        Counter = m_CounterAz

        'Init the card
        If CardCounts = 0 Then
            'Init the Card and Counts
            CardCounts = 1      'first open
        End If
        ' CardCounts only ever moves from 0 to 1 in this class, so the value returned is 1 after
        ' any call.
        Return CardCounts
    End Function

    ''' <summary>
    ''' Translates slot i through its configured role into one of the fixed Inp1..Inp13 aliases. For
    ''' example, if slot 5 has the role Shutter_1_Open, then GetInput(5) returns Inp4, which is
    ''' Inp(Shutter_1_Open). A role missing from the Select leaves the getter without a Return, so
    ''' it yields the default CheckState value, Unchecked.
    ''' </summary>
    Private ReadOnly Property GetInput(ByVal i As TInpRole) As CheckState
        Get
            Select Case (Me.InpRole(i))
                Case TInpRole.AzCounter
                    Return Me.Inp1
                Case TInpRole.RotateCCW
                    Return Me.Inp2
                Case TInpRole.AtHome
                    Return Me.Inp3
                Case TInpRole.Shutter_1_Open
                    Return Me.Inp4
                Case TInpRole.Shutter_1_Close
                    Return Me.Inp5
                Case TInpRole.Shutter_2_Open
                    Return Me.Inp6
                Case TInpRole.Shutter_2_Close
                    Return Me.Inp7
                Case TInpRole.ScopeAthome
                    Return Me.Inp8
                Case TInpRole.RainSensor
                    Return Me.Inp9
                Case TInpRole.CloudSensor
                    Return Me.Inp10
                Case TInpRole.ObservatorySafe
                    Return Me.Inp11
                Case TInpRole.PowerFailure
                    Return Me.Inp12
                Case TInpRole.FreeInput
                    Return Me.Inp13
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Unlike GetInput, no role lookup happens here: the argument selects an OutN alias directly,
    ''' and that alias reads Out of the same role. CardState_Current's output pass therefore copies
    ''' each output value back onto itself.
    ''' </summary>
    Private ReadOnly Property GetOutput(ByVal i As TOutRole) As CheckState
        Get
            Select Case (i)

                Case (TOutRole.RotateCCW)
                    Return Me.Out1
                Case (TOutRole.RotateCW)
                    Return Me.Out2
                Case (TOutRole.Shutter_1_Open)
                    Return Me.Out3
                Case (TOutRole.Shutter_1_Close)
                    Return Me.Out4
                Case (TOutRole.TelescopeOnOff)
                    Return Me.Out5
                Case (TOutRole.CCDOnOff)
                    Return Me.Out6
                Case (TOutRole.LightOnOff)
                    Return Me.Out7
                Case (TOutRole.FanOnOff)
                    Return Me.Out8
                Case (TOutRole.Rel1)
                    Return Me.Out9
                Case (TOutRole.Rel2)
                    Return Me.Out10
                Case (TOutRole.Rel3)
                    Return Me.Out11
                Case (TOutRole.Rel4)
                    Return Me.Out12
                Case (TOutRole.Shutter_2_Open)
                    Return Me.Out13
                Case (TOutRole.Shutter_2_Close)
                    Return Me.Out14
                Case (TOutRole.Shift)
                    Return Me.Out15
                Case (TOutRole.ScopeSync)
                    Return Me.Out16
                Case (TOutRole.WindSync)
                    Return Me.Out17
                Case (TOutRole.WeatherProtect)
                    Return Me.Out18
            End Select
        End Get
    End Property

    Private Function OutRoleToOutput(ByVal i As TOutRole) As TOutRole
        ' Returns the role configured for output slot i, and performs no other mapping.
        Return Me.OutRole(i)
    End Function
    ''''''''''''''''''''''''''''''Input Channels''''''''''''''''''''''''''''''''''''''
    Private ReadOnly Property Inp1() As CheckState
        Get
            ' Inp1 to Inp13 are fixed aliases, each reading one role's entry of mInp. The
            ' remapping happens in GetInput, which picks one of these aliases by role.
            Return Me.Inp(TInpRole.AzCounter)
        End Get
    End Property

    Private ReadOnly Property Inp2() As CheckState
        Get
            Return Me.Inp(TInpRole.RotateCCW)
        End Get
    End Property

    Private ReadOnly Property Inp3() As CheckState
        Get
            Return Me.Inp(TInpRole.AtHome)
        End Get
    End Property

    Private ReadOnly Property Inp4() As CheckState
        Get
            Return Me.Inp(TInpRole.Shutter_1_Open)
        End Get
    End Property

    Private ReadOnly Property Inp5() As CheckState
        Get
            Return Me.Inp(TInpRole.Shutter_1_Close)
        End Get
    End Property

    Private ReadOnly Property Inp6() As CheckState
        Get
            Return Me.Inp(TInpRole.Shutter_2_Open)
        End Get
    End Property

    Private ReadOnly Property Inp7() As CheckState
        Get
            Return Me.Inp(TInpRole.Shutter_2_Close)
        End Get
    End Property

    Private ReadOnly Property Inp8() As CheckState
        Get
            Return Me.Inp(TInpRole.ScopeAthome)
        End Get
    End Property

    Private ReadOnly Property Inp9() As CheckState
        Get
            Return Me.Inp(TInpRole.RainSensor)
        End Get
    End Property

    Private ReadOnly Property Inp10() As CheckState
        Get
            Return Me.Inp(TInpRole.CloudSensor)
        End Get
    End Property

    Private ReadOnly Property Inp11() As CheckState
        Get
            Return Me.Inp(TInpRole.ObservatorySafe)
        End Get
    End Property

    Private ReadOnly Property Inp12() As CheckState
        Get
            Return Me.Inp(TInpRole.PowerFailure)
        End Get
    End Property

    Private ReadOnly Property Inp13() As CheckState
        Get
            Return Me.Inp(TInpRole.FreeInput)
        End Get
    End Property

    ''''''''''''''''''''''''''''''Output Channels''''''''''''''''''''''''''''''''''''''
    Private ReadOnly Property Out1() As CheckState
        Get
            ' Out1 to Out18 are fixed aliases, each reading one role's entry of mOut, and
            ' GetOutput selects among them.
            Return Me.Out(TOutRole.RotateCCW)
        End Get
    End Property

    Private ReadOnly Property Out2() As CheckState
        Get
            Return Me.Out(TOutRole.RotateCW)
        End Get
    End Property

    Private ReadOnly Property Out3() As CheckState
        Get
            Return Me.Out(TOutRole.Shutter_1_Open)
        End Get
    End Property

    Private ReadOnly Property Out4() As CheckState
        Get
            Return Me.Out(TOutRole.Shutter_1_Close)
        End Get
    End Property

    Private ReadOnly Property Out5() As CheckState
        Get
            Return Me.Out(TOutRole.TelescopeOnOff)
        End Get
    End Property

    Private ReadOnly Property Out6() As CheckState
        Get
            Return Me.Out(TOutRole.CCDOnOff)
        End Get
    End Property

    Private ReadOnly Property Out7() As CheckState
        Get
            Return Me.Out(TOutRole.LightOnOff)
        End Get
    End Property

    Private ReadOnly Property Out8() As CheckState
        Get
            Return Me.Out(TOutRole.FanOnOff)
        End Get
    End Property

    Private ReadOnly Property Out9() As CheckState
        Get
            Return Me.Out(TOutRole.Rel1)
        End Get
    End Property

    Private ReadOnly Property Out10() As CheckState
        Get
            Return Me.Out(TOutRole.Rel2)
        End Get
    End Property

    Private ReadOnly Property Out11() As CheckState
        Get
            Return Me.Out(TOutRole.Rel3)
        End Get
    End Property

    Private ReadOnly Property Out12() As CheckState
        Get
            Return Me.Out(TOutRole.Rel4)
        End Get
    End Property

    Private ReadOnly Property Out13() As CheckState
        Get
            Return Me.Out(TOutRole.Shutter_2_Open)
        End Get
    End Property

    Private ReadOnly Property Out14() As CheckState
        Get
            Return Me.Out(TOutRole.Shutter_2_Close)
        End Get
    End Property

    Private ReadOnly Property Out15() As CheckState
        Get
            Return Me.Out(TOutRole.Shift)
        End Get
    End Property

    Private ReadOnly Property Out16() As CheckState
        Get
            Return Me.Out(TOutRole.ScopeSync)
        End Get
    End Property

    Private ReadOnly Property Out17() As CheckState
        Get
            Return Me.Out(TOutRole.WindSync)
        End Get
    End Property

    Private ReadOnly Property Out18() As CheckState
        Get
            Return Me.Out(TOutRole.WeatherProtect)
        End Get
    End Property

    ' =========================================================================================
    'Simulator.vb
    'Name: CardIo.Vb
    ' 2. Modify file Simulator.VB - Add new Card Handling
    ' =========================================================================================

    ' =========================================================================
    '   Card Name
    ' =========================================================================
    Public ReadOnly Property FTDIDeviceName() As String
        Get
            ' Reports "Simulator" only after CardInit has raised CardCounts above zero.
            If CardCounts > 0 Then
                Return "Simulator"
            Else
                Return "No FTDI Found"
            End If
        End Get
    End Property

    Public Property Inp(ByVal i As TInpRole) As CheckState
        Get
            ' The role value is used as the array index without a range check. The setter changes
            ' only the in-memory state and reaches no device.
            Return mInp(i)
        End Get
        Set(ByVal value As CheckState)
            mInp(i) = value
        End Set
    End Property

    Public Property Out(ByVal i As TOutRole) As CheckState
        Get
            ' Same direct indexing into mOut. Writes here bypass setStateOutDigitalChannel and its
            ' change check.
            Return mOut(i)
        End Get
        Set(ByVal value As CheckState)
            mOut(i) = value
        End Set
    End Property

    Public Property InputName(ByVal i As TInpRole) As String
        Get
            ' Because mInputName is the DefInputName array itself, setting a name here also
            ' changes the default table.
            Return mInputName(i)
        End Get
        Set(ByVal value As String)
            mInputName(i) = value
        End Set
    End Property

    Public Property OutputName(ByVal i As TOutRole) As String
        Get
            Return mOutputName(i)
        End Get
        Set(ByVal value As String)
            mOutputName(i) = value
        End Set
    End Property

    Public Property InpRole(ByVal i As TInpRole) As TInpRole
        Get
            ' Role lookup for slot i, consulted by GetInput. Setting a slot changes which input
            ' that slot reads on the next CardState_Current pass.
            Return mInpRole(i)
        End Get
        Set(ByVal Value As TInpRole)
            mInpRole(i) = Value
        End Set
    End Property

    Public Property OutRole(ByVal i As TOutRole) As TOutRole
        Get
            Return mOutRole(i)
        End Get
        Set(ByVal Value As TOutRole)
            mOutRole(i) = Value
        End Set
    End Property

    Public ReadOnly Property CardName() As Object
        Get
            ' Fixed text. It does not depend on CardCounts, unlike FTDIDeviceName.
            Return "Simulator"
        End Get
    End Property

    ' ============================================================================ 
    ' Reset Inputs And Output Names And Inputs And Output Role From Defaults
    ' ============================================================================ 
    Public Sub SetInpOutRolesAndNamesFromDefSettings()
        ' Reloads roles and names from settings without touching input or output states or
        ' counters. This is the part of CardInit that can be repeated while the card is open.
        GetInputRoleFromDefSettings()
        GetOutRoleFromDefSettings()

        GetOutputNamesFromDefSettings()
        GetInputNamesFromDefSettings()
    End Sub
    ' =========================================================================
    '  DomeAzCounterFor360
    ' =========================================================================
    Public Property DomeAzCounterFor360() As UInteger
        Get
            ' No in-memory copy is kept: reads and writes go straight to the setting.
            ' CardReadCounter divides by this setting, so a value of 0 makes its home fold throw.
            Return My.Settings.Def_DomeAzCounterFor360
        End Get
        Set(ByVal Value As UInteger)
            My.Settings.Def_DomeAzCounterFor360 = Value
        End Set
    End Property

    ' =========================================================================
    '   CardOpen
    ' =========================================================================
    Public Function CardOpen() As Object
        'Init Card If Not Exists
        If CardCounts = 0 Then
            ' CardInit runs only while CardCounts is 0, so a second CardOpen keeps the current I/O
            ' state and counters.
            CardInit()
        End If
        If CardCounts > 0 Then
            ' A handler of 1 marks the open simulated card, and 0 means none. CardClose compares
            ' against zero.
            CardHandler = 1                                 'Undefined Handler
            ' Writes the counts-per-turn setting back to itself through the property, which leaves
            ' the value unchanged.
            DomeAzCounterFor360() = My.Settings.Def_DomeAzCounterFor360
        Else
            CardHandler = 0
        End If
        Return CardHandler
    End Function

    Public Sub CardClose()
        ' Closing has no effect on the simulated state; CardCounts and the I/O arrays keep their
        ' values.
        If CardHandler > 0 Then
        End If
    End Sub

    ' =========================================================================
    '  NoCard State Info
    ' =========================================================================
    Public ReadOnly Property CardStateTxt As String
        Get
            ' Any nonzero CardCounts, which is only ever 1 here, reads as connected.
            Select Case CardCounts
                Case 0
                    Return "NoCard Card not found"
                Case Else
                    Return "NoCard is connected"
            End Select
        End Get
    End Property

    ' =========================================================================
    '   Check if there is Card Critical Errors
    ' =========================================================================
    Public Function CardCriticalErrors() As Boolean
        Dim result As Boolean = False

        ' Tests the error number held by myDome.CardError, not this class's ErrorNum field. Error
        ' numbers 1, 2, 3 and 100 count as critical, and any other number returns False.
        If (myDome.CardError.ErrorNum = 1) _
            Or (myDome.CardError.ErrorNum = 2) _
             Or (myDome.CardError.ErrorNum = 3) _
               Or (myDome.CardError.ErrorNum = 100) Then
            result = True
        End If


        Return result
    End Function

    ' =========================================================================
    '   Is card Exists?
    ' =========================================================================
    Public ReadOnly Property CardExists() As Boolean
        Get
            ' True once CardInit has run, which in practice means once CardOpen has been called.
            If CardCounts > 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property


    ' =========================================================================
    '   SetInputName - Assign new value
    ' =========================================================================
    Public Property GetInputName(i As Byte) As String
        Get
            ' The Byte index is widened to TInpRole and passed to InputName, so any value from 14
            ' to 255 throws on the array index. GetOutputName does the same for outputs with a
            ' bound of 18.
            Return InputName(i)
        End Get
        Set(value As String)
            InputName(i) = value
        End Set
    End Property

    ' =========================================================================
    '    SetOutputName - Assign new value
    ' =========================================================================
    Public Property GetOutputName(i As Byte) As String
        Get
            Return OutputName(i)
        End Get
        Set(value As String)
            OutputName(i) = value
        End Set
    End Property

    ' =========================================================================
    '  Get Bit Properties of byte
    ' =========================================================================
    Shared Function getBit(ByVal value As Integer, ByVal BitNumber As Integer) As CheckState
        ' Spreads the integer's four bytes into a 32-entry BitArray, whose entry 0 is the lowest
        ' bit of the first byte, so on a little-endian machine entry n is bit n of the value. For
        ' example, a value of 5 gives Checked for bits 0 and 2 and Unchecked for bit 1.
        Dim ba As New Collections.BitArray(BitConverter.GetBytes(value))
        If ba.Length >= BitNumber Then
            If ba(BitNumber) = True Then
                Return CheckState.Checked
            Else
                Return CheckState.Unchecked
            End If
        End If
    End Function

    '   ============================================================================ 
    ' SIMULATOR DOME SECTION
    '      Card Info
    '      Shutter Info
    '      MultiMeter Info
    '      Power Management Info
    '   ============================================================================ 

    ' =========================================================================
    '   CardState_Old
    ' =========================================================================
    Public Property CardState_Old() As Int64
        Get
            Return -1
        End Get
        Set(ByVal Value As Int64)
            CardStateOld = Value
        End Set
    End Property

    ' =========================================================================
    '   CardStateCurrent
    ' =========================================================================
    Public ReadOnly Property CardState_Current() As Int64
        Get
            CardState = -1

            ' Calls Dome_TopLevel_Command.Pause_Soft with 30 before sampling, so every read of
            ' this property includes that pause.
            Dome_TopLevel_Command.Pause_Soft(30)

            If CardExists Then
                CardState = 0

                ' Each output is read back through GetOutput, and each input through GetInput,
                ' which may substitute the input of the slot's configured role. The loop counter
                ' is passed where a role is expected, so slot numbers and role values are treated
                ' as the same numbers.
                For i As Integer = 1 To 18
                    Out(i) = GetOutput(i)
                Next
                For i As Int16 = 1 To 13
                    Inp(i) = GetInput(i)
                Next
                ' After the role pass, the home input is overwritten by Input_ScopeAtHomeSensor,
                ' which follows MyDome.DomeRotateCounter. This replaces the value CardReadCounter
                ' last set from the azimuth fold.
                Inp(TInpRole.AtHome) = Me.Input_ScopeAtHomeSensor
            End If
            ' Both CardStateCurrent and the return value end up as -1 without a card and 0 with
            ' one.
            CardStateCurrent = CardState                                 'update current state

            Return CardState
        End Get
    End Property


    ' =========================================================================
    '   DomeCommand
    ' =========================================================================
    Public Property DomeCommand() As TDomeState
        Get
            Return Dome_Command
        End Get
        Set(ByVal value As TDomeState)
            Dome_Command = value
        End Set
    End Property


    ' =========================================================================
    '   DomeCommandOld
    ' =========================================================================
    Public Property DomeCommandOld() As TDomeState
        Get
            Return Dome_Command_Old
        End Get
        Set(ByVal value As TDomeState)
            Dome_Command_Old = value
        End Set
    End Property


    ' =========================================================================
    '   DomeState
    ' =========================================================================
    Public ReadOnly Property DomeState() As TDomeState
        Get
            ' The three getters are mutually exclusive: CCW needs only CCW on, CW needs only CW
            ' on, and stop needs both off. At most one branch fires. If both relays are on, none
            ' fires and Dome_State keeps its previous value.
            If DomeRotateCCW = CheckState.Checked Then Dome_State = TDomeState.DomeRotateCCW
            If DomeRotateCW = CheckState.Checked Then Dome_State = TDomeState.DomeRotateCW
            If DomeStop = CheckState.Checked Then Dome_State = TDomeState.DomeStop

            Return Dome_State
        End Get
    End Property

    ' =========================================================================
    '   Dome State in English
    ' =========================================================================
    Public ReadOnly Property DomeStateTxt As String
        Get
            Dim s As String = ""
            ' Reads the cached Dome_State without refreshing it. A value not listed in the Select
            ' returns an empty string.
            Select Case Dome_State
                Case TDomeState.DomeStop
                    s = "Stop"
                Case TDomeState.DomeRotateCW
                    s = "Rotate CW"
                Case TDomeState.DomeRotateCCW
                    s = "Rotate CCW"
                Case TDomeState.DomeRotateTo
                    s = "Rotate To"
                Case TDomeState.DomeUnknown
                    s = "Card Error"
            End Select
            Return s
        End Get
    End Property


    ' =========================================================================
    '   DomeRotateCCW
    ' =========================================================================
    Public Property DomeRotateCCW() As CheckState
        Get
            ' Reports Checked only when CCW is on and CW is off. If both relays are on, the getter
            ' reports Unchecked.
            DomeRotateCCW = CheckState.Unchecked
            If (Out(TOutRole.RotateCCW) = CheckState.Checked) And (Out(TOutRole.RotateCW) = CheckState.Unchecked) Then DomeRotateCCW = CheckState.Checked
        End Get
        Set(value As CheckState)
            ' Turning the CCW output on turns the CW output off first, so both are never on
            ' together.
            If value = CheckState.Checked Then setStateOutDigitalChannel(TOutRole.RotateCW, CheckState.Unchecked)
            ' Setting Unchecked clears only the CCW relay and leaves CW as it is.
            setStateOutDigitalChannel(TOutRole.RotateCCW, value)
        End Set
    End Property


    ' =========================================================================
    '   DomeRotateCW
    ' =========================================================================
    Public Property DomeRotateCW() As CheckState
        Get
            DomeRotateCW = CheckState.Unchecked
            If (Out(TOutRole.RotateCW) = CheckState.Checked) And (Out(TOutRole.RotateCCW) = CheckState.Unchecked) Then DomeRotateCW = CheckState.Checked
        End Get
        Set(value As CheckState)
            ' Turning the CW output on turns the CCW output off first.
            If value = CheckState.Checked Then setStateOutDigitalChannel(TOutRole.RotateCCW, CheckState.Unchecked)
            ' Setting Unchecked clears only the CW relay and leaves CCW as it is.
            setStateOutDigitalChannel(TOutRole.RotateCW, value)
        End Set
    End Property

    ' =========================================================================
    '   DomeStop
    ' =========================================================================
    Public Property DomeStop() As CheckState
        Get
            DomeStop = CheckState.Unchecked
            If (Out(TOutRole.RotateCCW) = CheckState.Unchecked) And (Out(TOutRole.RotateCW) = CheckState.Unchecked) Then DomeStop = CheckState.Checked
        End Get
        Set(value As CheckState)
            ' The value is ignored, so assigning either Checked or Unchecked turns both rotate
            ' relays off.
            setStateOutDigitalChannel(TOutRole.RotateCCW, CheckState.Unchecked)
            setStateOutDigitalChannel(TOutRole.RotateCW, CheckState.Unchecked)
        End Set
    End Property

    ' =========================================================================
    '   DomeRotate
    ' =========================================================================
    Public Sub DomeRotate(ByRef direction As TDomeState, ByVal DeltaAzCounter As Int64)
        ' The delta becomes the goto countdown that CardReadCounter spends one step per poll. The
        ' direction argument is passed ByRef but never written here. A direction not listed in the
        ' Select changes no relay.
        RotateTo = DeltaAzCounter

        Select Case direction
            Case TDomeState.DomeRotateCCW
                DomeRotateCCW = CheckState.Checked
            Case TDomeState.DomeRotateCW
                DomeRotateCW = CheckState.Checked
            Case TDomeState.DomeStop
                DomeStop = CheckState.Checked
        End Select
    End Sub


    ' =========================================================================
    '   Shutter_1_Command
    ' =========================================================================
    Public Property Shutter_1_Command() As TShutterState
        Get
            ' The command and previous-command properties for both shutters, like those for the
            ' dome, only store and return their fields. The class itself never compares or acts on
            ' them.
            Return m_Shutter_1_Command
        End Get
        Set(value As TShutterState)
            m_Shutter_1_Command = value
        End Set

    End Property



    ' =========================================================================
    '   Shutter_1_CommandOld
    ' =========================================================================
    Public Property Shutter_1_CommandOld() As TShutterState
        Get
            Return m_Shutter_1_Command_Old
        End Get
        Set(value As TShutterState)
            m_Shutter_1_Command_Old = value
        End Set
    End Property

    ' =========================================================================
    '   Shutter1State 
    ' =========================================================================
    Public Property Shutter_1_State() As TShutterState
        Get
            ' Derives the state from the limit inputs alone. Close is checked last, so it wins if
            ' both inputs are set. With neither set, the cached value is kept, for example Opening
            ' from the open setter.
            If (Inp(TInpRole.Shutter_1_Open) <> CheckState.Unchecked) Then m_Shutter_1_State = TShutterState.ShutterIsOpen
            If (Inp(TInpRole.Shutter_1_Close) <> CheckState.Unchecked) Then m_Shutter_1_State = TShutterState.ShutterIsClose

            Return m_Shutter_1_State
        End Get

        Set(value As TShutterState)
            m_Shutter_1_State = value
            ' Sets the matching limit input but does not clear the opposite one. Setting Open
            ' after Close therefore leaves both set, and the getter then reads Close.
            If value = TShutterState.ShutterIsOpen Then Inp(TInpRole.Shutter_1_Open) = CheckState.Checked
            If value = TShutterState.ShutterIsClose Then Inp(TInpRole.Shutter_1_Close) = CheckState.Checked
        End Set

    End Property

    ' =========================================================================
    '   Shutter_1_State_Txt
    ' =========================================================================
    Public ReadOnly Property Shutter_1_StateTxt As String
        Get
            Dim s As String = "Shutter Unknown"

            ' Reads the cached state as last written, without consulting the inputs, so read
            ' Shutter_1_State first for a fresh value.
            Select Case m_Shutter_1_State
                Case TShutterState.ShutterIsOpen
                    s = "Open"
                Case TShutterState.ShutterIsClose
                    s = "Close"
                Case TShutterState.ShutterStop
                    s = "Stopped"
                Case TShutterState.ShutterIsClosing
                    s = "Closing Now"
                Case TShutterState.ShutterIsOpening
                    s = "Opening Now"
                Case TShutterState.ShutterUnknown
                    s = "Shutter Error"
            End Select

            s = s
            Return s

        End Get
    End Property

    ' =========================================================================
    '   Shutter 1 Open
    ' =========================================================================
    Public Property Shutter_1_Open() As CheckState
        Get
            ' Has a side effect: while only the open relay is on, the cached state is forced to
            ' Opening. The getter returns that state converted to CheckState.
            If (Out(TOutRole.Shutter_1_Open) = CheckState.Checked) And (Out(TOutRole.Shutter_1_Close) = CheckState.Unchecked) Then m_Shutter_1_State = TShutterState.ShutterIsOpening
            Return CType(m_Shutter_1_State, CheckState)
        End Get
        Set(value As CheckState)
            ' Switches the open relay to the given value and the close relay off, then clears both
            ' limit inputs. Clearing them stops Shutter_1_State from reporting a finished position
            ' until something sets a limit input again.
            setStateOutDigitalChannel(TOutRole.Shutter_1_Open, value)
            setStateOutDigitalChannel(TOutRole.Shutter_1_Close, CheckState.Unchecked)
            Inp(TInpRole.Shutter_1_Close) = CheckState.Unchecked      'Set Close input "to false"
            Inp(TInpRole.Shutter_1_Open) = CheckState.Unchecked      'Set Open input "to false"
            m_Shutter_1_State = TShutterState.ShutterIsOpening
        End Set
    End Property


    ' =========================================================================
    '   Shutter 1 Close
    ' =========================================================================
    Public Property Shutter_1_Close() As CheckState
        Get
            If (Out(TOutRole.Shutter_1_Close) = CheckState.Checked) And (Out(TOutRole.Shutter_1_Open) = CheckState.Unchecked) Then m_Shutter_1_State = TShutterState.ShutterIsClosing
            Return CType(m_Shutter_1_State, CheckState)
        End Get
        Set(value As CheckState)

            ' The close relay is set before the open relay is cleared. Both limit inputs are
            ' cleared, so the shutter reads as closing and not as already closed.
            setStateOutDigitalChannel(TOutRole.Shutter_1_Close, value)
            setStateOutDigitalChannel(TOutRole.Shutter_1_Open, CheckState.Unchecked)
            Inp(TInpRole.Shutter_1_Close) = CheckState.Unchecked      'Set Close input "to false"
            Inp(TInpRole.Shutter_1_Open) = CheckState.Unchecked      'Set Open input "to false"
            m_Shutter_1_State = TShutterState.ShutterIsClosing
        End Set
    End Property


    ' =========================================================================
    '   Shutter 1 Stop 
    ' =========================================================================
    Public Property Shutter_1_Stop() As CheckState
        Get
            ' The getter reports Checked when both shutter 1 relays are off. The setter ignores
            ' its value, turns both relays off, and marks the cached state Stop without touching
            ' the limit inputs.
            Shutter_1_Stop = CheckState.Unchecked
            If (Out(TOutRole.Shutter_1_Open) = CheckState.Unchecked) And (Out(TOutRole.Shutter_1_Close) = CheckState.Unchecked) Then Shutter_1_Stop = CheckState.Checked
        End Get
        Set(value As CheckState)
            setStateOutDigitalChannel(TOutRole.Shutter_1_Close, CheckState.Unchecked)
            setStateOutDigitalChannel(TOutRole.Shutter_1_Open, CheckState.Unchecked)
            m_Shutter_1_State = TShutterState.ShutterStop
        End Set
    End Property


    ' =========================================================================
    '   Shutter2State
    ' =========================================================================
    Public Property Shutter_2_State() As TShutterState
        Get
            ' Builds the state in order of priority: a relay on gives Closing or Opening, with
            ' Opening winning if both are on; both off gives Stop; a limit input then overrides
            ' with Open or Close, and Close wins. For example, the open relay on with no limit
            ' input set reads as Opening.
            If (Out(TOutRole.Shutter_2_Close) <> CheckState.Unchecked) Then m_Shutter_2_State = TShutterState.ShutterIsClosing
            If (Out(TOutRole.Shutter_2_Open) <> CheckState.Unchecked) Then m_Shutter_2_State = TShutterState.ShutterIsOpening
            If (Out(TOutRole.Shutter_2_Open) = CheckState.Unchecked) And (Out(TOutRole.Shutter_2_Close) = CheckState.Unchecked) Then m_Shutter_2_State = TShutterState.ShutterStop

            If (Inp(TInpRole.Shutter_2_Open) <> CheckState.Unchecked) Then m_Shutter_2_State = TShutterState.ShutterIsOpen
            If (Inp(TInpRole.Shutter_2_Close) <> CheckState.Unchecked) Then m_Shutter_2_State = TShutterState.ShutterIsClose

            Return m_Shutter_2_State
        End Get
        Set(value As TShutterState)
            ' Like the shutter 1 setter, this sets only the matching limit input. The getter
            ' recomputes from relays and inputs, so the stored value lasts only until the next
            ' read.
            m_Shutter_2_State = value
            If value = TShutterState.ShutterIsOpen Then Inp(TInpRole.Shutter_2_Open) = CheckState.Checked
            If value = TShutterState.ShutterIsClose Then Inp(TInpRole.Shutter_2_Close) = CheckState.Checked
        End Set
    End Property

    ' =========================================================================
    '   Shutter2State_Txt 
    ' =========================================================================
    Public ReadOnly Property Shutter_2_StateTxt As String
        Get
            Dim s As String = "Shutter Unknown"

            ' Reads the cached state without recomputing it. Shutter_2_State's getter has to run
            ' first for the text to match the relays and inputs.
            Select Case m_Shutter_2_State
                Case TShutterState.ShutterIsOpen
                    s = "Open"
                Case TShutterState.ShutterIsClose
                    s = "Close"
                Case TShutterState.ShutterStop
                    s = "Stopped"
                Case TShutterState.ShutterIsClosing
                    s = "Closing Now"
                Case TShutterState.ShutterIsOpening
                    s = "Opening Now"
                Case TShutterState.ShutterUnknown
                    s = "Shutter Error"
            End Select

            s = s
            Return s

        End Get
    End Property


    ' =========================================================================
    '   Dome Shutter_2_Command
    ' =========================================================================
    Public Property Shutter_2_Command() As TShutterState
        Get
            Return m_Shutter_2_Command

        End Get
        Set(value As TShutterState)
            m_Shutter_2_Command = value

        End Set
    End Property


    ' =========================================================================
    '   DomeShutter_CommandOld
    ' =========================================================================
    Public Property Shutter_2_CommandOld() As TShutterState
        Get
            Return m_Shutter_2_Command_Old
        End Get
        Set(value As TShutterState)
            m_Shutter_2_Command_Old = value
        End Set
    End Property

    ' =========================================================================
    '   Shutter_2_Open = Security Solution
    ' =========================================================================
    Public Property Shutter_2_Open() As CheckState
        Get
            ' As with shutter 1, the getter forces the cached state to Opening while only the open
            ' relay is on, then returns the state converted to CheckState.
            If (Out(TOutRole.Shutter_2_Open) = CheckState.Checked) And (Out(TOutRole.Shutter_2_Close) = CheckState.Unchecked) Then m_Shutter_2_State = TShutterState.ShutterIsOpening
            Return CType(m_Shutter_2_State, CheckState)
        End Get
        Set(value As CheckState)
            ' Open relay set to the value, close relay off, and both limit inputs cleared.
            ' Shutter_2_State therefore reads Opening until a limit input is set.
            setStateOutDigitalChannel(TOutRole.Shutter_2_Open, value)
            setStateOutDigitalChannel(TOutRole.Shutter_2_Close, CheckState.Unchecked)
            Inp(TInpRole.Shutter_2_Close) = CheckState.Unchecked      'Set Close input "to false"
            Inp(TInpRole.Shutter_2_Open) = CheckState.Unchecked      'Set Open input "to false"
            m_Shutter_2_State = TShutterState.ShutterIsOpening
        End Set
    End Property


    ' =========================================================================
    '   Shutter_2_Close = Security Solution
    ' =========================================================================
    Public Property Shutter_2_Close() As CheckState
        Get
            If (Out(TOutRole.Shutter_2_Close) = CheckState.Checked) And (Out(TOutRole.Shutter_2_Open) = CheckState.Unchecked) Then m_Shutter_2_State = TShutterState.ShutterIsClosing
            Return CType(m_Shutter_2_State, CheckState)
        End Get
        Set(value As CheckState)
            ' Mirror of Shutter_2_Open: the close relay is set, the open relay is cleared, and
            ' both limit inputs are cleared.
            setStateOutDigitalChannel(TOutRole.Shutter_2_Close, value)
            setStateOutDigitalChannel(TOutRole.Shutter_2_Open, CheckState.Unchecked)
            Inp(TInpRole.Shutter_2_Close) = CheckState.Unchecked      'Set Close input "to false"
            Inp(TInpRole.Shutter_2_Open) = CheckState.Unchecked      'Set Open input "to false"
            m_Shutter_2_State = TShutterState.ShutterIsClosing
        End Set
    End Property


    ' =========================================================================
    '   Shutter 2 Stop 
    ' =========================================================================
    Public Property Shutter_2_Stop() As CheckState
        Get
            Shutter_2_Stop = CheckState.Unchecked
            If (Out(TOutRole.Shutter_2_Open) = CheckState.Unchecked) And (Out(TOutRole.Shutter_2_Close) = CheckState.Unchecked) Then Shutter_2_Stop = CheckState.Checked
        End Get
        Set(value As CheckState)
            ' The setter ignores its value: it turns both shutter 2 relays off and caches Stop.
            ' The next Shutter_2_State read also yields Stop unless a limit input is set.
            setStateOutDigitalChannel(TOutRole.Shutter_2_Close, CheckState.Unchecked)
            setStateOutDigitalChannel(TOutRole.Shutter_2_Open, CheckState.Unchecked)
            m_Shutter_2_State = TShutterState.ShutterStop
        End Set
    End Property


    ' =========================================================================
    '   TelescopeOnOff
    ' =========================================================================
    Public Property TelescopeOnOff() As CheckState
        Get
            ' The plain relay properties from here on all follow one pattern: the getter returns
            ' Checked only when the relay's state is exactly Checked, so Indeterminate reads as
            ' Unchecked, and the setter goes through setStateOutDigitalChannel.
            TelescopeOnOff = CheckState.Unchecked
            If (Out(TOutRole.TelescopeOnOff) = CheckState.Checked) Then TelescopeOnOff = CheckState.Checked
        End Get
        Set(value As CheckState)
            setStateOutDigitalChannel(TOutRole.TelescopeOnOff, value)
        End Set
    End Property

    ' =========================================================================
    '   CCDOnOff
    ' =========================================================================
    Public Property CCDOnOff() As CheckState
        Get
            CCDOnOff = CheckState.Unchecked
            If (Out(TOutRole.CCDOnOff) = CheckState.Checked) Then CCDOnOff = CheckState.Checked
        End Get
        Set(value As CheckState)
            setStateOutDigitalChannel(TOutRole.CCDOnOff, value)
        End Set
    End Property

    ' =========================================================================
    '   LightOnOff
    ' =========================================================================
    Public Property LightOnOff() As CheckState
        Get
            LightOnOff = CheckState.Unchecked
            If (Out(TOutRole.LightOnOff) = CheckState.Checked) Then LightOnOff = CheckState.Checked
        End Get
        Set(value As CheckState)
            setStateOutDigitalChannel(TOutRole.LightOnOff, value)
        End Set
    End Property

    ' =========================================================================
    '   FanOnOff
    ' =========================================================================
    Public Property FanOnOff() As CheckState
        Get
            FanOnOff = CheckState.Unchecked
            If (Out(TOutRole.FanOnOff) = CheckState.Checked) Then FanOnOff = CheckState.Checked
        End Get
        Set(value As CheckState)
            setStateOutDigitalChannel(TOutRole.FanOnOff, value)
        End Set
    End Property

    ' =========================================================================
    '   REL1_OnOff
    ' =========================================================================
    Public Property REL1_OnOff() As CheckState
        Get
            REL1_OnOff = CheckState.Unchecked
            ' The four general-purpose relays, Rel1 to Rel4, use the same pattern and have no
            ' interlock with each other.
            If (Out(TOutRole.Rel1) = CheckState.Checked) Then REL1_OnOff = CheckState.Checked
        End Get
        Set(value As CheckState)
            setStateOutDigitalChannel(TOutRole.Rel1, value)
        End Set
    End Property

    ' =========================================================================
    '   REL2_OnOff
    ' =========================================================================
    Public Property REL2_OnOff() As CheckState
        Get
            REL2_OnOff = CheckState.Unchecked
            If (Out(TOutRole.Rel2) = CheckState.Checked) Then REL2_OnOff = CheckState.Checked
        End Get
        Set(value As CheckState)
            setStateOutDigitalChannel(TOutRole.Rel2, value)
        End Set
    End Property

    ' =========================================================================
    '   REL3_OnOff
    ' =========================================================================
    Public Property REL3_OnOff() As CheckState
        Get
            REL3_OnOff = CheckState.Unchecked
            If (Out(TOutRole.Rel3) = CheckState.Checked) Then REL3_OnOff = CheckState.Checked
        End Get
        Set(value As CheckState)
            setStateOutDigitalChannel(TOutRole.Rel3, value)
        End Set
    End Property

    ' =========================================================================
    '   REL4_OnOff
    ' =========================================================================
    Public Property REL4_OnOff() As CheckState
        Get
            REL4_OnOff = CheckState.Unchecked
            If (Out(TOutRole.Rel4) = CheckState.Checked) Then REL4_OnOff = CheckState.Checked
        End Get
        Set(value As CheckState)
            setStateOutDigitalChannel(TOutRole.Rel4, value)
        End Set
    End Property

    ' =========================================================================
    '   Shift
    ' =========================================================================
    Public Property Shift() As CheckState
        Get
            ' Shift, ScopeSync and WindSync switch their own output relays only. None of them
            ' changes the rotation or shutter logic in this class.
            Shift = CheckState.Unchecked
            If (Out(TOutRole.Shift) = CheckState.Checked) Then Shift = CheckState.Checked
        End Get
        Set(value As CheckState)
            setStateOutDigitalChannel(TOutRole.Shift, value)
        End Set
    End Property

    ' =========================================================================
    '   ScopeSync
    ' =========================================================================
    Public Property ScopeSync() As CheckState
        Get
            ScopeSync = CheckState.Unchecked
            If (Out(TOutRole.ScopeSync) = CheckState.Checked) Then ScopeSync = CheckState.Checked
        End Get
        Set(value As CheckState)
            setStateOutDigitalChannel(TOutRole.ScopeSync, value)
        End Set
    End Property


    ' =========================================================================
    '   WindSync 
    ' =========================================================================
    Public Property WindSync() As CheckState
        Get
            WindSync = CheckState.Unchecked
            If (Out(TOutRole.WindSync) = CheckState.Checked) Then WindSync = CheckState.Checked
        End Get
        Set(value As CheckState)
            setStateOutDigitalChannel(TOutRole.WindSync, value)
        End Set
    End Property

    'Copy&Paste and modify all cards in the cardio.vb
    ' ===============================================================================================
    Public Sub CardSetDebounceTime_Counter(ByVal DebounceTime As Integer)

    End Sub
    ' ===============================================================================================
    Public Sub CardSetDebounceTime_Sensors(ByVal DebounceTime As Integer)

    End Sub


    ' =========================================================================
    '   CardClearAllDigital
    ' =========================================================================
    Public Sub CardClearAllDigital()
    End Sub

    Public Sub CardSetDigitalChannel(ByVal Channel As TOutRole)
        ' The simulated card's set and clear operations just write the output array. Called
        ' directly, they skip the change check in setStateOutDigitalChannel.
        Out(Channel) = CheckState.Checked
    End Sub

    Public Sub CardClearDigitalChannel(ByVal Channel As TOutRole)
        Out(Channel) = CheckState.Unchecked
    End Sub

    Sub setStateOutDigitalChannel(ByVal Channel As TOutRole, ByVal state As CheckState)
        ' An unchanged state returns at once, so repeated setter calls do nothing.
        If Out(Channel) = state Then Exit Sub
        Out(Channel) = state

        ' The array is written before the card call, which writes the same value again here. An
        ' Indeterminate state is stored but matches neither case, so no card call is made.
        Select Case state
            Case CheckState.Checked
                CardSetDigitalChannel(Channel)
            Case CheckState.Unchecked
                CardClearDigitalChannel(Channel)
        End Select
    End Sub

    ' =========================================================================
    '   Dome Card Reset Counter
    ' =========================================================================
    Public Sub CardResetCounter(ByVal CounterNr As Integer)
        'Reset And Clear Input Card Buffer. Doesn't reset the physical card
        Counter = 0
        ' The counter number is ignored. The wrapping count and its published copy are zeroed, but
        ' m_CardRotateCounter and its limits are not, so the travel limits still apply from the
        ' previous absolute position.
        m_CounterAz = 0      'Az - Counter is reset to 0
    End Sub

    ' =========================================================================
    '   Get Absolute Value Of Az Position Counter
    ' =========================================================================
    Public ReadOnly Property CounterAz As Int64
        Get
            ' Returns the value as of the last CardReadCounter or CardResetCounter, and does not
            ' step the simulation.
            Return m_CounterAz

        End Get

    End Property

    ' =========================================================================
    '   Dome Card Read Counter. Function returns Quad Rate Az Counter Position
    ' =========================================================================
    Public Function CardReadCounter(ByVal CounterNr As Integer, ByRef direction As TDomeState) As Integer
        Dim i As Integer
        Dim bpos As Integer     'Before Quad Rate Counter. To know Az counter is change or not

        ' The count before this poll's step. The home-reset test below needs it because Counter
        ' may change in between.
        bpos = Math.Abs(Counter)                             'Store Before Az Pos
        ' These provisional return and published values only survive on the stop path. The moving
        ' path overwrites both at the end.
        CardReadCounter = Counter
        m_CounterAz = Counter

        ' During a go-home action, the CCW relay is forced on at the start of every poll, so the
        ' dome always seeks home in the CCW direction.
        If MyDome.DomeAction = TAction.Dome_GoToHomePosition Then
            DomeRotateCCW = CheckState.Checked
        End If
        ' -------------------------------------------------------------------------------
        'If DeltaAzCounter Then is minimal. Scope
        'to home position then Dome must be stops too
        If (MyDome.DomeAction = TAction.DomeDoNothing) And (DomeStop = CheckState.Checked) Then
            ' With no dome action and both relays already off, the direction is pinned to Stop. No
            ' step is taken, and the home input is not re-evaluated on this path.
            DomeRotateCCW = CheckState.Unchecked
            DomeRotateCW = CheckState.Unchecked
            DomeStop = CheckState.Checked
            direction = TDomeState.DomeStop
        Else
            ' Only goto-type and sync actions use the countdown. The clause that excludes
            ' Dome_Calibrate keeps that action out even if the listed actions should change.
            If ((MyDome.DomeAction = TAction.Dome_GoToAzPosition) Or
                (MyDome.DomeAction = TAction.Dome_Calibrate_Motor_Inertia) Or
                (MyDome.DomeAction = TAction.Dome_GoToEncoderValue) Or
                (MyDome.DomeAction = TAction.Dome_Derotate) Or
                (MyDome.DomeAction = TAction.Dome_SyncWithScope_On) Or
                (MyDome.DomeAction = TAction.Dome_SyncWithSky_On) Or
                (MyDome.DomeAction = TAction.Dome_SyncWithWind_On)) And
               (Not (MyDome.DomeAction = TAction.Dome_Calibrate)) Then
                ' Worked example: DomeRotate with a delta of 3 leaves 2, 1, 0 after three polls.
                ' On the fourth poll the value is -1, the relays go off, the direction becomes
                ' Stop, and the countdown is held at -1 so later polls keep it stopped.
                RotateTo = RotateTo - 1
                If RotateTo < 0 Then
                    DomeRotateCCW = CheckState.Unchecked
                    DomeRotateCW = CheckState.Unchecked
                    DomeStop = CheckState.Checked
                    direction = TDomeState.DomeStop
                    RotateTo = -1
                End If
            End If


            ' Either the requested action or a relay that is already on sets the direction. CW is
            ' tested second and wins if both conditions hold.
            If (MyDome.DomeAction = TAction.DomeRotateCCW) Or (DomeRotateCCW = CheckState.Checked) Then direction = TDomeState.DomeRotateCCW
            If (MyDome.DomeAction = TAction.DomeRotateCW) Or (DomeRotateCW = CheckState.Checked) Then direction = TDomeState.DomeRotateCW

            If (direction = TDomeState.DomeRotateCCW) Then
                ' A CCW step raises both counters while the absolute counter is under the
                ' configured maximum. With 1000 counts per turn, Counter goes 998, 999, 1000 and
                ' then folds to 1000 - 1000 = 0. At the maximum both relays go off and the
                ' counters stay where they are.
                If (m_CardRotateCounter < My.Settings.Def_DomeAzCounter_Max) Then
                    Counter = Counter + 1
                    m_CardRotateCounter = m_CardRotateCounter + 1
                    If Counter >= My.Settings.Def_DomeAzCounterFor360 Then
                        Counter = My.Settings.Def_DomeAzCounterFor360 - Counter
                    End If
                    DomeRotateCCW = CheckState.Checked
                Else
                    DomeRotateCCW = CheckState.Unchecked
                    DomeRotateCW = CheckState.Unchecked
                End If
            End If

            If (direction = TDomeState.DomeRotateCW) Then
                ' A CW step lowers both counters while the absolute counter is above the
                ' configured minimum. There is no wrap, so Counter goes 1, 0, -1 and so on.
                ' Reaching the minimum switches both relays off.
                If (m_CardRotateCounter > My.Settings.Def_DomeAzCounter_Min) Then
                    Counter = Counter - 1
                    m_CardRotateCounter = m_CardRotateCounter - 1
                    DomeRotateCW = CheckState.Checked
                Else
                    DomeRotateCCW = CheckState.Unchecked
                    DomeRotateCW = CheckState.Unchecked
                End If
            End If

            'Reset Az counter if Az counter is zero at home position
            If (MyDome.Mode = TAction.Dome_GoToHomePosition) And (bpos = 0) Then
                ' If go-home mode starts from a count of exactly 0, both counters are zeroed, a
                ' DoNothing command is queued, and the relays are turned off. The dome therefore
                ' stops at once instead of making a full turn back to home.
                Counter = 0
                m_CardRotateCounter = 0
                Dome_TopLevel_Command.DomeAction_List_Add_Command(TAction.DomeDoNothing, 0, 0, "")
                direction = TDomeState.DomeStop
                DomeStop = CheckState.Checked
                DomeRotateCCW = CheckState.Unchecked
                DomeRotateCW = CheckState.Unchecked
            End If

            'Check On AtHome
            i = Math.Abs(Counter)


            ' Folds an absolute count back toward zero by subtracting the
            ' nearest whole number of turns, so the result can be negative. With 1000 counts per
            ' turn, 1003 gives n = 1 and i = 3, 1998 gives n = 2 and i = -2, and 1700 gives n = 2
            ' and i = -300. Math.Round sends a half to the even number, so 1500 gives n = 2. A
            ' counts-per-turn setting of 0 makes the quotient NaN or infinite, and the conversion
            ' to Integer throws.
            Dim n As Integer = Math.Abs(Math.Round(i / My.Settings.Def_DomeAzCounterFor360, 0))
            i = i - n * My.Settings.Def_DomeAzCounterFor360

            ' Home is flagged within 5 counts either side of a whole turn, as judged by
            ' MyDome.InRange. The negative bound matters because the fold above can leave i below
            ' zero. A count of 998 out of 1000 folds to -2 and reads as at home.
            If MyDome.InRange(-5, 5, i) Then
                Inp(TInpRole.AtHome) = CheckState.Checked
                ' Reaching home in go-home mode switches both rotate relays off and queues a
                ' DoNothing command, which ends the action. Outside go-home mode the home input is
                ' only flagged and rotation carries on.
                If MyDome.Mode = TAction.Dome_GoToHomePosition Then
                    DomeStop = CheckState.Checked
                    DomeStop = CheckState.Checked
                    DomeRotateCCW = CheckState.Unchecked
                    DomeRotateCW = CheckState.Unchecked

                    Dome_TopLevel_Command.DomeAction_List_Add_Command(TAction.DomeDoNothing, 0, 0, "")
                End If
            Else
                Inp(TInpRole.AtHome) = CheckState.Unchecked
            End If

            ' The stepped count is returned and published. Callers read the ByRef direction to
            ' learn whether the dome moved, and which way.
            CardReadCounter = Counter        'Counter
            m_CounterAz = Counter            'Actual hardware counter is updated .
        End If
    End Function


    ' =========================================================================
    '    OnOfAllState
    ' =========================================================================
    Public Property OnOffAllState() As CheckState
        Get
            ' Stored flag only. Reading or writing it does not switch any relay.
            Return mOnOfAllState
        End Get

        Set(value As CheckState)
            mOnOfAllState = value
        End Set
    End Property


    ' =========================================================================
    '   Error Num (by Mode)
    ' =========================================================================
    Public ReadOnly Property ErrorNumStr() As String
        Get
            ' ErrorNum is set only by its initializer in this class, so the text stays at that
            ' initial value.
            Return CStr(ErrorNum)
        End Get
    End Property

    ' =========================================================================
    '   Get card error info
    ' =========================================================================
    Public ReadOnly Property ErrorInfo()
        Get
            ' Converts the local ErrorNum to text through MyDome.CardError. The error that
            ' CardCriticalErrors tests is a different one, held by myDome.CardError.
            Return MyDome.CardError.Error2Txt(ErrorNum)
        End Get
    End Property

    ' =========================================================================
    '   Get card Firmware Version
    ' =========================================================================
    Public ReadOnly Property CardVersionFirmware() As String
        Get
            ' The Double 1.0 is converted implicitly to the String return type, which gives "1".
            ' The rotary version below behaves the same.
            Return 1.0#
        End Get
    End Property

    ' =========================================================================
    '   Get card Firmware Version ROTARY
    ' =========================================================================
    Public ReadOnly Property CardVersionFirmwareRotary() As String
        Get
            Return 1.0#
        End Get
    End Property


    ' =========================================================================
    '   Get Card Dll Version
    ' =========================================================================
    Public ReadOnly Property CardVersionDll() As String
        Get
            ' Adds MyDome's version number to a fixed prefix, so the value changes with the main
            ' program's version, not with this class.
            Return "MiveVia Simulator Card Dll: " & MyDome.getVersionNumber()
        End Get
    End Property

    ' =========================================================================
    '  RestartUSBPort
    ' =========================================================================
    Public Sub RestartUSBPort()

    End Sub

    ' =========================================================================
    '   Full System Cal Req
    ' =========================================================================
    Private m_IsFullSystemCalReq As Boolean = False

    Public ReadOnly Property IsFullSystemCalReq() As Boolean
        Get
            ' The backing field is assigned only at its declaration, so this always reports False.
            Return m_IsFullSystemCalReq
        End Get
    End Property

    ' =========================================================================
    '   Full System Cal
    ' =========================================================================
    Public Sub FullSystemCal()
        ' Shows a modal message box and performs no calibration, so calling it from a loop or a
        ' non-UI context blocks until the user dismisses the box.
        MsgBox("Do nothing")
    End Sub
    ' =========================================================================
    '   Shutter_Power_OnlyAtHomePosition
    ' =========================================================================
    Private m_Shutter_Power_OnlyAtHomePosition As Boolean

    Public Property Shutter_Power_OnlyAtHomePosition()
        Get
            ' Stored as an untyped Object, and nothing else in this class reads it.
            Return m_Shutter_Power_OnlyAtHomePosition
        End Get

        Set(value)

            m_Shutter_Power_OnlyAtHomePosition = value

        End Set
    End Property

    ' =========================================================================
    '   SavePosition
    ' =========================================================================
    Private mSavePosition As Boolean = True

    Public Property SavePosition() As Boolean
        Set(ByVal value As Boolean)
            ' Collapses the value to a strict True or False before storing it. Its default of True
            ' is set at declaration.
            If value = True Then mSavePosition = True Else mSavePosition = False
        End Set
        Get
            Return mSavePosition
        End Get
    End Property

    ' =========================================================================
    '   CardRotateCounter_Read 
    ' =========================================================================
    Dim m_CardRotateCounter As Int64 = 0

    Public Shadows ReadOnly Property CardRotateCounter_Read() As Int64
        Get
            ' Both this and CardRotateCounter_Get return the absolute rotation count that
            ' CardReadCounter bounds against Def_DomeAzCounter_Min and Def_DomeAzCounter_Max.
            Return m_CardRotateCounter
        End Get
    End Property

    ' =========================================================================
    '   CardRotateCounter_Get
    ' =========================================================================
    Public ReadOnly Property CardRotateCounter_Get() As Int64
        Get
            Return m_CardRotateCounter
        End Get
    End Property

    ' =========================================================================
    '   CardRotateCounter_Reset
    ' =========================================================================
    Public Sub CardRotateCounter_Reset()
        ' Zeroes the absolute rotation count and writes it to the setting that CardInit restores
        ' from, so the reset survives a reopen.
        m_CardRotateCounter = 0
        My.Settings.Def_Dome_Counter_Rotate = m_CardRotateCounter
    End Sub


    ' =========================================================================
    '   Power Out Property
    ' =========================================================================
    Dim m_PowerState As CheckState = CheckState.Checked

    Public Property PowerOnOff() As CheckState
        Get
            ' Stored flag that starts Checked. It is separate from the relay outputs and from
            ' ReadPowerSoursceStatus.
            Return m_PowerState
        End Get

        Set(ByVal value As CheckState)
            m_PowerState = value
        End Set
    End Property

    ' =========================================================================
    '   FindHome
    ' =========================================================================
    Public Sub FindHome()
        ' Takes no action: the simulated home input is driven by CardReadCounter and
        ' CardState_Current instead.
        Dim i2 As Integer = 0
    End Sub

    ' =========================================================================
    '   AutoClose_Events
    ' =========================================================================
    Dim m_AutoClose_Events As Int64

    ''' <summary>
    ''' The getter turns on the settings flag for each set bit of the stored mask; clear bits leave
    ''' their flag unchanged. It returns the mask. The setter ignores its value and rebuilds the
    ''' mask from settings.
    ''' </summary>
    Public Property Shutter_AutoClose_Events() As Integer
        Get
            Dim result As Integer
            Dim m_n As Int64

            m_n = m_AutoClose_Events

            ' Bit n of the stored mask maps to one auto-close setting: 0 rain, 1 cloud, 2
            ' no-power, 3 shutter battery, 4 PC link, 5 free input, 6 dome battery. A mask of 5
            ' sets the rain and no-power flags and leaves the other five as they were.
            If getBit(m_n, 0) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable = True
            If getBit(m_n, 1) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable = True
            If getBit(m_n, 2) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable = True
            If getBit(m_n, 3) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable = True
            If getBit(m_n, 4) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable = True
            If getBit(m_n, 5) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable = True
            If getBit(m_n, 6) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable = True

            result = CInt(m_n)
            Return result
        End Get
        Set(ByVal value As Integer)
            Dim m_n As Integer
            m_n = 0

            ' Each enabled setting adds its bit weight, from 1 up to 64. For example, rain,
            ' no-power and dome battery enabled give 1 + 4 + 64 = 69, and nothing enabled gives 0.
            ' The getter only sets flags, so a mask it reads can never turn one off.
            If My.Settings.Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable = True Then m_n = m_n + 1
            If My.Settings.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable = True Then m_n = m_n + 2

            If My.Settings.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable = True Then m_n = m_n + 4   'set bit
            If My.Settings.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable = True Then m_n = m_n + 8  'set bit

            If My.Settings.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable = True Then m_n = m_n + 16     'set bit

            If My.Settings.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable = True Then m_n = m_n + 32  'set bit
            If My.Settings.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable = True Then m_n = m_n + 64  'set bit

            m_AutoClose_Events = m_n
        End Set

    End Property

    ' =========================================================================
    '    Safe Communication
    ' =========================================================================
    Public Sub SafeCommunication_Start()
    End Sub
    Public Sub SafeCommunication_Stop()
    End Sub

    ' =========================================================================
    'Multimeter
    ' =========================================================================
    Public ReadOnly Property Multimeter_LinkStrength() As Object
        Get
            ' Each read reseeds from the system timer with Randomize and returns a fresh value.
            ' CType rounds 100 times Rnd to an Integer in 0..100, so two reads in a row are
            ' unrelated.
            Randomize()
            Dim result As Integer = CType(100 * Rnd(), Integer)
            Return result
        End Get
    End Property

    ' =========================================================================
    '  Temperature Templates - Properties
    ' =========================================================================
    Public ReadOnly Property Multimeter_Temperature_In() As Object
        Get
            ' The temperature and humidity readings use the same scheme, each an independent
            ' random integer from 0 to 100.
            Randomize()
            Dim result As Integer = CType(100 * Rnd(), Integer)
            Return result
        End Get
    End Property

    Public ReadOnly Property Multimeter_Temperature_Out() As Object
        Get
            Randomize()
            Dim result As Integer = CType(100 * Rnd(), Integer)
            Return result
        End Get
    End Property

    Public ReadOnly Property Multimeter_Temperature_HumiditySensor() As Object
        Get
            Randomize()
            Dim result As Integer = CType(100 * Rnd(), Integer)
            Return result
        End Get
    End Property

    Public ReadOnly Property Multimeter_Humidity() As Object
        Get
            Randomize()
            Dim result As Integer = CType(100 * Rnd(), Integer)
            Return result
        End Get
    End Property

    Public ReadOnly Property Multimeter_Preassure() As Object
        Get
            Randomize()
            ' The pressure reading is scaled by 1000 instead, giving a random integer from 0 to
            ' 1000.
            Dim result As Integer = CType(1000 * Rnd(), Integer)
            Return result
        End Get
    End Property

    Public ReadOnly Property Multimeter_PowerSource12V_Internal_Main() As Object
        Get
            Randomize()
            ' The four supply voltages are random Doubles in 0 up to, but not including, 15.
            ' ReadPowerSoursceStatus compares the two battery voltages against thresholds held in
            ' settings.
            Dim result As Double = CType(15 * Rnd(), Double)
            Return result
        End Get
    End Property

    Public ReadOnly Property Multimeter_PowerSource12V_Internal_Shutter() As Object
        Get
            Randomize()
            Dim result As Double = CType(15 * Rnd(), Double)
            Return result
        End Get
    End Property

    Public ReadOnly Property Multimeter_PowerSource12V_Battery_Main() As Object
        Get
            Randomize()
            Dim result As Double = CType(15.0 * Rnd(), Double)
            Return result
        End Get
    End Property

    Public ReadOnly Property Multimeter_PowerSource12V_Battery_Shutter() As Object
        Get
            Randomize()
            Dim result As Double = CType(15.0 * Rnd(), Double)
            Return result
        End Get
    End Property

    ' =========================================================================
    'MultiMeter - Inputs
    ' =========================================================================
    Dim m_PowerFailure = CheckState.Unchecked                                                 'Set by default a normal input to false

    ''' <summary>
    ''' CInt rounds half to even, so i comes out 90 or more once 100 times Rnd reaches 89.5. The
    ''' input therefore reads Checked on roughly 10.5 percent of reads. The other random sensor
    ''' inputs below use the same threshold.
    ''' </summary>
    Public ReadOnly Property Input_PowerFailure() As CheckState
        Get

            Dim result As CheckState
            Dim i As Integer

            Randomize()
            i = CInt(100 * Rnd())

            If i < 90 Then
                result = CheckState.Unchecked
            Else
                result = CheckState.Checked
            End If

            ' The last power-failure sample is kept in a field that nothing else in this class
            ' reads.
            m_PowerFailure = result
            Return result
        End Get
    End Property

    Public ReadOnly Property Input_ObservatorySafe() As CheckState
        Get
            Dim result As CheckState
            Dim i As Integer

            Randomize()
            i = CInt(100 * Rnd())

            If i < 90 Then
                result = CheckState.Unchecked
            Else
                result = CheckState.Checked
            End If

            Return result
        End Get
    End Property

    Public ReadOnly Property Input_RainSensor() As CheckState
        Get
            Dim result As CheckState
            Dim i As Integer

            Randomize()
            i = CInt(100 * Rnd())

            If i < 90 Then
                result = CheckState.Unchecked
            Else
                result = CheckState.Checked
            End If

            Return result
        End Get
    End Property

    Public ReadOnly Property Input_CloudSensor() As CheckState
        Get
            Dim result As CheckState
            Dim i As Integer

            Randomize()
            i = CInt(100 * Rnd())

            If i < 90 Then
                result = CheckState.Unchecked
            Else
                result = CheckState.Checked
            End If

            Return result
        End Get
    End Property

    Public ReadOnly Property Input_ScopeAtHomeSensor() As CheckState
        Get
            ' Checked only while MyDome.DomeRotateCounter is exactly 0. CardState_Current copies
            ' this into the home input on each read.
            If MyDome.DomeRotateCounter = 0 Then
                Return CheckState.Checked
            Else
                Return CheckState.Unchecked
            End If
        End Get
    End Property

    Public ReadOnly Property Input_FreeInputSensor() As CheckState
        Get
            Dim result As CheckState
            Dim i As Integer

            Randomize()
            i = CInt(100 * Rnd())

            If i < 90 Then
                result = CheckState.Unchecked
            Else
                result = CheckState.Checked
            End If

            Return result
        End Get
    End Property

    ' =========================================================================
    '   WeatherProtect
    ' =========================================================================
    Dim s_WeatherProtect As CheckState = CheckState.Unchecked

    Public Property WeatherProtect() As CheckState
        Set(value As CheckState)
            ' Stored flag only. It does not switch the WeatherProtect relay, which
            ' setStateOutDigitalChannel handles separately.
            s_WeatherProtect = value
        End Set
        Get
            Return s_WeatherProtect
        End Get
    End Property


    ' =========================================================================
    '   ReadPowerSoursceStatus
    ' =========================================================================
    Dim m_Power_Status As PowerStatus = PowerStatus.PowerOk

    Public ReadOnly Property ReadPowerSoursceStatus As PowerStatus
        Get
            ' Starts from PowerOk on every read, then lets each enabled check set PowerFail, so a
            ' single failing check is enough. Disabled checks never sample their random source.
            m_Power_Status = PowerStatus.PowerOk
            'Multimeter
            If My.Settings.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable = True Then
                If Input_PowerFailure = CheckState.Checked Then m_Power_Status = PowerStatus.PowerFail
            End If
            If My.Settings.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable = True Then
                ' The battery voltage is uniform below 15, so a threshold of 11 would fail on
                ' about 11/15 of reads, roughly 73 percent.
                If Multimeter_PowerSource12V_Battery_Shutter < My.Settings.Def_Low_Battery_Treshold_Shutter Then m_Power_Status = PowerStatus.PowerFail
            End If
            'Dome Main Battery  low voltage
            If My.Settings.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable = True Then
                If Multimeter_PowerSource12V_Battery_Main < My.Settings.Def_Low_Battery_Treshold_Dome Then m_Power_Status = PowerStatus.PowerFail
            End If

            Return m_Power_Status
        End Get
    End Property


    ' =========================================================================
    '   Get Power Status With Time Delay
    ' =========================================================================
    Dim m_Pover_Status_Counter As Integer = 0                               'Card state counter
    ''' <summary>
    ''' Read from settings once, when the instance is constructed. Later changes to the setting do
    ''' not reach this debounce.
    ''' </summary>
    Dim m_Power_Status_Counter_Max As Integer = My.Settings.Def_CloseShutter_Automatically_Card_NoPower_Sensor_CMax        'Card state counter max


    Public ReadOnly Property GetPowerStatus As PowerStatus
        Get

            ' Once the count reaches the maximum it stops rising; a poll without a failure resets
            ' it to 0.
            If m_Pover_Status_Counter < m_Power_Status_Counter_Max Then
                If m_Power_Status = PowerStatus.PowerFail Then m_Pover_Status_Counter = m_Pover_Status_Counter + 1 Else m_Pover_Status_Counter = 0
            End If
            If m_Power_Status <> PowerStatus.PowerFail Then m_Pover_Status_Counter = 0

            ' GetPowerStatus reads the status ReadPowerSoursceStatus left behind, so that property
            ' must be read before each call. With a maximum of 3 and repeated failures, the calls
            ' return GoToFail, GoToFail, then PowerFail. A maximum of 0 returns PowerFail at once.
            If (m_Pover_Status_Counter >= m_Power_Status_Counter_Max) And (m_Power_Status = PowerStatus.PowerFail) Then
                m_Power_Status = PowerStatus.PowerFail
            End If

            ' Writing GoToFail back into the shared field means that a second GetPowerStatus
            ' without a fresh ReadPowerSoursceStatus sees no failure and resets the count to 0.
            If (m_Pover_Status_Counter < m_Power_Status_Counter_Max) And (m_Power_Status = PowerStatus.PowerFail) Then m_Power_Status = PowerStatus.PowerGoToFail

            Return m_Power_Status

        End Get
    End Property


    Public Sub Thermostats_Set_Settings_In_Card()
    End Sub


    ' =========================================================================
    ' Counting
    ' =========================================================================
    '
    '   I. SHUTTER 1
    '
    ' =========================================================================
    'Shutter 1 Counter
    ' =========================================================================
    Dim m_shutter_1_counter As Int64 = My.Settings.Def_Shutter_1_Counter                                             'Counter - Store last Encoder counter value 

    Public Property Shutter_1_Counter() As Int64
        Get
            ' Only without an encoder is the count stepped here: one up per read while the open
            ' relay is on, one down while the close relay is on. Relays that are off leave it
            ' unchanged.
            If My.Settings.Def_Shutter_1_Have_Encoder Then
            Else
                If (Out(TOutRole.Shutter_1_Open) = CheckState.Checked) Then m_shutter_1_counter = m_shutter_1_counter + 1
                If (Out(TOutRole.Shutter_1_Close) = CheckState.Checked) Then m_shutter_1_counter = m_shutter_1_counter - 1
            End If

            ' The largest count seen becomes the new full-open value and is saved to settings, so
            ' an open run longer than the stored maximum stretches the scale.
            If m_shutter_1_counter > m_shutter_1_Counter_MaxValue Then
                m_shutter_1_Counter_MaxValue = m_shutter_1_counter
                My.Settings.Def_Shutter_1_Counter_MaxValue = m_shutter_1_Counter_MaxValue
            End If

            ' Limit inputs override the stepped value: closed forces 0 and open forces the saved
            ' maximum. Reading Shutter_1_State here also refreshes the cached state from the
            ' inputs.
            If (Shutter_1_State = TShutterState.ShutterIsClose) Then m_shutter_1_counter = 0
            If (Shutter_1_State = TShutterState.ShutterIsOpen) Then m_shutter_1_counter = m_shutter_1_Counter_MaxValue

            Return m_shutter_1_counter
        End Get
        Set(value As Int64)
            m_shutter_1_counter = value
        End Set
    End Property

    ' ---------------------------------------------------------------------------------------
    ' --- Shutter 2
    ' ---------------------------------------------------------------------------------------
    Dim m_shutter_2_counter As Int64 = My.Settings.Def_Shutter_2_Counter                                             'Counter - Store last Encoder counter value 


    Public Property Shutter_2_Counter() As Int64
        Get
            If My.Settings.Def_Shutter_2_Have_Encoder Then
            Else
                'Add counters:
                If My.Settings.Def_Use_Two_Shutters Then
                    ' Without an encoder, shutter 2 counts only when two shutters are enabled in
                    ' settings. It steps by the state derived from its relays and inputs, so a set
                    ' limit input stops the counting.
                    If Shutter_2_State = TShutterState.ShutterIsOpening Then m_shutter_2_counter = m_shutter_2_counter + 1
                    If Shutter_2_State = TShutterState.ShutterIsClosing Then m_shutter_2_counter = m_shutter_2_counter - 1
                End If
            End If

            If m_shutter_2_counter > m_shutter_2_Counter_MaxValue Then
                m_shutter_2_Counter_MaxValue = m_shutter_2_counter
                My.Settings.Def_Shutter_2_Counter_MaxValue = m_shutter_2_Counter_MaxValue
            End If

            If (Shutter_2_State = TShutterState.ShutterIsClose) Then m_shutter_2_counter = 0
            If (Shutter_2_State = TShutterState.ShutterIsOpen) Then m_shutter_2_counter = m_shutter_2_Counter_MaxValue

            Return m_shutter_2_counter
        End Get
        Set(value As Int64)
            m_shutter_2_counter = value
        End Set
    End Property


    ''' <summary>
    ''' These two return the stored counts without stepping, unlike Shutter_1_Counter and
    ''' Shutter_2_Counter, whose getters move the simulation.
    ''' </summary>
    Public ReadOnly Property Shutter_1_Counter_Get As Int64
        Get
            Return m_shutter_1_counter
        End Get
    End Property

    Public ReadOnly Property Shutter_2_Counter_Get As Int64
        Get
            Return m_shutter_2_counter
        End Get
    End Property

    ' =========================================================================
    'Shutter 1 Counter - Max Value
    ' =========================================================================
    Dim m_shutter_1_Counter_MaxValue As Int64 = My.Settings.Def_Shutter_1_Counter_MaxValue

    Public Property Shutter_1_Counter_MaxValue As Int64
        Get
            Return m_shutter_1_Counter_MaxValue
        End Get
        Set(value As Int64)
            ' Zero is turned into 1, so a maximum set through this property can never make the
            ' degree calculation divide by zero. Only the value loaded from settings at
            ' construction can still be 0.
            If value = 0 Then value = 1
            m_shutter_1_Counter_MaxValue = value
        End Set
    End Property

    ' =========================================================================
    'Shutter 2 Counter - Max Value
    ' =========================================================================
    Dim m_shutter_2_Counter_MaxValue As Int64 = My.Settings.Def_Shutter_2_Counter_MaxValue

    Public Property Shutter_2_Counter_MaxValue As Int64
        Get
            Return m_shutter_2_Counter_MaxValue
        End Get
        Set(value As Int64)
            If value = 0 Then value = 1
            m_shutter_2_Counter_MaxValue = value
        End Set
    End Property

    ' =========================================================================
    'Shutter 1 Degree Max Position
    ' =========================================================================
    Dim m_shutter_1_MaxOpening_Degree As Double = My.Settings.Def_Shutter_1_MaxOpening_Degree

    Public ReadOnly Property Shutter_1_Degrees_Position As Double
        Get

            If m_shutter_1_Counter_MaxValue = 0 Then
                Return 0.0
            Else
                ' Scales the count linearly to the opening angle. With a maximum of 100 counts and
                ' 90 degrees, a count of 40 gives 90 * 40 / 100 = 36 degrees. The division of two
                ' Int64 values yields a Double, so fractions survive.
                Return m_shutter_1_MaxOpening_Degree * (m_shutter_1_counter / m_shutter_1_Counter_MaxValue)
            End If
        End Get
    End Property

    ' =========================================================================
    'Shutter 2 Degree Max Position
    ' =========================================================================
    Dim m_shutter_2_MaxOpening_Degree As Double = My.Settings.Def_Shutter_2_MaxOpening_Degree

    Public ReadOnly Property Shutter_2_Degrees_Position As Double
        Get

            If m_shutter_2_Counter_MaxValue = 0 Then
                Return 0.0
            Else
                Return m_shutter_2_MaxOpening_Degree * (m_shutter_2_counter / m_shutter_2_Counter_MaxValue)
            End If

        End Get
    End Property


End Class
