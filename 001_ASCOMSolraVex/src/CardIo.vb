' Wraps a late-bound Card object, created by Card_Select for the chosen card type, and forwards
' most properties and commands to it, turning its untyped results into CheckState and the role and
' state enums. Calls that drive or poll the hardware share the mCommandInProgres flag: each waits
' in WaitForCommandEnd, sets the flag, talks to Card and clears it. The class's own logic turns
' azimuth angles into encoder counts, corrects rotations for dome inertia, checks the rotation
' range and derotation limits, and debounces power failure. Card_Select must run before any member
' that uses Card; CardOpen then loads the limits and CardClose releases the card.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports ASCOM.DeviceInterface
Public Class CardIo

	'--------------------------------- MiveViaUSB CARD INTEGRATION SECTION START -------------
	''GLOBAL CARD INTERFACE
	Private Card As Object
#Region "Info Variables"

	''' <summary>
	''' Default input labels at indexes 1 to 13; element 0 is a blank placeholder.
	''' </summary>
	Public DefInputName() As String = {"", "AzCounter", "RotateCCW", "AtHome", "Shutter 1 Open", "Shutter 1 Close", "PowerFailure", "Observatory Safe", "Cloud Sensor", "Rain Sensor", "Scope At Home", "Free Input", "Shutter 2 Open", "Shutter 2 Close"}
	''' <summary>
	''' Default output labels at indexes 1 to 18, in the same order as the TOutRole values, so
	''' DefOutputName(role) gives the label for that output; element 0 is a blank placeholder.
	''' </summary>
	Public DefOutputName() As String = {"", "Rotate CCW", "Rotate CW", "Shutter Open", "Shutter Close", "Telescope", "CCD", "Light", "FAN", "Relase 1", "Relase 2", "Relase 3", "Relase 4", "Shutter 2 Open", "Shutter 2 Close", "Shift", "Scope Sync", "Wind Sync", "Weather Protect"}
	''' <summary>
	''' Last card state read by CardState_Current. Before each new read it is pushed into the card's
	''' CardState_Old, so Old trails Current by one read.
	''' </summary>
	Private mCardState As Long = 0
#End Region
#Region "Card Select"

	''' <summary>
	''' Card type codes. The numbers are not in version order (v09 is 6, v21 is 7). CardType reads
	''' the code back from the card itself rather than from this enum's last use.
	''' </summary>
	Public Enum TCardTypes As Integer
		stMiveViaUSBCard_Simulator = 0
		stMiveViaUSBCard_v09 = 6
		stMiveViaUSBCard_v10 = 1
		stMiveViaUSBCard_v11 = 2
		stMiveViaUSBCard_v12 = 3
		stMiveViaUSBCard_v20 = 4
		stMiveViaUSBCard_v201 = 5
		stMiveViaUSBCard_v21 = 7
		stSeletek_PlatyPlus_RollOffRoof = 8
		stMiveViaUSBCard_21_RollOffRoof = 9
		stAudurino_RollOffRoof = 10
		stDomeCardError = -1
	End Enum

	''' <summary>
	''' Input roles, used to index Inp, InputName and InpRole.
	''' </summary>
	Public Enum TInpRole As Byte
		AzCounter = 1
		RotateCCW = 2
		AtHome = 3
		Shutter_1_Open = 4
		Shutter_1_Close = 5
		Shutter_2_Open = 6
		Shutter_2_Close = 7
		ScopeAthome = 8
		RainSensor = 9
		CloudSensor = 10
		ObservatorySafe = 11
		PowerFailure = 12
		FreeInput = 13
	End Enum

	''' <summary>
	''' Output roles, used to index Out, OutputName, OutRole and the digital channel calls.
	''' </summary>
	Public Enum TOutRole As Integer
		RotateCCW = 1
		RotateCW = 2
		Shutter_1_Open = 3
		Shutter_1_Close = 4
		TelescopeOnOff = 5
		CCDOnOff = 6
		LightOnOff = 7
		FanOnOff = 8
		Rel1 = 9
		Rel2 = 10
		Rel3 = 11
		Rel4 = 12
		Shutter_2_Open = 13
		Shutter_2_Close = 14
		Shift = 15
		ScopeSync = 16
		WindSync = 17
		WeatherProtect = 18
	End Enum

	''' <summary>Hardware state as Config tests it: sldStop is the dome standing still.</summary>
	Public Enum THwStatus As Integer
		''' <summary>
		''' Both names share value 0, so a TAction.DomeDoNothing value compares equal to sldStop.
		''' </summary>
		sldStop = TAction.DomeDoNothing
	End Enum

	''' <summary>
	''' Action codes. In this class they serve as log entry codes for AddToLog and as the value
	''' compared with myDome.Mode in DomeRotate. The numbering differs from TDomeState, where
	''' DomeStop is 0 rather than 1.
	''' </summary>
	Public Enum TAction As Integer
		DomeDoNothing = 0
		DomeStop = 1
		DomeRotateCW = 2
		DomeRotateCCW = 3
		Dome_GoToAzPosition = 4
		Dome_GoToEncoderValue = 5
		Dome_GoToHomePosition = 6
		Dome_FindHome = 7
		Dome_GoToParkPosition = 8
		Dome_Calibrate = 9
		Dome_Derotate = 10
		Dome_Pause = 11
		Dome_Calibrate_Motor_Inertia = 12
		Shutter_1_Open = 13
		Shutter_1_Close = 14
		Shutter_1_Stop = 15
		Shutter_1_GoToAlt = 16
		Shutter_2_Open = 17
		Shutter_2_Close = 18
		Shutter_2_Stop = 19
		Shutter_2_GoToAlt = 20
		Dome_Ascom_SlewTo = 21
		Dome_Ascom_SyncTo = 22
		Dome_Ascom_Slaved = 23
		Dome_Ascom_Abort_Slew = 24
		Shutter_Ascom_Open = 25
		Shutter_Ascom_Close = 26
		Shutter_Ascom_Stop = 27
		DomeConnect = 28
		DomeDisconnect = 29
		Script_Execution = 30
		Wait = 31
		Relay_On_Off = 32
		Relay_Rel_1_On = 33
		Relay_Rel_1_Off = 34
		Relay_Rel_2_On = 35
		Relay_Rel_2_Off = 36
		Relay_Rel_3_On = 37
		Relay_Rel_3_Off = 38
		Relay_Rel_4_On = 39
		Relay_Rel_4_Off = 40
		Relay_Telescope_On = 41
		Relay_Telescope_Off = 42
		Relay_Fan_On = 43
		Relay_Fan_Off = 44
		Relay_CCD_On = 45
		Relay_CCD_Off = 46
		Relay_Light_On = 47
		Relay_Light_Off = 48
		Relay_Shutter_1_Open_On = 49
		Relay_Shutter_1_Open_Off = 50
		Relay_Shutter_2_Open_On = 51
		Relay_Shutter_2_Open_Off = 52
		Relay_Shutter_1_Close_On = 53
		Relay_Shutter_1_Close_Off = 54
		Relay_Shutter_2_Close_On = 55
		Relay_Shutter_2_Close_Off = 56
		Relay_DomeRotate_CW_On = 57
		Relay_DomeRotate_CW_Off = 58
		Relay_DomeRotate_CCW_On = 59
		Relay_DomeRotate_CCW_Off = 60
		Info_Dome_Rotate_To_Slow = 61
		Info_Shutter_1_NotStart = 62
		Info_Shutter_2_NotStart = 63
		Info_Shutter_1_Open_Close_Too_Long = 64
		Info_Shutter_2_Open_Close_Too_Long = 65
		Info_Internet_Connection_Check = 66
		Info_Close_Shutter_On_Cloud_Sensor = 67
		Info_Close_Shutter_On_Rain_Sensor = 68
		Info_Close_Shutter_On_Free_Input = 69
		Info_Close_Shutter_On_No_Power = 70
		Info_Close_Shutter_On_Low_Dome_Battery = 71
		Info_Close_Shutter_On_Low_Shutter_Battery = 72
		Info_Close_Shutter_On_Bad_Weather = 73
		Info_Close_Shutter_On_Lost_USB_Connection = 74
		Info_Close_Shutter_On_Lost_Internet_Connection = 75
		Info_Close_Shutter_On_Session_To_Long = 76
		Info_Close_Shutter_On_Time = 77
		Info_Close_Shutter_On_CloudSensorLog = 78
		Info_CardType = 79
		Info_ProgramStart = 80
		Info_ProgramEnd = 81
		Info_Scope_Park = 82
		Info_Scope_UnPark = 83
		Info_Scope_Connect = 84
		Info_Scope_Disconnect = 85
		Info_Scope_GoToAltAz = 86
		Info_Scope_GoToRaDec = 87
		Info_Scope_GoToCurrentMoonPosition = 88
		Info_Scope_GoToCurrentSunPosition = 89
		Info_Scope_SetRates = 90
		Dome_SyncWithScope_On = 91
		Dome_SyncWithScope_Off = 92
		Dome_Weather_Protect_On = 93
		Dome_Weather_Protect_Off = 94
		Dome_SyncWithSky_On = 95
		Dome_SyncWithSky_Off = 96
		Dome_SyncWithWind_On = 97
		Dome_SyncWithWind_Off = 98
		Dome_OnStandBy_On = 99
		Dome_OnStandBy_Off = 100
		Info_Scope_Wait_For_Operation_Finish = 101
		Info_Scope_Home = 102
		CardReconnect = 103
		Message = 104
	End Enum

	'CARD SELECTION ( Call at mivevia start time to assign a card.dll to Dome)
	Sub Card_Select(ByVal CardType As TCardTypes)
		' Replaces the card object with a new instance for the given type. Any other type,
		' including the roll-off-roof types and stDomeCardError, assigns nothing and leaves the
		' previous card, or Nothing, in place.
		Select Case CardType
			Case TCardTypes.stMiveViaUSBCard_Simulator
				Card = New MiveViaCard_Simulator
			Case TCardTypes.stMiveViaUSBCard_v10
				Card = New MiveViaCard_v10
			Case TCardTypes.stMiveViaUSBCard_v11
				Card = New MiveViaCard_v11
			Case TCardTypes.stMiveViaUSBCard_v12
				Card = New MiveViaCard_v12
			Case TCardTypes.stMiveViaUSBCard_v20
				Card = New MiveViaCard_v20
			Case TCardTypes.stMiveViaUSBCard_v201
				Card = New MiveViaCard_v201
			Case TCardTypes.stMiveViaUSBCard_v21
				Card = New MiveViaCard_v21
		End Select
	End Sub
	''' <summary>
	''' Power states: 0 fail, 1 ok, and PowerGoToFail (2) for a failure that PowerSoursceStatus_Get
	''' has seen but not yet confirmed.
	''' </summary>
	Enum PowerStatus As Byte
		PowerFail '= 0
		PowerOk '= 1
		PowerGoToFail
	End Enum
	'Retun Card type name from MiveViaMain_Settings.xml file
	Public Function GetCardTypeFromSettings() As TCardTypes
		' Delegates to Dome_TopLevel_Command without consulting the card object, so it can be
		' called before Card_Select.
		GetCardTypeFromSettings = Dome_TopLevel_Command.GetCardTypeFromSettings_Top
	End Function

