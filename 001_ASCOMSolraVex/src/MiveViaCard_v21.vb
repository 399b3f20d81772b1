Imports DCMlib_3_51
Public Class MiveViaCard_v21
    Public CardType As CardIo.TCardTypes = CardIo.TCardTypes.stMiveViaUSBCard_v21
    Public DefInputName() As String = {"", "AzCounter", "RotateCCW", "AtHome", "Shutter 1 Open", "Shutter 1 Close", "PowerFailure", _
        "Observatory Safe", "Cloud Sensor", "Rain Sensor", "Scope At Home", "Free Input", "Shutter 2 Open", "Shutter 2 Close"}
    Public DefOutputName() As String = {"", "Rotate CCW", "Rotate CW", "Shutter Open", "Shutter Close", "Telescope", "CCD", "Light", "FAN", "Relase 1", "Relase 2", "Relase 3", _
        "Relase 4", "Shutter 2 Open", "Shutter 2 Close", "Shift", "Scope Sync", "Wind Sync", "Weather Protect"}

    'Variables concerning communication with the dome roof Card            
    Private mInp(13) As CheckState                  'internal Inputs list
    ''' <summary>
    ''' Index 0 of mInp and mOut is never used, because roles run 1 to 13 and 1 to 18.
    ''' </summary>
    Private mOut(18) As CheckState                  'internal Outputs list
    ''' <summary>
    ''' Arrays are reference types, so this shares DefInputName instead of copying it. Renaming
    ''' an input also changes DefInputName, and the same holds for the output names.
    ''' </summary>
    Private mInputName() As String = DefInputName   'Input names list
    Private mOutputName() As String = DefOutputName 'Output names list
    Private mInpRole(13) As CardIo.TInpRole         'role number of inputs
    Private mOutRole(18) As CardIo.TOutRole         'role number of outputs
    Dim Card As New DCMClass_3_51                   'interface to Card       
    Dim CardCounts = 0                              'no Card object exist                
    Dim CardList(63)() As Byte                      'list of SolraVex Card properly connected to this computer
    Dim CardState As ULong = 0                      'Value card state as 64bit integer - all sensor states and output states copy for UI
    Dim CardStateCurrent As ULong = 0               'Value card state as 64bit integer - all sensor states and output states copy for UI
    Dim CardStateOld As ULong = 0                   'Value card state as 64bit integer - old read state
    Dim CardActionCurrent As CardIo.TAction         'current "stan wykonywania akcji", konkretnie jeszcze nie wykorzystywane w programie
    Dim CardActionOld As CardIo.TAction             'old "stan wykonywania akcji", konkretnie jeszcze nie wykorzystywane w programie
    'state informations
    Dim Dome_State As CardIo.TDomeState = CardIo.TDomeState.DomeStop
    Dim Dome_Command As CardIo.TDomeState = CardIo.TDomeState.DomeStop
    Dim Dome_Command_Old As CardIo.TDomeState = CardIo.TDomeState.DomeStop
    Dim m_Shutter_1_State As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
    Dim m_Shutter_1_Command As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
    Dim m_Shutter_1_Command_Old As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
    Dim m_Shutter_2_State As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
    Dim m_Shutter_2_Command As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
    Dim m_Shutter_2_Command_Old As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
    Dim mOnOfAllState As CheckState = CheckState.Unchecked
    Dim m_CounterAz As Long = 0
    Dim m_Shutter_Power_OnlyAtHomePosition As Boolean                   'True if shutter should be powered only at home position
    Dim mSavePosition As Boolean = True                                 '=1 to turn on safe saving position
    Dim m_CardRotateCounter As Long = 0
    Dim m_PowerFailure = CheckState.Unchecked        'STAN wartoci zasilania SW 12V neizmieniony jeszcze bdzie odczytany
    Dim m_shutter_1_counter As Long = My.Settings.Def_Shutter_1_Counter
    Dim m_shutter_2_counter As Long = My.Settings.Def_Shutter_2_Counter
    Dim m_shutter_1_Counter_MaxValue As Long = My.Settings.Def_Shutter_1_Counter_MaxValue
    Dim m_shutter_2_Counter_MaxValue As Long = My.Settings.Def_Shutter_2_Counter_MaxValue
    Dim m_shutter_1_MaxOpening_Degree As Double = My.Settings.Def_Shutter_1_MaxOpening_Degree
    Dim m_shutter_2_MaxOpening_Degree As Double = My.Settings.Def_Shutter_2_MaxOpening_Degree

    Private Sub GetOutputNamesFromDefSettings()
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
        'above old relays
        OutputName(CardIo.TOutRole.Shift) = "Shift"
        OutputName(CardIo.TOutRole.ScopeSync) = "Scope Sync"
        OutputName(CardIo.TOutRole.WindSync) = "Wind Sync"
        OutputName(CardIo.TOutRole.WeatherProtect) = "Weather Protect"
    End Sub

    Private Sub GetInputNamesFromDefSettings()
        InputName(CardIo.TInpRole.AzCounter) = My.Settings.Def_Sensor_Name_01
        InputName(CardIo.TInpRole.RotateCCW) = My.Settings.Def_Sensor_Name_02
        InputName(CardIo.TInpRole.AtHome) = My.Settings.Def_Sensor_Name_03
        InputName(CardIo.TInpRole.Shutter_1_Open) = My.Settings.Def_Sensor_Name_04
        InputName(CardIo.TInpRole.Shutter_1_Close) = My.Settings.Def_Sensor_Name_05
        InputName(CardIo.TInpRole.Shutter_2_Open) = My.Settings.Def_Sensor_Name_06
        InputName(CardIo.TInpRole.Shutter_2_Close) = My.Settings.Def_Sensor_Name_07
    End Sub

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
        'above relays names might be changed by user but are still standard
        OutRole(CardIo.TOutRole.Shift) = 29
        OutRole(CardIo.TOutRole.ScopeSync) = 30
        OutRole(CardIo.TOutRole.WindSync) = 31
        OutRole(CardIo.TOutRole.WeatherProtect) = 32
    End Sub

    'Input nmr and role
    Private Sub GetInputRoleFromDefSettings()
        InpRole(CardIo.TInpRole.AzCounter) = CType(My.Settings.Def_Sensor_Role_Number_01_Az_Counter, CardIo.TInpRole)
        InpRole(CardIo.TInpRole.RotateCCW) = CType(My.Settings.Def_Sensor_Role_Number_02_Rotate_CCW, CardIo.TInpRole)      '' 2       
        InpRole(CardIo.TInpRole.AtHome) = CType(My.Settings.Def_Sensor_Role_Number_03_Home, CardIo.TInpRole)              ''3
        InpRole(CardIo.TInpRole.Shutter_1_Open) = CType(My.Settings.Def_Sensor_Role_Number_04_Shutter_1_Open, CardIo.TInpRole)    '' 4
        InpRole(CardIo.TInpRole.Shutter_1_Close) = CType(My.Settings.Def_Sensor_Role_Number_05_Shutter_1_Close, CardIo.TInpRole)    '' 5
        InpRole(CardIo.TInpRole.Shutter_2_Open) = CType(My.Settings.Def_Sensor_Role_Number_06_Shutter_2_Open, CardIo.TInpRole)      '' 6
        InpRole(CardIo.TInpRole.Shutter_2_Close) = CType(My.Settings.Def_Sensor_Role_Number_07_Shutter_2_Close, CardIo.TInpRole)      '' 7
        InpRole(CardIo.TInpRole.ScopeAthome) = CType(My.Settings.Def_Sensor_Role_Number_08_Scope_At_Home, CardIo.TInpRole)    '' 8 
        InpRole(CardIo.TInpRole.RainSensor) = CType(My.Settings.Def_Sensor_Role_Number_09_Rain_Sensor, CardIo.TInpRole)    '' 9
        InpRole(CardIo.TInpRole.CloudSensor) = CType(My.Settings.Def_Sensor_Role_Number_10_Cloud_Sensor, CardIo.TInpRole)   '' 10
        InpRole(CardIo.TInpRole.ObservatorySafe) = CType(My.Settings.Def_Sensor_Role_Number_11_Observatory_Safe, CardIo.TInpRole) 'laser  '' 11
        InpRole(CardIo.TInpRole.PowerFailure) = CType(My.Settings.Def_Sensor_Role_Number_12_Power_Failure, CardIo.TInpRole)   '  12 power ternal
        InpRole(CardIo.TInpRole.FreeInput) = CType(My.Settings.Def_Sensor_Role_Number_13_Free_Input, CardIo.TInpRole)    'Inp repeater           ''13
    End Sub

    ''' <summary>
    ''' Clears the cached input and output states and reloads roles and names from the settings
    ''' before any card access. This gives the readback loops in CardState_Current their roles.
    ''' The device is opened only while CardCounts is 0. CardCounts becomes 1 only when ErrorNum
    ''' is 0 after that point. The return value is CardCounts, 0 or 1.
    ''' </summary>
    Private Function CardInit()
        For i = 1 To 13
            Inp(i) = CheckState.Unchecked
        Next
        For i = 1 To 18
            Out(i) = CheckState.Unchecked
        Next
        'get role for Rotate/shutters

        GetInputRoleFromDefSettings()
        GetOutRoleFromDefSettings()
        GetOutputNamesFromDefSettings()
        GetInputNamesFromDefSettings()

        If CardCounts = 0 Then
            Card.OpenDevice(myDome.CardError.ErrorNum)
        End If
        If myDome.CardError.ErrorNum = 0 Then
            CardCounts = 1
        End If
        Return CardCounts
    End Function


    Public Property DomeAzCounterFor360() As UInteger
        'this is number of impulses created during one rotate of 360deg when Az Counter is programmed from the card
        'firmware conecepts: az counter is reseted when faund home
        'after rotte it is counting impulses up to max (max_diva * num_of_divs)
        'from card we have two multip. values, max_div - max number of imp per impuls,
        'num_of_divs - number of devs
        'if max_div=1024 and num_of_div=52 then 52224 imp means 360deg
        'but for my dome i need 1024, this configuration must be changed to max_div=1024, num_of_div=1

        'get
        Get
            Return Card.GetImpPerTurn(myDome.CardError.ErrorNum)
        End Get
        'set
        Set(ByVal Value As UInteger)
            Card.SetImpPerTurn(Value, myDome.CardError.ErrorNum)
        End Set
    End Property


    ''' <summary>
    ''' Opens the card if needed and then pushes the whole configuration from the settings.
    ''' Configuration runs only when ErrorNum is 0 at this point, so an error left over from an
    ''' earlier call also skips it. A failure in one configuration step leaves CardCounts at 1.
    ''' Only a failed open ends with CardCounts 0 and ErrorNum 100.
    ''' </summary>
    Public Function CardOpen()
        Dim homePosNoGear As UInteger

        If CardCounts = 0 Then CardInit()
        If CardCounts > 0 Then
            If myDome.CardError.ErrorNum = 0 Then
                'set program params
                Card.SetCounterMaxExt(My.Settings.Def_DomeAzCounter_Max, myDome.CardError.ErrorNum)
                Card.SetCounterMinExt(My.Settings.Def_DomeAzCounter_Min, myDome.CardError.ErrorNum)
                ' Writing this property sends the value to the card through SetImpPerTurn.
                DomeAzCounterFor360 = CUInt(My.Settings.Def_DomeAzCounterFor360)
                Card.SetStopTime(My.Settings.Def_DomeStopPause, myDome.CardError.ErrorNum)
                ' Home sensor position in impulses, counted back from one full turn. Example:
                ' 1024 impulses per turn and home at 90 degrees give 360 / 1024 = 0.3515625
                ' degrees per impulse, then 90 / 0.3515625 = 256, then 1024 - 256 = 768. Home
                ' at 0 degrees gives the full 1024. A fractional result is rounded by CUInt to
                ' the nearest integer, with ties going to even. A home angle above 360 makes
                ' the difference negative, and CUInt then throws OverflowException.
                homePosNoGear = CUInt(My.Settings.Def_DomeAzCounterFor360 - (My.Settings.Def_DomeHomePosition / (360 / My.Settings.Def_DomeAzCounterFor360)))
                Card.SetHomeSensorPosition(homePosNoGear, myDome.CardError.ErrorNum)

                ' The setter ignores the 0 and sends the shutter configuration built from the
                ' settings.
                Shutters_Config = 0
                ' Close order, thermostats, debounce times, auto-close time and battery
                ' thresholds are written from the settings on every open. Values changed on
                ' the card by other means are overwritten here.
                Shutters_Set_Auto_Close_Order()
                Thermostats_Set_Settings_In_Card()
                CardSetDebounceTime_Counter(My.Settings.Def_DebounceTime_Counter)
                CardSetDebounceTime_Sensors(My.Settings.Def_DebounceTime_Sensors)
                Card.SetAutoCloseTime(Dome_TopLevel_Command.Get_Auto_Close_Time_From_Settings(), myDome.CardError.ErrorNum)
                Low_Battery_Treshold_Dome = My.Settings.Def_Low_Battery_Treshold_Dome
                Low_Battery_Treshold_Shutter = My.Settings.Def_Low_Battery_Treshold_Shutter
                ' Reading this property copies the auto-close event flags set on the card into
                ' the settings.
                Dim dd As Integer = Shutter_AutoClose_Events

                If My.Settings.Def_Card_NegHomeSensor Then          'Set value if home sensor is active open or closed
                    Card.NegHomeSensorActiveState(1, myDome.CardError.ErrorNum)    'active open (default zero switch NC contact)
                Else
                    Card.NegHomeSensorActiveState(0, myDome.CardError.ErrorNum)    'active closed
                End If

                Call Card.Stop(myDome.CardError.ErrorNum)                                   'to stop teh dome in case it was running 

                Card.LoggingPath = myDome.log.GetLogFileName("c:\MiveVia\MiveViaUSBCard_LowLevel_Log.txt", "MiveViaUSBCard_LowLevel_Log.txt")
                Card.LoggingEnable = My.Settings.Def_Log_Enable
            End If
        Else
            CardCounts = 0
        End If
        ' 100 is the error this class sets when no card could be opened, and
        ' CardCriticalErrors treats it as critical.
        If CardCounts = 0 Then
            myDome.CardError.ErrorNum = 100
        End If

        Return CardCounts
    End Function

    ''' <summary>
    ''' The device is closed only if it was opened. Error 20 left in ErrorNum also skips the
    ''' close.
    ''' </summary>
    Public Sub CardClose()
        If (CardCounts > 0) And (myDome.CardError.ErrorNum <> 20) Then
            Card.CloseDevice(myDome.CardError.ErrorNum)
            CardCounts = 0
        End If
    End Sub


    ''' <summary>
    ''' These numbers are the card's thermostat output codes and must match
    ''' Thermostate_RelayName_To_RelayNumber. REL1 to REL4 are paired crosswise: REL1 is 2, REL2
    ''' is 1, REL3 is 4 and REL4 is 3.
    ''' </summary>
    Public Enum Relays_Number_For_Thermostate As Byte       'relay numbers to control thermostate functio using reconfiguration of relays
        none = 0
        r_2 = 1 'MiveViaIn1/Scope [insect]
        r_1 = 2 'MiveViaIn1/Temp1 ->Rel1 [insect]]
        r_4 = 3 'MiveViaIn1/SW [insect]]
        r_3 = 4 'MiveViaIn1/Temp  ->Rel4 [insect]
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
    ''' Picks the wired reader from the configured role of i, not from i itself, so swapping two
    ''' role numbers in the settings swaps the two inputs. When no case matches, the property
    ''' ends without Return and yields Unchecked.
    ''' </summary>
    Private ReadOnly Property GetInput(ByVal i As CardIo.TInpRole) As CheckState
        Get
            Select Case (InpRole(i))
                Case CardIo.TInpRole.AzCounter
                    Return Inp1
                Case CardIo.TInpRole.RotateCCW
                    Return Inp2
                Case CardIo.TInpRole.AtHome
                    Return Inp3
                Case CardIo.TInpRole.Shutter_1_Open
                    Return Inp4
                Case CardIo.TInpRole.Shutter_1_Close
                    Return Inp5
                Case CardIo.TInpRole.Shutter_2_Open
                    Return Inp6
                Case CardIo.TInpRole.Shutter_2_Close
                    Return Inp7
                Case CardIo.TInpRole.ScopeAthome
                    Return Inp8
                Case CardIo.TInpRole.RainSensor
                    Return Inp9
                Case CardIo.TInpRole.CloudSensor
                    Return Inp10
                Case CardIo.TInpRole.ObservatorySafe
                    Return Inp11
                Case CardIo.TInpRole.PowerFailure
                    Return Inp12
                Case CardIo.TInpRole.FreeInput
                    Return Inp13
            End Select
        End Get
    End Property


    ''' <summary>
    ''' Unlike GetInput, the role is matched directly with no settings lookup.
    ''' </summary>
    Private ReadOnly Property GetOutput(ByVal i As CardIo.TOutRole) As CheckState
        Get
            Select Case i
                Case CardIo.TOutRole.RotateCCW
                    Return Out1
                Case CardIo.TOutRole.RotateCW
                    Return Out2
                Case CardIo.TOutRole.Shutter_1_Open
                    Return Out3
                Case CardIo.TOutRole.Shutter_1_Close
                    Return Out4
                Case CardIo.TOutRole.TelescopeOnOff
                    Return Out5
                Case CardIo.TOutRole.CCDOnOff
                    Return Out6
                Case CardIo.TOutRole.LightOnOff
                    Return Out7
                Case CardIo.TOutRole.FanOnOff
                    Return Out8
                'thermostates relays and other extenden options
                Case CardIo.TOutRole.Rel1
                    Return Out9
                Case CardIo.TOutRole.Rel2
                    Return Out10
                Case CardIo.TOutRole.Rel3
                    Return Out11
                Case CardIo.TOutRole.Rel4
                    Return Out12
                Case CardIo.TOutRole.Shutter_2_Open
                    Return Out13
                Case CardIo.TOutRole.Shutter_2_Close
                    Return Out14
                Case CardIo.TOutRole.Shift
                    Return Out15
                Case CardIo.TOutRole.ScopeSync
                    Return Out16
                Case CardIo.TOutRole.WindSync
                    Return Out17
                Case CardIo.TOutRole.WeatherProtect
                    Return Out18
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Returns the card channel number configured for the role. Roles Shift to WeatherProtect
    ''' always map to 29 to 32.
    ''' </summary>
    Private Function OutRoleToOutput(ByVal i As CardIo.TOutRole) As CardIo.TOutRole
        OutRoleToOutput = OutRole(i)
    End Function
    '--------------------------------------------------------------------------------------------------------
    'do not modify below section
    'default input numbers according to cable description

    Private ReadOnly Property Inp1() As CheckState      'read status of default input
        Get
            ' Bit layout of the card state as read here: outputs use bits 0-7, 20-25 and
            ' 28-31, and inputs use bits 12-19, 26, 27 and 32. Input 2 has no bit, and input
            ' 12 comes from the separate power query.
            Return getBit(Me.CardState, 12)
        End Get
    End Property

    ''' <summary>
    ''' Always inactive, because the card state has no bit for this input.
    ''' </summary>
    Private ReadOnly Property Inp2() As CheckState      'read status of default input
        Get
            Return CheckState.Unchecked
        End Get
    End Property

    Private ReadOnly Property Inp3() As CheckState      'read status of default input
        Get
            Return getBit(Me.CardState, 13)
        End Get
    End Property

    Private ReadOnly Property Inp4() As CheckState      'read status of default input
        Get
            Return getBit(Me.CardState, 14)
        End Get
    End Property

    Private ReadOnly Property Inp5() As CheckState      'read status of default input
        Get
            Return getBit(Me.CardState, 15)
        End Get
    End Property

    Private ReadOnly Property Inp6() As CheckState      'read status of default input
        Get
            Return getBit(Me.CardState, 26)
        End Get
    End Property

    Private ReadOnly Property Inp7() As CheckState      'read status of default input
        Get
            Return getBit(Me.CardState, 27)
        End Get
    End Property

    Private ReadOnly Property Inp8() As CheckState      'read status of default input
        Get
            Return getBit(Me.CardState, 17)
        End Get
    End Property

    Private ReadOnly Property Inp9() As CheckState      'read status of default input
        Get
            Return getBit(Me.CardState, 32)
        End Get
    End Property

    Private ReadOnly Property Inp10() As CheckState      'read status of default input
        Get
            Return getBit(Me.CardState, 19)
        End Get
    End Property

    Private ReadOnly Property Inp11() As CheckState      'read status of default input
        Get
            Return getBit(Me.CardState, 18)
        End Get
    End Property

    ''' <summary>
    ''' Returns whatever the last read of Input_PowerFailure stored. It stays unchanged unless
    ''' that property is polled, and it starts as Unchecked.
    ''' </summary>
    Private ReadOnly Property Inp12() As CheckState
        Get
            Return m_PowerFailure
        End Get
    End Property

    Private ReadOnly Property Inp13() As CheckState      'read status of default input
        Get
            Return getBit(Me.CardState, 16)
        End Get
    End Property

    'below default number for defauld outputs numbers - if outputs are configured in the card using cable description

    Private ReadOnly Property Out1() As CheckState       'control status of default output
        Get
            Return getBit(Me.CardState, 0)
        End Get
    End Property

    Private ReadOnly Property Out2() As CheckState       'control status of default output
        Get
            Return getBit(Me.CardState, 1)
        End Get
    End Property

    Private ReadOnly Property Out3() As CheckState       'control status of default output
        Get
            Return getBit(Me.CardState, 2)
        End Get
    End Property

    Private ReadOnly Property Out4() As CheckState       'control status of default output
        Get
            Return getBit(Me.CardState, 3)
        End Get
    End Property

    Private ReadOnly Property Out5() As CheckState       'control status of default output
        Get
            ' Outputs 5 to 8 use bits 7 down to 4, in reverse order.
            Return getBit(Me.CardState, 7)
        End Get
    End Property

    Private ReadOnly Property Out6() As CheckState       'control status of default output
        Get
            Return getBit(Me.CardState, 6)
        End Get
    End Property

    Private ReadOnly Property Out7() As CheckState       'control status of default output
        Get
            Return getBit(Me.CardState, 5)
        End Get
    End Property

    Private ReadOnly Property Out8() As CheckState       'control status of default output
        Get
            Return getBit(Me.CardState, 4)
        End Get
    End Property

    Private ReadOnly Property Out9() As CheckState       'control status of default output     Changes with new Relay's fun. 07.08.2016
        Get
            Return getBit(Me.CardState, 20)
        End Get
    End Property

    Private ReadOnly Property Out10() As CheckState       'control status of default output
        Get
            Return getBit(Me.CardState, 21)
        End Get
    End Property

    Private ReadOnly Property Out11() As CheckState       'control status of default output
        Get
            Return getBit(Me.CardState, 22)
        End Get
    End Property

    Private ReadOnly Property Out12() As CheckState       'control status of default output
        Get
            Return getBit(Me.CardState, 23)
        End Get
    End Property

    Private ReadOnly Property Out13() As CheckState       'control status of default output
        Get
            Return getBit(Me.CardState, 24)
        End Get
    End Property

    Private ReadOnly Property Out14() As CheckState       'control status of default output
        Get
            Return getBit(Me.CardState, 25)
        End Get
    End Property

    Private ReadOnly Property Out15() As CheckState       'control status of default output
        Get
            Return getBit(Me.CardState, 28)
        End Get
    End Property

    Private ReadOnly Property Out16() As CheckState       'control status of default output
        Get
            Return getBit(Me.CardState, 29)
        End Get
    End Property

    Private ReadOnly Property Out17() As CheckState       'control status of default output
        Get
            Return getBit(Me.CardState, 30)
        End Get
    End Property

    Private ReadOnly Property Out18() As CheckState       'control status of default output
        Get
            Return getBit(Me.CardState, 31)
        End Get
    End Property


    Public ReadOnly Property CardName()
        Get
            Return ("MiveViaUSBCard v2.1")
        End Get
    End Property

    Public ReadOnly Property FTDIDeviceName() As String
        Get
            Dim deviceName As String
            ' Each read asks the card for its port.
            If (CardCounts > 0) Then
                deviceName = Me.CardName & " at port: " & Card.GetPortCom(myDome.CardError.ErrorNum)
            Else
                deviceName = Me.CardName & " not found"
            End If
            Return deviceName
        End Get
    End Property


    ''' <summary>
    ''' Cached value only, refreshed by CardState_Current.
    ''' </summary>
    Public Property Inp(ByVal i As CardIo.TInpRole) As CheckState
        Get
            Return mInp(i)
        End Get
        Set(ByVal value As CheckState)
            mInp(i) = value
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


    ''' <summary>
    ''' Reloads roles and names from the settings without touching the card.
    ''' </summary>
    Public Sub SetInpOutRolesAndNamesFromDefSettings()
        GetInputRoleFromDefSettings()
        GetOutRoleFromDefSettings()
        GetOutputNamesFromDefSettings()
        GetInputNamesFromDefSettings()
    End Sub

    ''' <summary>
    ''' Looks only at CardCounts, so it can report "connected" while CardExists is False after a
    ''' critical error.
    ''' </summary>
    Public ReadOnly Property CardStateTxt() As String
        Get
            Select Case CardCounts
                Case 0
                    Return "MiveViaUSB Card ver. 2.1 not found"
                Case Else
                    Return "MiveViaUSB Card ver. 2.1 connected"
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Errors 1, 2, 3 and 100 count as critical. Any other value, including errors from
    ''' ordinary commands, leaves the card counted as present. The test reads the error of the
    ''' most recent card call, so one critical result makes CardExists False until a later call
    ''' changes ErrorNum.
    ''' </summary>
    Public Function CardCriticalErrors() As Boolean
        Dim err As Boolean = False
        If myDome.CardError.ErrorNum = 1 Or _
        myDome.CardError.ErrorNum = 2 Or _
        myDome.CardError.ErrorNum = 3 Or _
        myDome.CardError.ErrorNum = 100 Then           'critical error in case there is no USB card or card is not properly configured
            err = True
        End If
        Return err
    End Function

    ''' <summary>
    ''' False when no card is open, because the function result starts as False, or when the
    ''' last error is critical. CardState_Current depends on this property, so a critical error
    ''' stops the cached states from being refreshed.
    ''' </summary>
    Public ReadOnly Property CardExists() As Boolean
        Get
            If (CardCounts > 0) Then             'card is connected
                CardExists = True
                If (CardCriticalErrors() = True) Then
                    CardExists = False
                End If
            End If
            Return CardExists
        End Get
    End Property


    ''' <summary>
    ''' The Byte index is used directly as the role value. An index past the end of the name
    ''' array raises IndexOutOfRangeException.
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
    ''' Bits count from the least significant bit of the 8 bytes from BitConverter.GetBytes on
    ''' little-endian Windows. For example, value 5 gives bits 0 and 2 Checked and bit 1
    ''' Unchecked. Byte arguments widen to Long, so their bits 0-7 keep the same numbers.
    ''' </summary>
    Public Shared Function getBit(ByVal value As Long, ByVal BitNumber As Integer) As CheckState
        Dim ba As New Collections.BitArray(BitConverter.GetBytes(value))
        If ba.Length >= BitNumber Then
            If ba(BitNumber) = True Then
                Return System.Windows.Forms.CheckState.Checked
            Else
                Return CheckState.Unchecked
            End If
        End If
    End Function


    ''' <summary>
    ''' Fallback used by CardState_Current when a card read fails. Only callers outside this
    ''' class update it.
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
    ''' Refreshes the cached Inp and Out values from one read of the card, and each access goes
    ''' to the card. With no usable card the result is 0 and the caches keep their last values.
    ''' Every getter built on Out or Inp then keeps showing the last known state.
    ''' </summary>
    Public ReadOnly Property CardState_Current() As ULong
        Get
            'get all inputs otputs satatus form card
            'takes approx. 21-41ms for fast changes with sensors with interupt capability (like stop)
            'signal shut not be read every 50 ms
            'map all inputs to inp Enum As TDinp
            CardState = 0
            If Me.CardExists = True Then
                CardState = Card.GetAllDigitalExt(myDome.CardError.ErrorNum)
                ' If the read fails, the value last stored through CardState_Old is reused and
                ' the caller waits 100 ms. This class never writes CardState_Old itself, so
                ' the fallback is only as fresh as callers keep it. Left unset it is 0, which
                ' reads as every output off and every input inactive.
                If myDome.CardError.ErrorNum <> 0 Then       'if communication problem
                    CardState = CardStateOld                 'copy old value of the card state
                    Dome_TopLevel_Command.Pause_Soft(100)
                End If

                ' Outputs are copied by position. Slot i always takes the bit wired for role
                ' i, and the OutRole settings play no part here. OutRole is applied only when
                ' writing (see CardSetDigitalChannel), not in this readback.
                For i = 1 To 18
                    Out(i) = GetOutput(i)
                Next i

                ' Inputs go through InpRole, so slot i reads the wired input whose role number
                ' is set for it in the settings. A role number that matches no case yields
                ' CheckState.Unchecked. Both loops rely on role values running 1 to 13 and 1
                ' to 18 as indexes into mInp and mOut. Index 0 of each array is never used.
                For i = 1 To 13
                    Inp(i) = GetInput(i)
                Next i

            End If
            Return CardState
        End Get
    End Property


    '-----------------------------------------------------------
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



    '/////////////////////// dome state /////////////////////////////
    Public ReadOnly Property DomeState() As CardIo.TDomeState
        Get
            ' Later checks override earlier ones. The priority from highest is: standby error
            ' 112, both rotate relays off (Stop), CW, CCW, a RotateTo command, and finally
            ' Unknown. With both rotate relays on, no relay check matches and the result is
            ' RotateTo or Unknown. The relay checks use the cached Out values from the last
            ' CardState_Current.
            Dome_State = CardIo.TDomeState.DomeUnknown                                      'stan domu nieznany
            If Me.DomeCommand = CardIo.TDomeState.DomeRotateTo Then                           'rotate to komenda = TO
                Dome_State = CardIo.TDomeState.DomeRotateTo                                   'stan domu rotate to
            End If
            If Me.DomeRotateCCW = CheckState.Checked Then
                Dome_State = CardIo.TDomeState.DomeRotateCCW
            End If
            If Me.DomeRotateCW = CheckState.Checked Then
                Dome_State = CardIo.TDomeState.DomeRotateCW
            End If
            If Me.DomeStop = CheckState.Checked Then                'if LED ON, not rotate
                Dome_State = CardIo.TDomeState.DomeStop
            End If
            ' Standby overrides every state worked out from the relays.
            If myDome.CardError.ErrorNum = 112 Then                                        'if USB MiveViaII in power saving modle (StanyByOn is activated)
                Dome_State = CardIo.TDomeState.DomeOnStanBy                             'stan stanby
            End If
            Return Dome_State
        End Get
    End Property

    'domestate - text for form
    Public ReadOnly Property DomeStateTxt() As String
        Get
            Dim st As String = ""
            ' Shows the value left by the last DomeState read, not a fresh reading. Before any
            ' read it is Stop, from the field initializer.
            Select Case (Dome_State)
                Case CardIo.TDomeState.DomeStop
                    st = "Stop"
                Case CardIo.TDomeState.DomeRotateCW
                    st = "Rotate CW"
                Case CardIo.TDomeState.DomeRotateCCW
                    st = "Rotate CCW"
                Case CardIo.TDomeState.DomeRotateTo
                    st = "Rotate To"
                Case CardIo.TDomeState.DomeOnStanBy
                    st = "StandBy"
                Case CardIo.TDomeState.DomeFindHome
                    st = "FindHome"
                Case CardIo.TDomeState.DomeUnknown
                    st = "Card Error"
            End Select
            Return st
        End Get
    End Property

    ''' <summary>
    ''' Only sends the command and does not wait for the dome to reach home.
    ''' </summary>
    Public Sub FindHome()
        Card.FindHome(myDome.CardError.ErrorNum)
    End Sub

    'properities for Dome rotate Direction
    Public Property DomeRotateCCW() As CheckState
        Get
            DomeRotateCCW = CheckState.Unchecked
            ' Counts as rotating CCW only while the CW relay is off. Both relays on reads as
            ' neither direction and not stopped.
            If Out(CardIo.TOutRole.RotateCCW) = CheckState.Checked And Out(CardIo.TOutRole.RotateCW) = CheckState.Unchecked Then
                DomeRotateCCW = CheckState.Checked
            End If
            Return DomeRotateCCW
        End Get
        Set(ByVal value As CheckState)
            'ustaw stan kanau wyjciowego
            setStateOutDigitalChannel(CardIo.TOutRole.RotateCCW, value)
        End Set
    End Property

    Public Property DomeRotateCW() As CheckState
        Get
            DomeRotateCW = CheckState.Unchecked
            If Out(CardIo.TOutRole.RotateCW) = CheckState.Checked And Out(CardIo.TOutRole.RotateCCW) = CheckState.Unchecked Then
                DomeRotateCW = CheckState.Checked
            End If
            Return DomeRotateCW
        End Get
        Set(ByVal value As CheckState)
            'ustaw stan kanau wyjciowego
            setStateOutDigitalChannel(CardIo.TOutRole.RotateCW, value)
        End Set
    End Property


    ''' <summary>
    ''' The setter ignores the value, so assigning Unchecked stops the dome just as Checked
    ''' does.
    ''' </summary>
    Public Property DomeStop() As CheckState
        Get
            DomeStop = CheckState.Unchecked
            If Out(CardIo.TOutRole.RotateCCW) = CheckState.Unchecked And Out(CardIo.TOutRole.RotateCW) = CheckState.Unchecked Then
                DomeStop = CheckState.Checked
            End If
            Return DomeStop
        End Get
        Set(ByVal value As CheckState)
            'standard stan Stop is done by Stop Command
            Card.Stop(myDome.CardError.ErrorNum)
        End Set
    End Property


    'start dome rotating
    Public Sub DomeRotate(ByVal direction As CardIo.TDomeState, ByVal DeltaAzCounter As Long)
        'rotate dome toward CCW, CW, TO
        'direction = 0 - NONE, 1- CCW, 2-CW, 3-To calculated wrap after 360 >360 = 360, <0 = 360 + counts
        'If Azcounter=360 deg then AzCounter is decimal 0
        'to have more precision dome only gear wheel is being counted to keep precision of Az ticcks one dit is needed to control if Az counter increase or decrease
        'if direction = 0, rotatio is stop so DeltaAzCounter is 0 bacause it is not important
        'rotation without output control, so direction is controlled by the calfing of device
        If DeltaAzCounter > 65535 Then DeltaAzCounter = 65535
        ' Clamping to 0..65535 keeps Convert.ToUInt16 from throwing OverflowException. For
        ' example, 70000 is sent as 65535 and -5 as 0.
        If DeltaAzCounter < 0 Then DeltaAzCounter = 0

        DeltaAzCounter = Convert.ToUInt16(DeltaAzCounter)
        ' Only CW and CCW send a command. Any other direction, including DomeRotateTo and
        ' DomeStop, does nothing here.
        Select Case direction
            Case CardIo.TDomeState.DomeRotateCW
                Call Card.CWRotation(DeltaAzCounter, myDome.CardError.ErrorNum)
            Case CardIo.TDomeState.DomeRotateCCW
                Call Card.CCWRotation(DeltaAzCounter, myDome.CardError.ErrorNum)
        End Select
    End Sub

    'properities for shutters - we have to different shetters, each have open close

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
    ''' Later checks override earlier ones. A running relay wins over the limit switches, the
    ''' closed switch wins over the open switch, and a limit switch wins over idle relays.
    ''' Unknown remains only when both relays are on and neither limit switch is active.
    ''' Everything comes from the cached Inp and Out values. The setter only stores a value, and
    ''' the next get overwrites it.
    ''' </summary>
    Public Property Shutter_1_State() As CardIo.TShutterState
        Get
            m_Shutter_1_State = CardIo.TShutterState.ShutterUnknown
            If (Shutter_1_Stop <> CheckState.Unchecked) Then      'if all shutters are inactive = stop
                m_Shutter_1_State = CardIo.TShutterState.ShutterStop         '--- is stop
            End If
            If (Inp(CardIo.TInpRole.Shutter_1_Open) <> CheckState.Unchecked) Then               'if open is cchecked
                m_Shutter_1_State = CardIo.TShutterState.ShutterIsOpen       '--is open
            End If
            If (Inp(CardIo.TInpRole.Shutter_1_Close) <> CheckState.Unchecked) Then              'if close is checked
                m_Shutter_1_State = CardIo.TShutterState.ShutterIsClose      '-- is close
            End If
            If (Shutter_1_Close <> CheckState.Unchecked) Then                         'is coc relais is not off
                m_Shutter_1_State = CardIo.TShutterState.ShutterIsClosing    '--- shutter is closing
            End If
            If (Shutter_1_Open <> CheckState.Unchecked) Then                          'if open relay is not off
                m_Shutter_1_State = CardIo.TShutterState.ShutterIsOpening    '-- shutter is opening
            End If
            Return m_Shutter_1_State
        End Get
        Set(ByVal Value As CardIo.TShutterState)
            m_Shutter_1_State = Value
        End Set
    End Property


    'property for shutter_1_state - text for form
    Public ReadOnly Property Shutter_1_StateTxt() As String
        Get
            Dim ss As String = "Shutter Error"
            ' Shows the state stored by the last Shutter_1_State access or assignment, not a
            ' fresh reading.
            Select Case (m_Shutter_1_State)
                Case CardIo.TShutterState.ShutterIsOpen
                    ss = "Open"
                Case CardIo.TShutterState.ShutterIsClose
                    ss = "Close"
                Case CardIo.TShutterState.ShutterStop
                    ss = "Stopped"
                Case CardIo.TShutterState.ShutterIsClosing
                    ss = "Closing Now"
                Case CardIo.TShutterState.ShutterIsOpening
                    ss = "Opening Now"
                Case CardIo.TShutterState.ShutterUnknown
                    ss = "Shutter Error"
            End Select
            ss = ss
            Return ss
        End Get
    End Property

    'properities for the shutter 1
    Public Property Shutter_1_Open() As CheckState              'open
        Get
            Shutter_1_Open = CheckState.Unchecked
            ' The open relay counts only while the close relay is off. Both relays on reads as
            ' neither opening nor closing.
            If Out(CardIo.TOutRole.Shutter_1_Open) = CheckState.Checked And Out(CardIo.TOutRole.Shutter_1_Close) = CheckState.Unchecked Then
                Shutter_1_Open = CheckState.Checked
            End If
            Return Shutter_1_Open
        End Get
        Set(ByVal value As CheckState)
            'ustaw stan kanau wyjciowego
            setStateOutDigitalChannel(CardIo.TOutRole.Shutter_1_Open, value)
        End Set
    End Property

    Public Property Shutter_1_Close() As CheckState             'close
        Get
            Shutter_1_Close = CheckState.Unchecked
            If Out(CardIo.TOutRole.Shutter_1_Open) = CheckState.Unchecked And Out(CardIo.TOutRole.Shutter_1_Close) = CheckState.Checked Then
                Shutter_1_Close = CheckState.Checked
            End If
            Return Shutter_1_Close
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.Shutter_1_Close, value)
        End Set
    End Property

    ''' <summary>
    ''' The setter ignores the value. It clears both relays and then sends the same card Stop
    ''' that DomeStop uses.
    ''' </summary>
    Public Property Shutter_1_Stop() As CheckState                  'check if both are unchecked - it means stop
        Get
            Shutter_1_Stop = CheckState.Unchecked
            If Out(CardIo.TOutRole.Shutter_1_Open) = CheckState.Unchecked And Out(CardIo.TOutRole.Shutter_1_Close) = CheckState.Unchecked Then Shutter_1_Stop = CheckState.Checked
            Return Shutter_1_Stop
        End Get
        Set(ByVal value As CheckState)
            'ustaw stan kanau wyjciowego
            setStateOutDigitalChannel(CardIo.TOutRole.Shutter_1_Close, CheckState.Unchecked)
            setStateOutDigitalChannel(CardIo.TOutRole.Shutter_1_Open, CheckState.Unchecked)
            Card.Stop(myDome.CardError.ErrorNum)
        End Set
    End Property
    'end of shutter 1 definitions

    'shutter 2 def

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
    ''' Same priority order as Shutter_1_State, using the shutter 2 relays and switches.
    ''' </summary>
    Public Property Shutter_2_State() As CardIo.TShutterState
        Get
            m_Shutter_2_State = CardIo.TShutterState.ShutterUnknown
            If (Shutter_2_Stop <> CheckState.Unchecked) Then      'if all shutters are inactive = stop
                m_Shutter_2_State = CardIo.TShutterState.ShutterStop         '--- is stop
            End If
            If (Inp(CardIo.TInpRole.Shutter_2_Open) <> CheckState.Unchecked) Then               'if open is cchecked
                m_Shutter_2_State = CardIo.TShutterState.ShutterIsOpen       '--is open
            End If
            If (Inp(CardIo.TInpRole.Shutter_2_Close) <> CheckState.Unchecked) Then              'if close is checked
                m_Shutter_2_State = CardIo.TShutterState.ShutterIsClose      '-- is close
            End If
            If (Shutter_2_Close <> CheckState.Unchecked) Then                         'is coc relais is not off
                m_Shutter_2_State = CardIo.TShutterState.ShutterIsClosing    '--- shutter is closing
            End If
            If (Shutter_2_Open <> CheckState.Unchecked) Then                          'if open relay is not off
                m_Shutter_2_State = CardIo.TShutterState.ShutterIsOpening    '-- shutter is opening
            End If
            Return m_Shutter_2_State
        End Get
        Set(ByVal Value As CardIo.TShutterState)
            m_Shutter_2_State = Value
        End Set
    End Property
    'property for shutter_2_state - text for form
    Public ReadOnly Property Shutter_2_StateTxt() As String
        Get
            Dim ss As String = "Shutter Error"
            Select Case (m_Shutter_2_State)
                Case CardIo.TShutterState.ShutterIsOpen
                    ss = "Open"
                Case CardIo.TShutterState.ShutterIsClose
                    ss = "Close"
                Case CardIo.TShutterState.ShutterStop
                    ss = "Stopped"
                Case CardIo.TShutterState.ShutterIsClosing
                    ss = "Closing Now"
                Case CardIo.TShutterState.ShutterIsOpening
                    ss = "Opening Now"
                Case CardIo.TShutterState.ShutterUnknown
                    ss = "Shutter Error"
            End Select
            ss = ss
            Return ss
        End Get
    End Property

    'properities for the shutter 2
    Public Property Shutter_2_Open() As CheckState              'open
        Get
            Shutter_2_Open = CheckState.Unchecked
            If Out(CardIo.TOutRole.Shutter_2_Open) = CheckState.Checked And Out(CardIo.TOutRole.Shutter_2_Close) = CheckState.Unchecked Then
                Shutter_2_Open = CheckState.Checked
            End If
            Return Shutter_2_Open
        End Get
        Set(ByVal value As CheckState)
            'ustaw stan kanau wyjciowego
            setStateOutDigitalChannel(CardIo.TOutRole.Shutter_2_Open, value)
        End Set
    End Property

    Public Property Shutter_2_Close() As CheckState             'close
        Get
            Shutter_2_Close = CheckState.Unchecked
            If Out(CardIo.TOutRole.Shutter_2_Open) = CheckState.Unchecked And Out(CardIo.TOutRole.Shutter_2_Close) = CheckState.Checked Then
                Shutter_2_Close = CheckState.Checked
            End If
            Return Shutter_2_Close
        End Get
        Set(ByVal value As CheckState)
            'ustaw stan kanau wyjciowego
            setStateOutDigitalChannel(CardIo.TOutRole.Shutter_2_Close, value)
        End Set
    End Property

    ''' <summary>
    ''' The setter ignores the value and clears both relays unconditionally, bypassing the
    ''' cached-state test in setStateOutDigitalChannel. Unlike Shutter_1_Stop, it sends no card
    ''' Stop.
    ''' </summary>
    Public Property Shutter_2_Stop() As CheckState                  'check if both are unchecked - it means stop
        Get
            Shutter_2_Stop = CheckState.Unchecked
            If Out(CardIo.TOutRole.Shutter_2_Open) = CheckState.Unchecked And Out(CardIo.TOutRole.Shutter_2_Close) = CheckState.Unchecked Then Shutter_2_Stop = CheckState.Checked
            Return Shutter_2_Stop
        End Get
        Set(ByVal value As CheckState)
            'ustaw stan kanau wyjciowego
            CardClearDigitalChannel(CardIo.TOutRole.Shutter_2_Open)
            CardClearDigitalChannel(CardIo.TOutRole.Shutter_2_Close)
        End Set
    End Property
    'end of shutter 2 definitions

    'properties for the other outputs on/off except the sliter and rotate

    Public Property TelescopeOnOff() As CheckState              'telescope on off
        Get
            TelescopeOnOff = CheckState.Unchecked
            If Out(CardIo.TOutRole.TelescopeOnOff) = CheckState.Checked Then
                TelescopeOnOff = CheckState.Checked
            End If
            Return TelescopeOnOff
        End Get
        Set(ByVal Value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.TelescopeOnOff, Value)
        End Set
    End Property


    Public Property CCDOnOff() As CheckState
        Get
            CCDOnOff = CheckState.Unchecked
            If Out(CardIo.TOutRole.CCDOnOff) = CheckState.Checked Then
                CCDOnOff = CheckState.Checked
            End If
            Return CCDOnOff
        End Get
        Set(ByVal Value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.CCDOnOff, Value)
        End Set
    End Property

    Public Property LightOnOff() As CheckState
        Get
            LightOnOff = CheckState.Unchecked
            If Out(CardIo.TOutRole.LightOnOff) = CheckState.Checked Then
                LightOnOff = CheckState.Checked
            End If
            Return LightOnOff
        End Get
        Set(ByVal Value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.LightOnOff, Value)
        End Set
    End Property

    Public Property FanOnOff() As CheckState
        Get
            FanOnOff = CheckState.Unchecked
            If Out(CardIo.TOutRole.FanOnOff) = CheckState.Checked Then
                FanOnOff = CheckState.Checked
            End If
            Return FanOnOff
        End Get
        Set(ByVal Value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.FanOnOff, Value)
        End Set
    End Property


    '-------------------------------------------------------------------------------------------------------
    'new relays
    Public Property REL1_OnOff() As CheckState
        Get
            REL1_OnOff = CheckState.Unchecked
            If Out(CardIo.TOutRole.Rel1) = CheckState.Checked Then REL1_OnOff = CheckState.Checked
            Return REL1_OnOff
        End Get
        Set(ByVal Value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.Rel1, Value)
        End Set
    End Property


    Public Property REL2_OnOff() As CheckState
        Get
            REL2_OnOff = CheckState.Unchecked
            If Out(CardIo.TOutRole.Rel2) = CheckState.Checked Then REL2_OnOff = CheckState.Checked
            Return REL2_OnOff
        End Get
        Set(ByVal Value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.Rel2, Value)
        End Set
    End Property
    Public Property REL3_OnOff() As CheckState
        Get
            REL3_OnOff = CheckState.Unchecked
            If Out(CardIo.TOutRole.Rel3) = CheckState.Checked Then REL3_OnOff = CheckState.Checked
            Return REL3_OnOff
        End Get
        Set(ByVal Value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.Rel3, Value)
        End Set
    End Property
    Public Property REL4_OnOff() As CheckState
        Get
            REL4_OnOff = CheckState.Unchecked
            If Out(CardIo.TOutRole.Rel4) = CheckState.Checked Then REL4_OnOff = CheckState.Checked
            Return REL4_OnOff
        End Get
        Set(ByVal Value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.Rel4, Value)
        End Set
    End Property


    'end new relays 07.08.2016

    Public Property Shift() As CheckState          'zde mona doda sterowanie jesli ju ma sie rozwija
        Get
            Shift = CheckState.Unchecked
            If Out(CardIo.TOutRole.Shift) = CheckState.Checked Then Shift = CheckState.Checked
            Return Shift
        End Get
        Set(ByVal Value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.Shift, Value)
        End Set
    End Property

    Public Property ScopeSync() As CheckState          'zde mona doda sterowanie jesli ju ma sie rozwija
        Get
            ScopeSync = CheckState.Unchecked
            If Out(CardIo.TOutRole.ScopeSync) = CheckState.Checked Then ScopeSync = CheckState.Checked
            Return ScopeSync
        End Get
        Set(ByVal Value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.ScopeSync, Value)
        End Set
    End Property

    Public Property WindSync() As CheckState
        Get
            WindSync = CheckState.Unchecked
            If Out(CardIo.TOutRole.WindSync) = CheckState.Checked Then WindSync = CheckState.Checked
            Return WindSync
        End Get
        Set(ByVal Value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.WindSync, Value)
        End Set
    End Property

    Public Property WeatherProtect() As CheckState
        Get
            WeatherProtect = CheckState.Unchecked
            If Out(CardIo.TOutRole.WeatherProtect) = CheckState.Checked Then WeatherProtect = CheckState.Checked
            Return WeatherProtect
        End Get
        Set(ByVal Value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.WeatherProtect, Value)
        End Set
    End Property

    'end of lights definitions
    '/----------------------------------------------------------------------/
    'Card works with polling
    'in case of umich volts rich input it causes problem with bouncing
    'to avoid debouncing this time is important, in o../s cardversion 1.2 default value was ... mS
    'it could be not big enaugh, 200 works but some errors might appear
    'in firmware version 1.6 times have been made longer, 3 times 0-255mS

    Public Sub CardSetDebounceTime_Counter(DebounceTime As Integer)
        ' The value is passed to the card unchanged. CardOpen applies the settings value on
        ' every open.
        Card.SetCounterDebounceTimeExt(DebounceTime, myDome.CardError.ErrorNum)
    End Sub

    Public Sub CardSetDebounceTime_Sensors(DebounceTime As Integer)
        Card.SetDebounceTimeInputs(DebounceTime, myDome.CardError.ErrorNum)
    End Sub


    ''' <summary>
    ''' The cached Out values are not cleared here. They change only on the next
    ''' CardState_Current.
    ''' </summary>
    Public Sub CardClearAllDigital()
        Card.ClearAllDigital(myDome.CardError.ErrorNum)
    End Sub


    ''' <summary>
    ''' The role is translated to the configured card channel before the write.
    ''' </summary>
    Public Sub CardSetDigitalChannel(ByVal Channel As CardIo.TOutRole)
        Card.SetDigitalChannel(CInt(OutRoleToOutput(Channel)), myDome.CardError.ErrorNum)
    End Sub


    Public Sub CardClearDigitalChannel(ByVal Channel As CardIo.TOutRole)
        Card.ClearDigitalChannel(CInt(OutRoleToOutput(Channel)), myDome.CardError.ErrorNum)
    End Sub

    ''' <summary>
    ''' Skips the write when the cached output already matches the request, so the result
    ''' depends on the cache being fresh. If an output changed on the card and CardState_Current
    ''' has not run since, a request equal to the stale cached value is dropped. Indeterminate
    ''' is ignored. The cache is indexed by role, but the card write goes to the channel mapped
    ''' through OutRole.
    ''' </summary>
    Public Sub setStateOutDigitalChannel(ByVal Channel As CardIo.TOutRole, ByVal state As CheckState)
        If Me.Out(Channel) = state Then Exit Sub                    'no action is needed
        Select Case state
            Case CheckState.Checked
                Me.CardSetDigitalChannel(Channel)
            Case CheckState.Unchecked
                Me.CardClearDigitalChannel(Channel)
            Case Else
                Exit Sub
        End Select
    End Sub

    'counter
    'az counter
    Public Sub CardResetCounter(ByVal CounterNr As Integer)       'set position to zero
        Card.ResetCounter(myDome.CardError.ErrorNum)
    End Sub

    Public ReadOnly Property CounterAz() As Long
        Get
            Return m_CounterAz
        End Get
    End Property

    Public Function CardReadCounter(ByVal CounterNr As Integer, ByVal direction As CardIo.TDomeState) As Integer
        Dim counter As Integer

        counter = Card.GetCounter(myDome.CardError.ErrorNum)            'if error such as command is not recognized, try again one more time
        ' If the read fails, the last stored value is returned and the caller waits 100 ms.
        If myDome.CardError.ErrorNum <> 0 Then                          'if problem
            counter = m_CounterAz                                       'copy old value of the az counter
            Dome_TopLevel_Command.Pause_Soft(100)
        End If
        ' Wraps a negative count by one full turn. With 1024 impulses per turn, -10 becomes
        ' 1014. A count below minus one full turn stays negative.
        If counter < 0 Then counter = My.Settings.Def_DomeAzCounterFor360 + counter  'if ecnruntered 0 in counting down go to 360
        m_CounterAz = counter                                               'save the counter privious value
        Return counter
    End Function

    'OnOffAllState ON/Off the the readeout
    Public Property OnOffAllState() As CheckState
        Get
            Return mOnOfAllState
        End Get
        Set(ByVal value As CheckState)
            mOnOfAllState = value
        End Set
    End Property


    Public ReadOnly Property CardVersionFirmware() As String
        Get
            Return Card.GetVersionFirmware(myDome.CardError.ErrorNum)
        End Get
    End Property

    Public ReadOnly Property CardVersionFirmwareRotary() As String
        Get
            Return Card.GetVersionFirmwareRotary(myDome.CardError.ErrorNum)
        End Get
    End Property

    Public ReadOnly Property CardVersionDll() As String
        Get
            Return Card.DllVersion
        End Get
    End Property


    Public Sub RestartUSBPort()

    End Sub

    Public Property Shutter_Power_OnlyAtHomePosition()
        Get
            Return m_Shutter_Power_OnlyAtHomePosition
        End Get
        Set(value)
            m_Shutter_Power_OnlyAtHomePosition = value
        End Set
    End Property

    ''' <summary>
    ''' Bit i of the card's event byte matches the settings flag with weight 2^i in the setter.
    ''' The weights are rain 1, cloud 2, no power 4, shutter battery 8, PC link 16, free input
    ''' 32 and dome battery 64.
    ''' </summary>
    Public Property Shutter_AutoClose_Events() As Integer
        Get
            Dim events As Integer
            ' Set bits turn the matching settings on. Cleared bits leave the settings as they
            ' were, so this read never disables a flag.
            Dim bitvalue As Byte = Card.GetAutoCloseEvents(myDome.CardError.ErrorNum)           'temporary byte
            If getBit(bitvalue, 0) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable = True
            If getBit(bitvalue, 1) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable = True
            If getBit(bitvalue, 2) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable = True
            If getBit(bitvalue, 3) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable = True
            If getBit(bitvalue, 4) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable = True
            If getBit(bitvalue, 5) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable = True
            If getBit(bitvalue, 6) = CheckState.Checked Then My.Settings.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable = True
            events = bitvalue
            Return events
        End Get
        Set(value As Integer)
            ' The assigned value is ignored and the mask is built from the settings. Example:
            ' rain, no power and low dome battery enabled give 1 + 4 + 64 = 69.
            Dim events As Integer = 0
            If My.Settings.Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable Then events = events + 1
            If My.Settings.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable Then events = events + 2
            If My.Settings.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable Then events = events + 4
            If My.Settings.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable Then events = events + 8
            If My.Settings.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable Then events = events + 16
            If My.Settings.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable Then events = events + 32
            If My.Settings.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable Then events = events + 64
            Card.SetAutoCloseEvents(events, myDome.CardError.ErrorNum)
        End Set
    End Property

    Public Property SavePosition() As Boolean
        Get
            ' Returns the last accepted value. It starts True and is not read back from the
            ' card.
            Return mSavePosition
        End Get
        Set(ByVal value As Boolean)
            ' Only firmware strictly newer than mNewFirmvareVersion takes the command. On
            ' equal or older firmware the call is skipped and the stored flag keeps its old
            ' value. Each assignment queries the firmware version from the card.
            If CardVersionFirmware > myDome.mNewFirmvareVersion Then            'setting this value is done only for newer firmware version
                If value Then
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
    ''' On success the value is cached for CardRotateCounter_Get. On failure the cached value is
    ''' returned and the caller waits 100 ms.
    ''' </summary>
    Public ReadOnly Property CardRotateCounter_Read() As Long
        Get
            Dim counter As Long, tempcounter As Long
            tempcounter = Card.GetCounterExt(myDome.CardError.ErrorNum)        'temporary counter
            If myDome.CardError.ErrorNum = 0 Then
                counter = tempcounter                                          'OK go out with the new value
                m_CardRotateCounter = tempcounter                              'save for later
            Else
                counter = m_CardRotateCounter                                  'connection problem so reparte last known value and take some pause
                Dome_TopLevel_Command.Pause_Soft(100)
            End If
            Return counter
        End Get
    End Property

    ''' <summary>
    ''' Returns the value cached by the last successful CardRotateCounter_Read without
    ''' contacting the card.
    ''' </summary>
    Public ReadOnly Property CardRotateCounter_Get() As Long
        Get
            Return m_CardRotateCounter
        End Get
    End Property

    Public Sub CardRotateCounter_Reset()       'set position to zero
        Card.ResetCounterExt(myDome.CardError.ErrorNum)
    End Sub

    Public ReadOnly Property ErrorNumStr() As String
        Get
            Return Card.ErrorNum
        End Get
    End Property

    Public ReadOnly Property ErrorInfo()
        Get
            Return Card.ErrorInfo
        End Get
    End Property

    Public Property PowerOnOff() As CheckState
        Get
            ' Card state 0 reads as power on (Checked) and 1 as off. Any other value ends
            ' without Return and yields Unchecked.
            Select Case (Card.GetPowerState(myDome.CardError.ErrorNum))
                Case 1
                    Return CheckState.Unchecked
                Case 0
                    Return CheckState.Checked
            End Select
        End Get
        Set(value As CheckState)
            ' Checked leaves standby and Unchecked enters it. Indeterminate sends nothing.
            Select Case value
                Case CheckState.Checked
                    Card.StandByOff(myDome.CardError.ErrorNum)
                Case CheckState.Unchecked
                    Card.StandByOn(myDome.CardError.ErrorNum)
            End Select
        End Set
    End Property

    Public Sub SafeCommunication_Start()
        Card.StartSafeCommunication(myDome.CardError.ErrorNum)
    End Sub

    Public Sub SafeCommunication_Stop()
        Card.StopSafeCommunication(myDome.CardError.ErrorNum)
    End Sub



    Public ReadOnly Property Multimeter_LinkStrength()
        Get
            'SI W? - odpowiedz komendy !W<CHECKSUM>
            ' W? 255 E8
            'P=-92
            Return Card.GetLinkStrength(myDome.CardError.ErrorNum)
        End Get
    End Property

    ''' <summary>
    ''' Offsets from the settings are added to the card's temperature readings. Humidity and
    ''' pressure are returned without correction.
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
    ''' Queries the card and updates the cached value that Inp12 hands to whichever input slot
    ''' has the power-failure role.
    ''' </summary>
    Public ReadOnly Property Input_PowerFailure() As CheckState
        Get
            Dim functionReturnValue As Boolean = False
            functionReturnValue = Card.Get230(myDome.CardError.ErrorNum)
            If functionReturnValue = False Then
                m_PowerFailure = CheckState.Unchecked
            Else
                m_PowerFailure = CheckState.Checked
            End If
            Return m_PowerFailure
        End Get
    End Property
    '----------------------------------------
    '----------------------------------------
    Public ReadOnly Property Input_ObservatorySafe() As CheckState
        Get
            Return Inp(CardIo.TInpRole.ObservatorySafe)
        End Get
    End Property


    Public ReadOnly Property Input_RainSensor() As CheckState
        Get
            Return Inp(CardIo.TInpRole.RainSensor)
        End Get
    End Property

    Public ReadOnly Property Input_CloudSensor() As CheckState
        Get
            Return Inp(CardIo.TInpRole.CloudSensor)
        End Get
    End Property

    Public ReadOnly Property Input_ScopeAtHomeSensor() As CheckState
        Get
            Return Inp(CardIo.TInpRole.ScopeAthome)
        End Get
    End Property


    Public ReadOnly Property Input_FreeInputSensor() As CheckState
        Get
            Return Inp(CardIo.TInpRole.FreeInput)
        End Get
    End Property


    ''' <summary>
    ''' The getter queries the card each time. CardOpen writes the value from the settings on
    ''' every open.
    ''' </summary>
    Public Property Low_Battery_Treshold_Shutter() As Single   'treshold voltage below which the alarm is triggered
        Get
            'X? - odpowiedz komendy !X<NUMBER><CHECKSUM>
            'Odczytuje treshol voltage
            'SW X? 255 E8
            'SI !X<NUMBER><CHECKSUM> - wartosc treshold
            Return Card.GetLowVoltageRotary(myDome.CardError.ErrorNum)
        End Get
        Set(value As Single)
            Card.SetLowVoltageRotary(value, myDome.CardError.ErrorNum)
        End Set
    End Property


    Public Property Low_Battery_Treshold_Dome() As Single   'treshold voltage below which the alarm is triggered
        'This command request from SWMAIN the value of the current value of the voltagetreshold above or below which the system compares the measured voltage and triggers an alarm (in case that function is enabled in the firmware). !x ? - request
        'SI !X<NUMBER><CHECKSUM>
        'Odczytuje treshol voltage
        Get
            Return Card.GetLowVoltageMain(myDome.CardError.ErrorNum)
        End Get
        'Await !x<number><checksum> responce from SWMAIN
        'This is the response from SWMAIN to the above command. <Number> in ASCII-decimal format.
        Set(value As Single)
            Card.SetLowVoltageMain(value, myDome.CardError.ErrorNum)
        End Set
    End Property

    '=========================================================================================================================
    'thermostate defentions

    Public Function Thermostate_RelayName_To_RelayNumber(RelayName) As Byte
        ' Names are matched after ToUpper, so "fan" and "FAN" both give 5. An unknown name
        ' gives 0, meaning no relay. The CW and CCW codes 8 and 9 have no name in this table.
        Dim ThermostateNumber As Byte = 0
        Select Case RelayName.ToUpper()
            Case "TELESCOPE"
                ThermostateNumber = 6
            Case "CCD"
                ThermostateNumber = 7
            Case "LIGHT"
                ThermostateNumber = 10
            Case "FAN"
                ThermostateNumber = 5
            Case "REL1" 'MiveViaIn1/Scope [insect]
                ThermostateNumber = 2
            Case "REL2" 'MiveViaIn1/Temp1 ->Rel1 [insect]]
                ThermostateNumber = 1
            Case "REL3"
                ThermostateNumber = 4
            Case "REL4" 'MiveViaIn1/Temp  ->Rel4 [insect]
                ThermostateNumber = 3
            Case "REL_SHUTTER_1_OPEN"
                ThermostateNumber = 11
            Case "REL_SHUTTER_1_CLOSE"
                ThermostateNumber = 13
            Case "REL_SHUTTER_2_OPEN"
                ThermostateNumber = 12
            Case "REL_SHUTTER_2_CLOSE"
                ThermostateNumber = 14
        End Select
        Return ThermostateNumber
    End Function


    ''' <summary>
    ''' Inverse of Thermostate_RelayName_To_RelayNumber. Codes 0, 8, 9 and any unlisted value
    ''' give "NONE". A card output of 8 or 9 is therefore read back as "NONE" and would be
    ''' written back as 0.
    ''' </summary>
    Public Function Thermostate_RelayNumber_To_RelayName(ThermostateNumber) As String
        Thermostate_RelayNumber_To_RelayName = "NONE"
        Select Case ThermostateNumber
            Case Relays_Number_For_Thermostate.r_scope
                Thermostate_RelayNumber_To_RelayName = "TELESCOPE"
            Case Relays_Number_For_Thermostate.r_ccd
                Thermostate_RelayNumber_To_RelayName = "CCD"
            Case Relays_Number_For_Thermostate.r_light
                Thermostate_RelayNumber_To_RelayName = "LIGHT"
            Case Relays_Number_For_Thermostate.r_fan
                Thermostate_RelayNumber_To_RelayName = "FAN"
            Case Relays_Number_For_Thermostate.r_1
                Thermostate_RelayNumber_To_RelayName = "REL1" 'MiveViaIn1/Scope [insect]
            Case Relays_Number_For_Thermostate.r_2
                Thermostate_RelayNumber_To_RelayName = "REL2" 'MiveViaIn1/Temp1 ->Rel1 [insect]]
            Case Relays_Number_For_Thermostate.r_3
                Thermostate_RelayNumber_To_RelayName = "REL3"
            Case Relays_Number_For_Thermostate.r_4
                Thermostate_RelayNumber_To_RelayName = "REL4" 'MiveViaIn1/Temp  ->Rel4 [insect]
            Case Relays_Number_For_Thermostate.r_open1
                Thermostate_RelayNumber_To_RelayName = "REL_SHUTTER_1_OPEN"
            Case Relays_Number_For_Thermostate.r_close1
                Thermostate_RelayNumber_To_RelayName = "REL_SHUTTER_1_CLOSE"
            Case Relays_Number_For_Thermostate.r_open2
                Thermostate_RelayNumber_To_RelayName = "REL_SHUTTER_2_OPEN"
            Case Relays_Number_For_Thermostate.r_close2
                Thermostate_RelayNumber_To_RelayName = "REL_SHUTTER_2_CLOSE"
        End Select
    End Function

    ''' <summary>
    ''' Card codes are 0 None, 1 Lower and 2 Biger. The spelling "Biger" must match
    ''' Thermostate_HeatingMode_To_Mode. Unknown codes give "None".
    ''' </summary>
    Public Function Thermostate_Mode_To_HeatingMode(mode) As String
        Thermostate_Mode_To_HeatingMode = "None"
        Select Case mode
            Case 0
                Thermostate_Mode_To_HeatingMode = "None"
            Case 1
                Thermostate_Mode_To_HeatingMode = "Lower"
            Case 2
                Thermostate_Mode_To_HeatingMode = "Biger"
        End Select
    End Function

    ''' <summary>
    ''' Matching ignores case, and unknown text gives 0 (None). A Nothing argument throws
    ''' NullReferenceException at ToUpper.
    ''' </summary>
    Public Function Thermostate_HeatingMode_To_Mode(CstrMode As String) As Byte
        Thermostate_HeatingMode_To_Mode = 0
        Select Case CstrMode.ToUpper()
            Case "LOWER"
                Thermostate_HeatingMode_To_Mode = 1
            Case "BIGER"
                Thermostate_HeatingMode_To_Mode = 2
            Case "NONE"
                Thermostate_HeatingMode_To_Mode = 0
        End Select
    End Function

    ''' <summary>
    ''' Overwrites the thermostat settings with the card's values. The In, Out and Hum settings
    ''' belong to thermostats 1, 2 and 3 in that order, matching
    ''' Thermostats_Set_Settings_In_Card.
    ''' </summary>
    Public Sub Thermostats_Get_Settings_From_Card()
        My.Settings.Def_Temp_In_Treshold = Card.GetTherm1Val(myDome.CardError.ErrorNum)                 '            GetTherm1Val() As Single                        55   0x0037   55    decimal    single    55   Thermostat : value for Thermostat 1 (relay 1)
        My.Settings.Def_Temp_Out_Treshold = Card.GetTherm2Val(myDome.CardError.ErrorNum)                '            GetTherm2Val() As Single                        56   0x0038   56    decimal    single    56   Thermostat : value for Thermostat 2 (relay 2)
        My.Settings.Def_Temp_Hum_Treshold = Card.GetTherm3Val(myDome.CardError.ErrorNum)                '            GetTherm3Val() As Single                        57   0x0039   57    decimal    single    57   Thermostat : value for Thermostat 3 (relay 3)
        My.Settings.Def_Temp_In_ActiveRelay1 = Thermostate_RelayNumber_To_RelayName(Card.GetTherm1Out1(myDome.CardError.ErrorNum))             '        GetTherm1Out1() As Byte                         58   0x003A   58    decimal    byte / integer    58   Thermostat : Output1 forThethermostat 1 (RELx) -1
        My.Settings.Def_Temp_Out_ActiveRelay1 = Thermostate_RelayNumber_To_RelayName(Card.GetTherm2Out1(myDome.CardError.ErrorNum))             '        GetTherm2Out1() As Byte                         59   0x003B   59    decimal    byte / integer    59   Thermostat : Output1 forThethermostat 2 (RELx) -1
        My.Settings.Def_Temp_Hum_ActiveRelay1 = Thermostate_RelayNumber_To_RelayName(Card.GetTherm3Out1(myDome.CardError.ErrorNum))             '        GetTherm3Out1() As Byte                         60   0x003C   60    decimal    byte / integer    60   Thermostat : Output1 forThethermostat 3 (RELx) -1
        My.Settings.Def_Temp_In_ActiveRelay2 = Thermostate_RelayNumber_To_RelayName(Card.GetTherm1Out2(myDome.CardError.ErrorNum))             '        GetTherm1Out2() As Byte                         61   0x003D   61    decimal    byte / integer    61   Thermostat : Output2 forThethermostat 1 (RELx) -1
        My.Settings.Def_Temp_Out_ActiveRelay2 = Thermostate_RelayNumber_To_RelayName(Card.GetTherm2Out2(myDome.CardError.ErrorNum))             '        GetTherm2Out2() As Byte                         62   0x003E   62    decimal    byte / integer    62   Thermostat : Output2 forThethermostat 2 (RELx) -1
        My.Settings.Def_Temp_Hum_ActiveRelay2 = Thermostate_RelayNumber_To_RelayName(Card.GetTherm3Out2(myDome.CardError.ErrorNum))             '        GetTherm3Out2() As Byte                         63   0x003F   63    decimal    byte / integer    63   Thermostat : Output2 forThethermostat 3 (RELx) -1
        My.Settings.Def_Temp_In_Active_If_Biger_Lower = Thermostate_Mode_To_HeatingMode(Card.GetTherm1Mode(myDome.CardError.ErrorNum))     '        GetTherm1Mode() As Byte                         64   0x0040   64    decimal    byte / integer    64   Thermostat : modes viaThethermostat 1 -1
        My.Settings.Def_Temp_Out_Active_If_Biger_Lower = Thermostate_Mode_To_HeatingMode(Card.GetTherm2Mode(myDome.CardError.ErrorNum))             '        GetTherm2Mode() As Byte                         65   0x0041   65    decimal    byte / integer    65   Thermostat : modes viaThethermostat 2 -1
        My.Settings.Def_Temp_Hum_Active_If_Biger_Lower = Thermostate_Mode_To_HeatingMode(Card.GetTherm3Mode(myDome.CardError.ErrorNum))     '        GetTherm3Mode() As Byte                         66   0x0042   66    decimal    byte / integer    66   Thermostat : modes viaThethermostat 3 -1
        My.Settings.Def_Temp_In_Hist = Card.GetTherm1Hist(myDome.CardError.ErrorNum)                     '            GetTherm1Hist() As Single                       67   0x0043   67    decimal    single    67   Thermostat : hysteresis value for Thermostat 1 (RELx) -1
        My.Settings.Def_Temp_Out_Hist = Card.GetTherm2Hist(myDome.CardError.ErrorNum)                '            GetTherm2Hist() As Single                       68   0x0044   68    decimal    single    68   Thermostat : hysteresis value for Thermostat 2 (RELx) -1
        My.Settings.Def_Temp_Hum_Hist = Card.GetTherm3Hist(myDome.CardError.ErrorNum)                '            GetTherm3Hist() As Single                       69   0x0045   69    decimal    single    69   Thermostat : hysteresis value for Thermostat 3 (RELx) -1
    End Sub

    ''' <summary>
    ''' Sends every thermostat setting. Relay names and modes go through the same translations
    ''' as the reads, so a read followed by a write leaves the card unchanged except for codes
    ''' that have no name.
    ''' </summary>
    Public Sub Thermostats_Set_Settings_In_Card()
        Card.SetTherm1Val(My.Settings.Def_Temp_In_Treshold, myDome.CardError.ErrorNum)        '        SetTherm1Val(single value)                    38   0x0026   38    decimal    single    38   Thermostat : value for  Thermostat 1 (relay 1)
        Card.SetTherm2Val(My.Settings.Def_Temp_Out_Treshold, myDome.CardError.ErrorNum)      '        SetTherm2Val(single value)                    39   0x0027   39    decimal    single    39   Thermostat : value for  Thermostat 2 (relay 2)
        Card.SetTherm3Val(My.Settings.Def_Temp_Hum_Treshold, myDome.CardError.ErrorNum)      '        SetTherm3Val(single value)                    40   0x0028   40    decimal    single    40   Thermostat : value for  Thermostat 3 (relay 3)
        Card.SetTherm1Out1(Thermostate_RelayName_To_RelayNumber(My.Settings.Def_Temp_In_ActiveRelay1), myDome.CardError.ErrorNum)            '    SetTherm1Out1(byte device_number)            41   0x0029   41    decimal    byte / integer    41   Thermostat : Output1 for Thethermostat 1 (RELx) -1
        Card.SetTherm2Out1(Thermostate_RelayName_To_RelayNumber(My.Settings.Def_Temp_Out_ActiveRelay1), myDome.CardError.ErrorNum)            '    SetTherm2Out1(byte device_number)            42   0x002A   42    decimal    byte / integer    42   Thermostat : Output1 for Thethermostat 2 (RELx) -1
        Card.SetTherm3Out1(Thermostate_RelayName_To_RelayNumber(My.Settings.Def_Temp_Hum_ActiveRelay1), myDome.CardError.ErrorNum)            '    SetTherm3Out1(byte device_number)            43   0x002B   43    decimal    byte / integer    43   Thermostat : Output1 for Thethermostat 3 (RELx) -1
        Card.SetTherm1Out2(Thermostate_RelayName_To_RelayNumber(My.Settings.Def_Temp_In_ActiveRelay2), myDome.CardError.ErrorNum)            '    SetTherm1Out2(byte device_number)            44   0x002C   44    decimal    byte / integer    44   Thermostat : Output2 for Thethermostat 1 (RELx) -1
        Card.SetTherm2Out2(Thermostate_RelayName_To_RelayNumber(My.Settings.Def_Temp_Out_ActiveRelay2), myDome.CardError.ErrorNum)            '    SetTherm2Out2(byte device_number)            45   0x002D   45    decimal    byte / integer    45   Thermostat : Output2 for Thethermostat 2 (RELx) -1
        Card.SetTherm3Out2(Thermostate_RelayName_To_RelayNumber(My.Settings.Def_Temp_Hum_ActiveRelay2), myDome.CardError.ErrorNum)            '    SetTherm3Out2(byte device_number)            46   0x002E   46    decimal    byte / integer    46   Thermostat : Output2 for Thethermostat 3 (RELx) -1
        Card.SetTherm1Mode(Thermostate_HeatingMode_To_Mode(My.Settings.Def_Temp_In_Active_If_Biger_Lower), myDome.CardError.ErrorNum)       '    SetTherm1Mode(byte mode)                    47   0x002F   47    decimal    byte / integer    47   Thermostat :modes via Thethermostat 1 -1
        Card.SetTherm2Mode(Thermostate_HeatingMode_To_Mode(My.Settings.Def_Temp_Out_Active_If_Biger_Lower), myDome.CardError.ErrorNum)       '    SetTherm2Mode(byte mode)                    48   0x0030   48    decimal    byte / integer    48   Thermostat :modes via Thethermostat 2 -1
        Card.SetTherm3Mode(Thermostate_HeatingMode_To_Mode(My.Settings.Def_Temp_Hum_Active_If_Biger_Lower), myDome.CardError.ErrorNum)       '    SetTherm3Mode(byte mode)                    49   0x0031   49    decimal    byte / integer    49   Thermostat :modes via Thethermostat 3 -1
        Card.SetTherm1Hist(My.Settings.Def_Temp_In_Hist, myDome.CardError.ErrorNum)       '        SetTherm1Hist(single value)                    50   0x0032   50    decimal    single    50   Thermostat :hysteresisvalue for Thermostat 1 (RELx) -1
        Card.SetTherm2Hist(My.Settings.Def_Temp_Out_Hist, myDome.CardError.ErrorNum)       '        SetTherm2Hist(single value)                    51   0x0033   51    decimal    single    51   Thermostat :hysteresisvalue for Thermostat 2 (RELx) -1
        Card.SetTherm3Hist(My.Settings.Def_Temp_Hum_Hist, myDome.CardError.ErrorNum)       '        SetTherm3Hist(single value)                    52   0x0034   52    decimal    single    52   Thermostat :hysteresisvalue for Thermostat 3 (RELx) -1
    End Sub

    '=========================================================================================================================

    'shutter counter define
    'shutter_config=0 - is unequpped
    'could be one or two shutters
    'could be fixed: cerable powered or free unpowered cable

    Public Property Shutter_1_Counter() As Long
        Get
            ' Without an encoder, the counter moves by one for each read of this property
            ' while a relay runs. It therefore counts polls, not distance, and its scale
            ' depends on how often the property is read. The highest value seen is kept as the
            ' full-open value and copied into the settings.
            If My.Settings.Def_Shutter_1_Have_Encoder = True Then       'if have encoder, read encoder values and return current values
                m_shutter_1_counter = Card.GetRotaryCounter1(myDome.CardError.ErrorNum)
            Else
                ' Shutter_1_State is evaluated afresh for each test, but every evaluation uses
                ' the same cached states, so at most one of the two branches applies.
                If Shutter_1_State() = CardIo.TShutterState.ShutterIsOpening Then           'if no endcoders and shutter is currently opening
                    m_shutter_1_counter += 1
                End If
                If Shutter_1_State() = CardIo.TShutterState.ShutterIsClosing Then         'if no encoder and shutter is currently closing
                    m_shutter_1_counter -= 1
                End If
            End If
            ' This runs before the open-switch check, so at the open limit the counter is set
            ' to a maximum that may have just grown.
            If m_shutter_1_counter > m_shutter_1_Counter_MaxValue Then                      'save max counter value (max options)
                m_shutter_1_Counter_MaxValue = m_shutter_1_counter
                My.Settings.Def_Shutter_1_Counter_MaxValue = m_shutter_1_Counter_MaxValue                           'save to conf file
            End If
            ' Without an encoder, the closed limit switch is the only zero reference. Until it
            ' is seen the estimate can drift, even below zero.
            If Me.Shutter_1_State = CardIo.TShutterState.ShutterIsClose Then            'if close endswich 
                m_shutter_1_counter = 0                                                 'reset shutter counter
                Card.ResetRotaryCounter1(myDome.CardError.ErrorNum)                     'and also reset the card counter
            End If
            ' At the open limit the counter is set to the learned maximum, so positions
            ' between the limits scale against it.
            If Me.Shutter_1_State = CardIo.TShutterState.ShutterIsOpen Then             'if open switch
                m_shutter_1_counter = Me.m_shutter_1_Counter_MaxValue                              'reset the counter
            End If
            Return m_shutter_1_counter                                              'return current 0-no active shutter
        End Get


        '------------------------------------------------------------------------------------------------
        Set(ByVal value As Long)
            ' Only 0 also resets the card's encoder. Any other value is held in memory only,
            ' and with an encoder it is replaced by the card value on the next read.
            m_shutter_1_counter = value
            If value = 0 Then
                Card.ResetRotaryCounter1(myDome.CardError.ErrorNum)
            End If
        End Set
    End Property


    '/
    'vent counter definitions
    '
    Public Property Shutter_2_Counter() As Long
        Get
            ' Works like Shutter_1_Counter, except that without an encoder the count only
            ' moves when two shutters are enabled in the settings.
            If My.Settings.Def_Shutter_2_Have_Encoder = True Then       'if have encoder, read encoder values and return current values
                m_shutter_2_counter = Card.GetRotaryCounter2(myDome.CardError.ErrorNum)
            Else
                If My.Settings.Def_Use_Two_Shutters Then
                    If Shutter_2_State() = CardIo.TShutterState.ShutterIsOpening Then           'if no endcoders and shutter is currently opening
                        m_shutter_2_counter += 1
                    End If
                    If Shutter_2_State() = CardIo.TShutterState.ShutterIsClosing Then         'if no encoder and shutter is currently closing
                        m_shutter_2_counter -= 1
                    End If
                End If
            End If
            If m_shutter_2_counter > m_shutter_2_Counter_MaxValue Then                      'save max counter value (max options)
                m_shutter_2_Counter_MaxValue = m_shutter_2_counter
                My.Settings.Def_Shutter_2_Counter_MaxValue = m_shutter_2_Counter_MaxValue                           'save to conf file
            End If
            ' As for shutter 1, the closed switch zeroes both this count and the card's
            ' encoder on every read.
            If Me.Shutter_2_State = CardIo.TShutterState.ShutterIsClose Then            'if close endswich 
                m_shutter_2_counter = 0                                                 'reset shutter counter
                Card.ResetRotaryCounter2(myDome.CardError.ErrorNum)                     'and also reset the card counter
            End If
            If Me.Shutter_2_State = CardIo.TShutterState.ShutterIsOpen Then             'if open switch
                m_shutter_2_counter = Me.m_shutter_2_Counter_MaxValue                              'reset the counter
            End If
            Return m_shutter_2_counter                                              'return current 0-no active shutter
        End Get
        Set(ByVal value As Long)
            m_shutter_2_counter = value
            If value = 0 Then
                Card.ResetRotaryCounter2(myDome.CardError.ErrorNum)
            End If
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

    Public Property Shutter_1_Counter_MaxValue() As Long
        '"specificaes encoder value indicating vent open 100 percents
        Get
            Return m_shutter_1_Counter_MaxValue
        End Get
        Set(ByVal value As Long)
            ' Zero becomes 1 so the degree conversion never divides by zero. The fields are
            ' also loaded straight from the settings, bypassing this check, which is why the
            ' degree properties test for 0 again.
            If value = 0 Then value = 1             'no zero value as dividor
            m_shutter_1_Counter_MaxValue = value
        End Set
    End Property

    'max counter value for shutter2
    Public Property Shutter_2_Counter_MaxValue() As Long
        '"specificaes encoder value indicating vent open 100 percents
        Get
            Return m_shutter_2_Counter_MaxValue
        End Get
        Set(ByVal value As Long)
            If value = 0 Then value = 1             'no zero value as dividor
            m_shutter_2_Counter_MaxValue = value
        End Set
    End Property
    'degress potision of the dome - loging only

    Public ReadOnly Property Shutter_1_Degrees_Position() As Double
        Get
            ' Example: 90 degrees full opening, counter 50 and maximum 200 give 90 × 50 / 200
            ' = 22.5 degrees. A negative counter gives a negative angle.
            If m_shutter_1_Counter_MaxValue = 0 Then Return 0
            Return m_shutter_1_MaxOpening_Degree * (CType(m_shutter_1_counter, Double) / CType(m_shutter_1_Counter_MaxValue, Double))
        End Get
    End Property

    Public ReadOnly Property Shutter_2_Degrees_Position() As Double
        Get
            ' Same conversion as shutter 1, using the shutter 2 opening angle and maximum.
            If m_shutter_2_Counter_MaxValue = 0 Then Return 0
            Return m_shutter_2_MaxOpening_Degree * (CType(m_shutter_2_counter, Double) / CType(m_shutter_2_Counter_MaxValue, Double))
        End Get
    End Property

    'new 07.08.2016
    Public Property Shutters_Config() As Byte
        Get
            ' Bit 0 set means two shutters. Bit 1 set means the shutter is not powered by
            ' cable. Reading overwrites both settings with the card's configuration.
            Dim config As Byte = Card.GetShutterConfig(myDome.CardError.ErrorNum)
            If getBit(config, 0) = CheckState.Checked Then My.Settings.Def_Use_Two_Shutters = True Else My.Settings.Def_Use_Two_Shutters = False
            ' Bit 1 is the inverse of the setting: set means Def_Shutter_Powered_By_Cable is
            ' False.
            If getBit(config, 1) = CheckState.Checked Then My.Settings.Def_Shutter_Powered_By_Cable = False Else My.Settings.Def_Shutter_Powered_By_Cable = True
            Return config
        End Get
        Set(value As Byte)
            ' The assigned value is ignored and the code is built from the settings. Example:
            ' two shutters without cable power give 1 + 2 = 3, and one cable-powered shutter
            ' gives 0.
            Dim config As Byte = 0
            If My.Settings.Def_Use_Two_Shutters Then config += 1
            If My.Settings.Def_Shutter_Powered_By_Cable = False Then config += 2

            Card.SetShutterConfig(config, myDome.CardError.ErrorNum)
        End Set
    End Property


    ''' <summary>
    ''' Maps the two close-order settings to a card code from 0 to 3. Only the strings "none",
    ''' "1" and "2" are recognised, and any other pair leaves 0.
    ''' </summary>
    Public Sub Shutters_Set_Auto_Close_Order()
        Dim list As Byte = 0

        ' none/none, none/1 and 1/none give 0. none/2, 1/1 and 2/none give 1. 1/2 gives 2. 2/1
        ' and 2/2 give 3. The pairs are mutually exclusive, so the order of the tests does not
        ' matter.
        If My.Settings.Def_Shutter_Sequence_Close_1 = "none" And My.Settings.Def_Shutter_Sequence_Close_2 = "none" Then list = 0
        If My.Settings.Def_Shutter_Sequence_Close_1 = "none" And My.Settings.Def_Shutter_Sequence_Close_2 = "1" Then list = 0
        If My.Settings.Def_Shutter_Sequence_Close_1 = "none" And My.Settings.Def_Shutter_Sequence_Close_2 = "2" Then list = 1

        If My.Settings.Def_Shutter_Sequence_Close_1 = "1" And My.Settings.Def_Shutter_Sequence_Close_2 = "none" Then list = 0
        If My.Settings.Def_Shutter_Sequence_Close_1 = "1" And My.Settings.Def_Shutter_Sequence_Close_2 = "1" Then list = 1
        If My.Settings.Def_Shutter_Sequence_Close_1 = "1" And My.Settings.Def_Shutter_Sequence_Close_2 = "2" Then list = 2

        If My.Settings.Def_Shutter_Sequence_Close_1 = "2" And My.Settings.Def_Shutter_Sequence_Close_2 = "none" Then list = 1
        If My.Settings.Def_Shutter_Sequence_Close_1 = "2" And My.Settings.Def_Shutter_Sequence_Close_2 = "1" Then list = 3
        If My.Settings.Def_Shutter_Sequence_Close_1 = "2" And My.Settings.Def_Shutter_Sequence_Close_2 = "2" Then list = 3

        Card.SetAutoCloseOrder(list, myDome.CardError.ErrorNum)
    End Sub


    'Calibration function
    Public Sub FullSystemCal()
        ' Blocks the caller until calibration ends, then asks the user whether to keep the
        ' measured impulses per turn. On OK only the setting changes.
        Dim ImpulsePerTurn As UInteger
        Card.FullSystemCal(myDome.CardError.ErrorNum)      'send command to calibrated the roof
        ' Any nonzero status keeps the loop waiting, with a 200 ms pause per poll and no time
        ' limit.
        While (Card.GetStatus(myDome.CardError.ErrorNum) <> 0.0)           'status==1 -busy
            Dome_TopLevel_Command.Pause_Soft(200)
        End While
        ImpulsePerTurn = Card.GetImpPerTurn(myDome.CardError.ErrorNum)         'get pulse per turn after calibration
        If MsgBox("Calibration Done" & vbCrLf & "Do you want to save new Az Counter for 360° value=" + ImpulsePerTurn.ToString(), MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
            ' The value is read from the card again instead of reusing ImpulsePerTurn.
            My.Settings.Def_DomeAzCounterFor360 = Card.GetImpPerTurn(myDome.CardError.ErrorNum)       'if configuration accepted
        End If
    End Sub

    Public ReadOnly Property IsFullSystemCalReq() As Boolean           'this propertie turn on and of the "Calibration manu", to not allow clink the calbration menu if is not nedded
        'propertie return true if card configuration is wrong and new calibration is needed to update it
        Get
            Return Card.IsFullSystemCalReq(myDome.CardError.ErrorNum)
        End Get
    End Property
End Class
