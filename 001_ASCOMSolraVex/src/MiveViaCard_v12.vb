' Drives a USB digital I/O card for an observatory dome through the DCMlib_1_0 library object
' Card. CardOpen counts devices, through CardInit when none are known yet, then opens the first
' one and sets up its azimuth counter; CardClose releases the handle. CardState_Current reads the
' card's packed digital word into CardState, and the InpN/OutN properties decode single bits of it
' into the cached mInp and mOut arrays, which are indexed by role values. Dome and shutter state
' properties are computed from those caches, so they show the last CardState_Current read.
' Rotation, shutter 1 and on/off commands go back to the card through role-to-channel maps loaded
' from My.Settings, and every card call shares myDome.CardError.ErrorNum as its error slot.
Option Explicit On

Imports System
Imports System.Windows.Forms
Imports ASCOM.Utilities

Public Class MiveViaCard_v12

#Region "Const and Variables"
    '
    ' Default definition of channels in/out
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public DefInputName() As String = New String() {"", "AzCounter", "RotateCCW", "AtHome", "Shutter 1 Open", "Shutter 1 Close", "PowerFailure", "Observatory Safe", "Cloud Sensor", "Rain Sensor", "Scope At Home", "Free Input", "Shutter 2 Open", "Shutter 2 Close"}
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public DefOutputName() As String = New String() {"", "Rotate CCW", "Rotate CW", "Shutter Open", "Shutter Close", "Telescope", "CCD", "Light", "FAN", "Relase 1", "Relase 2", "Relase 3", "Relase 4", "Shutter 2 Open", "Shutter 2 Close", "", "", "", ""}

    Public CardType As CardIo.TCardTypes = CardIo.TCardTypes.stMiveViaUSBCard_v12

    ''' <summary>
    ''' Fourteen slots, 0 to 13. The refresh and reset loops start at 1, so slot 0 is never written
    ''' by them.
    ''' </summary>
    Private mInp(13) As CheckState 'Inputs
    ''' <summary>
    ''' Nineteen slots, 0 to 18. CardState_Current rewrites slots 1 to 18 from the decoded card word
    ''' on every read while the card exists.
    ''' </summary>
    Private mOut(18) As CheckState 'Output
    ''' <summary>
    ''' Arrays are reference types, so this field and DefInputName point to the same array, and
    ''' every write through InputName also changes DefInputName.
    ''' </summary>
    Private mInputName() As String = DefInputName 'Names of the input channels
    ''' <summary>
    ''' Shares the array object with DefOutputName in the same way, so renaming an output also
    ''' changes the public default list.
    ''' </summary>
    Private mOutputName() As String = DefOutputName
    ''' <summary>
    ''' For each input role, holds the role whose bit decoder GetInput uses; it is filled from
    ''' settings by GetInputRoleFromDefSettings.
    ''' </summary>
    Private mInpRole(13) As CardIo.TInpRole
    ''' <summary>
    ''' For each output role, holds the numeric channel that OutRoleToOutput hands to the card's set
    ''' and clear calls.
    ''' </summary>
    Private mOutRole(18) As CardIo.TOutRole

    ''' <summary>
    ''' All hardware access in this class goes through this single library instance.
    ''' </summary>
    Private Card As New DCMlib_1_0.DCMClass_1_0 'Device definition
    ''' <summary>
    ''' Handle returned by OpenDevices. It stays 0 when no device was counted, and CardClose calls
    ''' CloseDevice only while it is above 0.
    ''' </summary>
    Private CardHandler As Object = 0 'ID number
    ''' <summary>
    ''' Number of devices FindDevices reported. While it is 0, CardOpen calls CardInit again,
    ''' CardExists is False and CardStateTxt reports the card as not found.
    ''' </summary>
    Private CardCounts As Object = 0
    ''' <summary>
    ''' Filled by FindDevices. Its first element is the device descriptor passed to OpenDevices and
    ''' the source of the characters FTDIDeviceName builds.
    ''' </summary>
    Private CardList As Object = Nothing
    ''' <summary>
    ''' Raw digital word from ReadAllDigital. It is cleared at the start of every CardState_Current
    ''' read, so it stays 0 when the card is unavailable.
    ''' </summary>
    Private CardState As ULong = 0 'Card state default 
    Private CardStateCurrent As ULong = 0 'Card state current
    ''' <summary>
    ''' Starts at 1 while the current state starts at 0, so the two differ before the first read;
    ''' the relay, Shift, ScopeSync and WindSync setters put it back to 1.
    ''' </summary>
    Private CardStateOld As ULong = 1 'Card state old 
    Private CardActionCurrent As CardIo.TAction
    Private CardActionOld As CardIo.TAction
#End Region
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub GetOutputNamesFromDefSettings()
        ' Copies the fourteen configured relay names in by role. The Shift, ScopeSync, WindSync
        ' and WeatherProtect slots are not touched here and keep what the shared default array
        ' holds.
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
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub GetInputNamesFromDefSettings()
        ' Only seven sensor names come from settings; the other input roles keep their names from
        ' DefInputName.
        InputName(CardIo.TInpRole.AzCounter) = My.Settings.Def_Sensor_Name_01
        InputName(CardIo.TInpRole.RotateCCW) = My.Settings.Def_Sensor_Name_02
        InputName(CardIo.TInpRole.AtHome) = My.Settings.Def_Sensor_Name_03
        InputName(CardIo.TInpRole.Shutter_1_Open) = My.Settings.Def_Sensor_Name_04
        InputName(CardIo.TInpRole.Shutter_1_Close) = My.Settings.Def_Sensor_Name_05
        InputName(CardIo.TInpRole.Shutter_2_Open) = My.Settings.Def_Sensor_Name_06
        InputName(CardIo.TInpRole.Shutter_2_Close) = My.Settings.Def_Sensor_Name_07
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub GetOutRoleFromDefSettings()
        ' Each setting is a channel number stored as a role value. For example, if
        ' Def_Relays_Role_Number_01_Rotation_CCW holds 2, then setting or clearing the RotateCCW
        ' role sends channel byte 2 to the card.
        OutRole(CardIo.TOutRole.RotateCCW) = CType(My.Settings.Def_Relays_Role_Number_01_Rotation_CCW, CardIo.TOutRole)
        OutRole(CardIo.TOutRole.RotateCW) = CType(My.Settings.Def_Relays_Role_Number_02_Rotation_CW, CardIo.TOutRole)
        OutRole(CardIo.TOutRole.Shutter_1_Open) = CType(My.Settings.Def_Relays_Role_Number_03_Shutter_1_Open, CardIo.TOutRole)
        OutRole(CardIo.TOutRole.Shutter_1_Close) = CType(My.Settings.Def_Relays_Role_Number_04_Shutter_1_Close, CardIo.TOutRole)
        OutRole(CardIo.TOutRole.TelescopeOnOff) = CType(My.Settings.Def_Relays_Role_Number_05_Scope_On_Off, CardIo.TOutRole)
        OutRole(CardIo.TOutRole.CCDOnOff) = CType(My.Settings.Def_Relays_Role_Number_06_CCD_On_Off, CardIo.TOutRole)
        OutRole(CardIo.TOutRole.LightOnOff) = CType(My.Settings.Def_Relays_Role_Number_07_Light_On_Off, CardIo.TOutRole)
        OutRole(CardIo.TOutRole.FanOnOff) = CType(My.Settings.Def_Relays_Role_Number_08_Fan_On_Off, CardIo.TOutRole)
        OutRole(CardIo.TOutRole.Rel1) = CType(My.Settings.Def_Relays_Role_Number_09_REL1, CardIo.TOutRole)
        OutRole(CardIo.TOutRole.Rel2) = CType(My.Settings.Def_Relays_Role_Number_10_REL2, CardIo.TOutRole)
        OutRole(CardIo.TOutRole.Rel3) = CType(My.Settings.Def_Relays_Role_Number_11_REL3, CardIo.TOutRole)
        OutRole(CardIo.TOutRole.Rel4) = CType(My.Settings.Def_Relays_Role_Number_12_REL4, CardIo.TOutRole)
        OutRole(CardIo.TOutRole.Shutter_2_Open) = CType(My.Settings.Def_Relays_Role_Number_13_Shutter2_Open, CardIo.TOutRole)
        OutRole(CardIo.TOutRole.Shutter_2_Close) = CType(My.Settings.Def_Relays_Role_Number_14_Shutter2_Close, CardIo.TOutRole)
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub GetInputRoleFromDefSettings()
        ' All thirteen input roles are mapped here, unlike the names. For example, if the Home
        ' setting holds the numeric value of Shutter_1_Open, GetInput(AtHome) answers with Inp4,
        ' which is bit 14.
        InpRole(CardIo.TInpRole.AzCounter) = CType(My.Settings.Def_Sensor_Role_Number_01_Az_Counter, CardIo.TInpRole)
        InpRole(CardIo.TInpRole.RotateCCW) = CType(My.Settings.Def_Sensor_Role_Number_02_Rotate_CCW, CardIo.TInpRole)
        InpRole(CardIo.TInpRole.AtHome) = CType(My.Settings.Def_Sensor_Role_Number_03_Home, CardIo.TInpRole)
        InpRole(CardIo.TInpRole.Shutter_1_Open) = CType(My.Settings.Def_Sensor_Role_Number_04_Shutter_1_Open, CardIo.TInpRole)
        InpRole(CardIo.TInpRole.Shutter_1_Close) = CType(My.Settings.Def_Sensor_Role_Number_05_Shutter_1_Close, CardIo.TInpRole)
        InpRole(CardIo.TInpRole.Shutter_2_Open) = CType(My.Settings.Def_Sensor_Role_Number_06_Shutter_2_Open, CardIo.TInpRole)
        InpRole(CardIo.TInpRole.Shutter_2_Close) = CType(My.Settings.Def_Sensor_Role_Number_07_Shutter_2_Close, CardIo.TInpRole)
        InpRole(CardIo.TInpRole.ScopeAthome) = CType(My.Settings.Def_Sensor_Role_Number_08_Scope_At_Home, CardIo.TInpRole)
        InpRole(CardIo.TInpRole.RainSensor) = CType(My.Settings.Def_Sensor_Role_Number_09_Rain_Sensor, CardIo.TInpRole)
        InpRole(CardIo.TInpRole.CloudSensor) = CType(My.Settings.Def_Sensor_Role_Number_10_Cloud_Sensor, CardIo.TInpRole)
        InpRole(CardIo.TInpRole.ObservatorySafe) = CType(My.Settings.Def_Sensor_Role_Number_11_Observatory_Safe, CardIo.TInpRole)
        InpRole(CardIo.TInpRole.PowerFailure) = CType(My.Settings.Def_Sensor_Role_Number_12_Power_Failure, CardIo.TInpRole)
        InpRole(CardIo.TInpRole.FreeInput) = CType(My.Settings.Def_Sensor_Role_Number_13_Free_Input, CardIo.TInpRole)
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Function CardInit() As Object
        ' Resets the cached inputs and outputs to Unchecked, reloads roles and names from
        ' settings, and enumerates devices only while CardCounts is still 0. Every exit path
        ' returns CardCounts.
        Dim ihr As Integer
        Dim iho As Integer

        For ihr = 1 To 13
            Inp(CType(ihr, CardIo.TInpRole)) = CheckState.Unchecked
        Next
        For iho = 1 To 18
            Out(CType(iho, CardIo.TOutRole)) = CheckState.Unchecked
        Next

        GetInputRoleFromDefSettings()
        GetOutRoleFromDefSettings()
        GetOutputNamesFromDefSettings()
        GetInputNamesFromDefSettings()

        ' Once a device count is known, later calls skip enumeration and only reload the caches
        ' and the maps.
        If CardCounts = 0 Then
            ' A run-time error raised inside FindDevices jumps to L1. The assignment never
            ' completes in that case, so CardCounts is still 0 when it is returned.
            On Error GoTo L1
            CardCounts = Card.FindDevices(CardList, myDome.CardError.ErrorNum)
            ' A zero count takes the same path as a failure, and the caller gets 0 either way.
            If CardCounts = 0 Then GoTo L1
        End If

        Return CardCounts

L1:

        ' Both labels only return CardCounts, so the caller tells success from failure by the
        ' count alone and by the error number FindDevices received.
        On Error GoTo L2
        Return CardCounts

L2:

        Return CardCounts

    End Function
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private ReadOnly Property GetInput(ByVal i As CardIo.TInpRole) As CheckState
        Get
            ' Selects on InpRole(i) rather than on i, so the role map decides which bit answers
            ' for a role. Values outside the thirteen cases fall through and return Unchecked, the
            ' default value of CheckState.
            Select Case InpRole(i)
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
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private ReadOnly Property GetOutput(ByVal i As CardIo.TOutRole) As CheckState
        Get
            ' Unlike GetInput, this selects on i itself. The OutRole map is applied only when
            ' channels are commanded, not when the card word is decoded.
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
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Function OutRoleToOutput(ByVal i As CardIo.TOutRole) As CardIo.TOutRole
        'find the output relative to the role 
        Return OutRole(i)
    End Function
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private ReadOnly Property Inp1() As CheckState
        Get
            ' Each InpN decodes one bit of CardState, counting from bit 0 at the least significant
            ' end. For example, CardState 4096 is bit 12 alone and makes Inp1 Checked, and only
            ' CardState_Current refreshes CardState.
            Return getBit(CardState, 12)
        End Get
    End Property

    Private ReadOnly Property Inp2() As CheckState
        Get
            ' Returns a constant, whatever the card word holds.
            Return CheckState.Unchecked
        End Get
    End Property

    Private ReadOnly Property Inp3() As CheckState
        Get
            Return getBit(CardState, 13)
        End Get
    End Property

    Private ReadOnly Property Inp4() As CheckState
        Get
            Return getBit(CardState, 14)
        End Get
    End Property

    Private ReadOnly Property Inp5() As CheckState
        Get
            Return getBit(CardState, 15)
        End Get
    End Property

    Private ReadOnly Property Inp6() As CheckState
        Get
            Return getBit(CardState, 26)
        End Get
    End Property

    Private ReadOnly Property Inp7() As CheckState
        Get
            Return getBit(CardState, 27)
        End Get
    End Property

    Private ReadOnly Property Inp8() As CheckState
        Get
            Return getBit(CardState, 17)
        End Get
    End Property

    Private ReadOnly Property Inp9() As CheckState
        Get
            ' Bit 32 has the value 4294967296. getBit works on all 64 bits of a Long, so this bit
            ' is read like the lower ones.
            Return getBit(CardState, 32)
        End Get
    End Property

    Private ReadOnly Property Inp10() As CheckState
        Get
            Return getBit(CardState, 19)
        End Get
    End Property

    Private ReadOnly Property Inp11() As CheckState
        Get
            Return getBit(CardState, 18)
        End Get
    End Property

    Private ReadOnly Property Inp12() As CheckState
        Get
            ' Returns a constant, whatever the card word holds.
            Return CheckState.Unchecked
        End Get
    End Property

    Private ReadOnly Property Inp13() As CheckState
        Get
            Return getBit(CardState, 16)
        End Get
    End Property
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private ReadOnly Property Out1() As CheckState
        Get
            ' Out1 to Out8 read bits 18, 16, 19, 17, 20, 21, 22 and 23 of the last card word.
            Return getBit(CardState, 18)
        End Get
    End Property

    Private ReadOnly Property Out2() As CheckState
        Get
            Return getBit(CardState, 16)
        End Get
    End Property

    Private ReadOnly Property Out3() As CheckState
        Get
            Return getBit(CardState, 19)
        End Get
    End Property

    Private ReadOnly Property Out4() As CheckState
        Get
            Return getBit(CardState, 17)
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
    ''' Out9 to Out14 are constants. Because CardState_Current copies them into Out on each read
    ''' while the card exists, any value written into those Out slots lasts only until the next
    ''' read.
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
            ' Out15 to Out18 read bits 28 to 31 of the same card word.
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

    ''' <summary>
    ''' With at least one device counted, builds an eight-character string from CardList(0) by
    ''' passing each element through Chr, so element codes 65 and 66 would give "AB". With no device
    ''' it returns fixed text and never touches CardList.
    ''' </summary>
    ReadOnly Property FTDIDeviceName() As String
        Get
            Dim res As String
            Dim i As Integer

            If CardCounts > 0 Then
                res = ""
                For i = 0 To 7
                    res = res & Chr(CardList(0)(i))
                Next
                Return res
            Else
                Return "No FTDI Found"
            End If
        End Get
    End Property
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Property Inp(ByVal i As CardIo.TInpRole) As CheckState
        Get
            ' A role whose numeric value lies outside 0 to 13 raises IndexOutOfRangeException.
            Return (mInp(i))
        End Get
        Set(ByVal Value As CheckState)
            mInp(i) = Value
        End Set
    End Property
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Property Out(ByVal i As CardIo.TOutRole) As CheckState
        Get
            ' A role whose numeric value lies outside 0 to 18 raises IndexOutOfRangeException.
            Return (mOut(i))
        End Get
        Set(ByVal Value As CheckState)
            mOut(i) = Value
        End Set
    End Property
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Property InputName(ByVal i As CardIo.TInpRole) As String
        Get
            Return (mInputName(i))
        End Get
        Set(ByVal value As String)
            ' Writes land in the array shared with DefInputName.
            mInputName(i) = value
        End Set
    End Property
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Property OutputName(ByVal i As CardIo.TOutRole) As String
        Get
            Return (mOutputName(i))
        End Get
        Set(ByVal value As String)
            mOutputName(i) = value
        End Set
    End Property
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Property InpRole(ByVal i As CardIo.TInpRole) As CardIo.TInpRole
        Get
            ' GetInput reads this to pick the bit decoder for a role.
            Return (mInpRole(i))
        End Get
        Set(ByVal value As CardIo.TInpRole)
            mInpRole(i) = value
        End Set
    End Property
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Property OutRole(ByVal i As CardIo.TOutRole) As CardIo.TOutRole
        Get
            ' OutRoleToOutput returns this value, and the channel calls convert it to a Byte for
            ' the card.
            Return (mOutRole(i))
        End Get
        Set(ByVal value As CardIo.TOutRole)
            mOutRole(i) = value
        End Set
    End Property
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    ReadOnly Property CardName() As Object
        Get
            Return "MiveViaUSBCard v1.2"
        End Get
    End Property
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub SetInpOutRolesAndNamesFromDefSettings()
        ' Performs the same four loads as CardInit, without clearing the caches or touching the
        ' device, so settings changes can be applied while the card stays open.
        GetInputRoleFromDefSettings()
        GetOutRoleFromDefSettings()
        GetOutputNamesFromDefSettings()
        GetInputNamesFromDefSettings()
    End Sub

    ''' <summary>
    ''' Has no backing field: it reads and writes the setting directly. A setting below 0, or a
    ''' value above Integer.MaxValue being stored, raises OverflowException in the conversion.
    ''' </summary>
    Public Property DomeAzCounterFor360() As UInteger
        Get
            Return CType(My.Settings.Def_DomeAzCounterFor360, UInteger)
        End Get
        Set(ByVal value As UInteger)
            My.Settings.Def_DomeAzCounterFor360 = CType(value, Integer)
        End Set
    End Property

    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    'apre la dll di controllo della scheda 
    Public Function CardOpen() As Object
        ' Clears the shared error first, because CardExists treats any positive error as a missing
        ' card and an old error would otherwise outlive a good open.
        myDome.CardError.ErrorNum = 0

        ' Enumeration runs only while no device has been counted, so reopening after a success
        ' reuses the same CardList.
        If CardCounts = 0 Then
            CardInit()
        End If

        If CardCounts > 0 Then
            ' Only the first listed device is opened, even when FindDevices reports more than one.
            CardHandler = Card.OpenDevices(CardList(0), myDome.CardError.ErrorNum)
            ' The counter limits and debounce time are sent only when OpenDevices left the error
            ' at 0. The Int16 conversions raise OverflowException for settings outside -32768 to
            ' 32767.
            If myDome.CardError.ErrorNum = 0 Then
                'Set the max and min value
                Card.SetCounterMax(CardHandler, CType(My.Settings.Def_DomeAzCounter_Max, Int16), myDome.CardError.ErrorNum)
                Card.SetCounterMin(CardHandler, CType(My.Settings.Def_DomeAzCounter_Min, Int16), myDome.CardError.ErrorNum)

                ' Goes through CardSetDebounceTime_Counter, whose UInt16 conversion accepts only
                ' values from 0 to 65535.
                CardSetDebounceTime_Counter(CType(My.Settings.Def_DebounceTime_Counter, Integer))
                ' Assigning the property writes the same setting back to itself.
                DomeAzCounterFor360 = CType(My.Settings.Def_DomeAzCounterFor360, UInteger)

            End If
        Else
            ' A handle of 0 makes CardClose skip CloseDevice.
            CardHandler = 0
        End If

        If CardCounts = 0 Then
            ' Error 100 marks that no card was counted, and CardCriticalErrors lists 100 among its
            ' critical codes.
            myDome.CardError.ErrorNum = 100
        End If

        Return CardCounts
    End Function
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    'chiude la dll di controllo della scheda 
    Public Sub CardClose()
        ' CardHandler keeps its value after closing, so calling this again passes the same handle
        ' to CloseDevice once more.
        If CardHandler > 0 Then
            Card.CloseDevice(CardHandler, myDome.CardError.ErrorNum)
        End If
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    ReadOnly Property CardStateTxt() As String
        Get
            Dim txt As String
            Dim HashTxt As Object

            ' The text depends only on the device count. A counted card whose last call reported
            ' an error is still shown as connected.
            HashTxt = CardCounts

            Select Case HashTxt
                Case 0
                    txt = "MiveViaUSB Card ver. 1.2 not found"
                Case Else
                    txt = "MiveViaUSB Card ver. 1.2 connected"
            End Select

            Return txt
        End Get
    End Property
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function CardCriticalErrors() As Boolean
        Dim errcrit As Boolean = False
        ' Only codes 1, 2, 3 and 100 count as critical. Any other value, 112 included, returns
        ' False.
        If myDome.CardError.ErrorNum = 1 Or myDome.CardError.ErrorNum = 2 Or myDome.CardError.ErrorNum = 3 Or myDome.CardError.ErrorNum = 100 Then
            errcrit = True
        End If
        Return errcrit
    End Function
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    ReadOnly Property CardExists() As Boolean
        Get
            ' True needs a counted device and an error number of 0 or below. A single failing
            ' library call turns it False until CardOpen clears the error.
            If CardCounts > 0 Then
                CardExists = True
                If myDome.CardError.ErrorNum > 0 Then
                    CardExists = False
                End If
            Else
                CardExists = False
            End If
        End Get
    End Property
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Property GetInputName(ByVal i As Byte) As String
        Get
            ' Lets callers that hold a plain channel number use the role-indexed names; the Byte
            ' is converted straight into a role value.
            Return InputName(CType(i, CardIo.TInpRole))
        End Get
        Set(ByVal value As String)
            InputName(CType(i, CardIo.TInpRole)) = value
        End Set
    End Property
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Property GetOutputName(ByVal i As Byte) As String
        Get
            Return OutputName(CType(i, CardIo.TOutRole))
        End Get
        Set(ByVal value As String)
            OutputName(CType(i, CardIo.TOutRole)) = value
        End Set
    End Property
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Shared Function getBit(ByVal value As Long, ByVal BitNumber As Integer) As CheckState
        Dim ba As Collections.BitArray

        ' On a little-endian machine BitConverter puts the least significant byte first, so array
        ' index n is bit n of value. For example, value 5, binary 101, gives Checked for bits 0
        ' and 2 only.
        ba = New Collections.BitArray(BitConverter.GetBytes(value))

        ' The array holds 64 bits. Bits 0 to 63 are read from it, and numbers above 64 return
        ' Unchecked without indexing.
        If BitNumber > ba.Length Then
            Return CheckState.Unchecked
        Else
            If ba(BitNumber) Then
                getBit = CheckState.Checked
            Else
                getBit = CheckState.Unchecked
            End If
        End If
    End Function
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    'retrieve old card state
    Property CardState_Old() As ULong
        Get
            ' Plain storage, with no card access.
            Return CardStateOld
        End Get
        Set(ByVal Value As ULong)
            CardStateOld = Value
        End Set
    End Property
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    ReadOnly Property CardState_Current() As ULong
        Get
            ' A getter with side effects: it reads the card word, refreshes every cached output
            ' and input from it, stores it as the current state, and reads the extended rotation
            ' counter.
            Dim newpos As Long

            ' Cleared first so that, without a usable card, the returned word is 0 while the
            ' caches keep their previous values.
            CardState = 0
            If CardExists Then
                ' CardState must be assigned before the loops, because GetOutput and GetInput
                ' decode this field rather than a fresh card read.
                CardState = Card.ReadAllDigital(CardHandler, myDome.CardError.ErrorNum)
                ' Covers output roles 1 to 18 and input roles 1 to 13; slot 0 of each cache is
                ' left alone.
                For i As Integer = 1 To 18
                    Out(CType(i, CardIo.TOutRole)) = GetOutput(CType(i, CardIo.TOutRole))
                Next
                For i As Integer = 1 To 13
                    Inp(CType(i, CardIo.TInpRole)) = GetInput(CType(i, CardIo.TInpRole))
                Next
            End If

            CardStateCurrent = CardState

            ' Calling CardRotateCounter_Read stores the extended counter in m_CardRotateCounter,
            ' which CardRotateCounter_Get later returns without a card call. This read runs even
            ' when CardExists is False.
            newpos = CardRotateCounter_Read

            Return CardState
        End Get
    End Property
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Dim Dome_State As CardIo.TDomeState = CardIo.TDomeState.DomeStop
    ''' <summary>
    ''' Only DomeState reads this, and only to check for DomeRotateTo.
    ''' </summary>
    Dim Dome_Command As CardIo.TDomeState = CardIo.TDomeState.DomeStop
    Dim Dome_Command_Old As CardIo.TDomeState = CardIo.TDomeState.DomeStop
    Property DomeCommand As CardIo.TDomeState
        Get
            Return Dome_Command
        End Get
        Set(ByVal value As CardIo.TDomeState)
            Dome_Command = value
        End Set
    End Property

    Property DomeCommandOld As CardIo.TDomeState
        Get
            Return Dome_Command_Old
        End Get
        Set(ByVal Value As CardIo.TDomeState)
            Dome_Command_Old = Value
        End Set
    End Property

    ReadOnly Property DomeState As CardIo.TDomeState
        Get
            ' Recomputed on every read, with each later test overriding an earlier one: error 112
            ' wins, then stop, clockwise, counter-clockwise and the RotateTo command. If both
            ' rotation outputs are Checked and no RotateTo command is set, the result is
            ' DomeUnknown, shown as "Card Error".
            Dome_State = CardIo.TDomeState.DomeUnknown

            ' Stop, clockwise and counter-clockwise together cover every output pair except both
            ' Checked, so RotateTo survives only when both rotation outputs are on.
            If DomeCommand = CardIo.TDomeState.DomeRotateTo Then
                Dome_State = CardIo.TDomeState.DomeRotateTo
            End If
            If DomeRotateCCW = CheckState.Checked Then
                Dome_State = CardIo.TDomeState.DomeRotateCCW
            End If
            If DomeRotateCW = CheckState.Checked Then
                Dome_State = CardIo.TDomeState.DomeRotateCW
            End If
            If DomeStop = CheckState.Checked Then
                Dome_State = CardIo.TDomeState.DomeStop
            End If

            ' Error 112 overrides whatever the outputs show.
            If myDome.CardError.ErrorNum = 112 Then
                Dome_State = CardIo.TDomeState.DomeOnStanBy
            End If

            Return Dome_State

        End Get

    End Property
    ''' <summary>
    ''' Reads the field last written by DomeState or FindHome instead of recomputing, so DomeState
    ''' must be read first to get current text. Enum values not listed give an empty string.
    ''' </summary>
    ReadOnly Property DomeStateTxt() As String
        Get
            Dim h As String

            h = ""
            Select Case Dome_State
                Case CardIo.TDomeState.DomeStop
                    h = "Stop"
                Case CardIo.TDomeState.DomeRotateCW
                    h = "Rotate CW"
                Case CardIo.TDomeState.DomeRotateCCW
                    h = "Rotate CCW"
                Case CardIo.TDomeState.DomeRotateTo
                    h = "Rotate To"
                Case CardIo.TDomeState.DomeOnStanBy
                    h = "StandBy"
                Case CardIo.TDomeState.DomeFindHome
                    h = "FindHome"
                Case CardIo.TDomeState.DomeUnknown
                    h = "Card Error"
            End Select
            Return h
        End Get
    End Property

    ''' <summary>
    ''' Sends nothing to the card. The next DomeState read overwrites this value, so "FindHome" text
    ''' lasts only until then.
    ''' </summary>
    Sub FindHome()
        Dome_State = CardIo.TDomeState.DomeFindHome
    End Sub
    Property DomeRotateCCW() As CheckState
        Get
            ' Checked only when the cached counter-clockwise output is on and the clockwise one is
            ' off.
            Dim h As CheckState = CheckState.Unchecked
            If Out(CardIo.TOutRole.RotateCCW) = CheckState.Checked And Out(CardIo.TOutRole.RotateCW) = CheckState.Unchecked Then h = CheckState.Checked
            Return h
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.RotateCW, value)
        End Set
    End Property

    Property DomeRotateCW() As CheckState
        Get
            ' Checked only when the cached clockwise output is on and the counter-clockwise one is
            ' off.
            Dim h As CheckState = CheckState.Unchecked
            If Out(CardIo.TOutRole.RotateCW) = CheckState.Checked And Out(CardIo.TOutRole.RotateCCW) = CheckState.Unchecked Then h = CheckState.Checked
            Return h
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.RotateCCW, value)
        End Set
    End Property

    ''' <summary>
    ''' The setter ignores value and clears both rotation channels, so assigning Unchecked also
    ''' stops the dome.
    ''' </summary>
    Property DomeStop() As CheckState
        Get
            Dim h As CheckState = CheckState.Unchecked
            If Out(CardIo.TOutRole.RotateCCW) = CheckState.Unchecked And Out(CardIo.TOutRole.RotateCW) = CheckState.Unchecked Then h = CheckState.Checked
            Return h
        End Get
        Set(ByVal value As CheckState)
            CardClearDigitalChannel(CardIo.TOutRole.RotateCCW)
            CardClearDigitalChannel(CardIo.TOutRole.RotateCW)
        End Set
    End Property
    Sub DomeRotate(ByVal direction As CardIo.TDomeState, ByVal DeltaAzCounter As Long)
        ' The count is clamped to the UInt16 range, so 70000 becomes 65535 and -5 becomes 0. A
        ' direction other than clockwise or counter-clockwise sends nothing.
        If DeltaAzCounter > 65535 Then
            DeltaAzCounter = 65535
        End If
        If DeltaAzCounter < 0 Then
            DeltaAzCounter = 0
        End If

        ' Clamping first keeps Convert.ToUInt16 from raising OverflowException; the converted
        ' value is stored back into the Long.
        DeltaAzCounter = Convert.ToUInt16(DeltaAzCounter)

        Select Case direction
            Case CardIo.TDomeState.DomeRotateCW
                Card.CWRotation(CardHandler, DeltaAzCounter, myDome.CardError.ErrorNum)
            Case CardIo.TDomeState.DomeRotateCCW
                Card.CCWRotation(CardHandler, DeltaAzCounter, myDome.CardError.ErrorNum)
        End Select
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    'This Shutter is the one tghat follow the Dome Rotate  Maybe a Johnson .....
    'Shutter 1 Open a Close
    Dim m_Shutter_1_State As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
    ''' <summary>
    ''' Stored only; no shown code moves the shutter from these command fields.
    ''' </summary>
    Dim m_Shutter_1_Command As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
    Dim m_Shutter_1_Command_Old As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
    Property Shutter_1_Command() As CardIo.TShutterState
        Get
            Return m_Shutter_1_Command
        End Get
        Set(ByVal value As CardIo.TShutterState)
            m_Shutter_1_Command = value
        End Set
    End Property

    Property Shutter_1_CommandOld() As CardIo.TShutterState
        Get
            Return m_Shutter_1_Command_Old
        End Get
        Set(ByVal Value As CardIo.TShutterState)
            m_Shutter_1_Command_Old = Value
        End Set
    End Property
    ''' <summary>
    ''' Later tests override earlier ones: stop, open sensor, closed sensor, closing, opening. For
    ''' example, both outputs off with the cached closed sensor Checked gives ShutterIsClose. The
    ''' setter's value is never returned, because the getter always recomputes.
    ''' </summary>
    Public Property Shutter_1_State() As CardIo.TShutterState
        Get
            Shutter_1_State = CardIo.TShutterState.ShutterUnknown

            ' A CheckState used as a condition is False only for Unchecked; Checked and
            ' Indeterminate both count as True.
            If Shutter_1_Stop Then
                Shutter_1_State = CardIo.TShutterState.ShutterStop
            End If

            ' Sensor values come from the mInp cache, so they are as fresh as the last
            ' CardState_Current read.
            If Inp(CardIo.TInpRole.Shutter_1_Open) Then
                Shutter_1_State = CardIo.TShutterState.ShutterIsOpen
            End If

            If Inp(CardIo.TInpRole.Shutter_1_Close) Then
                Shutter_1_State = CardIo.TShutterState.ShutterIsClose
            End If

            If Shutter_1_Close Then
                Shutter_1_State = CardIo.TShutterState.ShutterIsClosing
            End If

            If Shutter_1_Open Then
                Shutter_1_State = CardIo.TShutterState.ShutterIsOpening
            End If

            m_Shutter_1_State = Shutter_1_State
            Return Shutter_1_State
        End Get
        Set(ByVal value As CardIo.TShutterState)
            m_Shutter_1_State = value
        End Set
    End Property

    Public ReadOnly Property Shutter_1_StateTxt() As String
        Get
            Dim txt As String

            txt = "Shutter Error"

            ' Recomputes the state, and the cache reads behind it, on every call.
            Select Case Shutter_1_State
                Case CardIo.TShutterState.ShutterIsOpen
                    txt = "Open"
                Case CardIo.TShutterState.ShutterIsClose
                    txt = "Close"
                Case CardIo.TShutterState.ShutterStop
                    txt = "Stopped"
                Case CardIo.TShutterState.ShutterIsClosing
                    txt = "Closing Now"
                Case CardIo.TShutterState.ShutterIsOpening
                    txt = "Opening Now"
                Case CardIo.TShutterState.ShutterUnknown
                    txt = "Shutter Error"
            End Select

            Return txt
        End Get
    End Property

    Property Shutter_1_Open() As CheckState
        Get
            ' Checked only when the open output is on and the close output is off; both on reads
            ' as neither opening nor closing.
            Dim shutOp1 As CheckState = CheckState.Unchecked
            If Out(CardIo.TOutRole.Shutter_1_Open) = CheckState.Checked And Out(CardIo.TOutRole.Shutter_1_Close) = CheckState.Unchecked Then shutOp1 = CheckState.Checked
            Return shutOp1
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.Shutter_1_Close, value)
        End Set
    End Property

    Property Shutter_1_Close() As CheckState
        Get
            Dim shutOp2 As CheckState = CheckState.Unchecked
            If Out(CardIo.TOutRole.Shutter_1_Open) = CheckState.Unchecked And Out(CardIo.TOutRole.Shutter_1_Close) = CheckState.Checked Then shutOp2 = CheckState.Checked
            Return shutOp2
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.Shutter_1_Open, value)
        End Set
    End Property

    ''' <summary>
    ''' The setter ignores value and clears both shutter 1 channels on the card through the role
    ''' map.
    ''' </summary>
    Property Shutter_1_Stop() As CheckState
        Get
            Dim shutStop As CheckState = CheckState.Unchecked
            If Out(CardIo.TOutRole.Shutter_1_Open) = CheckState.Unchecked And Out(CardIo.TOutRole.Shutter_1_Close) = CheckState.Unchecked Then shutStop = CheckState.Checked
            Return shutStop
        End Get
        Set(ByVal value As CheckState)
            CardClearDigitalChannel(CardIo.TOutRole.Shutter_1_Open)
            CardClearDigitalChannel(CardIo.TOutRole.Shutter_1_Close)
        End Set
    End Property

    Dim m_Shutter_2_State As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
    ''' <summary>
    ''' Stored only; nothing shown acts on these command fields.
    ''' </summary>
    Dim m_Shutter_2_Command As CardIo.TShutterState = CardIo.TShutterState.ShutterStop
    Dim m_Shutter_2_Command_Old As CardIo.TShutterState = CardIo.TShutterState.ShutterStop

    Property Shutter_2_Command() As CardIo.TShutterState
        Get
            Return m_Shutter_2_Command
        End Get
        Set(ByVal value As CardIo.TShutterState)
            m_Shutter_2_Command = value
        End Set
    End Property
    Property Shutter_2_CommandOld() As CardIo.TShutterState
        Get
            Return m_Shutter_2_Command_Old
        End Get
        Set(ByVal Value As CardIo.TShutterState)
            m_Shutter_2_Command_Old = Value
        End Set
    End Property
    ''' <summary>
    ''' Counts Shutter_2_State reads while a shutter 2 output is on. The Shutter_2_Open and
    ''' Shutter_2_Close setters reset it to 0.
    ''' </summary>
    Dim m_Shutter_Move_Counter_2 As Object = 0
    ''' <summary>
    ''' Uses the same precedence as shutter 1 and adds a timed end of travel. While a shutter 2
    ''' output is on, each read adds 1 and clears both cached end sensors. On the 1001st read the
    ''' target sensor is set and both outputs are cleared, but that read still returns the moving
    ''' state computed above, and the next read reports open or closed.
    ''' </summary>
    Public Property Shutter_2_State() As CardIo.TShutterState
        Get
            Shutter_2_State = CardIo.TShutterState.ShutterUnknown

            If Shutter_2_Stop Then
                Shutter_2_State = CardIo.TShutterState.ShutterStop
            End If

            If Inp(CardIo.TInpRole.Shutter_2_Open) Then
                Shutter_2_State = CardIo.TShutterState.ShutterIsOpen
            End If

            If Inp(CardIo.TInpRole.Shutter_2_Close) Then
                Shutter_2_State = CardIo.TShutterState.ShutterIsClose
            End If

            If Shutter_2_Close Then
                Shutter_2_State = CardIo.TShutterState.ShutterIsClosing
            End If

            If Shutter_2_Open Then
                Shutter_2_State = CardIo.TShutterState.ShutterIsOpening
            End If

            ' Both end sensors are cleared on each moving read, so a sensor value the setter put
            ' in lasts only until the first read.
            If Shutter_2_Open = CheckState.Checked Or Shutter_2_Close = CheckState.Checked Then
                m_Shutter_Move_Counter_2 = m_Shutter_Move_Counter_2 + 1
                Inp(CardIo.TInpRole.Shutter_2_Open) = CheckState.Unchecked
                Inp(CardIo.TInpRole.Shutter_2_Close) = CheckState.Unchecked
                ' More than 1000 reads are needed: after a reset to 0, the 1001st read is the
                ' first to pass this test.
                If m_Shutter_Move_Counter_2 > 1000 Then
                    If Shutter_2_Close = CheckState.Checked Then
                        Inp(CardIo.TInpRole.Shutter_2_Close) = CheckState.Checked
                    End If
                    If Shutter_2_Open = CheckState.Checked Then
                        Inp(CardIo.TInpRole.Shutter_2_Open) = CheckState.Checked
                    End If
                    ' Clears only the cached outputs; shutter 2 commands never reach a card
                    ' channel here.
                    Shutter_2_Stop = CheckState.Checked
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
            Dim txt As String

            txt = "Shutter Error"

            ' Each call evaluates Shutter_2_State and so advances the move counter while the
            ' shutter is moving.
            Select Case Shutter_2_State
                Case CardIo.TShutterState.ShutterIsOpen
                    txt = "Open"
                Case CardIo.TShutterState.ShutterIsClose
                    txt = "Close"
                Case CardIo.TShutterState.ShutterStop
                    txt = "Stopped"
                Case CardIo.TShutterState.ShutterIsClosing
                    txt = "Closing Now"
                Case CardIo.TShutterState.ShutterIsOpening
                    txt = "Opening Now"
                Case CardIo.TShutterState.ShutterUnknown
                    txt = "Shutter Error"
            End Select

            Return txt
        End Get
    End Property

    Property Shutter_2_Open() As CheckState
        Get
            Dim shutOp1 As CheckState = CheckState.Unchecked
            If Out(CardIo.TOutRole.Shutter_2_Open) = CheckState.Checked And Out(CardIo.TOutRole.Shutter_2_Close) = CheckState.Unchecked Then shutOp1 = CheckState.Checked
            Return shutOp1
        End Get
        Set(ByVal value As CheckState)
            ' Unlike shutter 1, this writes the cached Out and Inp slots directly with no card
            ' call. While the card exists, CardState_Current rewrites those slots from the card
            ' word.
            Out(CardIo.TOutRole.Shutter_2_Open) = value
            Out(CardIo.TOutRole.Shutter_2_Close) = CheckState.Unchecked
            m_Shutter_Move_Counter_2 = 0
            Inp(CardIo.TInpRole.Shutter_2_Open) = value
        End Set
    End Property

    Property Shutter_2_Close() As CheckState
        Get
            Dim shutOp2 As CheckState = CheckState.Unchecked
            If Out(CardIo.TOutRole.Shutter_2_Close) = CheckState.Checked And Out(CardIo.TOutRole.Shutter_2_Open) = CheckState.Unchecked Then shutOp2 = CheckState.Checked
            Return shutOp2
        End Get
        Set(ByVal value As CheckState)
            ' Writes the opposite direction's output as Unchecked and restarts the move counter,
            ' so a new command restarts the 1000-read timing.
            Out(CardIo.TOutRole.Shutter_2_Close) = value
            Out(CardIo.TOutRole.Shutter_2_Open) = CheckState.Unchecked
            m_Shutter_Move_Counter_2 = 0
            Inp(CardIo.TInpRole.Shutter_2_Close) = value
        End Set
    End Property

    Property Shutter_2_Stop() As CheckState
        Get
            Dim shutStop As CheckState = CheckState.Unchecked
            If Out(CardIo.TOutRole.Shutter_2_Open) = CheckState.Unchecked And Out(CardIo.TOutRole.Shutter_2_Close) = CheckState.Unchecked Then shutStop = CheckState.Checked
            Return shutStop
        End Get
        Set(ByVal value As CheckState)
            ' Ignores value and clears both cached shutter 2 outputs.
            Out(CardIo.TOutRole.Shutter_2_Close) = CheckState.Unchecked
            Out(CardIo.TOutRole.Shutter_2_Open) = CheckState.Unchecked
        End Set
    End Property

    Property TelescopeOnOff() As CheckState
        Get
            ' Reads the cached output, so a change made through the setter shows up only after the
            ' next CardState_Current read.
            Dim h As CheckState = CheckState.Unchecked
            If Out(CardIo.TOutRole.TelescopeOnOff) = CheckState.Checked Then h = CheckState.Checked
            Return h
        End Get
        Set(ByVal value As CheckState)
            ' setStateOutDigitalChannel skips the card call when the cache already matches the
            ' requested state.
            setStateOutDigitalChannel(CardIo.TOutRole.TelescopeOnOff, value)
        End Set
    End Property
    '
    Property CCDOnOff() As CheckState
        Get
            Dim h As CheckState = CheckState.Unchecked
            If Out(CardIo.TOutRole.CCDOnOff) = CheckState.Checked Then h = CheckState.Checked
            Return h
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.CCDOnOff, value)
        End Set
    End Property
    '
    Property LightOnOff() As CheckState
        Get
            Dim h As CheckState = CheckState.Unchecked
            If Out(CardIo.TOutRole.LightOnOff) = CheckState.Checked Then h = CheckState.Checked
            Return h
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.LightOnOff, value)
        End Set
    End Property

    Property FanOnOff() As CheckState
        Get
            Dim h As CheckState = CheckState.Unchecked
            If Out(CardIo.TOutRole.FanOnOff) = CheckState.Checked Then h = CheckState.Checked
            Return h
        End Get
        Set(ByVal value As CheckState)
            setStateOutDigitalChannel(CardIo.TOutRole.FanOnOff, value)
        End Set
    End Property

    ''' <summary>
    ''' REL1 to REL4, Shift, ScopeSync and WindSync only store their value and put CardStateOld back
    ''' to 1; none of these setters calls the card.
    ''' </summary>
    Dim m_REL1_OnOff As CheckState = CheckState.Unchecked
    Property REL1_OnOff() As CheckState
        Get
            Return m_REL1_OnOff
        End Get
        Set(ByVal Value As CheckState)
            m_REL1_OnOff = Value
            CardStateOld = 1
        End Set
    End Property

    Dim m_REL2_OnOff As CheckState = CheckState.Unchecked
    Property REL2_OnOff() As CheckState
        Get
            Return m_REL2_OnOff
        End Get
        Set(ByVal Value As CheckState)
            m_REL2_OnOff = Value
            CardStateOld = 1
        End Set
    End Property

    Dim m_REL3_OnOff As CheckState = CheckState.Unchecked
    Property REL3_OnOff() As CheckState
        Get
            Return m_REL3_OnOff
        End Get
        Set(ByVal Value As CheckState)
            m_REL3_OnOff = Value
            CardStateOld = 1
        End Set
    End Property

    Dim m_REL4_OnOff As CheckState = CheckState.Unchecked
    Property REL4_OnOff() As CheckState
        Get
            Return m_REL4_OnOff
        End Get
        Set(ByVal Value As CheckState)
            m_REL4_OnOff = Value
            CardStateOld = 1
        End Set
    End Property

    Dim m_Shift As CheckState = CheckState.Unchecked
    Property Shift() As CheckState
        Get
            Return m_Shift
        End Get
        Set(ByVal Value As CheckState)
            m_Shift = Value
            CardStateOld = 1
        End Set
    End Property

    Dim Global_TelescopeSync As CheckState = CheckState.Unchecked
    Property ScopeSync() As CheckState
        Get
            Return Global_TelescopeSync
        End Get
        Set(ByVal Value As CheckState)
            Global_TelescopeSync = Value
            CardStateOld = 1
        End Set
    End Property

    Dim m_WindSync As CheckState = CheckState.Unchecked
    Property WindSync() As CheckState
        Get
            Return m_WindSync
        End Get
        Set(ByVal Value As CheckState)
            m_WindSync = Value
            CardStateOld = 1
        End Set
    End Property
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Sub CardSetDebounceTime_Counter(ByVal DebounceTime As Integer)
        ' The UInt16 conversion raises OverflowException for times outside 0 to 65535 before the
        ' card is called.
        Card.SetCounterDebounceTime(CardHandler, (CType(DebounceTime, UInt16)), myDome.CardError.ErrorNum)
    End Sub
    Sub CardSetDebounceTime_Sensors(ByVal DebounceTime As Integer)
    End Sub
    Sub CardClearAllDigital()
        ' Clears every card output, but the cached Out values change only at the next
        ' CardState_Current read.
        Card.ClearAllDigital(CardHandler, myDome.CardError.ErrorNum)
    End Sub
    Sub CardSetDigitalChannel(ByVal Channel As CardIo.TOutRole)
        ' The role goes through the OutRole map before the Byte conversion, so the card receives
        ' the configured channel number, not the role value.
        Card.SetDigitalChannel(CardHandler, CType(OutRoleToOutput(Channel), Byte), myDome.CardError.ErrorNum)
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Sub CardClearDigitalChannel(ByVal Channel As CardIo.TOutRole)
        Card.ClearDigitalChannel(CardHandler, CType(OutRoleToOutput(Channel), Byte), myDome.CardError.ErrorNum)
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Sub setStateOutDigitalChannel(ByVal Channel As CardIo.TOutRole, ByVal state As CheckState)
        ' The comparison uses the cached output from the last read. A command that matches the
        ' cache is skipped, while repeating a command with no read in between still reaches the
        ' card each time, because the cache is not updated here.
        Select Case Out(Channel)
            Case CheckState.Checked
                If state = CheckState.Checked Then Exit Sub
            Case CheckState.Unchecked
                If state = CheckState.Unchecked Then Exit Sub
            Case CheckState.Indeterminate
                If state = CheckState.Indeterminate Then Exit Sub
        End Select

        ' An Indeterminate request sends nothing.
        Select Case state
            Case CheckState.Checked
                CardSetDigitalChannel(Channel)
            Case CheckState.Unchecked
                CardClearDigitalChannel(Channel)
        End Select
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Sub CardResetCounter(ByVal CounterNr As Integer)
        ' CounterNr is not passed on; the card's single counter is reset.
        Card.ResetCounter(CardHandler, myDome.CardError.ErrorNum)
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Dim m_CounterAz As Long = 0

    ''' <summary>
    ''' The raw value from the last CardReadCounter, before any negative value is wrapped.
    ''' </summary>
    ReadOnly Property CounterAz() As Long
        Get
            Return m_CounterAz
        End Get
    End Property

    Function CardReadCounter(ByVal CounterNr As Integer, ByVal direction As CardIo.TDomeState) As Integer
        Dim conta As Integer

        ' Neither CounterNr nor direction affects the read or the result.
        conta = Card.ReadCounter(CardHandler, myDome.CardError.ErrorNum)

        m_CounterAz = conta

        'on reset Counter_Up conta diventa negativo
        If conta < 0 Then
            ' A single wrap is applied. With 1000 counts per turn, a raw -10 becomes 990, but a
            ' raw -1500 becomes -500.
            conta = My.Settings.Def_DomeAzCounterFor360 + conta
        End If
        Return conta
    End Function
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    'on off massivo
    'CONTROLLO LO STATO GENERALE DELLE PORTE
    Dim mOnOfAllState As CheckState = CheckState.Unchecked
    ''' <summary>
    ''' Plain storage; no card call reads or sets it.
    ''' </summary>
    Property OnOffAllState() As CheckState
        Get
            Return mOnOfAllState
        End Get
        Set(ByVal Value As CheckState)
            mOnOfAllState = Value
        End Set
    End Property
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    ReadOnly Property CardVersionFirmware() As String
        Get
            ' Queries the card on each read, so anything comparing this value calls the card again
            ' every time.
            Return (CStr(Card.ReadVersionFirmware(CardHandler, myDome.CardError.ErrorNum)))
        End Get
    End Property
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    ReadOnly Property CardVersionDll() As String
        Get
            Return CStr(Card.ReadVersionDll)
        End Get
    End Property
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Sub RestartUSBPort()
        Card.FtReset(CardHandler, myDome.CardError.ErrorNum)
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Calibrazioni
    Dim m_IsFullSystemCalReq As Boolean = False
    ReadOnly Property IsFullSystemCalReq() As Boolean
        Get
            Return m_IsFullSystemCalReq
        End Get
    End Property

    Sub FullSystemCal()
        MsgBox("Do nothing")
    End Sub
    ''''''''''''''''''''''''
    Dim m_Shutter_Power_OnlyAtHomePosition As Boolean
    ''' <summary>
    ''' Untyped, so the setter accepts anything CBool can convert, such as a nonzero number or
    ''' "True"; values CBool cannot convert raise InvalidCastException.
    ''' </summary>
    Property Shutter_Power_OnlyAtHomePosition()
        Get
            Return m_Shutter_Power_OnlyAtHomePosition
        End Get
        Set(ByVal Value)
            m_Shutter_Power_OnlyAtHomePosition = CBool(Value)
        End Set
    End Property

    Dim mSavePosition As Boolean = True
    ''' <summary>
    ''' The setter reads the firmware version from the card and acts only when it compares above
    ''' myDome.mNewFirmvareVersion. Otherwise it changes nothing, and the getter keeps its previous
    ''' value, True at start.
    ''' </summary>
    Property SavePosition() As Boolean
        Get
            Return mSavePosition
        End Get
        Set(ByVal Value As Boolean)
            If CardVersionFirmware > myDome.mNewFirmvareVersion Then

                If Value Then
                    ' EPOSSAVE or DPOSSAVE is chosen by Value, and the stored flag follows the
                    ' call that was made.
                    Card.EPOSSAVE(CardHandler, myDome.CardError.ErrorNum)
                    mSavePosition = True
                Else
                    Card.DPOSSAVE(CardHandler, myDome.CardError.ErrorNum)
                    mSavePosition = False
                End If
            End If
        End Set
    End Property
    Dim m_CardRotateCounter As Long = 0

    ''' <summary>
    ''' With firmware that passes the comparison, the count comes from the card's extended counter;
    ''' otherwise it comes from the setting that ResetCardRotateCounter clears. Each read queries
    ''' the firmware version first.
    ''' </summary>
    ReadOnly Property CardRotateCounter() As Long
        Get
            If CardVersionFirmware > myDome.mNewFirmvareVersion Then
                Return Card.ReadCounterExt(CardHandler, myDome.CardError.ErrorNum)
            Else
                Return (My.Settings.Def_Dome_Counter_Rotate)
            End If
        End Get
    End Property

    Sub ResetCardRotateCounter()
        ' Uses the same firmware test as CardRotateCounter, so a reset clears whichever source
        ' that property reads.
        If CardVersionFirmware > myDome.mNewFirmvareVersion Then
            Card.ResetCounterExt(CardHandler, myDome.CardError.ErrorNum)
        Else
            My.Settings.Def_Dome_Counter_Rotate = 0
        End If
    End Sub
    ReadOnly Property ErrorNumStr() As String
        Get
            Return CStr(myDome.CardError.ErrorNum)
        End Get
    End Property

    ''' <summary>
    ''' Untyped; it returns the shared error number as it stands.
    ''' </summary>
    ReadOnly Property ErrorInfo()
        Get
            Return myDome.CardError.ErrorNum
        End Get
    End Property

    Dim m_PowerState As CheckState = CheckState.Checked
    ''' <summary>
    ''' Plain storage starting at Checked; no card call reads or sets it.
    ''' </summary>
    Property PowerOnOff() As CheckState
        Get
            Return m_PowerState
        End Get
        Set(ByVal value As CheckState)
            m_PowerState = value
        End Set
    End Property

    ReadOnly Property CardRotateCounter_Read() As Long
        Get
            ' Reads the card's extended counter whatever the firmware version, unlike
            ' CardRotateCounter, and caches it for CardRotateCounter_Get.
            m_CardRotateCounter = Card.ReadCounterExt(CardHandler, myDome.CardError.ErrorNum)
            Return m_CardRotateCounter
        End Get
    End Property
    ReadOnly Property CardRotateCounter_Get() As Long
        Get
            Return m_CardRotateCounter
        End Get
    End Property

    Sub CardRotateCounter_Reset()
        ' Resets the extended counter without the firmware test ResetCardRotateCounter applies.
        Card.ResetCounterExt(CardHandler, myDome.CardError.ErrorNum)
    End Sub


    '''''''''

    Dim m_AutoClose_Events As Long

    ''' <summary>
    ''' Packs seven automatic-close settings into one mask: rain 1, cloud 2, no power 4, low shutter
    ''' battery 8, PC link 16, free input 32 and low dome battery 64. For example, rain plus PC link
    ''' gives 17. The setter rebuilds the mask from the settings and ignores Value.
    ''' </summary>
    Property Shutter_AutoClose_Events() As Integer

        Get
            Dim currCounter As Long
            currCounter = m_AutoClose_Events

            ' The getter only turns settings on for set bits and never turns any off. It then
            ' returns the stored mask.
            If getBit(currCounter, 0) = CheckState.Checked Then

                My.Settings.Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable = True
            End If

            If getBit(currCounter, 1) = CheckState.Checked Then

                My.Settings.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable = True
            End If

            If getBit(currCounter, 2) = CheckState.Checked Then

                My.Settings.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable = True
            End If

            If getBit(currCounter, 3) = CheckState.Checked Then

                My.Settings.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable = True
            End If


            If getBit(currCounter, 4) = CheckState.Checked Then

                My.Settings.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable = True
            End If

            If getBit(currCounter, 5) = CheckState.Checked Then

                My.Settings.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable = True
            End If

            If getBit(currCounter, 6) = CheckState.Checked Then

                My.Settings.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable = True
            End If

            Return CInt(m_AutoClose_Events)
        End Get
        Set(ByVal Value As Integer)
            ' The incoming value is not used; the mask always mirrors the current settings.
            Dim newCounter As Integer
            newCounter = 0

            If My.Settings.Def_CloseShutter_Automatically_Card_Rain_Sensor_Enable Then
                newCounter = newCounter + 1
            End If

            If My.Settings.Def_CloseShutter_Automatically_Card_Cloud_Sensor_Enable Then
                newCounter = newCounter + 2
            End If

            If My.Settings.Def_CloseShutter_Automatically_Card_NoPower_Sensor_Enable Then
                newCounter = newCounter + 4
            End If

            If My.Settings.Def_CloseShutter_Automatically_Low_Shutter_Battery_Treshold_Enable Then
                newCounter = newCounter + 8
            End If

            If My.Settings.Def_CloseShutter_Automatically_Card_PCLink_Sensor_Enable Then
                newCounter = newCounter + 16
            End If

            If My.Settings.Def_CloseShutter_Automatically_Card_FreeInput_Sensor_Enable Then
                newCounter = newCounter + 32
            End If

            If My.Settings.Def_CloseShutter_Automatically_Low_Dome_Battery_Treshold_Enable Then
                newCounter = newCounter + 64
            End If

            m_AutoClose_Events = newCounter
        End Set
    End Property
    ''' <summary>
    ''' The multimeter readings are fixed: link strength is 100 and every other reading is 0.
    ''' </summary>
    ReadOnly Property Multimeter_LinkStrength()
        Get
            Return 100
        End Get
    End Property

    ReadOnly Property Multimeter_Temperature_In()
        Get
            Return 0
        End Get
    End Property

    ReadOnly Property Multimeter_Temperature_Out()
        Get
            Return 0
        End Get
    End Property

    ReadOnly Property Multimeter_Temperature_HumiditySensor()
        Get
            Return 0
        End Get
    End Property

    ReadOnly Property Multimeter_Humidity()
        Get
            Return 0
        End Get
    End Property

    ReadOnly Property Multimeter_Preassure()
        Get
            Return 0
        End Get
    End Property

    ReadOnly Property Multimeter_PowerSource12V_Internal_Main()
        Get
            Return 0
        End Get
    End Property

    ReadOnly Property Multimeter_PowerSource12V_Internal_Shutter()
        Get
            Return 0
        End Get
    End Property

    ReadOnly Property Multimeter_PowerSource12V_Battery_Main()
        Get
            Return 0
        End Get
    End Property

    ReadOnly Property Multimeter_PowerSource12V_Battery_Shutter()
        Get
            Return 0
        End Get
    End Property

    ReadOnly Property Input_PowerFailure() As CheckState
        Get
            Return m_PowerFailure
        End Get
    End Property

    ''' <summary>
    ''' The Input_ properties return fixed values rather than decoded card bits; ObservatorySafe is
    ''' Checked and the sensor inputs shown are Unchecked.
    ''' </summary>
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

    Dim m_PowerFailure As Object = CheckState.Unchecked
    Dim s_WeatherProtect As CheckState = CheckState.Unchecked
    ''' <summary>
    ''' Plain storage, separate from the Out18 bit that CardState_Current decodes into the
    ''' WeatherProtect output slot.
    ''' </summary>
    Property WeatherProtect() As CheckState
        Get
            Return s_WeatherProtect
        End Get
        Set(ByVal Value As CheckState)
            s_WeatherProtect = Value
        End Set
    End Property

    ''''''''''''''''''''''''''''''''


    Private m_shutter_1_counter As Long = My.Settings.Def_Shutter_1_Counter
    ''' <summary>
    ''' A getter with side effects. Without an encoder, each read adds 1 while opening and subtracts
    ''' 1 while closing, learns a new maximum, and snaps to 0 when closed or to the maximum when
    ''' open. Every step evaluates Shutter_1_State again, so the count follows how often the
    ''' property is read, not elapsed time.
    ''' </summary>
    Property Shutter_1_Counter() As Long
        Get
            If My.Settings.Def_Shutter_1_Have_Encoder = True Then
            Else
                'Calcolation of counter level based on state of the shutter
                If Shutter_1_State = CardIo.TShutterState.ShutterIsOpening Then
                    m_shutter_1_counter = m_shutter_1_counter + 1
                End If
                If Shutter_1_State = CardIo.TShutterState.ShutterIsClosing Then
                    m_shutter_1_counter = m_shutter_1_counter - 1
                End If
            End If

            ' A count above the stored maximum becomes the new maximum and is saved. For example,
            ' with maximum 500, a read that reaches 501 stores 501 in the field and in settings.
            If m_shutter_1_counter > m_shutter_1_Counter_MaxValue Then
                m_shutter_1_Counter_MaxValue = m_shutter_1_counter
                My.Settings.Def_Shutter_1_Counter_MaxValue = m_shutter_1_Counter_MaxValue
            End If

            ' The end-of-travel checks come after the maximum update, so an open shutter reports
            ' exactly the learned maximum.
            If Shutter_1_State = CardIo.TShutterState.ShutterIsClose Then
                m_shutter_1_counter = 0
            End If
            If Shutter_1_State = CardIo.TShutterState.ShutterIsOpen Then
                m_shutter_1_counter = m_shutter_1_Counter_MaxValue
            End If

            Return m_shutter_1_counter
        End Get

        Set(ByVal Value As Long)
            m_shutter_1_counter = Value
        End Set
    End Property

    Private m_shutter_2_counter As Long = My.Settings.Def_Shutter_2_Counter
    ''' <summary>
    ''' Counts only when two shutters are enabled in settings. Each read can evaluate
    ''' Shutter_2_State up to four times, and each of those adds to the shutter 2 move counter while
    ''' it is moving, so one counter read can advance the 1000-read timing by up to four.
    ''' </summary>
    Property Shutter_2_Counter() As Long
        Get
            If My.Settings.Def_Shutter_2_Have_Encoder = True Then
            Else
                'Calcolation of counter level based on state of the shutter
                If My.Settings.Def_Use_Two_Shutters Then
                    If Shutter_2_State = CardIo.TShutterState.ShutterIsOpening Then
                        m_shutter_2_counter = m_shutter_2_counter + 1
                    End If
                    If Shutter_2_State = CardIo.TShutterState.ShutterIsClosing Then
                        m_shutter_2_counter = m_shutter_2_counter - 1
                    End If
                End If
            End If

            ' Learns the shutter 2 maximum and saves it, the same way as for shutter 1.
            If m_shutter_2_counter > m_shutter_2_Counter_MaxValue Then
                m_shutter_2_Counter_MaxValue = m_shutter_2_counter
                My.Settings.Def_Shutter_2_Counter_MaxValue = m_shutter_2_Counter_MaxValue
            End If

            If Shutter_2_State = CardIo.TShutterState.ShutterIsClose Then
                m_shutter_2_counter = 0
            End If
            If Shutter_2_State = CardIo.TShutterState.ShutterIsOpen Then
                m_shutter_2_counter = m_shutter_2_Counter_MaxValue
            End If

            Return m_shutter_2_counter
        End Get

        Set(ByVal Value As Long)
            m_shutter_2_counter = Value
        End Set
    End Property

    ReadOnly Property Shutter_1_Counter_Get() As Long
        Get
            ' Returns the stored count without counting or reading state, unlike
            ' Shutter_1_Counter.
            Return m_shutter_1_counter
        End Get

    End Property


    ReadOnly Property Shutter_2_Counter_Get() As Long
        Get
            ' Returns the stored count without touching Shutter_2_State, so it does not advance
            ' the move counter.
            Return m_shutter_2_counter
        End Get

    End Property


    Private m_shutter_1_Counter_MaxValue As Long = My.Settings.Def_Shutter_1_Counter_MaxValue
    Property Shutter_1_Counter_MaxValue() As Long
        Get
            Return m_shutter_1_Counter_MaxValue
        End Get
        Set(ByVal Value As Long)
            ' A 0 becomes 1 so that the degree calculation has a nonzero divisor when set through
            ' here.
            If Value = 0 Then
                Value = 1
            End If
            m_shutter_1_Counter_MaxValue = Value
        End Set
    End Property

    Private m_shutter_2_Counter_MaxValue As Long = My.Settings.Def_Shutter_2_Counter_MaxValue
    Property Shutter_2_Counter_MaxValue() As Long
        Get
            Return m_shutter_2_Counter_MaxValue
        End Get
        Set(ByVal Value As Long)
            ' A 0 becomes 1, the same guard as for shutter 1.
            If Value = 0 Then
                Value = 1
            End If
            m_shutter_2_Counter_MaxValue = Value
        End Set
    End Property

    Private m_shutter_1_MaxOpening_Degree As Double = My.Settings.Def_Shutter_1_MaxOpening_Degree


    ReadOnly Property Shutter_1_Degrees_Position() As Double
        Get
            ' The field is first loaded straight from settings, bypassing the setter's guard, so 0
            ' can still reach this point.
            If m_shutter_1_Counter_MaxValue = 0 Then
                Return 0
            Else
                ' The VB division operator yields a Double. For example, a 90-degree maximum
                ' opening with count 250 and maximum 500 gives 45. The stored count is used
                ' without recounting.
                Return m_shutter_1_MaxOpening_Degree * (m_shutter_1_counter / m_shutter_1_Counter_MaxValue)
            End If
        End Get
    End Property


    Private m_shutter_2_MaxOpening_Degree As Double = My.Settings.Def_Shutter_2_MaxOpening_Degree


    ReadOnly Property Shutter_2_Degrees_Position() As Double
        Get
            If m_shutter_2_Counter_MaxValue = 0 Then
                Return 0
            Else
                ' Uses the same formula with shutter 2's fields, from whichever count the last
                ' Shutter_2_Counter read or setter left.
                Return m_shutter_2_MaxOpening_Degree * (m_shutter_2_counter / m_shutter_2_Counter_MaxValue)
            End If
        End Get
    End Property

    ReadOnly Property CardVersionFirmwareRotary() As String
        Get
            ' Returns fixed text rather than a value read from the card.
            Return (CStr(1))
        End Get
    End Property

    Sub Thermostats_Set_Settings_In_Card()

    End Sub

    Sub SafeCommunication_Start()

    End Sub

    Sub SafeCommunication_Stop()

    End Sub
End Class