#End Region

#Region "Card Commands"

	''''CARD COMMANDS

	'Members that connect COMMANDO script line (dome control) with Card.dll or other t_ActionType which has no card related stuff.
	Private Sub WaitForCommandEnd()
		' Cooperative guard for mCommandInProgres, the flag that serialized members set before
		' talking to the card and clear afterwards. It polls with Pause_Soft(30) up to 21 times.
		' If the flag is still set, it pauses once more with Pause_Soft(205), clears the flag
		' itself and returns, so a flag left set by an interrupted call does not hold later
		' commands forever. The flag is a plain Boolean, not a lock.
		Dim waiter As Integer = 0
		Do While mCommandInProgres = True
			Pause_Soft(30)
			waiter = waiter + 1
			If waiter > 20 Then
				Pause_Soft(205)
				mCommandInProgres = False
				Exit Do
			End If
		Loop
	End Sub


	'-----------DEVICE-------------

	'ftdiDeviceName
	''' <summary>
	''' FTDI chip Device name
	''' </summary>
	Public ReadOnly Property FTDIDeviceName() As String
		Get
			' Forwarded straight to the card with no command flag, as are the other plain getters
			' below.
			FTDIDeviceName = CStr(Card.ftdiDeviceName())
		End Get
	End Property

	'card type
	Public ReadOnly Property CardType() As TCardTypes
		Get
			' Reads the type code reported by the card, not the value passed to Card_Select. Each
			' use is a card call, and DomeStop, DomeRotate, CardReadCounter and IsFullSystemCalReq
			' branch on it.
			CardType = CType(Card.CardType(), TCardTypes)
		End Get
	End Property

	'CardOpen
	'	Parameters:    None
	'	Returns:       Integer
	'            0 continue
	'           -1 card not connected or not installed
	'CardClose
	'	Parameters:    None
	'	Returns:       Nothing


	''INPUT/OUTPUT CARD 
	'access to input card 'SELECT mode
	Default Public Property Inp(ByVal i As TInpRole) As CheckState 'This property can be Read or Write
		Get
			' Default property, so cardIo(TInpRole.AtHome) reads that input. The card value is
			' cast to CheckState.
			Inp = CType(Card.inp(i), CheckState)
		End Get
		Set(ByVal value As CheckState)
			Card.Inp(i) = value
		End Set
	End Property
	'access to output card 'SELECT mode
	Public Property Out(ByVal i As TOutRole) As CheckState 'This property can be Read or Write
		Get
			Out = CType(Card.out(i), CheckState)
		End Get
		Set(ByVal value As CheckState)
			' Unlike the named relay properties, writing an output here neither waits on nor sets
			' mCommandInProgres.
			Card.Out(i) = value
		End Set
	End Property
	'Select mode

	Public Property InputName(ByVal i As TInpRole) As String
		Get
			' Label of an input slot, kept by the card and addressed by role.
			InputName = CStr(Card.InputName(i))
		End Get
		Set(ByVal value As String)
			Card.InputName(i) = value
		End Set
	End Property
	Public Property OutputName(ByVal i As TOutRole) As String
		Get
			OutputName = CStr(Card.OutputName(i))
		End Get
		Set(ByVal value As String)  'This property can be Read or Write
			Card.OutputName(i) = value
		End Set
	End Property

	Public Property InpRole(ByVal i As TInpRole) As TInpRole
		Get
			' Role assigned to an input slot on the card, read and written through the card.
			InpRole = CType(Card.InpRole(i), TInpRole)
		End Get
		Set(ByVal value As TInpRole)
			Card.InpRole(i) = value
		End Set
	End Property
	Public Property OutRole(ByVal i As TOutRole) As TOutRole
		Get
			OutRole = CType(Card.OutRole(i), TOutRole)
		End Get
		Set(ByVal value As TOutRole)
			Card.OutRole(i) = value
		End Set
	End Property

	Public ReadOnly Property CardName() As Object
		Get
			CardName = Card.CardName()
		End Get
	End Property
	''' <summary>
	''' Clears the error label and installs a fresh Weather object before opening the card, then
	''' returns the card's open code. The rotate limits and Max_Derotate_Angle are loaded from
	''' settings whatever that code is.
	''' </summary>
	Public Function CardOpen(ByVal Card_Type As TCardTypes) As Integer
		myDome.m_Weather = New Weather
		myDome.MiveViaMainForm.S_Label_Error.Text = ""
		CardOpen = CInt(Card.CardOpen())


		' Degrees become counts by dividing by degrees per count. Example: range from 90° with
		' Def_DomeAzCounterFor360 = 720 gives 90 / (360 / 720) = 180 counts. CLng rounds half to
		' even.
		RotateLimitFrom = CLng((My_CDbl(My.Settings.Def_Rotate_Range_From) / (360 / My.Settings.Def_DomeAzCounterFor360)))
		RotateLimitTo = CLng((My_CDbl(My.Settings.Def_Rotate_Range_To) / (360 / My.Settings.Def_DomeAzCounterFor360)))
		Max_Derotate_Angle = My.Settings.Def_Max_Derotate_Angle
	End Function
	''' <summary>
	''' Closes and drops the card only if one exists, so a second call does nothing to the card.
	''' After this, Card_Select must run again before members that use Card. The Weather object
	''' created by CardOpen is released in either case.
	''' </summary>
	Public Sub CardClose()
		If Not (Card Is Nothing) Then
			Card.CardClose()
			Card = Nothing
		End If
		myDome.m_Weather = Nothing
	End Sub
	''' <summary>
	''' Status text produced by the card.
	''' </summary>
	Public ReadOnly Property CardStateTxt() As String
		Get
			CardStateTxt = CStr(Card.CardStateTxt())
		End Get
	End Property
	'CardGetErrorTxt
	'	Parameters:    Integer
	'	Returns:       Integer

	Public Function CardCriticalErrors() As Boolean
		' Forwarded to the card and converted to Boolean.
		CardCriticalErrors = CBool(Card.CardCriticalErrors())
	End Function
	Public ReadOnly Property CardExists() As Boolean
		Get
			CardExists = False
			' Returns False when the top-level check rejects the card, and any exception from
			' either check is caught and also gives False, so no exception leaves this property.
			Try
				If Not (Dome_TopLevel_Command.MiveViaUSB_cardExists_Top(Card)) Then
					Exit Property
				End If
				CardExists = CBool(Card.CardExists())
			Catch ex As Exception
				CardExists = False
			End Try
		End Get
	End Property
	''windows form Input description
	Public Property GetInputName(ByVal i As Byte) As String
		Get
			' Form labels addressed by a plain Byte index rather than by role.
			GetInputName = CStr(Card.GetInputName(i))
		End Get
		Set(ByVal value As String)
			Card.GetInputName(i) = value
		End Set
	End Property
	''windows form switch description
	Public Property GetOutputName(ByVal i As Byte) As String
		Get
			GetOutputName = CStr(Card.GetOutputName(i))
		End Get
		Set(ByVal value As String)
			Card.GetOutputName(i) = value
		End Set
	End Property
	Public Sub SetInpOutRolesAndNamesFromDefSettings()
		Card.SetInpOutRolesAndNamesFromDefSettings()
	End Sub

	'-------------CARD State at last Ascom driver communication-----------------
	'Set CardState (CardState=Card.CardGetState()     'Returns a copy of the current card state which represent present Card Input condition in MOST important
	Public Property CardState_Old() As Long
		Get
			CardState_Old = CLng(Card.CardState_Old)
		End Get
		Set(ByVal value As Long)
			Card.CardState_Old = value
		End Set
	End Property

	''''
	Public ReadOnly Property CardState_Current() As Long
		Get
			' Reading this property has side effects. Under the command flag it first writes the
			' previously read state into the card's CardState_Old, then fetches a fresh state.
			' Example: reads returning 5 and then 9 leave CardState_Old at 5 after the second
			' read. The first read after construction writes 0 as the old state.
			WaitForCommandEnd()
			mCommandInProgres = True
			CardState_Old = mCardState

			mCardState = CLng(Card.CardState_Current)

			CardState_Current = mCardState
			mCommandInProgres = False
		End Get
	End Property
	'------------DOME ROTATE------------
	Dim mDirection_Old As TDomeState = TDomeState.DomeStop
	''' <summary>
	''' Dome motion states as the card uses them; DomeStop is 0 here, unlike TAction.DomeStop.
	''' </summary>
	Public Enum TDomeState
		DomeUnknown = -1
		DomeStop = 0
		DomeRotateCCW = 1
		DomeRotateCW = 2
		DomeRotateTo = 3
		DomeFindHome = 4
		DomeOnStanBy = 5
	End Enum

	Public Property DomeCommand() As TDomeState
		Get
			' Last command given to the card; DomeState, Derotate_Angle_In_Range and
			' GoToAz_Cross_From_To_Limits test it.
			DomeCommand = CType(Card.DomeCommand(), TDomeState)
		End Get
		Set(ByVal value As TDomeState)
			Card.DomeCommand() = value
		End Set
	End Property

	Public Property DomeCommandOld() As TDomeState
		Get
			DomeCommandOld = CType(Card.DomeCommandOld(), TDomeState)
		End Get
		Set(ByVal value As TDomeState)
			Card.DomeCommandOld() = value
		End Set
	End Property
	Public ReadOnly Property DomeState() As TDomeState
		Get
			' The tests below run in a fixed order, and each later match overrides the earlier
			' ones: RotateTo command, CCW flag, CW flag, DomeStop flag, DomeStop command, and last
			' card error 112, which yields DomeOnStanBy. Example: command DomeRotateTo with the CW
			' flag checked reports DomeRotateCW. If nothing matches, the result stays DomeUnknown.
			DomeState = TDomeState.DomeUnknown
			'Dome_State now is decoded from DomeCommand and DomeErrorCode which are basic not derived
			If Card.DomeCommand = TDomeState.DomeRotateTo Then DomeState = TDomeState.DomeRotateTo
			If Card.DomeRotateCCW = CheckState.Checked Then DomeState = TDomeState.DomeRotateCCW
			If Card.DomeRotateCW = CheckState.Checked Then DomeState = TDomeState.DomeRotateCW
			If Card.DomeStop = CheckState.Checked Then DomeState = TDomeState.DomeStop
			If Card.DomeCommand = TDomeState.DomeStop Then DomeState = TDomeState.DomeStop
			If myDome.CardError.ErrorNum = 112 Then DomeState = TDomeState.DomeOnStanBy
			DomeState = DomeState
		End Get
	End Property
	Public ReadOnly Property DomeStateTxt() As String
		Get
			Dim sta = Card.DomeState()
			DomeStateTxt = CStr(Card.DomeStateTxt())
		End Get
	End Property

	Public Property DomeRotateCCW() As CheckState
		Get
			DomeRotateCCW = CType(Card.DomeRotateCCW(), CheckState)
		End Get
		Set(ByVal value As CheckState)
			' Motion setters follow the serialized pattern: wait for the flag, raise it, write the
			' card, lower it.
			WaitForCommandEnd()
			mCommandInProgres = True
			Card.DomeRotateCCW() = value
			mCommandInProgres = False
		End Set
	End Property
	Public Property DomeRotateCW() As CheckState
		Get
			DomeRotateCW = CType(Card.DomeRotateCW(), CheckState)
		End Get
		Set(ByVal value As CheckState)
			WaitForCommandEnd()
			mCommandInProgres = True
			Card.DomeRotateCW() = value
			mCommandInProgres = False
		End Set
	End Property
	Public Property DomeStop() As CheckState
		Get
			DomeStop = CType(Card.DomeStop(), CheckState)
		End Get
		Set(ByVal value As CheckState)
			WaitForCommandEnd()
			mCommandInProgres = True
			Card.DomeStop() = value
			' On v10, v11 and v12 cards a dome stop also stops both shutters; other types stop the
			' dome only. CardType is read from the card on each of these comparisons.
			If CardType = TCardTypes.stMiveViaUSBCard_v10 Or CardType = TCardTypes.stMiveViaUSBCard_v11 Or CardType = TCardTypes.stMiveViaUSBCard_v12 Then
				Card.Shutter_1_Stop = value
				Card.Shutter_2_Stop = value
			End If
			mCommandInProgres = False
		End Set
	End Property


	''' <summary>
	''' Converts a wanted travel in counts into the count to command, using Dome_Inertia_Table. A
	''' delta of 0 gives 0, and deltas of 1 to 3 give 1. Otherwise the loop returns the first index
	''' whose table value equals the delta, or the index just before the first value that exceeds
	''' it. Past the table end, the largest (value − index) margin seen is subtracted. Example with
	''' table {0,3,6,10}: delta 6 gives 2, delta 5 gives 1, and delta 20 gives 20 − 7 = 13.
	''' </summary>
	Private Function Calculate_DeltaAzCounter_From_Dome_Inertia_Table(ByVal Direction As TDomeState, ByVal DeltaAzCounter As Long) As UInt16

		If DeltaAzCounter = 0 Then
			Calculate_DeltaAzCounter_From_Dome_Inertia_Table = 0
			Exit Function
		End If
		If DeltaAzCounter = 1 Then
			Calculate_DeltaAzCounter_From_Dome_Inertia_Table = 1
			Exit Function
		End If
		If DeltaAzCounter = 2 Then
			Calculate_DeltaAzCounter_From_Dome_Inertia_Table = 1
			Exit Function
		End If
		If DeltaAzCounter = 3 Then
			Calculate_DeltaAzCounter_From_Dome_Inertia_Table = 1
			Exit Function
		End If
		'Initialize return value
		Dim NewDeltaAzCounter As Long = 0
		Dim DomeStepCounter As Long = -1
		Dim DomeInertia As Boolean = False
		Dim b_MaxDecelerate_Step As Integer = 0
		Dim b_DomeInertia As Integer = 0
		Dim b_MaxDecelerate_Angle As Integer = 0

		' The loop stops at the last table index or once a value has exceeded the delta; a return
		' inside the body usually ends it first.
		Do While DomeStepCounter < Dome_Inertia_Table_MaxSteps - 1 And b_DomeInertia <= DeltaAzCounter
			DomeStepCounter = DomeStepCounter + 1
			b_DomeInertia = CInt(Dome_Inertia_Table(DomeStepCounter))
			Dim iDecelerateAngle As Long = b_DomeInertia - DomeStepCounter
			' b_MaxDecelerate_Step is raised to the current index whenever the table value exceeds
			' it, and b_MaxDecelerate_Angle keeps the largest coasting margin (value − index).
			' Both feed the fallback after the loop.
			If b_DomeInertia > b_MaxDecelerate_Step Then b_MaxDecelerate_Step = CInt(DomeStepCounter)
			If b_MaxDecelerate_Angle < iDecelerateAngle Then b_MaxDecelerate_Angle = CInt(iDecelerateAngle)
			If b_DomeInertia = DeltaAzCounter Then
				DomeInertia = True 'Inertia exists
				NewDeltaAzCounter = DomeStepCounter 'Inertia based decrease
				Return CType(NewDeltaAzCounter, UInt16)
			Else
				DomeInertia = False 'There is no inertia; This step is between points from Dome_Inertia
				NewDeltaAzCounter = b_MaxDecelerate_Step 'Approximate and get b_MaxDecelerate_Step from previous step
				If b_DomeInertia > DeltaAzCounter Then 'interpolate period
					NewDeltaAzCounter = DomeStepCounter - 1
					Return CType(NewDeltaAzCounter, UInt16)
				End If
			End If
		Loop
		' Fallback for deltas beyond the table: subtract the largest margin. If the delta is not
		' above b_MaxDecelerate_Step, a message box is shown and the delta is returned unchanged.
		' The UInt16 conversion needs a result between 0 and 65535.
		If DeltaAzCounter > b_MaxDecelerate_Step Then
			NewDeltaAzCounter = DeltaAzCounter - b_MaxDecelerate_Angle
			Return CType(NewDeltaAzCounter, UInt16)
		Else
			MsgBox("There is the problem with Calculate_DeltaAzCounter_From_Dome_Inertia_Table")
			Return CType(DeltaAzCounter, UInt16)
		End If

	End Function

	'------------------------------->


	Public Sub DomeRotate(ByVal Direction As TDomeState, ByVal DeltaAzCounter As Long)
		' Starts a rotation of DeltaAzCounter counts in the given direction and holds the command
		' flag throughout. The count is clamped to the UInt16 range the card takes, then reduced
		' for inertia, either from Dome_Inertia_Table or from the Def_DomeInertia setting. If the
		' direction changed since the last call, Delay_Dome_Stop_Interval runs first.
		Dim DomeAzCounter As UInt16 = 0

		WaitForCommandEnd()
		mCommandInProgres = True
		' This early exit must clear the flag itself, since the flag was set just above.
		If Direction = TDomeState.DomeStop Or DeltaAzCounter = 0 Then
			mCommandInProgres = False
			Exit Sub
		End If

		' Clamp example: 70000 becomes 65535, and −5 becomes 0.
		If DeltaAzCounter > &HFFFFL Then DeltaAzCounter = &HFFFFL 'UInt16.MaxValue
		If DeltaAzCounter < 0 Then DeltaAzCounter = 0

		DeltaAzCounter = CType(DeltaAzCounter, UInt16)

		'This below check if we have a change of Dome movement direction and if so delay 100ms and than issue the new direction movement command
		If mDirection_Old <> Direction Then
			Call Delay_Dome_Stop_Interval()
		End If

		If Dome_Inertia_Table_Exists Then
			DomeAzCounter = Calculate_DeltaAzCounter_From_Dome_Inertia_Table(Direction, DeltaAzCounter)
		Else

			Dim DomeInertia As String = My.Settings.Def_DomeInertia

			' Without a table, the inertia setting is applied by distance: up to 25 counts are
			' unchanged, 26 to 65 lose half the inertia (rounded half to even), and anything
			' larger loses the full inertia. Example with inertia 10: 20 stays 20, 40 becomes 35,
			' and 100 becomes 90. Def_DomeInertia is a string parsed by CDbl, and the result must
			' stay within UInt16 range for the conversion.
			Select Case DeltaAzCounter
				Case 0 To 25
					DomeAzCounter = CType(DeltaAzCounter, UInt16)
				Case 26 To 65
					DomeAzCounter = CType(DeltaAzCounter - Round(CDbl(DomeInertia) / 2), UInt16)
				Case Else
					DomeAzCounter = CType((DeltaAzCounter - CDbl(DomeInertia)), UInt16)
			End Select
		End If

		If DomeAzCounter < 0 Then DomeAzCounter = 0
		'dome rotate increase in end dome position
		If myDome.Mode = TAction.Dome_Calibrate_Motor_Inertia Or CardType = TCardTypes.stMiveViaUSBCard_Simulator Then
			Card.DomeRotate(Direction, DeltaAzCounter)
		Else
			Card.DomeRotate(Direction, DomeAzCounter)
			Call Pause_Soft(1000)
		End If

		' Remembered so the next call can detect a reversal of direction.
		mDirection_Old = Direction
		mCommandInProgres = False
	End Sub
	'--------------------end DomeRotate


	'--------------------Shutter_1_Command
	Public Enum TShutterState
		''' <summary>
		''' Shutter states reported by the card, separate from the ASCOM ShutterState values that
		''' ShutterStateTXT maps.
		''' </summary>
		ShutterUnknown = -1
		ShutterStop = 0
		ShutterIsOpening = 1
		ShutterIsClosing = 2
		ShutterIsOpen = 3
		ShutterIsClose = 4
	End Enum
	Public Property Shutter_1_Command() As TShutterState
		Get
			' Returns ShutterUnknown without calling the card when the top-level check rejects it.
			If Dome_TopLevel_Command.MiveViaUSB_cardExists_Top(Card) Then
				Shutter_1_Command = CType(Card.Shutter_1_Command(), TShutterState)
				Exit Property
			End If
			Shutter_1_Command = TShutterState.ShutterUnknown
		End Get
		Set(ByVal value As TShutterState)

			Card.Shutter_1_Command() = value

		End Set
	End Property
	'----end Shutter_1_Command
	'--------------Shutter_1_CommandOld
	Public Property Shutter_1_CommandOld() As TShutterState
		Get
			Shutter_1_CommandOld = CType(Card.Shutter_1_CommandOld(), TShutterState)
		End Get
		Set(ByVal value As TShutterState)
			Card.Shutter_1_CommandOld() = value
		End Set
	End Property

	Public Property Shutter_1_State() As TShutterState
		Get

			Dim sta As TShutterState
			' The card's state is reconciled with the shutter counter. A closed shutter with a
			' nonzero counter has the counter reset to 0, and an open one has it set to
			' Shutter_1_Counter_MaxValue. A stopped shutter whose counter sits at 0 or at the
			' maximum is reported as closed or open. Example with maximum 500: ShutterStop with
			' counter 500 returns ShutterIsOpen. Reading this property can therefore write the
			' counter under the command flag.
			sta = CType(Card.Shutter_1_State(), TShutterState)

			'Reset Shutter Counter
			If sta = TShutterState.ShutterIsClose And Me.Shutter_1_Counter_Get Then _
			Me.Shutter_1_Counter_Set(0)

			'Set Shutter Counter to max when Open (if last recorded was not max)
			If sta = TShutterState.ShutterIsOpen And Me.Shutter_1_Counter_Get <> Card.Shutter_1_Counter_MaxValue Then _
			Me.Shutter_1_Counter_Set(Card.Shutter_1_Counter_MaxValue)

			'Set Shutter Counter to 0 or max if Stop and counter is 0 or max
			If sta = TShutterState.ShutterStop Then
				If (Me.Shutter_1_Counter_Get) = 0 Then
					sta = TShutterState.ShutterIsClose
				End If
				If (Me.Shutter_1_Counter_Get) = (Card.Shutter_1_Counter_MaxValue) Then
					sta = TShutterState.ShutterIsOpen
				End If
			End If

			Shutter_1_State = sta

		End Get
		Set(ByVal value As TShutterState) 'This property can be Read or Write
			' The write reaches the card only on v09 and the simulator; for other types the
			' assignment is ignored.
			If Card.CardType = TCardTypes.stMiveViaUSBCard_v09 Or Card.CardType = TCardTypes.stMiveViaUSBCard_Simulator Then
				Card.Shutter_1_State = value
			End If

		End Set
	End Property


	Public ReadOnly Property Shutter_1_StateTxt() As String
		Get
			Shutter_1_StateTxt = CStr(Card.Shutter_1_StateTxt())
		End Get
	End Property

	'Shutter_1_Open and Shutter_1_Close 
	'use mode
	Public Property Shutter_1_Open() As CheckState
		Get
			Shutter_1_Open = CType(Card.Shutter_1_Open(), CheckState)
		End Get
		Set(ByVal value As CheckState)
			WaitForCommandEnd()
			mCommandInProgres = True
			Card.Shutter_1_Open() = value
			mCommandInProgres = False
		End Set
	End Property
	Public Property Shutter_1_Close() As CheckState
		Get
			Shutter_1_Close = CType(Card.Shutter_1_Close(), CheckState)
		End Get
		Set(ByVal value As CheckState)
			WaitForCommandEnd()
			mCommandInProgres = True
			Card.Shutter_1_Close() = value
			mCommandInProgres = False
		End Set
	End Property

	Public Property Shutter_1_Stop() As CheckState
		Get
			Shutter_1_Stop = CType(Card.Shutter_1_Stop(), CheckState)
		End Get
		Set(ByVal value As CheckState)
			WaitForCommandEnd()
			mCommandInProgres = True
			Card.Shutter_1_Stop() = value
			mCommandInProgres = False
		End Set
	End Property

	'---------------------------------------------------------------
	'--------------Shutter_2_Command
	Private mCommandInProgres As Boolean '= False


	Public Property Shutter_2_Command() As TShutterState
		Get
			' Unlike Shutter_1_Command, this reads the card without the top-level existence check.
			Shutter_2_Command = CType(Card.Shutter_2_Command(), TShutterState)
		End Get
		Set(ByVal value As TShutterState)
			Card.Shutter_2_Command() = value
		End Set
	End Property

	Public Property Shutter_2_CommandOld() As TShutterState
		Get
			Shutter_2_CommandOld = CType(Card.Shutter_2_CommandOld(), TShutterState)
		End Get
		Set(ByVal value As TShutterState)
			Card.Shutter_2_CommandOld() = value
		End Set
	End Property
	'--------------Shutter_2_CommandOld
	Public Property Shutter_2_State() As TShutterState
		Get
			Dim sta As TShutterState
			' Same counter reconciliation as Shutter_1_State, applied to the second shutter's
			' counter and maximum.
			sta = CType(Card.Shutter_2_State(), TShutterState)

			'Reset Shutter Counter
			If sta = TShutterState.ShutterIsClose And Me.Shutter_2_Counter_Get Then _
			Me.Shutter_2_Counter_Set(0)

			'Set Shutter Counter to max when Open (if last recorded was not max)
			If sta = TShutterState.ShutterIsOpen And Me.Shutter_2_Counter_Get <> Card.Shutter_2_Counter_MaxValue Then _
			Me.Shutter_2_Counter_Set(Card.Shutter_2_Counter_MaxValue)

			'Set Shutter Counter to 0 or max if Stop and counter is 0 or max
			If sta = TShutterState.ShutterStop Then
				If (Me.Shutter_2_Counter_Get) = 0 Then
					sta = TShutterState.ShutterIsClose
				End If
				If (Me.Shutter_2_Counter_Get) = (Card.Shutter_2_Counter_MaxValue) Then
					sta = TShutterState.ShutterIsOpen
				End If
			End If

			Shutter_2_State = sta

		End Get

		Set(ByVal value As TShutterState) 'This property can be Read or Write
			' Same type gate as Shutter_1_State: only v09 and the simulator accept the write.
			If Card.CardType = TCardTypes.stMiveViaUSBCard_v09 Or Card.CardType = TCardTypes.stMiveViaUSBCard_Simulator Then
				Card.Shutter_2_State = value
			End If

		End Set
	End Property
	Public ReadOnly Property Shutter_2_StateTxt() As String
		Get
			Dim Shu_2_StateTxt As String = ""
			Shu_2_StateTxt = CStr(Card.Shutter_2_StateTxt())

			Shutter_2_StateTxt = Shu_2_StateTxt
		End Get
	End Property

	'Shutter_2_Open and Shutter_2_Close 'use mode
	Public Property Shutter_2_Open() As CheckState
		Get
			Shutter_2_Open = CType(Card.Shutter_2_Open(), CheckState)
		End Get
		Set(ByVal value As CheckState)
			WaitForCommandEnd()
			mCommandInProgres = True
			Card.Shutter_2_Open() = value
			mCommandInProgres = False
		End Set
	End Property
	Public Property Shutter_2_Close() As CheckState
		Get
			Shutter_2_Close = CType(Card.Shutter_2_Close(), CheckState)
		End Get
		Set(ByVal value As CheckState)
			WaitForCommandEnd()
			mCommandInProgres = True
			Card.Shutter_2_Close() = value
			mCommandInProgres = False
		End Set
	End Property
	'Shutter_2_Stop 'use mode
	Public Property Shutter_2_Stop() As CheckState
		Get
			Shutter_2_Stop = CType(Card.Shutter_2_Stop(), CheckState)
		End Get
		Set(ByVal value As CheckState)
			WaitForCommandEnd()
			mCommandInProgres = True
			Card.Shutter_2_Stop() = value
			mCommandInProgres = False
		End Set
	End Property

	''''''''''''''''''''''''''
	''''''''''''''
	Public Function ShutterStateTXT(ByVal Shutter_State As ASCOM.DeviceInterface.ShutterState) As String
		' Maps ASCOM ShutterState to display text. Any value outside the five listed keeps
		' "Shutter Unknown".
		Dim sta As String = "Shutter Unknown"
		Select Case Shutter_State
			Case ShutterState.shutterClosed
				sta = "Closed"
			Case ShutterState.shutterOpen
				sta = "Open"
			Case ShutterState.shutterOpening
				sta = "Opening"
			Case ShutterState.shutterClosing
				sta = "Closing"
			Case ShutterState.shutterError
				sta = "Error"
		End Select
		Return sta
	End Function

	'Card Relay
	Public Property TelescopeOnOff() As CheckState
		Get
			TelescopeOnOff = CType(Card.TelescopeOnOff(), CheckState)
		End Get
		Set(ByVal value As CheckState)
			' Relay setters wait for and hold the command flag around the single card write; the
			' getters read the card directly.
			WaitForCommandEnd()
			mCommandInProgres = True
			Card.TelescopeOnOff() = value
			mCommandInProgres = False
		End Set
	End Property
	Public Property CCDOnOff() As CheckState
		Get
			CCDOnOff = CType(Card.CCDOnOff(), CheckState)
		End Get
		Set(ByVal value As CheckState)
			WaitForCommandEnd()
			mCommandInProgres = True
			Card.CCDOnOff() = value
			mCommandInProgres = False
		End Set
	End Property
	Public Property LightOnOff() As CheckState
		Get
			LightOnOff = CType(Card.LightOnOff(), CheckState)
		End Get
		Set(ByVal value As CheckState)
			WaitForCommandEnd()
			mCommandInProgres = True
			Card.LightOnOff() = value
			mCommandInProgres = False
		End Set
	End Property
	Public Property FanOnOff() As CheckState
		Get
			FanOnOff = CType(Card.FanOnOff(), CheckState)
		End Get
		Set(ByVal value As CheckState)
			WaitForCommandEnd()
			mCommandInProgres = True
			Card.FanOnOff() = value
			mCommandInProgres = False
		End Set
	End Property
	Public Property REL1_OnOff() As CheckState
		Get
			REL1_OnOff = CType(Card.REL1_OnOff(), CheckState)
		End Get
		Set(ByVal value As CheckState)
			WaitForCommandEnd()
			mCommandInProgres = True
			Card.REL1_OnOff() = value
			mCommandInProgres = False
		End Set
	End Property
	Public Property REL2_OnOff() As CheckState
		Get
			REL2_OnOff = CType(Card.REL2_OnOff(), CheckState)
		End Get
		Set(ByVal value As CheckState)
			WaitForCommandEnd()
			mCommandInProgres = True
			Card.REL2_OnOff() = value
			mCommandInProgres = False
		End Set
	End Property
	Public Property REL3_OnOff() As CheckState
		Get
			REL3_OnOff = CType(Card.REL3_OnOff(), CheckState)
		End Get
		Set(ByVal value As CheckState)
			WaitForCommandEnd()
			mCommandInProgres = True
			Card.REL3_OnOff() = value
			mCommandInProgres = False
		End Set
	End Property
	Public Property REL4_OnOff() As CheckState
		Get
			REL4_OnOff = CType(Card.REL4_OnOff(), CheckState)
		End Get
		Set(ByVal value As CheckState)

			WaitForCommandEnd()
			mCommandInProgres = True
			Card.REL4_OnOff() = value
			mCommandInProgres = False
		End Set
	End Property

	'Shifr
	Public Property Shift() As CheckState
		Get
			Shift = CType(Card.Shift(), CheckState)
		End Get
		Set(ByVal value As CheckState)

			WaitForCommandEnd()
			mCommandInProgres = True
			Card.Shift() = value
			mCommandInProgres = False

		End Set
	End Property
	'Scope Sync
	Public Property ScopeSync() As CheckState
		Get
			ScopeSync = CType(Card.ScopeSync(), CheckState)
		End Get
		Set(ByVal value As CheckState)
			' Only a change from the card's current value is written and logged, with
			' myDome.DomeAzCounter recorded as the position. Indeterminate is written, but neither
			' log branch matches it.
			If value <> Card.ScopeSync Then
				WaitForCommandEnd()
				mCommandInProgres = True
				Card.ScopeSync() = value
				mCommandInProgres = False
				If value = CheckState.Checked Then
					myDome.log.AddToLog(TAction.Dome_SyncWithScope_On, myDome.DomeAzCounter, "Scope Sync On")
				ElseIf value = CheckState.Unchecked Then
					myDome.log.AddToLog(TAction.Dome_SyncWithScope_Off, myDome.DomeAzCounter, "Scope Sync Off")
				End If
			End If

		End Set
	End Property
	'Wind Sync
	Public Property WindSync() As CheckState
		Get
			WindSync = CType(Card.WindSync(), CheckState)
		End Get
		Set(ByVal value As CheckState)
			' Same change-only write and logging as ScopeSync, with the wind sync log codes.
			If value <> Card.WindSync Then
				WaitForCommandEnd()
				mCommandInProgres = True
				Card.WindSync() = value
				mCommandInProgres = False
				If value = CheckState.Checked Then
					myDome.log.AddToLog(TAction.Dome_SyncWithWind_On, myDome.DomeAzCounter, "Wind Sync On")
				ElseIf value = CheckState.Unchecked Then
					myDome.log.AddToLog(TAction.Dome_SyncWithWind_Off, myDome.DomeAzCounter, "Wind Sync Off")
				End If
			End If

		End Set
	End Property

	'Weather Protect
	Public Property WeatherProtect() As CheckState
		Get
			WeatherProtect = CType(Card.WeatherProtect(), CheckState)
		End Get
		Set(ByVal value As CheckState)
			' Same change-only write and logging as ScopeSync, with the weather protect log codes.
			If value <> Card.WeatherProtect Then
				WaitForCommandEnd()
				mCommandInProgres = True
				Card.WeatherProtect() = value
				mCommandInProgres = False
				If value = CheckState.Checked Then
					myDome.log.AddToLog(TAction.Dome_Weather_Protect_On, myDome.DomeAzCounter, "Weather Protect On")
				ElseIf value = CheckState.Unchecked Then
					myDome.log.AddToLog(TAction.Dome_Weather_Protect_Off, myDome.DomeAzCounter, "Weather Protect Off")
				End If
			End If

		End Set
	End Property

	'TrackSky
	Dim m_TrackSky As CheckState = CheckState.Unchecked

	Public Property TrackSky() As CheckState
		Get
			' Kept only in this object and never sent to the card; only changes are logged.
			TrackSky = m_TrackSky
		End Get
		Set(ByVal value As CheckState)
			If value <> m_TrackSky Then
				m_TrackSky = value
				If value = CheckState.Checked Then
					myDome.log.AddToLog(TAction.Dome_SyncWithSky_On, myDome.DomeAzCounter, "Sky Sync On")
				ElseIf value = CheckState.Unchecked Then
					myDome.log.AddToLog(TAction.Dome_SyncWithSky_Off, myDome.DomeAzCounter, "Sky Sync Off")
				End If
			End If
		End Set
	End Property

	Public Sub CardSetCounterDebounceTime_Sensors(ByVal DebounceTime As Integer)
		' Errors from the card call are ignored, and debounce settings are sent without the
		' command flag.
		On Error Resume Next
		Card.CardSetDebounceTime_Sensors(DebounceTime)
	End Sub
	Public Sub CardSetCounterDebounceTime_Counter(ByVal DebounceTime As Integer)
		On Error Resume Next
		Card.CardSetDebounceTime_Counter(DebounceTime)
	End Sub
	''' <summary>
	''' With On Error Resume Next, a failing card call still reaches the line that clears the flag,
	''' so later commands are not held up; the channel calls below work the same way.
	''' </summary>
	Public Sub CardClearAllDigital()
		On Error Resume Next
		WaitForCommandEnd()
		mCommandInProgres = True

		Card.CardClearAllDigital()
		mCommandInProgres = False
	End Sub
	Public Sub CardSetDigitalChannel(ByVal Channel As TOutRole)
		On Error Resume Next
		WaitForCommandEnd()
		mCommandInProgres = True
		Card.CardSetDigitalChannel(Channel)
		mCommandInProgres = False
	End Sub
	Public Sub CardClearDigitalChannel(ByVal Channel As TOutRole)
		On Error Resume Next
		WaitForCommandEnd()
		mCommandInProgres = True
		Card.CardClearDigitalChannel(Channel)
		mCommandInProgres = False
	End Sub
	Public Sub setStateOutDigitalChannel(ByVal Channel As TOutRole, ByVal state As CheckState)
		On Error Resume Next
		WaitForCommandEnd()
		mCommandInProgres = True
		Card.setStateOutDigitalChannel(Channel, state)
		mCommandInProgres = False
	End Sub
	Public Sub CardResetCounter(ByVal CounterNr As Integer)
		On Error Resume Next
		WaitForCommandEnd()
		mCommandInProgres = True
		Card.CardResetCounter(CounterNr)
		mCommandInProgres = False
	End Sub

	''' <summary>
	''' When st_ReadExtCounter is set, real cards return the rotate counter and ignore CounterNr and
	''' direction. If the card call fails, On Error Resume Next skips the assignment and the last
	''' counter read, myDome.DomeAzCounter, is returned.
	''' </summary>
	Public Function CardReadCounter(ByVal CounterNr As Integer, ByVal direction As TDomeState) As Integer
		On Error Resume Next
		CardReadCounter = CInt(myDome.DomeAzCounter)
		WaitForCommandEnd()
		mCommandInProgres = True
		If Dome_TopLevel_Command.st_ReadExtCounter Then
			' The simulator always takes the CardReadCounter path with its arguments, even when
			' st_ReadExtCounter is set.
			If CardType = TCardTypes.stMiveViaUSBCard_Simulator Then
				CardReadCounter = CInt(Card.CardReadCounter(CounterNr, direction))

			Else
				CardReadCounter = CInt(Card.CardRotateCounter_Read())

			End If

		Else
			CardReadCounter = CInt(Card.CardReadCounter(CounterNr, direction))

		End If
		mCommandInProgres = False


	End Function
	''' <summary>
	''' Reads and writes go to the card without the command flag.
	''' </summary>
	Public Property OnOffAllState() As CheckState
		Get
			OnOffAllState = CType(Card.OnOffAllState(), CheckState)
		End Get
		Set(ByVal value As CheckState)
			Card.OnOffAllState() = value
		End Set
	End Property
	Public ReadOnly Property CardVersionFirmware() As String
		Get
			' Firmware queries are serialized like commands; the DLL version below is read without
			' the flag.
			WaitForCommandEnd()
			mCommandInProgres = True
			CardVersionFirmware = CStr(Card.CardVersionFirmware())
			mCommandInProgres = False
		End Get
	End Property
	Public ReadOnly Property CardVersionFirmwareRotary() As String
		Get
			WaitForCommandEnd()
			mCommandInProgres = True
			CardVersionFirmwareRotary = CStr(Card.CardVersionFirmwareRotary())
			mCommandInProgres = False
		End Get
	End Property

	Public ReadOnly Property CardVersionDll() As String
		Get
			CardVersionDll = CStr(Card.CardVersionDll())
		End Get
	End Property

	'CardRestartUSBPort
	'	Parameters:    None
	'	Returns:       Nothing

	Public Sub RestartUSBPort()
		' Skipped when no card exists, so it can run after CardClose.
		If Not (Card Is Nothing) Then
			Card.RestartUSBPort()
		End If
	End Sub


	'Thermostats_Set_Settings_In_Card
	'	Parameters:    None
	'	Returns:       nothing
	'
	Public Sub Thermostats_Set_Settings_In_Card()
		WaitForCommandEnd()
		mCommandInProgres = True
		' Pushes the thermostat settings to the card under the command flag.
		Card.Thermostats_Set_Settings_In_Card()
		mCommandInProgres = False
	End Sub

	'FindHome
	Public Sub FindHome()
		'calibration Here only find Home and reset AzCounter
		WaitForCommandEnd()
		mCommandInProgres = True
		Card.FindHome()
		mCommandInProgres = False
	End Sub
	Public Property Shutter_AutoClose_Events() As Integer
		Get
			Shutter_AutoClose_Events = CInt(Card.Shutter_AutoClose_Events())
		End Get
		Set(ByVal SecondNr As Integer)
			' Any assignment writes 0 whatever SecondNr holds, so setting this property clears the
			' card's count. The write is skipped when no card exists, but the flag is still taken
			' and released.
			WaitForCommandEnd()
			mCommandInProgres = True
			If Not (Card Is Nothing) Then
				Card.Shutter_AutoClose_Events() = 0
			End If
			mCommandInProgres = False
		End Set
	End Property

	Public Property SavePosition() As Boolean
		Get
			SavePosition = CBool(Card.SavePosition())
		End Get
		Set(ByVal value As Boolean)
			' Writes True or False to the card explicitly under the command flag.
			WaitForCommandEnd()
			mCommandInProgres = True

			If value = True Then
				Card.SavePosition = True
			Else
				Card.SavePosition = False
			End If
			mCommandInProgres = False
		End Set
	End Property


	Public ReadOnly Property CounterAz() As Long
		Get
			' Serialized read of the azimuth counter.
			WaitForCommandEnd()
			mCommandInProgres = True
			CounterAz = CLng(Card.CounterAz())
			mCommandInProgres = False
		End Get
	End Property

	'Rotate_Counter is storeURevolutions + Value form Counter read (CardReadCounter().CardReadCounter(...)
	Public ReadOnly Property CardRotateCounter_Get() As Long
		Get

			' Read without the command flag; CardRotateCounter_Read is the serialized counterpart.
			CardRotateCounter_Get = CLng(Card.CardRotateCounter_Get)
		End Get
	End Property


	Public Sub CardRotateCounter_Reset()

		WaitForCommandEnd()
		mCommandInProgres = True

		' Resets the rotate counter on the card while holding the command flag.
		Card.CardRotateCounter_Reset()
		mCommandInProgres = False
	End Sub

	Public ReadOnly Property CardRotateCounter_Read() As Object
		Get
			WaitForCommandEnd()
			mCommandInProgres = True
			CardRotateCounter_Read = Card.CardRotateCounter_Read
			mCommandInProgres = False
		End Get

	End Property


	'PowerOnOff_Read() for read Ok property PowerOnOff() write/read mix
	Function PowerOnOff_Read() As CheckState
		' Refreshes the cached mPowerOnOff from the card. If the card call fails, On Error Resume
		' Next skips the assignment and the previous cached value is returned.
		On Error Resume Next
		WaitForCommandEnd()
		mCommandInProgres = True
		mPowerOnOff = CType(Card.PowerOnOff(), CheckState)

		PowerOnOff_Read = mPowerOnOff
		mCommandInProgres = False
	End Function


	'mPowerOnOff: 1 - ON, 0 - Off
	Dim mPowerOnOff As CheckState = CheckState.Checked 'dome power from 220v suply is on
	'------------------------------------------------------------------------
	'Set/Get  mPowerOnOff without read data from card' TRUE - ON, FALSE - Off
	Function Power_OnOff_Get() As CheckState
		' Cached value only. It starts as Checked and changes through PowerOnOff_Read or
		' Power_OnOff_Set.
		Return (mPowerOnOff)
	End Function

	''' <summary>
	''' Writes the card first, then updates the cache and returns the value passed in. No return
	''' type is declared, so the result is an Object.
	''' </summary>
	Function Power_OnOff_Set(ByVal value As CheckState)

		WaitForCommandEnd()
		mCommandInProgres = True
		Card.PowerOnOff() = value
		mPowerOnOff = value
		mCommandInProgres = False

		Return (value)
	End Function

	'Shutter_Power_OnlyAtHomePosition 
	'(if True then power suply on card with Shutter is by Dome Relay_, if false (dafault ) not)
	Public Property Shutter_Power_OnlyAtHomePosition() As Boolean
		Get
			WaitForCommandEnd()
			mCommandInProgres = True
			Shutter_Power_OnlyAtHomePosition = CBool(Card.Shutter_Power_OnlyAtHomePosition())
			mCommandInProgres = False
		End Get
		Set(ByVal value As Boolean)
			WaitForCommandEnd()
			mCommandInProgres = True
			Card.Shutter_Power_OnlyAtHomePosition() = value
			mCommandInProgres = False
		End Set
	End Property
	Public Sub SafeCommunication_Start()
		On Error Resume Next
		' Runs only when Def_Card_Restart_After_USB_Connection_Lost is set, and errors are
		' ignored. The stop call below runs unconditionally.
		If My.Settings.Def_Card_Restart_After_USB_Connection_Lost = True Then

			Card.SafeCommunication_Start()

		End If
	End Sub
	Public Sub SafeCommunication_Stop()
		On Error Resume Next

		Card.SafeCommunication_Stop()

	End Sub
	Public ReadOnly Property IsFullSystemCalReq As Boolean
		Get
			' Only v201 and v21 ask the card; every other type reports False.
			If CardType = CardIo.TCardTypes.stMiveViaUSBCard_v201 Or CardType = CardIo.TCardTypes.stMiveViaUSBCard_v21 Then
				IsFullSystemCalReq = CBool(Card.IsFullSystemCalReq())
			Else
				IsFullSystemCalReq = False
			End If
		End Get
	End Property
	''' <summary>
	''' Rotate range limits in encoder counts, filled by CardOpen; the degree values are
	''' Rotate_Range_From and Rotate_Range_To.
	''' </summary>
	Dim s_RotateLimitFrom As Long '= 0
	Dim s_RotateLimitTo As Long
	Public Property RotateLimitFrom() As Long
		Get
			RotateLimitFrom = s_RotateLimitFrom
		End Get
		Set(ByVal value As Long)
			s_RotateLimitFrom = value
		End Set
	End Property

	Public Property RotateLimitTo() As Long
		Get
			RotateLimitTo = s_RotateLimitTo
		End Get
		Set(ByVal value As Long)
			s_RotateLimitTo = value
		End Set
	End Property


	''' <summary>
	''' Rotate range in degrees, read from settings when the object is built and used by
	''' DomeAz_OutOff_Limits and GoToAz_Cross_From_To_Limits. From 0 with To 0 means no range is
	''' set.
	''' </summary>
	Public Rotate_Range_From As Double = My.Settings.Def_Rotate_Range_From
	Public Rotate_Range_To As Double = My.Settings.Def_Rotate_Range_To
	''' <summary>
	''' Starts as the absolute setting value; CardOpen later assigns the setting as stored.
	''' </summary>
	Public Max_Derotate_Angle = Abs(My.Settings.Def_Max_Derotate_Angle)

	''' <summary>
	''' Derotation limit in counts: the angle divided by degrees per count, then rounded. Example:
	''' 180° with 720 counts per 360 gives 180 / 0.5 = 360 counts. It is set only at construction;
	''' CardOpen does not recompute it.
	''' </summary>
	Public Max_Derotate_Counter = Round(Abs(My.Settings.Def_Max_Derotate_Angle / (360 / My.Settings.Def_DomeAzCounterFor360)))
	''' <summary>
	''' How much degree is 1 counter revolution in the encoder set in setup form.
	''' </summary>
	''' <remarks>If counter is on shaft (1 full turn gives x count) then reedit this value for count how much az given full turn.</remarks>
	Public DomeAzCounterFor360 = My.Settings.Def_DomeAzCounterFor360




	''' <summary>
	''' Store last this cw turned Counts set in Settings form. 
	''' </summary>
	Dim DomeAzCounter_Max = My.Settings.Def_DomeAzCounter_Max
	Dim DomeAzCounter_Min = My.Settings.Def_DomeAzCounter_Min

	'Dome Az=0 when DomeAzCounter is On Home Position And Defin Real value domeAzCounter-for Home zero Get is stored in MiveViaMain_Settings.xml
	'in Setting form DomeAzCounter set in Setting form to Az value on Home position is used for show Actual Az
	Public Function DomeAz_OutOff_Limits(ByVal Az As Double, ByVal RotateCounter As Long) As Boolean
		' Reports out of limits when the derotation counter exceeds Max_Derotate_Counter, and that
		' test applies only when the limit is above 0. When that test does not flag, and a range
		' is set, Az is checked against the range. From 300 To 60 wraps through north: Az 10 is
		' inside, and Az 200 is outside. Equal nonzero From and To match neither branch and give
		' False.
		DomeAz_OutOff_Limits = False
		If Abs(RotateCounter) > Max_Derotate_Counter And Max_Derotate_Counter > 0 Then
			DomeAz_OutOff_Limits = True
		ElseIf RotateRange_Value_Sets() Then
			If Rotate_Range_From < Rotate_Range_To Then DomeAz_OutOff_Limits = Not (myDome.InRange(Rotate_Range_From, Rotate_Range_To, Az))
			'Range From > Range To: the allowed range passes through 360/0

			If Rotate_Range_From > Rotate_Range_To Then DomeAz_OutOff_Limits = Not (myDome.InRange(Rotate_Range_From, 360, Az) Or myDome.InRange(0, Rotate_Range_To, Az))
		End If
	End Function

	Public Function Opisite_Direction(ByVal direction As TDomeState) As TDomeState
		' Swaps CW and CCW; any other state is returned unchanged.
		Opisite_Direction = direction
		Select Case direction
			Case TDomeState.DomeRotateCCW
				Opisite_Direction = TDomeState.DomeRotateCW
			Case TDomeState.DomeRotateCW
				Opisite_Direction = TDomeState.DomeRotateCCW
		End Select
	End Function

	Public Function Delta_Az_Counter_Precise(ByVal Az As Double, ByVal GoToAz As Double, ByVal direction As TDomeState) As Long

		'ex. Az=120.555485, GoTo=121.5488
		Dim Temp_Az_Counter_GoTo As Double = GoToAz - Az
		Dim DeltaAzCounter_GoTo As Double = 0
		' Negative differences wrap into 0 to 360 for clockwise travel, and counter-clockwise uses
		' the remainder. Example: Az 350 to GoToAz 10 gives −340, folded to 20° CW or 340° CCW.
		If Temp_Az_Counter_GoTo < 0 Then Temp_Az_Counter_GoTo = 360 + Temp_Az_Counter_GoTo
		If direction = TDomeState.DomeRotateCW Then DeltaAzCounter_GoTo = Temp_Az_Counter_GoTo
		If direction = TDomeState.DomeRotateCCW Then DeltaAzCounter_GoTo = 360 - Temp_Az_Counter_GoTo
		' Continuing the example above with 720 counts per 360: 0.993315° CW is 1.98663 counts,
		' rounded to 2. CCW is 359.006685° or 718 counts.
		Delta_Az_Counter_Precise = CLng(Abs(DeltaAzCounter_GoTo / (360 / My.Settings.Def_DomeAzCounterFor360)))

		' A result that myDome.InRange places between 0 and 1 is set to 1.
		If myDome.InRange(0, 1, Delta_Az_Counter_Precise) Then Delta_Az_Counter_Precise = 1

	End Function

	Public Function Delta_Az_Counter(ByVal Az As Double, ByVal GoToAz As Double, ByVal direction As TDomeState) As Long
		' Angles equal within DomePositionComparePrecision need no move and give 0 without going
		' through Delta_Az_Counter_Precise and its floor.
		If myDome.AngleIsEqual(Az, GoToAz, myDome.DomePositionComparePrecision) Then
			Delta_Az_Counter = 0 'because the Az_Counter (Ans + Derotator) are not matter.
		Else
			Delta_Az_Counter = Delta_Az_Counter_Precise(Az, GoToAz, direction)
		End If
	End Function


	''' <summary>
	''' Checks that a planned move keeps the derotation counter within ±(Max_Derotate_Counter + 1).
	''' A zero angle limit, or a stopped dome or direction, passes at once. CCW adds the move's
	''' counts to myDome.DomeRotateCounter, and CW subtracts them. Example: limit 360, counter 300,
	''' CCW move of 100 gives 400, outside −361..361, so the result is False. Any other direction
	''' leaves the sum at 0.
	''' </summary>
	Public Function Derotate_Angle_In_Range(ByVal Az As Double, ByVal GoToAz As Double, ByVal direction As TDomeState) As Boolean
		Dim Delta_Az_PlusDerotator As Integer
		If Max_Derotate_Angle = 0 Then
			Derotate_Angle_In_Range = True
			Return Derotate_Angle_In_Range
		End If
		If DomeCommand = TDomeState.DomeStop Or direction = TDomeState.DomeStop Then
			Derotate_Angle_In_Range = True
			Return Derotate_Angle_In_Range
		End If
		Dim Delta_Az_Counter As Long = 0
		Delta_Az_Counter = Me.Delta_Az_Counter(Az, GoToAz, direction)
		Select Case direction

			Case TDomeState.DomeRotateCCW
				Delta_Az_PlusDerotator = CInt(myDome.DomeRotateCounter + Delta_Az_Counter)
			Case TDomeState.DomeRotateCW
				Delta_Az_PlusDerotator = CInt(myDome.DomeRotateCounter - Delta_Az_Counter)
		End Select
		Derotate_Angle_In_Range = myDome.InRange(-Me.Max_Derotate_Counter - 1, Me.Max_Derotate_Counter + 1, Delta_Az_PlusDerotator) Or _
		Max_Derotate_Angle = 0

	End Function
	''' <summary>
	''' Result of the last GoToAz_Cross_From_To_Limits call, which GoToAz_In_Range returns; it
	''' starts True.
	''' </summary>
	Dim m_GoToAz_In_Range As Boolean = True
	Public Function GoToAz_Cross_From_To_Limits(ByVal Az As Double, ByVal GoToAz As Double, ByRef direction As TDomeState, _
	ByRef Dome_Way_Angle As Double, ByRef Dome_Way_Counter As Long) As Boolean
		'The Base way strategy for Dome Rotation is the shorter way from Az to GoToAz.
		'But there are two parallel ways of rotation from Az to GoToAz (forward and backward).
		'If the base way crosses the Rotation Range limit then the other way is taken.

		If DomeCommand = TDomeState.DomeStop Then
			' A stopped dome returns False with the ByRef outputs and m_GoToAz_In_Range left as
			' they were.
			Return False
		End If
		' True means GoToAz lies outside the rotation range. False means the ByRef outputs hold a
		' usable direction, angle and count. Until a path is found, the defaults are True, a stop
		' direction and zero way.
		GoToAz_Cross_From_To_Limits = True
		direction = TDomeState.DomeStop
		Dome_Way_Angle = 0
		Dome_Way_Counter = 0
		Me.m_GoToAz_In_Range = False
		' Angles are shifted so Rotate_Range_From becomes 0 and are wrapped into 0 to 360, which
		' makes the allowed range 0 to Rotate_Range_To_RShift. Example: From 10 and To 350 give
		' range 0..340, Az 350 becomes 340, and GoToAz 20 becomes 10.
		Dim Az_RShift = Az - CDbl(Rotate_Range_From)

		Dim GoToAz_RShift = GoToAz - CDbl(Rotate_Range_From)
		Dim Rotate_Range_To_RShift = CDbl(Rotate_Range_To) - CDbl(Rotate_Range_From)
		If Az_RShift < 0 Then Az_RShift = 360 + Az_RShift
		If GoToAz_RShift < 0 Then GoToAz_RShift = 360 + GoToAz_RShift
		If Rotate_Range_To_RShift < 0 Then Rotate_Range_To_RShift = 360 + Rotate_Range_To_RShift

		' The base way is the shorter arc. The sign of the difference picks CW or CCW, and a
		' difference of 180° or more is replaced by its complement with the direction reversed.
		' Example: Az 350 to GoToAz 20 gives −330 (CCW), folded to 30° CW.
		Dim Delta_Az_BaseWay As Double = GoToAz - Az

		If Delta_Az_BaseWay > 0 Then
			direction = TDomeState.DomeRotateCW
		Else
			direction = TDomeState.DomeRotateCCW
		End If
		If Abs(Delta_Az_BaseWay) >= 180 Then
			Delta_Az_BaseWay = 360 - Abs(Delta_Az_BaseWay)
			direction = Opisite_Direction(direction)
		End If

		Delta_Az_BaseWay = Abs(Delta_Az_BaseWay)
		Dim Delta_Az_OtherWay = 360 - Delta_Az_BaseWay


		' Equal From and To, including the unset 0 and 0, impose no range, so the base way is
		' taken as is.
		If Rotate_Range_To = Rotate_Range_From Then
			Dome_Way_Angle = Delta_Az_BaseWay
			Dome_Way_Counter = CLng(Dome_Way_Angle / (360 / My.Settings.Def_DomeAzCounterFor360))
			Me.m_GoToAz_In_Range = True
			Return False
		End If

		'Not stoppable GoToAz means GoToAz lies outside the Rotation Range
		If GoToAz_RShift > Rotate_Range_To_RShift Then
			Return True
		End If

		'Stoppable GoToAz: check if the base way passes through the Rotation Range limit
		Dim Select_CCW = True
		' The base way crosses a limit if CW travel passes the shifted upper end or CCW travel
		' goes below 0. Rounding to 4 decimals keeps floating-point noise from triggering a
		' crossing. In the example, 340 + 30 = 370 > 340, so a crossing is found.
		Dim Select_CW As Boolean = (Math.Round(Az_RShift, 4) + Math.Round(Delta_Az_BaseWay, 4) > Math.Round(Rotate_Range_To_RShift, 4)) And direction = TDomeState.DomeRotateCW
		Dim Select_CCW__ As Boolean = (Math.Round(Az_RShift, 4) - Math.Round(Delta_Az_BaseWay, 4) < Math.Round(0, 4)) And direction = TDomeState.DomeRotateCCW
		If Select_CW Or Select_CCW__ Then
			Select_CCW = True
		Else
			Select_CCW = False
		End If

		If (Not (Select_CCW)) Then
			Dome_Way_Angle = Delta_Az_BaseWay
			Dome_Way_Counter = CLng(Dome_Way_Angle / (360 / My.Settings.Def_DomeAzCounterFor360))
			Me.m_GoToAz_In_Range = True
			Return False
		End If
		' On a crossing, the longer arc is taken in the opposite direction. In the example that is
		' 330° CCW, or 660 counts at 720 per 360.
		If Select_CCW Then
			Dome_Way_Angle = Delta_Az_OtherWay
			Dome_Way_Counter = CLng(Dome_Way_Angle / (360 / My.Settings.Def_DomeAzCounterFor360))
			direction = Opisite_Direction(direction)

			Me.m_GoToAz_In_Range = True
			Return False
		Else
			Return True
		End If
	End Function

	Public Function GoToAz_In_Range(ByVal Az As Double, ByVal GoToAz As Double, ByRef direction As TDomeState) As Boolean
		Return Me.m_GoToAz_In_Range
	End Function

	Public Function RotateRange_Value_Sets() As Boolean
		' A range counts as set unless both ends are 0, so From 0 with To 0 turns range checks
		' off.
		RotateRange_Value_Sets = (Rotate_Range_From = 0 And Rotate_Range_To = 0) = False
	End Function

#End Region ' end Card Commands

#Region "Card Info"

	''''''''''''INFO   COMMANDS 

	'ErrorNum
	'	Parameters:    Integer
	'	Returns:       Integer
	'      number >0 error of card otherbisee so card have no return value or card not connected
	'ErrorNum
	'    Parameters:    None
	'    Returns:       Integer

	'ErrorNumStr()
	'ErrorNum As Integer
	'	Parameters:    Integer
	'	Returns:       String
	Public ReadOnly Property ErrorNumStr() As String
		Get
			' Text for the card's current error number, produced by the card.
			ErrorNumStr = CStr(Card.ErrorNumStr())
		End Get
	End Property
	'ErrorInfo
	'	Parameters:    Boolean
	'	Returns:       String
	'ErrorInfo As Boolean
	Public ReadOnly Property ErrorInfo() As Object
		Get
			ErrorInfo = Card.ErrorInfo()
		End Get
	End Property
	'ErrorClear
	'    Parameters:    Integer
	'    Returns:       Nothing
	'    Notes:         This command clears specific error or entire array
	'        of errors, depending upon the value of the passed parameter.
	'        To clear an individual bit in the Dome state array, issue
	'        this command followed by the error number to clear. To clear
	'        all errors (typically issued at startup), pass a zero (0) as
	'        the paramter to this command. See Reference Article for list
	'        of errors available for clear and use of error numbers.
	'        No return value.


	Public ReadOnly Property Multimeter_LinkStrength_Read() As Object
		Get
			' Sensor values come in pairs: _Read polls the card under the command flag and caches
			' the value, and _Get returns the cache with no card I/O. These caches start at 0
			' until the first _Read.
			WaitForCommandEnd()
			mCommandInProgres = True
			m_Multimeter_LinkStrength = Card.Multimeter_LinkStrength
			mCommandInProgres = False
			Return m_Multimeter_LinkStrength
		End Get
	End Property
	Dim m_Multimeter_LinkStrength = 0
	Public ReadOnly Property Multimeter_LinkStrength_Get() As Object
		Get
			Return Me.m_Multimeter_LinkStrength
		End Get

	End Property



	Public ReadOnly Property Multimeter_Temperature_In_Read() As Object
		Get
			WaitForCommandEnd()
			mCommandInProgres = True
			m_Multimeter_Temperature_In = Card.Multimeter_Temperature_In
			mCommandInProgres = False
			Return m_Multimeter_Temperature_In
		End Get
	End Property
	Dim m_Multimeter_Temperature_In = 0
	Public ReadOnly Property Multimeter_Temperature_In_Get() As Object
		Get
			Return Me.m_Multimeter_Temperature_In
		End Get
	End Property

	Public ReadOnly Property Multimeter_Temperature_Out_Read() As Object
		Get
			WaitForCommandEnd()
			mCommandInProgres = True
			m_Multimeter_Temperature_Out = Card.Multimeter_Temperature_Out
			mCommandInProgres = False
			Return m_Multimeter_Temperature_Out
		End Get
	End Property
	Dim m_Multimeter_Temperature_Out = 0
	Public ReadOnly Property Multimeter_Temperature_Out_Get() As Object
		Get
			Return Me.m_Multimeter_Temperature_Out
		End Get

	End Property

	Public ReadOnly Property Multimeter_Temperature_HumiditySensor_Read() As Object
		Get
			WaitForCommandEnd()
			mCommandInProgres = True
			m_Multimeter_Temperature_HumiditySensor = Card.Multimeter_Temperature_HumiditySensor
			mCommandInProgres = False
			Return m_Multimeter_Temperature_HumiditySensor
		End Get
	End Property
	Dim m_Multimeter_Temperature_HumiditySensor = 0
	Public ReadOnly Property Multimeter_Temperature_HumiditySensor_Get() As Object
		Get
			Return Me.m_Multimeter_Temperature_HumiditySensor
		End Get

	End Property
	Public ReadOnly Property Multimeter_Humidity_Read() As Object
		Get
			WaitForCommandEnd()
			mCommandInProgres = True
			m_Multimeter_Humidity = Card.Multimeter_Humidity
			mCommandInProgres = False
			Return m_Multimeter_Humidity
		End Get
	End Property
	Dim m_Multimeter_Humidity = 0
	Public ReadOnly Property Multimeter_Humidity_Get() As Object
		Get
			Return Me.m_Multimeter_Humidity
		End Get

	End Property

	Public ReadOnly Property Multimeter_Preassure_Read() As Object
		Get
			WaitForCommandEnd()
			mCommandInProgres = True
			m_Multimeter_Preassure = Card.Multimeter_Preassure
			mCommandInProgres = False
			Return m_Multimeter_Preassure
		End Get
	End Property
	Dim m_Multimeter_Preassure = 0
	Public ReadOnly Property Multimeter_Preassure_Get() As Object
		Get
			Return Me.m_Multimeter_Preassure
		End Get

	End Property

	Public ReadOnly Property Multimeter_PowerSource12V_Internal_Main_Read() As Object
		Get
			WaitForCommandEnd()
			mCommandInProgres = True
			m_Multimeter_PowerSource12V_Internal_Main = Card.Multimeter_PowerSource12V_Internal_Main
			mCommandInProgres = False
			Return m_Multimeter_PowerSource12V_Internal_Main
		End Get
	End Property
	Dim m_Multimeter_PowerSource12V_Internal_Main = 0
	Public ReadOnly Property Multimeter_PowerSource12V_Internal_Main_Get() As Object
		Get
			Return Me.m_Multimeter_PowerSource12V_Internal_Main
		End Get

	End Property

	Public ReadOnly Property Multimeter_PowerSource12V_Internal_Shutter_Read() As Object
		Get
			WaitForCommandEnd()
			mCommandInProgres = True
			m_Multimeter_PowerSource12V_Internal_Shutter = Card.Multimeter_PowerSource12V_Internal_Shutter
			mCommandInProgres = False
			Return m_Multimeter_PowerSource12V_Internal_Shutter
		End Get
	End Property
	''' <summary>
	''' This cache has no initial value, so its _Get returns Nothing until the first _Read, unlike
	''' the neighbouring caches that start at 0.
	''' </summary>
	Dim m_Multimeter_PowerSource12V_Internal_Shutter
	Public ReadOnly Property Multimeter_PowerSource12V_Internal_Shutter_Get() As Object
		Get
			Return Me.m_Multimeter_PowerSource12V_Internal_Shutter
		End Get

	End Property

	Public ReadOnly Property Multimeter_PowerSource12V_Battery_Main_Read() As Object
		Get
			WaitForCommandEnd()
			mCommandInProgres = True
			m_Multimeter_PowerSource12V_Battery_Main = Card.Multimeter_PowerSource12V_Battery_Main
			mCommandInProgres = False
			Return m_Multimeter_PowerSource12V_Battery_Main
		End Get
	End Property
	Dim m_Multimeter_PowerSource12V_Battery_Main = 0
	Public ReadOnly Property Multimeter_PowerSource12V_Battery_Main_Get() As Object
		Get
			Return Me.m_Multimeter_PowerSource12V_Battery_Main
		End Get

	End Property
	Public ReadOnly Property Multimeter_PowerSource12V_Battery_Shutter_Read() As Object
		Get
			WaitForCommandEnd()
			mCommandInProgres = True
			m_Multimeter_PowerSource12V_Battery_Shutter = Card.Multimeter_PowerSource12V_Battery_Shutter
			mCommandInProgres = False
			Return m_Multimeter_PowerSource12V_Battery_Shutter
		End Get
	End Property
	Dim m_Multimeter_PowerSource12V_Battery_Shutter = 0
	Public ReadOnly Property Multimeter_PowerSource12V_Battery_Shutter_Get() As Object
		Get
			Return Me.m_Multimeter_PowerSource12V_Battery_Shutter
		End Get

	End Property

	''' <summary>
	''' Digital inputs use the same _Read and _Get pairing, with caches starting as Indeterminate
	''' until first read.
	''' </summary>
	Public ReadOnly Property Input_PowerFailure_Read() As CheckState
		Get
			WaitForCommandEnd()
			mCommandInProgres = True
			m_Input_PowerFailure = Card.Input_PowerFailure
			mCommandInProgres = False
			Return CType(m_Input_PowerFailure, CheckState)
		End Get
	End Property
	Dim m_Input_PowerFailure = CheckState.Indeterminate
	Public ReadOnly Property Input_PowerFailure_Get() As CheckState
		Get
			Return CType(Me.m_Input_PowerFailure, CheckState)
		End Get
	End Property

	Public ReadOnly Property Input_RainSensor_Read() As CheckState
		Get
			WaitForCommandEnd()
			mCommandInProgres = True
			m_Input_RainSensor = Card.Input_RainSensor
			mCommandInProgres = False
			Return CType(m_Input_RainSensor, CheckState)
		End Get
	End Property
	Dim m_Input_RainSensor = CheckState.Indeterminate
	Public ReadOnly Property Input_RainSensor_Get() As CheckState
		Get
			Return CType(Me.m_Input_RainSensor, CheckState)
		End Get
	End Property
	Public ReadOnly Property Input_ObservatorySafe_Read() As CheckState
		Get
			WaitForCommandEnd()
			mCommandInProgres = True
			m_Input_ObservatorySafe = Card.Input_ObservatorySafe
			mCommandInProgres = False
			Return CType(m_Input_ObservatorySafe, CheckState)
		End Get
	End Property
	Dim m_Input_ObservatorySafe = CheckState.Indeterminate
	Public ReadOnly Property Input_ObservatorySafe_Get() As CheckState
		Get
			Return CType(Me.m_Input_ObservatorySafe, CheckState)
		End Get
	End Property


	Public ReadOnly Property Input_ScopeAtHomeSensor_Read() As CheckState
		Get
			WaitForCommandEnd()
			mCommandInProgres = True
			m_Input_ScopeAtHomeSensor = Card.Input_ScopeAtHomeSensor
			mCommandInProgres = False
			Return CType(m_Input_ScopeAtHomeSensor, CheckState)
		End Get
	End Property
	Dim m_Input_ScopeAtHomeSensor = CheckState.Indeterminate
	Public ReadOnly Property Input_ScopeAtHomeSensor_Get() As CheckState
		Get
			Return CType(Me.m_Input_ScopeAtHomeSensor, CheckState)
		End Get
	End Property

	Public ReadOnly Property Input_FreeInputSensor_Read() As CheckState
		Get
			WaitForCommandEnd()
			mCommandInProgres = True
			m_Input_FreeInputSensor = CType(Card.Input_FreeInputSensor, CheckState)
			mCommandInProgres = False
			Return CType(m_Input_FreeInputSensor, CheckState)
		End Get
	End Property
	Dim m_Input_FreeInputSensor As CheckState = CheckState.Indeterminate
	Public ReadOnly Property Input_FreeInputSensor_Get() As CheckState
		Get
			Return CType(Me.m_Input_FreeInputSensor, CheckState)
		End Get
	End Property

	Public ReadOnly Property Input_CloudSensor_Read() As CheckState
		Get
			WaitForCommandEnd()
			mCommandInProgres = True
			m_Input_CloudSensor = CType(Card.Input_CloudSensor, CheckState)
			mCommandInProgres = False
			Return CType(m_Input_CloudSensor, CheckState)
		End Get
	End Property
	Dim m_Input_CloudSensor As CheckState = CheckState.Indeterminate
	Public ReadOnly Property Input_CloudSensor_Get() As CheckState
		Get
			Return CType(Me.m_Input_CloudSensor, CheckState)
		End Get
	End Property

	''' <summary>
	''' Power status shared by the _Set and _Get properties below. The counter tracks consecutive
	''' _Get calls that have seen a failure, and the threshold for confirming it comes from
	''' settings.
	''' </summary>
	Dim m_Power_Status As CardIo.PowerStatus = CardIo.PowerStatus.PowerOk
	Dim m_Pover_Status_Counter As Integer = 0
	Dim m_Power_Status_Counter_Max As Integer = My.Settings.Def_CloseShutter_Automatically_Card_NoPower_Sensor_CMax
	Public ReadOnly Property PowerSoursceStatus_Set() As CardIo.PowerStatus
		Get
			' Despite its name, this property recomputes m_Power_Status from cached values only,
			' so the power failure input and the battery _Read properties must be polled first.
			' Card error 112 returns PowerOk at once. Each enabled check can set PowerFail: the
			' power failure input, and the shutter and dome batteries below their thresholds. None
			' of them restores PowerOk after another check has failed.
			m_Power_Status = CardIo.PowerStatus.PowerOk 'defaut status

			If myDome.CardError.ErrorNum = 112 Then
				Return m_Power_Status
			End If

			If My.Settings.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable Then
				If Input_PowerFailure_Get = CheckState.Checked Then m_Power_Status = CardIo.PowerStatus.PowerFail
			End If

			If My.Settings.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable Then
				If Multimeter_PowerSource12V_Battery_Shutter_Get < My.Settings.Def_Low_Battery_Treshold_Shutter Then m_Power_Status = CardIo.PowerStatus.PowerFail
			End If

			If My.Settings.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable Then
				If Multimeter_PowerSource12V_Battery_Main_Get < My.Settings.Def_Low_Battery_Treshold_Dome Then m_Power_Status = CardIo.PowerStatus.PowerFail
			End If
			Return m_Power_Status
		End Get
	End Property
	Public ReadOnly Property PowerSoursceStatus_Get() As CardIo.PowerStatus
		Get


			'The counter give delay off power failure sensors. So indecator might be off when power is restored or battery are recharged (solar pannel battery charger)
			'but the counter delay is switch off, when we have power fail mode to give sure power fail is confirmed and make delay if battery are charged.
			If m_Pover_Status_Counter < m_Power_Status_Counter_Max Then
				If m_Power_Status = CardIo.PowerStatus.PowerFail Then
					m_Pover_Status_Counter = m_Pover_Status_Counter + 1
				Else
					m_Pover_Status_Counter = 0
				End If
			End If

			If m_Pover_Status_Counter >= m_Power_Status_Counter_Max And m_Power_Status = CardIo.PowerStatus.PowerFail Then
				m_Power_Status = CardIo.PowerStatus.PowerFail

			End If
			If m_Pover_Status_Counter < m_Power_Status_Counter_Max And m_Power_Status = CardIo.PowerStatus.PowerFail Then
				m_Power_Status = CardIo.PowerStatus.PowerGoToFail
			End If

			Return m_Power_Status
		End Get
	End Property
	Public Property Shutter_1_Counter_MaxValue() As Long
		Get
			' Shutter counters: _Get reads the card without the command flag, _Read uses the flag,
			' and the _Set subs write under it. Shutter_1_State uses _Get and _Set to keep the
			' counter in step with the open and closed states.
			Shutter_1_Counter_MaxValue = CLng(Card.Shutter_1_Counter_MaxValue())
		End Get
		Set(ByVal value As Long)
			Card.Shutter_1_Counter_MaxValue() = value
		End Set
	End Property
	Public ReadOnly Property Shutter_1_Counter_Get() As Long
		Get
			Shutter_1_Counter_Get = CLng(Card.Shutter_1_Counter_Get)
		End Get

	End Property
	Public ReadOnly Property Shutter_1_Counter_Read() As Long
		Get
			WaitForCommandEnd()
			mCommandInProgres = True
			Dim Shu_1_Counter = Card.Shutter_1_Counter
			mCommandInProgres = False
			Return CLng(Shu_1_Counter)
		End Get
	End Property
	Sub Shutter_1_Counter_Set(ByVal value As Long)
		WaitForCommandEnd()
		mCommandInProgres = True
		Card.Shutter_1_Counter() = CLng(value)
		mCommandInProgres = False
	End Sub

	Public Property Shutter_2_Counter_MaxValue() As Long
		Get
			Shutter_2_Counter_MaxValue = CLng(Card.Shutter_2_Counter_MaxValue())
		End Get
		Set(ByVal value As Long)
			Card.Shutter_2_Counter_MaxValue() = value
		End Set
	End Property
	Public ReadOnly Property Shutter_2_Counter_Get() As Long
		Get
			Shutter_2_Counter_Get = CLng(Card.Shutter_2_Counter_Get)
		End Get

	End Property
	Public ReadOnly Property Shutter_2_Counter_Read() As Long
		Get
			WaitForCommandEnd()
			mCommandInProgres = True
			Dim Shu_2_Counter = Card.Shutter_2_Counter
			mCommandInProgres = False
			Return CLng(Shu_2_Counter)
		End Get
	End Property
	Sub Shutter_2_Counter_Set(ByVal value As Long)
		WaitForCommandEnd()
		mCommandInProgres = True
		Card.Shutter_2_Counter() = CLng(value)
		mCommandInProgres = False
	End Sub

	'_______________________Shutter_1_Degrees_Position______________
	Public ReadOnly Property Shutter_1_Degrees_Position() As Double
		Get
			' The card value is converted to Double implicitly.
			Shutter_1_Degrees_Position = Card.Shutter_1_Degrees_Position
		End Get
	End Property
	Public ReadOnly Property Shutter_2_Degrees_Position() As Double
		Get
			Shutter_2_Degrees_Position = Card.Shutter_2_Degrees_Position
		End Get
	End Property
#End Region ' end Info

#Region "FullSystemCal"
	Sub FullSystemCal()

		' Runs the card's full calibration without the command flag; IsFullSystemCalReq reports
		' whether a v201 or v21 card asks for it.
		Card.FullSystemCal()

	End Sub

#End Region
End Class
