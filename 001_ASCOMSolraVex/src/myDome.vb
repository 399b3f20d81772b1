' Holds the shared state and helper routines of an ASCOM dome driver that drives a USB
' relay/counter card through the shared card object. GetDomeMoveDirectionAndDomeAzPosition is the
' polling step: it reads the card's azimuth and rotation counters into DomeAzCounter and
' DomeRotateCounter, converts the azimuth counter to DomeAz degrees and refreshes DomeAtPark.
' GetDomeAtHome, GetDomeAtpark, GoToAzPosition and the rotate routines all read DomeAz, so they
' only see current data after that poll has run. Driver settings move between My.Settings and the
' ASCOM profile through Config_Read_Write_to_Registry. TelescopeToDomePosition turns telescope
' pointing into a dome azimuth in radians, either by intersecting the optical axis with the dome
' sphere or from loaded map points.
Imports CardIo
Imports ASCOM.Utilities
Imports System.Windows.Forms
Imports DomeMapPoint_DLL
Imports ASCOM.DeviceInterface
Imports System.IO
Imports System.Net
Imports System.Configuration

Public Module myDome
    Public CardError As New MyError
    Public DriverError As New MyError
    ''' <summary>
    ''' Shared card connection used by almost every routine here; most of them first check it with
    ''' Dome_TopLevel_Command.MiveViaUSB_cardExists_Top or against Nothing, and do nothing or return
    ''' a default when it is absent.
    ''' </summary>
    Public card As CardIo
    Public m_Weather As New Weather
    ''' <summary>
    ''' Last commanded rotation direction. DomeRotateCW and DomeRotateCCW set it, and it is passed
    ''' ByRef to card.CardReadCounter by DomeInit and CalibrateDome.
    ''' </summary>
    Public Direction As CardIo.TDomeState

    ''' <summary>
    ''' These file paths are built once, on first use of the module, in the parent folder of the
    ''' folder that holds the executable.
    ''' </summary>
    Public HelpFileName As String = My.Computer.FileSystem.GetParentPath(My.Application.Info.DirectoryPath) & "\Help\MiveViaDomeDriverHelp.chm"
    Public DefaultProgramLogFileName As String = My.Computer.FileSystem.GetParentPath(My.Application.Info.DirectoryPath) & "\MiveViaUSBCard_Log.txt"
    Public DefaultProgramLogASCOMFileName As String = My.Computer.FileSystem.GetParentPath(My.Application.Info.DirectoryPath) & "\MiveViaUSBCard_Log_ASCOM.txt"
    Public DefaultProgramLogCurrentStatusFileName As String = My.Computer.FileSystem.GetParentPath(My.Application.Info.DirectoryPath) & "\DomeState\MiveViaUSBCard_Current_Status.txt"

    Public DefaultProgramLogCardError As String = My.Computer.FileSystem.GetParentPath(My.Application.Info.DirectoryPath) & "\MiveViaUSBCard_Card_Error_Log.txt"
    Public def_RegFileName = My.Computer.FileSystem.GetParentPath(My.Application.Info.DirectoryPath) & "\MiveVia_Reg_Info.txt"

    ''' <summary>
    ''' Start time and flags for timing shutter 1 movement. The TimeSpan below is taken right after
    ''' the start time is set to Now, so it starts out near zero.
    ''' </summary>
    Public timeCounter_Shutter_1_Start_Move As DateTime = Now
    Public Check_Shutter_1_StartTime As Boolean = False
    Public Check_Shutter_1_MoveTime As Boolean = False
    Public DeltaT_Shutter_1_StartDelay As TimeSpan = Now.Subtract(timeCounter_Shutter_1_Start_Move)

    Public timeCounter_Shutter_2_Start_Move As DateTime = Now
    Public Check_Shutter_2_StartTime As Boolean = False
    Public Check_Shutter_2_MoveTime As Boolean = False
    Public DeltaT_Shutter_2_StartDelay As TimeSpan = Now.Subtract(timeCounter_Shutter_2_Start_Move)

    Public ShutterOpeningTime As Integer = 0

    ''' <summary>
    ''' Action currently being carried out. GoToAzPosition refuses to start while it is DomeStop,
    ''' Slewing_ASCOM reports motion while it is Dome_GoToAzPosition, and CalibrateDome resets it to
    ''' DomeDoNothing once calibration ends.
    ''' </summary>
    Public DomeAction As TAction = TAction.DomeDoNothing
    Public DomeActionOld As TAction = TAction.DomeDoNothing
    ''' <summary>
    ''' Queue of pending dome commands. Routines in this module add entries through
    ''' Dome_TopLevel_Command.DomeAction_List_Add_Command rather than touching the list themselves.
    ''' </summary>
    Public DomeAction_List As New List(Of TDomeAction)
    Public Mode As TAction = TAction.DomeDoNothing

    ''' <summary>
    ''' Raw card state word, refreshed from card.CardState_Current on each poll.
    ''' </summary>
    Public DomeStateCurrent As Int64 = 0

    ''' <summary>
    ''' DomeAz is in degrees and is always derived from DomeAzCounter by GetDomeAzPosition.
    ''' DomeAzCounter_DomeWay adds up the absolute counter steps travelled, using the shortest-way
    ''' difference from DAz.
    ''' </summary>
    Public DomeAz As Double = 0
    Public DomeAzCounter As Int64 = 0
    Public DomeAzCounterOld As Int64 = 0
    Public DomeAzOld As Double = 0
    Public DomeAzCounter_DomeWay As Int64 = 0

    ''' <summary>
    ''' Target azimuth in degrees. It is written by slevTo, GoToAzPosition, GoToParkPosition and the
    ''' rotate routines, and DomeInit resets it to 0.
    ''' </summary>
    Public DomeGoToAz As Double = 0
    Public DomeGoToAz_Encoder As Double = 0
    Public Shutter_1_GoTo_Angle As Double = 0
    Public Shutter_2_GoTo_Angle As Double = 0
    ''' <summary>
    ''' Results of the most recent limit checks made by DomeRotateCW and DomeRotateCCW; these three
    ''' flags decide whether the rotate relay is energised.
    ''' </summary>
    Public Dome_GoToAz_Is_In_Range As Boolean = False
    Public Dome_GoToAz_Is_In_DerotateAngle As Boolean = False
    Public Dome_GoToAz_Is_Cross_Limits As Boolean = False
    Public DomeGoToAzOld As Double = 0

    Public DomeAtPark As Boolean = False
    ''' <summary>
    ''' Rotation counter read from the card on each poll. Its sign lets DomeRotateCW (positive) and
    ''' DomeRotateCCW (negative) keep rotating even when the derotate or limit checks fail.
    ''' </summary>
    Public DomeRotateCounter As Int64 = 0
    ''' <summary>
    ''' When True, TelescopeToDomePosition adds pi to its result, so the dome points 180° away from
    ''' the computed azimuth.
    ''' </summary>
    Public DomeInOpisitPosition As Boolean = False
    ''' <summary>
    ''' Filled ByRef by card.GoToAz_Cross_From_To_Limits during the rotate checks.
    ''' </summary>
    Public DeltaAzCounter As Integer = 0
    ''' <summary>
    ''' Snapshot of the azimuth counter and time at the start of a move, taken by
    ''' SaveStartMovePosition.
    ''' </summary>
    Public CounterMoveStart As Integer
    Public timeCounterMoveStart As System.DateTime

    Public Global_Telescope_GoTo_Alt As Double = 0
    Public Global_Telescope_GoTo_Az As Double = 0
    Public Global_Telescope_GoTo_Ra As Double = 0
    Public Global_Telescope_GoTo_Dec As Double = 0
    Public Global_Telescope As Class_Telescope
    Public CardPowerStatus As PowerStatus

    Public ConfigForm As Config
    Public F_DomeMap As DomeMap
    Public log As MyLog = New MyLog
    Public MiveViaMainForm As New MiveViaMain

    Public Telescope_Action_Command As Telescope_Cmd


    Public Global_Telescope_Command_OldControll As Telescope_Cmd = Telescope_Cmd.DoNothing
    Public Telescope_Action_List As New List(Of TTelescopeAction)

    ''' <summary>
    ''' Tolerance in degrees on each side of the home and park positions, used by GetDomeAtHome and
    ''' GetDomeAtpark.
    ''' </summary>
    Public HomeSensorAccuracy As Double = 1.0
    ''' <summary>
    ''' Precision in encoder clicks, not degrees, because AngleIsEqual compares positions after
    ''' converting them to clicks.
    ''' </summary>
    Public DomePositionComparePrecision = CInt(Dome_TopLevel_Command.My_CDbl(My.Settings.Def_Precision))
    Public Points As New Class_DomeMapPoints
    ''' <summary>
    ''' Display tag set by TelescopeToDomePosition: "St." when the geometric model gave the azimuth,
    ''' "Map." when a map point did.
    ''' </summary>
    Public MapPointsIndicator As String = "St."
    Public mNewFirmvareVersion As String = "1.8"

    Public csDriverID As String
    Public csDriverDescription As String
    Public DomeProfile As Profile
    ''' <summary>
    ''' Filled by CheckForNewDriverVersion with the first line of the remote version file; the rest
    ''' of that file goes into What_New.
    ''' </summary>
    Public NewVersionFromWeb As String = ""
    Public http_version_Info As String = "http://www.vendor.example/Install/AutoUpdate/Version.txt"

    Public What_New As String = ""

    ''' <summary>
    ''' Calibration stage used by CalibrateDome: 0 waits for the home sensor, 1 counts one full
    ''' turn, 2 asks to save the result and 4 cleans up. DomeActionToTxt shows text only for stages
    ''' 0 to 2.
    ''' </summary>
    Public waitForHomeSensor As Integer = 0

    ''' <summary>
    ''' Used by the geometry routines below, which all work in radians.
    ''' </summary>
    Private pi As Double = 3.1415926535897931

    ''' <summary>
    ''' Selects the direction of transfer in RWConfigLine and Config_Read_Write_to_Registry.
    ''' </summary>
    Public Enum TReadWriteSelector As Integer
        selSave = 1
        selLoad = 2
    End Enum

    ''' <summary>
    ''' Selects a temperature source for the heating relay routines. st_Temp_Delta is read directly
    ''' by DomeHeat_SetRelay_On_Delta.
    ''' </summary>
    Public Enum Thermometers As Byte
        st_Card_Temp_In = 1
        st_Card_Temp_Out = 2
        st_Card_Temp_Hum = 3
        st_Temp_CloudSensor = 4
        st_Temp_Weather_In = 5
        st_Temp_Weather_Out = 6
        st_Temp_Delta = 7
    End Enum

    ''' <summary>
    ''' Error codes are grouped by range: card driver codes from 0, card communication from 100,
    ''' dome rotation from 1000, shutters from 1100, range errors at 1107 to 1109, and shutter
    ''' protection and conditions from 5000.
    ''' </summary>
    Public Enum st_Errors As UInt32

        '    *  Card Errors
        _NoErrors = 0 ' 0
        ''' <summary>
        ''' Members without an explicit value take the previous value plus one, so this block runs
        ''' from 1 to 18.
        ''' </summary>
        FT_INVALID_HANDLE '      1 // 0x01
        FT_DEVICE_NOT_FOUND    '  2 // 0x02
        FT_DEVICE_NOT_OPENED   ' = 3 // 0x03
        FT_IO_ERROR            ' = 4 // 0x04
        FT_INSUFFICIENT_RESOURCES   '5 // 0x05
        FT_INVALID_PARAMETER    '6 // 0x06
        FT_INVALID_BAUD_RATE     ' 7 // 0x07
        FT_DEVICE_NOT_OPENED_FOR_ERASE '8 // 0x08
        FT_DEVICE_NOT_OPENED_FOR_WRITE '9 // 0x09
        FT_FAILED_TO_WRITE_DEVICE     ' 10 // 0x0A
        FT_EEPROM_READ_FAILED    '     11 // 0x0B
        FT_EEPROM_WRITE_FAILED    '    12 // 0x0C
        FT_EEPROM_ERASE_FAILED    '    13 // 0x0D
        FT_EEPROM_NOT_PRESENT     '   14 // 0x0E
        FT_EEPROM_NOT_PROGRAMMED  '  15 // 0x0F
        FT_INVALID_ARGS          ' 16 // 0x10
        FT_NOT_SUPPORTED         '17 // 0x11
        FT_OTHER_ERROR          '18 // 0x12

        '	  -  Card communication errors
        Card_NO_CONNECTION = 100 '                      100 '
        ''' <summary>
        ''' Implicit numbering continues from 100 here, so these members run from 101 to 112.
        ''' </summary>
        Card_READ_TIMEOUT_ERROR '                 101 '
        Card_WRITE_TIMEOUT_ERROR  '               102 '
        Card_CHECKSUM_ERROR      '                103 '
        Card_PACKET_LENGTH_ERROR  '         104'
        Card_FUNCTION_NOT_SUPPORTED_BY_FIRMWARE '    105 '
        Card_PARAM_ERROR          '               106 '
        Card_BUSY_ERROR '                         107 '
        Card_AUTHORISATION_ERROR   '               108 if we want to execute the write function but authorisation isnt issued
        Card_MONTION_CONFLICT   '                  109 we ask to do something what is not possible
        Card_FUNCTION_NOT_SUPPORTED  '             110 fired function that is not implemented yet in firmware
        Card_COMMAND_SYNC_ERROR  '                   111 ' Responnded to another command than it was expected
        Card_On_StandBy '                                         112
        '-------------------------------------------------------

        '          Dome (rotate) errors
        '1000 - 1099


        Dome_Rotate_Too_Slow = 1000 'this error means that rotation speed fall under minimum

        '----------------------------------------------------------------------------------
        'Shutter #1 Open/Close errors
        '1100 - 1109

        Shutter_1_Not_Start = 1101

        Shutter_1_Move_To_Long = 1102

        '----------------------------------------------------------------------------------
        'Shutter #2 Open/Close errors
        '1110 - 1119
        '------------

        Shutter_2_Not_Start = 1110

        Shutter_2_Move_To_Long = 1111

        '----------------------------------------------------------------------------------
        'Open/Close block Errors
        '5000 - 5999
        '----------------------------------------------------------------------------------
        Shutters_Close_On_Cloud_Sensor = 5000
        Shutters_Close_On_Rain_Sensor = 5001
        Shutters_Close_On_Free_Input = 5002

        Shutters_Close_On_No_Power = 5003 'shutters go close because there saw not external power switch on
        Shutters_Close_On_Low_Dome_Battery = 5004 'dome batery leddle then limit specifed
        Shutters_Close_On_Low_Shutter_Battery = 5005 'shutter batery ledlle then limit specifed
        Shutters_Close_On_Bad_Weather = 5006
        Shutters_Close_On_Lost_USB_Connection = 5007
        Shutters_Close_On_Lost_Internet_Connection = 5008
        Shutters_Close_On_Shutter_Open_To_Long = 5009 'shutter opens longer then specifed in ?
        Shutters_Close_On_Time = 5010 'shutter closer on time
        Shutters_Close_On_CloudSensorLog = 5011 'shutter closes on logic
        Shutters_To_Small_Link_Value = 5500
        Shutters_Link_Too_Small = 5502
        Shutters_Weather_Protect = 5503

        '--------------------------------------------------------------------------------------
        'Open/Close driven by others conditions
        '5600-5699 reserved for this block

        Shutters_Open_Close_Only_if_Telescope_AtPark = 5601
        Shutters_Open_Close_Only_if_No_Rain_Sensor = 5602
        Shutters_Open_Close_Only_if_No_Cloud_Sensor = 5603
        Shutters_Open_Close_Only_if_Weather_Is_Good = 5604

        '----------------------------------------------------------------------------------
        'Dome driven by AZ errors
        '1107 - 1199
        '------------
        'An action was requested but rotation is aviable only in restricted areas

        Range_GoTo_Az_Not_In_Range = 1107

        '   can't get to this position because is limited another way 
        Range_GoTo_RotateAngle_Not_In_Range = 1108

        'needed action can't get done because is limited


        Range_Dome_Out_Of_Limits = 1109

        Driver_Communication_Conflict = 2000

        Card_Reconnect_Error = 3001

        '4000

        telescopeConnect = 4001
        ''' <summary>
        ''' These members follow telescopeConnect and take 4002 to 4007.
        ''' </summary>
        telescopeDisconnect
        telescopePark
        telescopeUnPark
        telescopeSlewToAltAz
        telescopeSlewToRaDec
        telescopeHome
    End Enum

    ''' <summary>
    ''' One queued dome command. The two parameters are kept as strings whatever the command;
    ''' slevTo, for example, passes the azimuth and a 0.
    ''' </summary>
    Public Structure TDomeAction
        Public dome_action_command As TAction
        Public param1 As String
        Public param2 As String
        Public ScriptInfo As String
    End Structure

    ''' <summary>
    ''' One queued telescope command. Each command uses only the coordinate fields it needs.
    ''' </summary>
    Public Structure TTelescopeAction
        Public telescope_action_command As Telescope_Cmd
        Public ra As Double
        Public dec As Double
        Public alt As Double
        Public az As Double
        Public ScriptInfo As String
    End Structure

    ''' <summary>
    ''' Covers both commands and wait states, so a queued telescope sequence can block until an
    ''' operation completes.
    ''' </summary>
    Public Enum Telescope_Cmd
        DoNothing = 0
        Connect = 1
        Disconnect = 2
        Park = 3
        Unpark = 4
        Home = 5
        Wait_For_Home = 6
        GoToAltAz = 7
        GoToRaDec = 8
        Wait_For_Connect = 9
        Wait_For_DisConnect = 10
        Wait_For_Park = 11
        Wait_For_UnPark = 12
        Wait_For_Tarcking_On = 13
        Wait_For_Tarcking_Off = 14
        Wait_For_Start_Slewing = 15
        Wait_For_Stop_Slewing = 16
        Wait_For_Operations_Finish = 17
        GoToCurrentMoonPosition = 18
        GoToCurrentSunPosition = 19
        SetRates = 20
    End Enum

    Public Function getVersionNumber() As String
        getVersionNumber = My.Application.Info.Version.Major & "." _
               & My.Application.Info.Version.Minor

        getVersionNumber = getVersionNumber & "." & My.Application.Info.Version.MinorRevision

    End Function

    ''' <summary>
    ''' Downloads the version file. Its first line is the latest version and everything after it is
    ''' the release notes. Returns True only when that version is strictly greater than the running
    ''' one, for example "2.0" against "1.8.3". A network error or an unparsable version string is
    ''' caught and gives False.
    ''' </summary>
    Public Function CheckForNewDriverVersion() As Boolean
        Try
            Dim versionInformation As String

            Using myWebClient As New WebClient()
                Using reader As StreamReader = New StreamReader(myWebClient.OpenRead(http_version_Info))

                    versionInformation = reader.ReadLine()
                    What_New = reader.ReadToEnd()
                    reader.Close()
                End Using
            End Using

            ' An empty first line, or a missing one, skips the comparison, and the function keeps
            ' its default of False.
            If Not versionInformation = "" Then
                NewVersionFromWeb = versionInformation
                If New Version(versionInformation) > New Version(getVersionNumber()) Then
                    CheckForNewDriverVersion = True
                Else
                    CheckForNewDriverVersion = False
                End If
            End If

        Catch ex As Exception
            CheckForNewDriverVersion = False
        End Try
    End Function

    ''' <summary>
    ''' Treats the driver as registered only when the profile holds at least two values under its
    ''' ID, so a bare registration with no stored settings counts as unregistered. As a side effect
    ''' it sets the profile's DeviceType to "Dome".
    ''' </summary>
    Public Function AscomProfileIsRegistered(ByVal DomeProfile As Profile, ByVal csDriverID As String, ByVal csDriverDescription As String) As Boolean
        Dim valuesCount As Integer

        If Not DomeProfile Is Nothing Then
            DomeProfile.DeviceType = "Dome"

            If DomeProfile.IsRegistered(csDriverID) Then
                valuesCount = DomeProfile.Values(csDriverID).Count

                If valuesCount < 2 Then
                    AscomProfileIsRegistered = False
                Else
                    AscomProfileIsRegistered = True
                End If
            Else
                AscomProfileIsRegistered = False
            End If
        Else
            AscomProfileIsRegistered = False

        End If

    End Function

    ''' <summary>
    ''' Moves one named setting between the ASCOM profile and the value passed ByRef. Saving writes
    ''' CStr(value). Loading first reads the profile string, then converts it to the runtime type of
    ''' the My.Settings property with the same name.
    ''' </summary>
    Public Sub RWConfigLine(ByVal DomeProfile As Profile, ByVal csDriverID As String, ByVal csDriverDescription As String, ByVal ReadWriteSelector As TReadWriteSelector, ByVal Name As String, ByRef value As Object)
        Try
            DomeProfile.DeviceType = "Dome"

            Select Case ReadWriteSelector

                Case TReadWriteSelector.selLoad
                    value = DomeProfile.GetValue(csDriverID, Name)

                Case TReadWriteSelector.selSave
                    DomeProfile.WriteValue(csDriverID, Name, CStr(value))

            End Select
        Catch ex As Exception
            ' If the profile read or write fails, a message box is shown and value keeps what it
            ' held on entry, which on load is the current setting. The conversion step below still
            ' runs.
            Dim mystr As String = "Error Read/Write Config Values from ASCOM Profile: " & Name & " type: " & My.Settings.Item(Name).GetType.FullName & " value: " & CStr(value)
            MsgBox(mystr)
        End Try

        'if we read - then convert to appropriate types to read right, in other case we are writing values with correct types
        Try
            ' Types that match none of these cases keep the raw string read from the profile.
            If ReadWriteSelector = TReadWriteSelector.selLoad Then
                Select Case My.Settings.Item(Name).GetType.FullName
                    Case "System.String"
                        value = CStr(value)
                    Case "System.Integer"
                        value = CInt(value)
                    Case "System.Int32"
                        value = CInt(value)
                    Case "System.Int64"
                        value = CLng(value)
                    Case "System.Long"
                        value = CLng(value)
                    Case "System.Double"
                        value = CDbl(value)
                    Case "System.Date"
                        value = CDate(value)
                    Case "System.Boolean"
                        value = CBool(value)
                    Case "System.Byte"
                        value = CByte(value)
                End Select
            End If
        Catch ex As Exception
            Dim mystr As String = "Error - Read Value: " & Name & " type: " & My.Settings.Item(Name).GetType.FullName & " value: " & CStr(value)
            MsgBox(mystr)
            ' A failed conversion falls back to the value currently in My.Settings, so a bad
            ' profile entry never replaces a setting with an unconverted value.
            value = My.Settings.Item(Name)
        End Try
    End Sub

    ''' <summary>
    ''' Walks every My.Settings property and sends it through RWConfigLine. The result is assigned
    ''' back in both directions: on save the value is unchanged, on load it is the converted profile
    ''' value. Loaded values go into the in-memory settings object; nothing here calls
    ''' My.Settings.Save.
    ''' </summary>
    Public Sub Config_Read_Write_to_Registry(ByVal DomeProfile As Profile, ByVal csDriverID As String, ByVal csDriverDescription As String, ByVal ReadWriteSelector As TReadWriteSelector)

        Dim MyPropertyEnumerator As System.Collections.IEnumerator = My.Settings.Properties.GetEnumerator
        While MyPropertyEnumerator.MoveNext
            Dim MyPropertyName As System.Configuration.SettingsProperty = MyPropertyEnumerator.Current
            Dim value As Object = My.Settings.Item(MyPropertyName.Name)
            RWConfigLine(DomeProfile, csDriverID, csDriverDescription, ReadWriteSelector, MyPropertyName.Name, value)
            My.Settings.Item(MyPropertyName.Name) = value
        End While

    End Sub

    ''' <summary>
    ''' The counter is read as counting from the home position against the azimuth direction: az =
    ''' home + (360 / N) * (N - counter), where N is clicks per turn, and the result is wrapped into
    ''' 0..360. Example with home 90 and N 1000: a counter of 250 gives 90 + 0.36 * 750 = 360, which
    ''' wraps to 0. A counter of 0 returns home directly.
    ''' </summary>
    Public Function GetDomeAzPosition(ByVal DomeAzCounter As Integer) As Double
        If DomeAzCounter = 0 Then
            GetDomeAzPosition = My.Settings.Def_DomeHomePosition
        Else
            GetDomeAzPosition = My.Settings.Def_DomeHomePosition + 360 / My.Settings.Def_DomeAzCounterFor360 * (My.Settings.Def_DomeAzCounterFor360 - DomeAzCounter)
            ' Whole turns are truncated toward zero, so for negative values FullTurns is 0 or
            ' negative. The branch below then adds them back.
            Dim FullTurns As Double = Math.Truncate(GetDomeAzPosition / 360)
            If GetDomeAzPosition >= 360 Then GetDomeAzPosition = GetDomeAzPosition - FullTurns * 360
            ' Example: counter 1500 with home 90 gives -90. FullTurns is Truncate(-0.25) = 0, so
            ' the result is 360 - 0 - 90 = 270. For -450, FullTurns is -1, so 360 + 360 - 450 =
            ' 270.
            If GetDomeAzPosition < 0 Then GetDomeAzPosition = 360 - FullTurns * 360 - -1 * GetDomeAzPosition
        End If
    End Function

    ''' <summary>
    ''' Uses the same formula as GetDomeAzPosition without wrapping. With a whole-number home
    ''' position the home terms cancel and leave -360 * R / N; for example N 1000 and R 500 give
    ''' -180. A fractional home adds its difference from CInt(home).
    ''' </summary>
    Public Function GetDomeRotateAngle(ByVal RotateCounter As Integer) As Double
        Dim HomePosition As Integer = CInt(My.Settings.Def_DomeHomePosition)
        GetDomeRotateAngle = 0 - HomePosition - 360 + My.Settings.Def_DomeHomePosition + 360 / My.Settings.Def_DomeAzCounterFor360 * (My.Settings.Def_DomeAzCounterFor360 - RotateCounter)
    End Function

    ''' <summary>
    ''' Returns an angle in 0..360 using Round, not floor. A rounding step that overshoots gives a
    ''' negative value, which the next line corrects. Examples: 190 rounds 0.53 up to 1, giving -170
    ''' and then 190; -30 gives 330; 540 rounds 1.5 to 2 under banker's rounding, giving -180 and
    ''' then 180. The parameter is untyped, so arithmetic is late-bound.
    ''' </summary>
    Public Function Mod360(ByVal az) As Double
        Mod360 = az - Math.Round(az / 360, 0) * 360
        If Mod360 < 0 Then Mod360 = Mod360 + 360
    End Function

    Public Function InRange(ByVal s_From, ByVal s_To, ByVal azimuth)
        ' Both ends are inclusive.
        InRange = (azimuth >= s_From) And (azimuth <= s_To)
    End Function

    ''' <summary>
    ''' Tests whether an azimuth lies on the arc from s_From clockwise to s_To, allowing the arc to
    ''' cross 0. Example: from 350 to 10 with az 5 fails the first test, but the second finds 5 in
    ''' 0..10. When both bounds are equal, the second test runs last and is true for every azimuth,
    ''' so equal bounds mean the full circle.
    ''' </summary>
    Public Function InRange360(ByVal s_From, ByVal s_To, ByVal azimuth)
        InRange360 = False
        s_From = Mod360(s_From)
        s_To = Mod360(s_To)
        azimuth = Mod360(azimuth)
        If s_From = 360 Then s_From = 0
        If s_To = 360 Then s_To = 0
        If azimuth = 360 Then azimuth = 0
        ' When s_From equals s_To both conditions hold; the second assignment overrides the first.
        If s_From <= s_To Then InRange360 = InRange(s_From, s_To, azimuth)
        If s_From >= s_To Then InRange360 = InRange(s_From, 360, azimuth) Or InRange(0, s_To, azimuth)
    End Function

    ''' <summary>
    ''' Reports home when the card's home input is set, or when DomeAz rounded to whole degrees is
    ''' within HomeSensorAccuracy of the rounded home position. With home 0 and accuracy 1 the
    ''' window is 359..1 through InRange360. Returns False when there is no card.
    ''' </summary>
    Public Function GetDomeAtHome() As Boolean
        If Not Dome_TopLevel_Command.MiveViaUSB_cardExists_Top(card) Then
            Return False
        Else
            Dim AtHomeSensor As CheckState = card(TInpRole.AtHome)
            Dim HomePosition As Double = Math.Round(My.Settings.Def_DomeHomePosition, 0)
            Return (AtHomeSensor = CheckState.Checked) Or InRange360(HomePosition - HomeSensorAccuracy, HomePosition + HomeSensorAccuracy, Math.Round(DomeAz, 0))
        End If
    End Function

    ''' <summary>
    ''' Park has no sensor here, so the check uses only the rounded DomeAz within
    ''' ±HomeSensorAccuracy of the rounded park position. It depends on DomeAz having been refreshed
    ''' by the polling routine.
    ''' </summary>
    Public Function GetDomeAtpark() As Boolean
        If Not Dome_TopLevel_Command.MiveViaUSB_cardExists_Top(card) Then
            GetDomeAtpark = False
        Else
            GetDomeAtpark = False
            Dim ParkPosition As Double = Math.Round(My.Settings.Def_DomeParkPosition, 0)
            GetDomeAtpark = InRange360(ParkPosition - HomeSensorAccuracy, ParkPosition + HomeSensorAccuracy, Math.Round(DomeAz, 0))
        End If
    End Function

    ''' <summary>
    ''' Maps the card's shutter states to ASCOM ShutterState values. With a single shutter, shutter
    ''' 1 alone decides. With two, the order of precedence is opening, closing, open (either one),
    ''' closed (both), then error. For example, one open and one closed reports open. Without a card
    ''' the result stays shutterError.
    ''' </summary>
    Public Function GetShutterStatus() As ShutterState
        GetShutterStatus = ShutterState.shutterError
        ' These placeholders are always replaced by the Select blocks before use, because each
        ' Select has a Case Else.
        Dim Shutter1Status As ShutterState = CType(-1, ShutterState)
        Dim Shutter2Status As ShutterState = CType(-1, ShutterState)

        If Not card Is Nothing Then
            Select Case card.Shutter_1_State
                Case TShutterState.ShutterIsOpening
                    Shutter1Status = ShutterState.shutterOpening
                Case TShutterState.ShutterIsClosing
                    Shutter1Status = ShutterState.shutterClosing
                Case TShutterState.ShutterIsOpen
                    Shutter1Status = ShutterState.shutterOpen
                Case TShutterState.ShutterIsClose
                    Shutter1Status = ShutterState.shutterClosed
                Case Else
                    Shutter1Status = ShutterState.shutterError
            End Select

            If Not My.Settings.Def_Use_Two_Shutters Then
                GetShutterStatus = Shutter1Status
            ElseIf My.Settings.Def_Use_Two_Shutters Then
                Select Case card.Shutter_2_State
                    Case TShutterState.ShutterIsOpening
                        Shutter2Status = ShutterState.shutterOpening
                    Case TShutterState.ShutterIsClosing
                        Shutter2Status = ShutterState.shutterClosing
                    Case TShutterState.ShutterIsOpen
                        Shutter2Status = ShutterState.shutterOpen
                    Case TShutterState.ShutterIsClose
                        Shutter2Status = ShutterState.shutterClosed
                    Case Else
                        Shutter2Status = ShutterState.shutterError
                End Select

                If Shutter1Status = ShutterState.shutterOpening Or Shutter2Status = ShutterState.shutterOpening Then
                    GetShutterStatus = ShutterState.shutterOpening
                ElseIf Shutter1Status = ShutterState.shutterClosing Or Shutter2Status = ShutterState.shutterClosing Then
                    GetShutterStatus = ShutterState.shutterClosing
                ElseIf Shutter1Status = ShutterState.shutterOpen Or Shutter2Status = ShutterState.shutterOpen Then
                    GetShutterStatus = ShutterState.shutterOpen
                ElseIf Shutter1Status = ShutterState.shutterClosed And Shutter2Status = ShutterState.shutterClosed Then
                    GetShutterStatus = ShutterState.shutterClosed
                ElseIf Shutter1Status = ShutterState.shutterError Or Shutter2Status = ShutterState.shutterError Then
                    GetShutterStatus = ShutterState.shutterError
                End If
            End If
        End If
    End Function

    Public Function GetShutterStatusTxt()
        ' Any error while formatting leaves the result at the empty string set just below.
        On Error Resume Next
        GetShutterStatusTxt = ""
        If card Is Nothing Then
            Return ""
        End If
        GetShutterStatusTxt = card.ShutterStateTXT(GetShutterStatus())
    End Function

    ''' <summary>
    ''' Requires card to be set; unlike GetShutterStatusTxt there is no check for Nothing before the
    ''' property is read.
    ''' </summary>
    Public Function Get_Shutter_1_StatusTxt()
        Get_Shutter_1_StatusTxt = ""
        Get_Shutter_1_StatusTxt = card.Shutter_1_StateTxt
    End Function

    ''' <summary>
    ''' Requires card to be set, as for shutter 1.
    ''' </summary>
    Public Function Get_Shutter_2_StatusTxt()
        Get_Shutter_2_StatusTxt = ""
        Get_Shutter_2_StatusTxt = card.Shutter_2_StateTxt
    End Function

    ''' <summary>
    ''' Only records the target and queues a Dome_GoToAzPosition command; the dome moves later, when
    ''' the queue is processed. It returns True as soon as the command is queued.
    ''' </summary>
    Public Function slevTo(ByVal az As Double) As Boolean
        DomeGoToAz = az
        Dome_TopLevel_Command.DomeAction_List_Add_Command(TAction.Dome_GoToAzPosition, az, 0, "")
        slevTo = True
    End Function

    ''' <summary>
    ''' Motion means any rotate or shutter relay output is Checked; shutter 2 outputs count only
    ''' when two shutters are configured. Without a card the function returns its default, False.
    ''' </summary>
    Public Function Slewing() As Boolean
        Dim IsSlewing As Boolean = False
        If Dome_TopLevel_Command.MiveViaUSB_cardExists_Top(card) Then
            If card.DomeRotateCCW = CheckState.Checked Then IsSlewing = True
            If card.DomeRotateCW = CheckState.Checked Then IsSlewing = True
            If card.Shutter_1_Open = CheckState.Checked Then IsSlewing = True
            If card.Shutter_1_Close = CheckState.Checked Then IsSlewing = True
            If My.Settings.Def_Use_Two_Shutters Then
                If card.Shutter_2_Open = CheckState.Checked Then IsSlewing = True
                If card.Shutter_2_Close = CheckState.Checked Then IsSlewing = True
            End If
            Slewing = IsSlewing
        End If
    End Function

    ''' <summary>
    ''' Extends Slewing for ASCOM clients. Pending ASCOM shutter operations and an active
    ''' Dome_GoToAzPosition also count as slewing, so a client waiting on Slewing does not see False
    ''' between queuing a move and the relays switching.
    ''' </summary>
    Public Function Slewing_ASCOM() As Boolean
        Dim IsSlewing As Boolean = False
        If Dome_TopLevel_Command.MiveViaUSB_cardExists_Top(card) Then
            If card.DomeRotateCCW = CheckState.Checked Then IsSlewing = True
            If card.DomeRotateCW = CheckState.Checked Then IsSlewing = True
            If card.Shutter_1_Open = CheckState.Checked Then IsSlewing = True
            If card.Shutter_1_Close = CheckState.Checked Then IsSlewing = True
            If Dome_TopLevel_Command.st_Ascom_Shutter_Close_InProgress Or Dome_TopLevel_Command.st_Ascom_Shutter_Open_InProgress Or Dome_TopLevel_Command.st_Ascom_Shutter_Stop_InProgress Or Dome_TopLevel_Command.st_Ascom_Shutter_SlewToAlt_InProgress Then IsSlewing = True
            If My.Settings.Def_Use_Two_Shutters Then
                If card.Shutter_2_Open = CheckState.Checked Then IsSlewing = True
                If card.Shutter_2_Close = CheckState.Checked Then IsSlewing = True
            End If
            If DomeAction = TAction.Dome_GoToAzPosition Then IsSlewing = True
            Slewing_ASCOM = IsSlewing
        End If
    End Function

    ''' <summary>
    ''' Takes the current DomeAz as the park position, then saves and reloads the settings so the
    ''' new value persists and is read back at once.
    ''' </summary>
    Public Sub setPark()
        My.Settings.Def_DomeParkPosition = setposition("Park")
        My.Settings.Save()
        My.Settings.Reload()
    End Sub

    ''' <summary>
    ''' Records the azimuth counter and the time at the start of a move. The empty first branch
    ''' means nothing is recorded when there is no card.
    ''' </summary>
    Public Sub SaveStartMovePosition()
        If Not Dome_TopLevel_Command.MiveViaUSB_cardExists_Top(card) Then
        Else
            CounterMoveStart = card.CounterAz
            timeCounterMoveStart = Now
        End If
    End Sub

    ''' <summary>
    ''' Matches the process name exactly, without the .exe extension, and kills every match straight
    ''' after asking it to close its main window, so the process gets no time to close itself.
    ''' </summary>
    Public Sub KillProcess(ByVal ProgramName As String)

        Dim strProcessName As String = ""
        For Each p As System.Diagnostics.Process In System.Diagnostics.Process.GetProcesses

            strProcessName = p.ProcessName


            ' You'll have to look at what the processes are called to get the correct string to use here.
            If strProcessName = ProgramName Then
                p.CloseMainWindow()
                p.Kill()
                p.Dispose()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the current DomeAz after a round trip through its string form; ToString and CDbl
    ''' both use the current culture.
    ''' </summary>
    Public Function setposition(ByVal PositionName As String) As Double 'In degress
        setposition = CDbl(DomeAz.ToString)

    End Function

    ''' <summary>
    ''' Text for the mode display. Any TAction not listed gives "Mode Error".
    ''' </summary>
    Public Function ModeToTxt(ByVal Mode As TAction) As String

        ModeToTxt = "???"

        Select Case Mode

            Case TAction.DomeDoNothing
                ModeToTxt = "Waiting for Command"

            Case TAction.DomeStop
                ModeToTxt = "Dome Stop"

            Case TAction.DomeRotateCW
                ModeToTxt = "Rotate CW"

            Case TAction.DomeRotateCCW
                ModeToTxt = "Rotate CCW"

            Case TAction.Dome_GoToAzPosition
                ModeToTxt = "GoTo Az"

            Case TAction.Dome_GoToEncoderValue
                ModeToTxt = "GoTo Enc.Pos."

            Case TAction.Dome_FindHome
                ModeToTxt = "Find Home"

            Case TAction.Dome_GoToHomePosition
                ModeToTxt = "GoTo Home"

            Case TAction.Dome_GoToParkPosition
                ModeToTxt = "GoTo Park Position"

            Case TAction.Dome_Derotate
                ModeToTxt = "Dome Derotate"

            Case TAction.Dome_SyncWithScope_On
                ModeToTxt = "Scope Sync On"

            Case TAction.Dome_SyncWithSky_On
                ModeToTxt = "Sky Sync On"

            Case TAction.Dome_SyncWithWind_On
                ModeToTxt = "Wind Sync On"

            Case TAction.Dome_SyncWithScope_Off
                ModeToTxt = "Scope Sync Off"

            Case TAction.Dome_SyncWithSky_Off
                ModeToTxt = "Sky Sync Off"

            Case TAction.Dome_SyncWithWind_Off
                ModeToTxt = "Wind Sync Off"

            Case TAction.Shutter_1_Open
                ModeToTxt = "Shutter 1 Open "

            Case TAction.Shutter_1_Close
                ModeToTxt = "Shutter 1 Close "

            Case TAction.Shutter_1_Stop
                ModeToTxt = "Shutter 1 Stop "

            Case TAction.Shutter_1_GoToAlt
                ModeToTxt = "Shutter 1 SlewTo Alt."

            Case TAction.Shutter_2_Open
                ModeToTxt = "Shutter 2 Open"

            Case TAction.Shutter_2_Close
                ModeToTxt = "Shutter 2 Close"

            Case TAction.Shutter_2_Stop
                ModeToTxt = "Shutter 2 Stop"

            Case TAction.Shutter_2_GoToAlt
                ModeToTxt = "Shutter 2 SlewTo Alt."
                '**************************SHUTTERS ASCOM*************************************************************************************************'
            Case TAction.Shutter_Ascom_Close
                ModeToTxt = "Shutters Close"

            Case TAction.Shutter_Ascom_Open
                ModeToTxt = "Shutters Open"

            Case TAction.Shutter_Ascom_Stop
                ModeToTxt = "Shutters Stop"
                '************************************************************************************************************************************'

            Case TAction.Dome_Ascom_Slaved
                ModeToTxt = "Slaved On"

            Case TAction.Dome_Ascom_SlewTo
                ModeToTxt = "Slew To Azimuth"

            Case TAction.Dome_Ascom_SyncTo
                ModeToTxt = "Sync To Azimuth"

            Case TAction.Dome_Ascom_Abort_Slew
                ModeToTxt = "Abort Slew"

            Case TAction.Dome_OnStandBy_On
                ModeToTxt = "StandBy On"

            Case TAction.Dome_OnStandBy_Off
                ModeToTxt = "StandBy Off"

            Case TAction.Dome_Calibrate
                ModeToTxt = "Calalibrate Encoder"

            Case TAction.Dome_Calibrate_Motor_Inertia
                ModeToTxt = "Calibrate Dome Inertia"

            Case TAction.DomeConnect
                ModeToTxt = "Dome Card Connecting"
            Case TAction.DomeDisconnect
                ModeToTxt = "Dome Card Disconnecting"
            Case TAction.Script_Execution
                ModeToTxt = "Script"
            Case TAction.Wait
                ModeToTxt = "Wait Pause"

            Case TAction.Relay_Telescope_On
                ModeToTxt = "Relay Telescope On"

            Case TAction.Relay_Telescope_Off
                ModeToTxt = "Relay Telescope Off"

            Case TAction.Relay_CCD_On
                ModeToTxt = "Relay CCD On"

            Case TAction.Relay_CCD_Off
                ModeToTxt = "Relay CCD Off"

            Case TAction.Relay_Light_On
                ModeToTxt = "Relay Light On"

            Case TAction.Relay_Light_Off
                ModeToTxt = "Relay Light Off"

            Case TAction.Relay_Fan_On
                ModeToTxt = "Relay FAN On"

            Case TAction.Relay_Fan_Off
                ModeToTxt = "Relay FAN Off"

            Case TAction.Relay_Rel_1_On
                ModeToTxt = "Relay 1 On"

            Case TAction.Relay_Rel_1_Off
                ModeToTxt = "Relay 1 Off"

            Case TAction.Relay_Rel_2_On
                ModeToTxt = "Relay 2 On"

            Case TAction.Relay_Rel_2_Off
                ModeToTxt = "Relay 2 Off"

            Case TAction.Relay_Rel_3_On
                ModeToTxt = "Relay 3 On"

            Case TAction.Relay_Rel_3_Off
                ModeToTxt = "Relay 3 Off"

            Case TAction.Relay_Rel_4_On
                ModeToTxt = "Relay 4 On"

            Case TAction.Relay_Rel_4_Off
                ModeToTxt = "Relay 4 Off"

            Case TAction.Relay_Shutter_1_Close_Off
                ModeToTxt = "Relay Shutter 1 Close Off"

            Case TAction.Relay_Shutter_1_Close_On
                ModeToTxt = "Relay Shutter 1 Close On"

            Case TAction.Relay_Shutter_2_Close_Off
                ModeToTxt = "Relay Shutter 2 Close Off"

            Case TAction.Relay_Shutter_2_Close_On
                ModeToTxt = "Relay Shutter 2 Close On"

            Case TAction.Relay_Shutter_1_Open_Off
                ModeToTxt = "Relay Shutter 1 Open Off"

            Case TAction.Relay_Shutter_1_Open_On
                ModeToTxt = "Relay Shutter 1 Open On"

            Case TAction.Relay_Shutter_2_Open_Off
                ModeToTxt = "Relay Shutter 2 Open Off"

            Case TAction.Relay_Shutter_2_Open_On
                ModeToTxt = "Relay Shutter 2 Open On"

                '******************************************DOME ROTATE********************************************************************************
            Case TAction.Relay_DomeRotate_CCW_On
                ModeToTxt = "Relay Rotate CCW On"

            Case TAction.Relay_DomeRotate_CCW_Off
                ModeToTxt = "Relay Rotate CCW Off"

            Case TAction.Relay_DomeRotate_CW_On
                ModeToTxt = "Relay Rotate CW On"

            Case TAction.Relay_DomeRotate_CW_Off
                ModeToTxt = "Relay Rotate CW Off"

            Case Else
                ModeToTxt = "Mode Error"

        End Select
    End Function

    ''' <summary>
    ''' Text for the current action. Unlisted actions give "DomeAction Error", and a calibration
    ''' stage outside 0 to 2 leaves "???".
    ''' </summary>
    Public Function DomeActionToTxt(ByVal Action As TAction) As String
        Dim PositionToShow As Boolean = True

        DomeActionToTxt = "???"


        Select Case Action
            Case TAction.DomeDoNothing
                DomeActionToTxt = "Do Nothing"

            Case TAction.DomeStop
                DomeActionToTxt = "Dome Stop"

            Case TAction.DomeRotateCW
                DomeActionToTxt = "Rotate CW"

            Case TAction.DomeRotateCCW
                DomeActionToTxt = "Rotate CCW"

            Case TAction.Dome_GoToAzPosition
                ' With the external counter flag set, the target is shown in encoder clicks
                ' instead of degrees. PositionToShow is always True, so the second Case matches a
                ' True flag. Example: DomeGoToAz 123.6 is shown as "GoTo Az: 124°".
                Select Case Dome_TopLevel_Command.st_ReadExtCounter
                    Case False
                        DomeActionToTxt = "GoTo Az: " & Format(Dome_TopLevel_Command.My_CDbl(DomeGoToAz), "##0°")
                    Case PositionToShow
                        DomeActionToTxt = "GoTo Enc: " & Format(Dome_TopLevel_Command.My_CDbl(DomeGoToAz_Encoder), "###0 clk")
                End Select

            Case TAction.Dome_FindHome
                DomeActionToTxt = "Finde Home"

            Case TAction.Dome_GoToHomePosition
                DomeActionToTxt = "GoTo Home"

            Case TAction.Dome_GoToParkPosition
                DomeActionToTxt = "GoTo Park"

            Case TAction.Dome_Derotate
                DomeActionToTxt = "Dome Derotate"

            Case TAction.Dome_SyncWithScope_On
                DomeActionToTxt = "Scope Sync On"

            Case TAction.Dome_SyncWithSky_On
                DomeActionToTxt = "Sky Sync On"

            Case TAction.Dome_SyncWithWind_On
                DomeActionToTxt = "Wind Sync On"

            Case TAction.Dome_SyncWithScope_Off
                DomeActionToTxt = "Scope Sync Off"

            Case TAction.Dome_SyncWithSky_Off
                DomeActionToTxt = "Sky Sync Off"

            Case TAction.Dome_SyncWithWind_Off
                DomeActionToTxt = "Wind Sync Off"

            Case TAction.Shutter_1_Open
                DomeActionToTxt = "Open Shutter 1"

            Case TAction.Shutter_1_Close
                DomeActionToTxt = "Close Shutter 1"

            Case TAction.Shutter_1_Stop
                DomeActionToTxt = "Stop Shutter 1"

            Case TAction.Shutter_1_GoToAlt
                DomeActionToTxt = "Shutter 1 GoTo Altitude"

            Case TAction.Shutter_2_Open
                DomeActionToTxt = "Open Shutter 2"

            Case TAction.Shutter_2_Close
                DomeActionToTxt = "Close Shutter 2"

            Case TAction.Shutter_2_Stop
                DomeActionToTxt = "Stop Shutter 2"

            Case TAction.Shutter_2_GoToAlt
                DomeActionToTxt = "Shutter 2 GoTo Altitude"
                '******************************************Shutter ASCOM*************************************************************************************


            Case TAction.Shutter_Ascom_Close
                DomeActionToTxt = "Shutters Close"

            Case TAction.Shutter_Ascom_Open
                DomeActionToTxt = "Shutters Open"

            Case TAction.Shutter_Ascom_Stop
                DomeActionToTxt = "Shutters Stop"
                '***************************************************************************************************************************


            Case TAction.Dome_Pause
                DomeActionToTxt = "Dome Pause"

            Case TAction.Dome_OnStandBy_On
                DomeActionToTxt = "StandBy On"

            Case TAction.Dome_OnStandBy_Off
                DomeActionToTxt = "StandBy Off"

            Case TAction.Dome_GoToEncoderValue
                DomeActionToTxt = "GoTo Enc.Pos."

            Case TAction.Dome_Ascom_Slaved
                DomeActionToTxt = "Slaved On"

            Case TAction.Dome_Calibrate
                ' Shows the stage from CalibrateDome. Stage 4 lasts only within a single call, so
                ' it is not listed.
                Select Case waitForHomeSensor
                    Case 0
                        DomeActionToTxt = "Cal. Wait Home"
                    Case 1
                        DomeActionToTxt = "Cal. for 360°"
                    Case 2
                        DomeActionToTxt = "Cal. Done"
                End Select

            Case TAction.DomeConnect
                DomeActionToTxt = "Dome Card Connecting"
            Case TAction.DomeDisconnect
                DomeActionToTxt = "Dome Card Disconnecting"
            Case TAction.Dome_Calibrate_Motor_Inertia
                DomeActionToTxt = "Step " & Dome_TopLevel_Command.Dome_Inertia_Current_Step.ToString & " of " & Dome_TopLevel_Command.Dome_Inertia_Table_MaxSteps.ToString
            Case TAction.Wait
                DomeActionToTxt = "Wait"

            Case TAction.Dome_Weather_Protect_On
                DomeActionToTxt = "Dome Weather Protect ON"

            Case TAction.Dome_Weather_Protect_Off
                DomeActionToTxt = "Dome Weather Protect OFF"

            Case TAction.Relay_Telescope_Off
                DomeActionToTxt = "Relay Scope Off"

            Case TAction.Relay_Telescope_On
                DomeActionToTxt = "Relay Scope On"

            Case TAction.Relay_CCD_Off
                DomeActionToTxt = "Relay CCD Off"

            Case TAction.Relay_CCD_On
                DomeActionToTxt = "Relay CCD On"

            Case TAction.Relay_Light_Off
                DomeActionToTxt = "Relay Light Off"

            Case TAction.Relay_Light_On
                DomeActionToTxt = "Relay Light On"

            Case TAction.Relay_Fan_Off
                DomeActionToTxt = "Relay Fan Off"

            Case TAction.Relay_Fan_On
                DomeActionToTxt = "Relay Fan On"

            Case TAction.Relay_On_Off
                DomeActionToTxt = "Relays On/Off"

            Case TAction.Relay_Rel_1_Off
                DomeActionToTxt = "Relay 1 Off"

            Case TAction.Relay_Rel_1_On
                DomeActionToTxt = "Relay 1 On"

            Case TAction.Relay_Rel_2_Off
                DomeActionToTxt = "Relay 2 Off"

            Case TAction.Relay_Rel_2_On
                DomeActionToTxt = "Relay 2 On"

            Case TAction.Relay_Rel_3_Off
                DomeActionToTxt = "Relay 3 Off"

            Case TAction.Relay_Rel_3_On
                DomeActionToTxt = "Relay 3 On"

            Case TAction.Relay_Rel_4_Off
                DomeActionToTxt = "Relay 4 Off"

            Case TAction.Relay_Rel_4_On
                DomeActionToTxt = "Relay 4 On"

            Case TAction.Relay_Shutter_1_Close_Off
                DomeActionToTxt = "Relay Shutter 1 Close Off"

            Case TAction.Relay_Shutter_1_Close_On
                DomeActionToTxt = "Relay Shutter 1 Close On"

            Case TAction.Relay_Shutter_2_Close_Off
                DomeActionToTxt = "Relay Shutter 2 Close Off"

            Case TAction.Relay_Shutter_2_Close_On
                DomeActionToTxt = "Relay Shutter 2 Close On"

            Case TAction.Relay_Shutter_1_Open_Off
                DomeActionToTxt = "Relay Shutter 1 Open Off"

            Case TAction.Relay_Shutter_1_Open_On
                DomeActionToTxt = "Relay Shutter 1 Open On"

            Case TAction.Relay_Shutter_2_Open_Off
                DomeActionToTxt = "Relay Shutter 2 Open Off"

            Case TAction.Relay_Shutter_2_Open_On
                DomeActionToTxt = "Relay Shutter 2 Open On"

                'InfoError Area
            Case TAction.Info_CardType
                DomeActionToTxt = "Card Type"

            Case TAction.Info_Dome_Rotate_To_Slow
                DomeActionToTxt = "Dome Rotate Too Slow"

            Case TAction.Info_Shutter_1_NotStart
                DomeActionToTxt = "Shutter 1 Not Start"

            Case TAction.Info_Shutter_2_NotStart
                DomeActionToTxt = "Shutter 2 Not Start"

            Case TAction.Info_Shutter_1_Open_Close_Too_Long
                DomeActionToTxt = "Shutter 1 Move Too Long"

            Case TAction.Info_Shutter_2_Open_Close_Too_Long
                DomeActionToTxt = "Shutter 2 Move Too Long"

            Case TAction.Info_Internet_Connection_Check
                DomeActionToTxt = "Check Internet Connection"

                'Protect Area 20-29
            Case TAction.Info_Close_Shutter_On_Cloud_Sensor
                DomeActionToTxt = "Close Shutter on Cloud Sensor"

            Case TAction.Info_Close_Shutter_On_Rain_Sensor
                DomeActionToTxt = "Close Shutter on Rain Sensor"

            Case TAction.Info_Close_Shutter_On_Free_Input
                DomeActionToTxt = "Close Shutter on Free Input"

            Case TAction.Info_Close_Shutter_On_No_Power
                DomeActionToTxt = "Close Shutter on No Power"

            Case TAction.Info_Close_Shutter_On_Low_Dome_Battery
                DomeActionToTxt = "Close Shutter on Low Dome Battery"

            Case TAction.Info_Close_Shutter_On_Low_Shutter_Battery
                DomeActionToTxt = "Close Shutter on Low Shutter Battery"

            Case TAction.Info_Close_Shutter_On_Bad_Weather
                DomeActionToTxt = "Close Shutter on Bad Weather"

            Case TAction.Info_Close_Shutter_On_Lost_USB_Connection
                DomeActionToTxt = "Close Shutter on Lost USB Connection"

            Case TAction.Info_Close_Shutter_On_Lost_Internet_Connection
                DomeActionToTxt = "Close Shutter on Lost Internet Connection"

            Case TAction.Info_Close_Shutter_On_Session_To_Long
                DomeActionToTxt = "Close Shutter on Session Too Long"

            Case TAction.Info_Close_Shutter_On_Time
                DomeActionToTxt = "Close Shutter on Time"

            Case TAction.Info_Close_Shutter_On_CloudSensorLog
                DomeActionToTxt = "Close Shutter on CloudSensor Log Unsafe State"

            Case TAction.Info_ProgramStart
                DomeActionToTxt = "Program Start"

            Case TAction.Info_ProgramEnd
                DomeActionToTxt = "Program End"

            Case TAction.Script_Execution
                DomeActionToTxt = "Script"
            Case TAction.Info_Scope_Park
                DomeActionToTxt = "Telescope Park"
            Case TAction.Info_Scope_UnPark
                DomeActionToTxt = "Telescope UnPark"

            Case TAction.Info_Scope_Connect
                DomeActionToTxt = "Telescope Connect"
            Case TAction.Info_Scope_Disconnect
                DomeActionToTxt = "Telescope Disconnect"
            Case TAction.Info_Scope_GoToAltAz
                DomeActionToTxt = "Telescope GoToAltAz"
            Case TAction.Info_Scope_GoToRaDec
                DomeActionToTxt = "Telescope GoToRaDec"
            Case TAction.Info_Scope_Home
                DomeActionToTxt = "Telescope Home"
            Case TAction.Info_Scope_Wait_For_Operation_Finish
                DomeActionToTxt = "Wait for telescope"
            Case TAction.Info_Scope_GoToCurrentMoonPosition
                DomeActionToTxt = "Telescope GoTo Moon"
            Case TAction.Info_Scope_GoToCurrentSunPosition
                DomeActionToTxt = "Telescope GoTo Sun"
            Case TAction.Message
                DomeActionToTxt = "Message"
            Case TAction.CardReconnect
                DomeActionToTxt = "Card Reconnect"

            Case Else
                DomeActionToTxt = "DomeAction Error"

        End Select
    End Function

    ''' <summary>
    ''' Seeds DomeAzCounterOld with a fresh counter reading so that the first DAz in the polling
    ''' routine does not count a false jump from 0. It also restores the rotation counter from
    ''' settings and sends a stop command to the card.
    ''' </summary>
    Public Sub DomeInit()
        DomeGoToAz = 0
        If Dome_TopLevel_Command.MiveViaUSB_cardExists_Top(card) Then
            DomeAzCounter = card.CardReadCounter(My.Settings.Def_Sensor_Role_Number_01_Az_Counter, Direction)
            DomeAzCounterOld = DomeAzCounter
            DomeRotateCounter = My.Settings.Def_Dome_Counter_Rotate
            card.DomeCommand = TDomeState.DomeStop
        End If
    End Sub

    ''' <summary>
    ''' Starts a move only when the current action is not DomeStop, nothing is moving, the target is
    ''' not already within DomePositionComparePrecision clicks of Az, and the card does not report
    ''' DomeAz as out of limits. It then stores the target and sends DomeRotateTo, leaving the card
    ''' to drive to it. The return value is always the Integer default, 0.
    ''' </summary>
    Public Function GoToAzPosition(ByVal Az As Double, ByRef GoToAz As Double) As Integer
        If DomeAction = TAction.DomeStop Then
            Exit Function
        End If

        If Slewing() Then Exit Function
        If AngleIsEqual(Az, GoToAz, DomePositionComparePrecision) Then Exit Function

        ' Reduces targets above 360 by whole turns, for example 725 to 5. GoToAz is ByRef, so the
        ' caller's variable is normalised too.
        If GoToAz > 360 Then GoToAz = GoToAz - 360 * Math.Truncate(GoToAz / 360)
        If GoToAz = 360 Then GoToAz = 0

        ' Limits are checked against the current position and rotation counter, not the target.
        If card.DomeAz_OutOff_Limits(DomeAz, DomeRotateCounter) Then Exit Function

        DomeGoToAz = GoToAz
        card.DomeCommand = TDomeState.DomeRotateTo
    End Function

    ''' <summary>
    ''' Returns the signed counter change from oldAz to Az along the shorter way round, not just ±1.
    ''' Adding or subtracting N + 1 treats the counter as having positions 0..N. Example with N
    ''' 1000: old 990 and new 10 gives -980, which is at most -500, so -980 + 1001 = 21 clicks
    ''' forward.
    ''' </summary>
    Public Function DAz(ByVal oldAz, ByVal Az) As Integer  'Direction: : 1 if Az is in CW rotation, -1 in CCW direction
        If oldAz = Az Then
            DAz = 0
            Exit Function
        End If
        Dim AzCounter360 As Integer = My.Settings.Def_DomeAzCounterFor360()
        DAz = Az - oldAz

        If DAz <= (-1 * AzCounter360) / 2 Then DAz = DAz + AzCounter360 + 1
        If DAz >= (AzCounter360) / 2 Then DAz = DAz - AzCounter360 - 1
    End Function

    ''' <summary>
    ''' Jog clockwise. The target is set (inertia + 10) clicks ahead, converted to degrees; with N
    ''' 1000 and inertia 20 that is 30 * 0.36 = 10.8°, so DomeAz 355 becomes 365.8 and wraps to 5.8.
    ''' The relay is energised only if the card's range, derotate and limit-crossing checks allow
    ''' it.
    ''' </summary>
    Public Function DomeRotateCW() As Integer
        DomeGoToAz = DomeAz + CDbl(My.Settings.Def_DomeInertia + 10) * (360 / My.Settings.Def_DomeAzCounterFor360)

        ' The card command is sent before the checks; the failure branch below replaces it with
        ' DomeStop.
        card.DomeCommand = TDomeState.DomeRotateCW

        If DomeGoToAz > 360 Then DomeGoToAz = DomeGoToAz - 360
        Direction = TDomeState.DomeRotateCW
        Dim DomeAzError As Double = 0
        Dome_GoToAz_Is_Cross_Limits = card.GoToAz_Cross_From_To_Limits(DomeAz, DomeGoToAz, Direction, DomeAzError, DeltaAzCounter)
        Dome_GoToAz_Is_In_Range = card.GoToAz_In_Range(DomeAz, DomeGoToAz, Direction)
        Dome_GoToAz_Is_In_DerotateAngle = card.Derotate_Angle_In_Range(DomeAz, DomeGoToAz, Direction)

        ' Normal case: the target is in range, within the derotate angle, and does not cross a
        ' limit.
        If Dome_GoToAz_Is_In_Range And Dome_GoToAz_Is_In_DerotateAngle And Not Dome_GoToAz_Is_Cross_Limits Then
            '*******************************************************************************************'
            card.DomeRotateCW = CheckState.Checked
            '*******************************************************************************************'
        Else
            ' A positive rotation counter lets clockwise rotation go ahead even when the derotate
            ' or limit-crossing checks fail, provided the target is still in range.
            If DomeRotateCounter > 0 And Dome_GoToAz_Is_In_Range Then
                'ignore range condition
                '*******************************************************************************************'
                card.DomeRotateCW = CheckState.Checked
                '*******************************************************************************************'
            Else
                'Dome can't rotate to GoToAz: Stop ist
                card.DomeRotateCW = CheckState.Unchecked
                card.DomeCommand = TDomeState.DomeStop

                ' When rotation is refused, the dome is stopped and DomeDoNothing is queued, so
                ' the jog ends instead of being retried.
                Dome_TopLevel_Command.MyDome_Stop_Top()
                Dome_TopLevel_Command.DomeAction_List_Add_Command(TAction.DomeDoNothing, 0, 0, "")
            End If
        End If
    End Function

    ''' <summary>
    ''' Mirror of DomeRotateCW: the target is (inertia + 10) clicks behind the current azimuth,
    ''' wrapped below 0 by adding 360.
    ''' </summary>
    Public Function DomeRotateCCW() As Integer
        DomeGoToAz = DomeAz - CDbl(My.Settings.Def_DomeInertia + 10) * (360 / My.Settings.Def_DomeAzCounterFor360)

        card.DomeCommand = TDomeState.DomeRotateCCW

        If DomeGoToAz < 0 Then DomeGoToAz = 360 + DomeGoToAz
        Direction = TDomeState.DomeRotateCCW
        Dim DomeAzError As Double = 0
        Dome_GoToAz_Is_Cross_Limits = card.GoToAz_Cross_From_To_Limits(DomeAz, DomeGoToAz, Direction, DomeAzError, DeltaAzCounter)
        Dome_GoToAz_Is_In_Range = card.GoToAz_In_Range(DomeAz, DomeGoToAz, Direction)
        Dome_GoToAz_Is_In_DerotateAngle = card.Derotate_Angle_In_Range(DomeAz, DomeGoToAz, Direction)

        If Dome_GoToAz_Is_In_Range And Dome_GoToAz_Is_In_DerotateAngle And Not Dome_GoToAz_Is_Cross_Limits Then
            '*******************************************************************************************'
            card.DomeRotateCCW = CheckState.Checked
            '*******************************************************************************************'

        Else
            ' A negative rotation counter lets counter-clockwise rotation go ahead despite failed
            ' derotate or limit checks, with the target placed 1° behind the current position.
            If DomeRotateCounter < 0 And Dome_GoToAz_Is_In_Range Then
                'ignore derotate conditions
                DomeGoToAz = DomeAz - 1
                '*******************************************************************************************'
                card.DomeRotateCCW = CheckState.Checked
                '*******************************************************************************************'
            Else
                'Dome can't rotate to GoToAz: Stop ist
                '*******************************************************************************************'
                card.DomeRotateCCW = CheckState.Unchecked
                card.DomeCommand = TDomeState.DomeStop
                '*******************************************************************************************'
                Dome_TopLevel_Command.MyDome_Stop_Top()
                Dome_TopLevel_Command.DomeAction_List_Add_Command(TAction.DomeDoNothing, 0, 0, "")

            End If
        End If
    End Function

    ''' <summary>
    ''' Converts degrees to whole clicks. With N 1000, 90° is 90 / 0.36 = 250 clicks.
    ''' </summary>
    Public Function Angle_To_Encoder_Clicks(ByVal angle) As Int64
        Angle_To_Encoder_Clicks = Math.Round(angle / (360 / My.Settings.Def_DomeAzCounterFor360), 0)

    End Function

    ''' <summary>
    ''' Rounds to the nearest multiple of Precision and returns the result as a string. Example:
    ''' 123.6 with precision 5 gives 5 * Round(24.72) = "125". A precision of 0 or less returns the
    ''' position unrounded.
    ''' </summary>
    Public Function RoundPosition(ByVal position As Double, ByVal Precision As Integer) As String
        If Precision > 0 Then
            RoundPosition = Precision * Math.Round(position / Precision, 0)
        Else
            RoundPosition = position
        End If

    End Function

    ''' <summary>
    ''' Compares two angles in encoder clicks along the shorter way round the circle. Example with N
    ''' 1000: 359° is 997 clicks and 1° is 3 clicks, so the direct difference is 994 and the wrapped
    ''' one is 1000 - 994 = 6. That gives False for precision 5 and True for precision 10.
    ''' </summary>
    Public Function AngleIsEqual(ByVal a1 As Double, ByVal a2 As Double, ByVal precision As Integer) As Boolean
        AngleIsEqual = False
        a1 = Mod360(a1)
        a2 = Mod360(a2)

        Dim EncoderPos1 As Int64 = Angle_To_Encoder_Clicks(a1)
        Dim EncoderPos2 As Int64 = Angle_To_Encoder_Clicks(a2)

        Dim d As Int64 = EncoderPos1 - EncoderPos2

        Dim x As Int64 = Math.Abs(d)
        x = Math.Min(x, Math.Abs(CLng(My.Settings.Def_DomeAzCounterFor360) - x))

        If x <= precision Then
            AngleIsEqual = True
        Else
            AngleIsEqual = False
        End If
    End Function

    ''' <summary>
    ''' Polling step that refreshes the dome state from the card. The order matters: the azimuth
    ''' counter is read before DomeAz is computed from it, DomeAz before the park check, and DAz
    ''' before DomeAzCounterOld is overwritten. It returns early without a card or while either
    ''' background worker is cancelling.
    ''' </summary>
    Public Function GetDomeMoveDirectionAndDomeAzPosition(ByRef direction As TDomeState) As Integer
        If Not Dome_TopLevel_Command.MiveViaUSB_cardExists_Top(card) Then

            Exit Function
        End If

        If MiveViaMainForm.BackGround_Dome_Command.CancellationPending = True Then
            Exit Function
        End If
        If MiveViaMainForm.BackGround_Dome_State.CancellationPending Then Exit Function

        'Read current Card Status
        Dim PauseTime As Integer = 0

        GetDomeMoveDirectionAndDomeAzPosition = 0
        ' PauseTime is 0, so these soft pauses add no deliberate delay between card reads.
        Dome_TopLevel_Command.Pause_Soft(PauseTime)
        DomeStateCurrent = card.CardState_Current

        Dome_TopLevel_Command.Pause_Soft(PauseTime)
        'Read az Counter
        DomeAzCounter = card.CardReadCounter(My.Settings.Def_Sensor_Role_Number_01_Az_Counter, direction)
        Dome_TopLevel_Command.Pause_Soft(PauseTime)
        DomeRotateCounter = card.CardRotateCounter_Read
        Dome_TopLevel_Command.Pause_Soft(PauseTime)
        'calculate Az
        DomeAz = GetDomeAzPosition(DomeAzCounter)
        Dome_TopLevel_Command.Pause_Soft(PauseTime)
        DomeAtPark = GetDomeAtpark()

        Dim dAzCounter As Integer = DAz(DomeAzCounterOld, DomeAzCounter)
        DomeAzCounter_DomeWay = DomeAzCounter_DomeWay + Math.Abs(dAzCounter)
        DomeAzCounterOld = DomeAzCounter
        ' The shutter counters are read only while a shutter is in a transitional state, that is
        ' neither closed, open nor 0; the returned value is discarded.
        If card.Shutter_1_State <> TShutterState.ShutterIsClose And card.Shutter_1_State <> TShutterState.ShutterIsOpen And card.Shutter_1_State <> 0 Then
            Dim st_dummy As Int64 = card.Shutter_1_Counter_Read
        End If
        If card.Shutter_2_State <> TShutterState.ShutterIsClose And card.Shutter_2_State <> TShutterState.ShutterIsOpen And card.Shutter_2_State <> 0 Then
            Dim st_dummy As Int64 = card.Shutter_2_Counter_Read
        End If
    End Function

    'Park Area/start
    Public Function GoToParkPosition() As Integer
        ' The park position goes through ToString and is converted back to Double on assignment,
        ' under the current culture.
        DomeGoToAz = My.Settings.Def_DomeParkPosition.ToString
        Dome_TopLevel_Command.DomeAction_List_Add_Command(TAction.Dome_GoToParkPosition, DomeGoToAz, 0, "")
        ' Besides queuing the park command, this calls GoToAzPosition directly, which starts the
        ' move at once if its guards allow.
        GoToAzPosition(DomeAz, My.Settings.Def_DomeParkPosition.ToString)
    End Function

    ''' <summary>
    ''' Calibration state machine, called repeatedly while the action is Dome_Calibrate. It rotates
    ''' counter-clockwise to the home sensor, zeroes the counter there, tracks the counter over one
    ''' full turn and, on reaching home again, offers to save the count as clicks per 360°.
    ''' AzCounterOld is Static, so it survives between calls.
    ''' </summary>
    Public Sub CalibrateDome()
        Static AzCounterOld As Integer = 0
        Dome_TopLevel_Command.Pause_Soft(100)
        ' First entry: start counter-clockwise rotation, wait until the card reports that state,
        ' and return; the steps below run on later calls.
        If waitForHomeSensor = 0 And card.DomeRotateCCW = CheckState.Unchecked Then
            card.DomeRotateCCW = CheckState.Checked
            Dome_TopLevel_Command.Pause_Soft(100)
            Dome_TopLevel_Command.Wait_For_Dome_State(TDomeState.DomeRotateCCW, TDomeState.DomeRotateCCW, TDomeState.DomeRotateCCW)
            Exit Sub

        End If

        ' Uses the polled DomeAzCounter, so the polling routine must keep running during
        ' calibration.
        Dim AzCounter As Integer = DomeAzCounter
        Dim AtHome As Boolean = (card(TInpRole.AtHome) = CheckState.Checked)

        ' First sight of the home sensor: zero the card counter and the position and move to stage
        ' 1.
        If AtHome And waitForHomeSensor = 0 Then
            waitForHomeSensor = 1
            card.CardResetCounter(My.Settings.Def_Sensor_Role_Number_01_Az_Counter)

            DomeAz = My.Settings.Def_DomeHomePosition
            DomeAzCounter = 0
            AzCounterOld = 0
        Else
            If AtHome And waitForHomeSensor = 1 Then
                ' Right after the reset the dome is still on the home sensor. Below 100 counts the
                ' sensor hit is taken as that same pass, so the routine only re-reads the counter
                ' and returns.
                If AzCounterOld < 100 Then
                    AzCounter = card.CardReadCounter(My.Settings.Def_Sensor_Role_Number_01_Az_Counter, Direction)
                    AzCounterOld = AzCounter
                    Exit Sub
                End If
            End If

            ' Home seen again after at least 100 counts means one full turn is done; the dome is
            ' stopped and the routine moves to stage 2.
            If AtHome And waitForHomeSensor = 1 Then
                card.DomeStop = CheckState.Checked
                waitForHomeSensor = 2
            Else
                If waitForHomeSensor = 2 Then

                    ' On OK, AzCounterOld becomes the new clicks per turn. It is written to both
                    ' the ASCOM profile and My.Settings, and a stop is queued.
                    If MsgBox("Calibration Done" & vbCrLf & "Do you want to save new Az Counter for 360° value=" & AzCounterOld.ToString, MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                        Dome_TopLevel_Command.DomeAction_List_Add_Command(TAction.DomeStop, 0, 0, "")
                        My.Settings.Def_DomeAzCounterFor360 = AzCounterOld
                        DomeProfile.WriteValue(csDriverID, "Def_DomeAzCounterFor360", My.Settings.Def_DomeAzCounterFor360)
                        My.Settings.Save()
                        My.Settings.Reload()
                    End If
                    waitForHomeSensor = 4
                End If

                ' Stage 4 is set just above within the same call, so cleanup runs straight after
                ' the dialog: the action returns to DomeDoNothing, the stage to 0, and the
                ' counters are saved.
                If waitForHomeSensor = 4 Then
                    DomeAction = TAction.DomeDoNothing
                    waitForHomeSensor = 0
                    MiveViaMainForm.SaveDomeCounters()
                Else
                    ' While turning, the running count is recorded only once it passes 50, so
                    ' readings near the reset point are ignored.
                    If AzCounter > 50 Then
                        AzCounterOld = AzCounter
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Thin wrappers over Math with untyped arguments; angles are in radians.
    ''' </summary>
    Public Function sin(ByVal a) As Double
        sin = Math.Sin(a)
    End Function

    Public Function cos(ByVal a) As Double
        cos = Math.Cos(a)
    End Function

    Public Function sqr(ByVal a) As Double
        sqr = Math.Sqrt(a)
    End Function

    ''' <summary>
    ''' Returns the dome azimuth in radians for the given telescope pointing. Site latitude,
    ''' longitude and elevation come from Global_Telescope, and the mount offsets, declination axis
    ''' length and dome radius come from settings. The result is either the geometric intersection
    ''' from CalcDomeAzAlt or a map-point azimuth, plus pi when DomeInOpisitPosition is set.
    ''' </summary>
    Public Function TelescopeToDomePosition(ByVal ScopeAlt As Double, ByVal ScopeAz As Double, ByVal ScopeHourAngle As Double, ByVal ScopeDec As Double, ByVal ScopePierSide As PierSide, ByVal ScopePartOfTheSky As Class_Telescope.PartsOfTheSky) As Double
        Dim phi As Double    'Latitude
        Dim wp1 As Double  'Longitude
        Dim ObsElev As Double 'Elevation
        Dim Xdome0 As Double 'Y and Z Scope Coordinates in relation to Dome coordinates system (with center of Dome)
        Dim Ydome0 As Double
        Dim Zdome0 As Double
        Dim rDecAxis As Double 'Declination Axis
        Dim Rdome As Double 'dome radius
        Dim domeA As Double
        Dim domeH As Double
        Dim ScopeHourAngleRad As Double
        Dim ScopeDecRad As Double
        Dim st_GEM As Integer
        Dim ScopeAzimuthModified As Double


        phi = Astro32.degrad(Global_Telescope.Site_Latitude)
        wp1 = Astro32.degrad(Global_Telescope.Site_Longitude)
        ObsElev = Global_Telescope.Site_Elevation
        Xdome0 = My.Settings.Def_Scope_X0
        Ydome0 = My.Settings.Def_Scope_Y0
        Zdome0 = My.Settings.Def_Scope_Z0
        rDecAxis = My.Settings.Def_Gem_Axis
        Rdome = My.Settings.Def_DomeRadius
        domeA = 0 'Result - angle A to Rotate Dome
        domeH = 0 'Result - Height H to go up or down Dome opening
        Dim st_PierSide As PierSide = CType(-1, PierSide)
        Dim st_PartOfTheSky As Class_Telescope.PartsOfTheSky = Class_Telescope.PartsOfTheSky.PartUnknown


        'Possible Solutions
        'For GEM Mount, The scope rotate 180° when cross the meridian, when we have only Alt/Az this not happend but
        'first we need use the Alt/Az to have the Gem position
        'The solution could be
        'find with Alt/Az the position in GEM system (get the HA/Dec from Alt/Az) - for that we need the time ?? and Lat/Long but not need to know how much is rotate because
        'is doesn't affect the HA/Dec
        'Second Calcuate the Dome Az/El from (HA/Dec) as for GEM system, with the advantage that we can modify as we want the Alt (like avoid
        'that the Dome is opening way up when the Dec Axis have big value as can be in Zenith when ScopePierSide.Turned
        'This was we not have to think to calcule how is modify the position when the scope is cross the Meridian
        st_PierSide = ScopePierSide
        ScopeHourAngleRad = Astro32.degrad(Astro32.hrdeg(ScopeHourAngle))
        ScopeDecRad = Astro32.degrad(ScopeDec)
        st_GEM = 0
        st_PartOfTheSky = ScopePartOfTheSky


        ScopeAzimuthModified = ScopeAz
        ' For parts B and D the azimuth is mirrored about 180° (200 becomes 160) and the Y offset
        ' is negated. The dome azimuth is mirrored back further down, so the geometry is always
        ' solved on one side.
        If st_PartOfTheSky = Class_Telescope.PartsOfTheSky.PartB Or st_PartOfTheSky = Class_Telescope.PartsOfTheSky.PartD Then
            ScopeAzimuthModified = 180.0 - (ScopeAz - 180.0)
        End If
        If st_PartOfTheSky = Class_Telescope.PartsOfTheSky.PartB Or st_PartOfTheSky = Class_Telescope.PartsOfTheSky.PartD Then
            Ydome0 = -1.0 * Ydome0
        End If
        ' The hour angle and declination variables are passed to this conversion together with the
        ' observed alt/az; whatever they hold afterwards is what CalcDomeAzAlt uses.
        Astro32.aa_AltAz_To_RaDec(phi, wp1, ObsElev, Astro32.degrad(ScopeAlt), Astro32.degrad(ScopeAzimuthModified), ScopeHourAngleRad, ScopeDecRad, st_GEM)

        CalcDomeAzAlt(st_PierSide, st_PartOfTheSky, ScopeHourAngleRad, ScopeDecRad, phi, Xdome0, Ydome0, Zdome0, rDecAxis, Rdome, domeA, domeH)
        If st_PartOfTheSky = Class_Telescope.PartsOfTheSky.PartB Or st_PartOfTheSky = Class_Telescope.PartsOfTheSky.PartD Then
            ' Undoes the mirroring for parts B and D: pi - A + pi equals 2pi - A.
            domeA = pi - domeA + pi
        End If


        If My.Settings.Def_MapPoint_UseMapPoint = True Then

            Dim MapPointAz As Double = -1
            Dim MapPointAlt As Double = -1
            ' Map points are looked up in degrees, with the pier side passed as a Boolean
            ' (non-zero pier side is True) together with the configured accuracy and search
            ' radius.
            Points.CalculatePosition((ScopePierSide <> 0), ScopeAz, ScopeAlt, My.Settings.Def_MapPoint_Accuracy, My.Settings.Def_MapPoint_Radius, MapPointAz, MapPointAlt)

            ' A result whose string form starts with a lowercase "n", or the value -1, means no
            ' map point applied, and the geometric azimuth is used.
            If CStr(CStr(MapPointAz).ToCharArray(0, 1)(0)) = "n" Or MapPointAz = -1 Then
                'no Map Point Used
                MapPointsIndicator = "St."
                TelescopeToDomePosition = domeA
            Else
                MapPointsIndicator = "Map."
                ' Map points give degrees, so the value is converted to radians to match the
                ' geometric branch.
                TelescopeToDomePosition = Astro32.degrad(MapPointAz)
            End If

        Else
            MapPointsIndicator = "St."
            TelescopeToDomePosition = domeA

        End If
        If (DomeInOpisitPosition) Then
            TelescopeToDomePosition = TelescopeToDomePosition + pi
        End If

    End Function

    ''' <summary>
    ''' Places the telescope aperture at the mount offset plus the declination-axis arm, points a
    ''' direction vector (i, j, k) from hour angle and declination in the dome frame, and intersects
    ''' that ray with a sphere of radius Rdome around the dome centre. dome_A is the azimuth and
    ''' dome_h the altitude of the intersection point, both in radians.
    ''' </summary>
    Public Sub CalcDomeAzAlt(ByVal ScopePierSide As PierSide, ByVal PartsOfTheSky As Class_Telescope.PartsOfTheSky, ByVal HA As Double, ByVal Dec As Double, ByVal phi As Double,
                            ByVal Xdome0 As Double, ByVal Ydome0 As Double, ByVal Zdome0 As Double, ByVal rDecAxis As Double, ByVal Rdome As Double,
                             ByRef dome_A As Double, ByRef dome_h As Double)
        'N: scope is pointing north, true = PierEast for ASCOM
        '
        Select Case PartsOfTheSky
            Case Class_Telescope.PartsOfTheSky.PartA
            Case Class_Telescope.PartsOfTheSky.PartB
            Case Class_Telescope.PartsOfTheSky.PartC
            Case Class_Telescope.PartsOfTheSky.PartD
        End Select

        ' The arm position depends on the hour angle; phi - pi/2 tilts the equatorial frame to the
        ' local horizon.
        Dim st_x As Double = Xdome0 + rDecAxis * cos(phi - (pi / 2.0)) * sin(HA - pi)
        Dim st_y As Double = Ydome0 + rDecAxis * cos(HA - pi)


        ' The arm lies on the other side when the pier side differs: parts A and C flip Y for
        ' pierEast, parts B and D for pierWest.
        Select Case PartsOfTheSky
            Case Class_Telescope.PartsOfTheSky.PartA
                If ScopePierSide = PierSide.pierEast Then
                    st_y = -1.0 * st_y
                End If
            Case Class_Telescope.PartsOfTheSky.PartB
                If ScopePierSide = PierSide.pierWest Then
                    st_y = -1.0 * st_y
                End If
            Case Class_Telescope.PartsOfTheSky.PartC
                If ScopePierSide = PierSide.pierEast Then
                    st_y = -1.0 * st_y
                End If
            Case Class_Telescope.PartsOfTheSky.PartD
                If ScopePierSide = PierSide.pierWest Then
                    st_y = -1.0 * st_y
                End If
        End Select
        Dim st_z As Double = Zdome0 - rDecAxis * sin(phi - (pi / 2.0)) * sin(HA - pi)
        Dim st_i As Double = cos(phi - (pi / 2.0)) * cos(Dec) * cos(-HA) + sin(phi - (pi / 2.0)) * sin(Dec)
        Dim st_j As Double = cos(Dec) * sin(-HA)
        Dim st_k As Double = -sin(phi - (pi / 2.0)) * cos(Dec) * cos(-HA) + cos(phi - (pi / 2.0)) * sin(Dec)
        ' Solves |p + s * d|² = Rdome² for s, taking the positive root: t = -(p·d) + sqrt((p·d)² +
        ' |d|²(R² - |p|²)), then s = t / |d|². With the aperture inside the dome, R² - |p|² > 0,
        ' so the root is real and lies in front of the telescope.
        Dim st_t As Double = -(st_x * st_i + st_y * st_j + st_z * st_k) + sqr((st_x * st_i + st_y * st_j + st_z * st_k) ^ 2.0 + (st_i ^ 2.0 + st_j ^ 2.0 + st_k ^ 2.0) * (Rdome ^ 2.0 - st_x ^ 2 - st_y ^ 2 - st_z ^ 2.0))
        Dim st_s As Double = st_t / (st_j ^ 2.0 + st_i ^ 2.0 + st_k ^ 2.0)
        Dim dome_x As Double = st_x + st_i * st_s
        Dim dome_y As Double = st_y + st_j * st_s
        Dim dome_z As Double = st_z + st_k * st_s

        ' Atn2 returns values in (-pi/2, 3pi/2], so pi minus that puts dome_A in [-pi/2, 3pi/2).
        dome_A = -Atn2(dome_y, dome_x)
        dome_A = pi + dome_A

        If dome_A > 2.0 * pi Then dome_A = dome_A - pi
        Dim dome_sinA As Double = dome_z / Rdome
        ' The altitude of the intersection point comes from its height over the sphere radius.
        dome_h = Asin(dome_sinA)

    End Sub

    Private Function Get_DomeAzimuthFromScopePozition(ByVal X, ByVal Y, ByVal Z, ByVal R, ByVal GEM, ByVal SiteLatitude, ByVal Az, ByVal Alt, ByVal Ha)
        Dim x1 = X + GEM * Math.Sin(Ha)
        Dim y1 = Y - GEM * Math.Sin(SiteLatitude) * Math.Cos(Ha)
        Dim z1 = Z + GEM * Math.Cos(SiteLatitude) * Math.Cos(Ha)

        Dim t1 As Double = Math.Sqrt(x1 ^ 2 + y1 ^ 2 + z1 ^ 2)

        Dim a2 = (x1 * Math.Cos(Alt) * Math.Sin(Az)) - (y1 * Math.Cos(Alt) * Math.Cos(Az)) + (z1 * Math.Sin(Alt))

        Dim c = t1 ^ 2 - R ^ 2
        Dim s2 = (Math.Sqrt(a2 ^ 2 - c)) - a2

        Dim x2 = (s2 * Math.Cos(Alt) * Math.Sin(Az)) + x1
        Dim y2 = (s2 + Math.Cos(Alt) * Math.Cos(Az)) - y1
        Dim z2 = (s2 * Math.Sin(Alt)) + z1

        Dim result As Double = Math.Atan(x2 / y2)
        Get_DomeAzimuthFromScopePozition = result

    End Function

    ''' <summary>
    ''' Arcsine through arctangent: asin(x) = atan(x / sqrt(1 - x²)). The values ±1 are handled
    ''' separately to avoid dividing by zero. Example: 0.5 gives atan(0.577) = pi/6.
    ''' </summary>
    Private Function Asin(ByVal ang As Double) As Double
        If ang = 1.0 Or ang = -1.0 Then
            Return pi / 2 * Math.Sign(ang)
        Else
            Return Math.Atan(ang / sqr(-ang * ang + 1))
        End If
    End Function

    ''' <summary>
    ''' Quadrant-aware arctangent of num/denom. A negative denominator adds pi, so num 1 and denom
    ''' -1 gives -pi/4 + pi = 3pi/4. A zero denominator gives ±pi/2 by the sign of num, or 0 when
    ''' num is 0 too.
    ''' </summary>
    Private Function Atn2(ByVal num As Double, ByVal denom As Double) As Double
        If denom = 0 Then
            Atn2 = pi / 2 * Math.Sign(num)
        Else
            If denom > 0 Then
                Atn2 = Math.Atan(num / denom)
            ElseIf denom < 0 Then
                Atn2 = Math.Atan(num / denom) + pi
            End If

        End If

    End Function

    ''' <summary>
    ''' Tries to bind to an object through GetObject with errors suppressed. It returns True only
    ''' when no error was raised, otherwise the Boolean default, False.
    ''' </summary>
    Public Function AppIsRunning(ByVal AppName As String) As Boolean
        On Error Resume Next
        AppIsRunning = Nothing
        Dim P As Object
        P = GetObject("\" + AppName + "\")
        If Err.Number = 0 Then AppIsRunning = True
        'Clear err to prevent error from propagating
        Err.Clear()
        P = Nothing
    End Function

    ''' <summary>
    ''' Loads map points from the configured file, then prepares the point store. The mesh setup
    ''' uses the normal and opposite point counts set by Load, so Load must come first, and the data
    ''' is pushed to the DLL only after the mesh is built.
    ''' </summary>
    Public Sub Map_Point_LoadPoints()
        If Points Is Nothing Then
            Points = New Class_DomeMapPoints
        End If


        Dim FileName As String = My.Settings.Def_MapPoint_FileName
        Points.Load(FileName)
        Points.MapPointsRelaseMemory()
        'ste initial mesh number
        Points.MapPointInitMesh(Points.NumberOfPoints_Normal, Points.NumberOfPoints_Oposite)

        Points.TransferToDll()

    End Sub

    Public Sub RestoreMyDefaultsSettings()
        ' Restores every setting to its default in memory; nothing is saved here.
        My.Settings.Reset()
    End Sub

    ''' <summary>
    ''' Sets one relay from one thermometer against a threshold. "BIGER" switches it on at or above
    ''' the threshold and "LOWER" at or below; both keywords and "NONE" are case-insensitive.
    ''' Example: LOWER with threshold 5 and 3° turns the relay on. Any other keyword leaves the
    ''' relay unchanged.
    ''' </summary>
    Public Sub DomeHeat_Set_Relay(ByVal Thermometer As Thermometers, ByVal RelayName As String, ByVal Treshold As Double, ByVal TurnOnIfLowerBigger As String)
        If RelayName.ToUpper = "NONE" Then
            Exit Sub

        End If
        Dim relay As Dome_TopLevel_Command.Relays = Dome_TopLevel_Command.Relay_Name_To_Relay(RelayName)


        Dim CurrentTemp As Double = MiveViaMainForm.GetTemperatureFromThrmometer(Thermometer)

        Select Case TurnOnIfLowerBigger.ToUpper
            Case "BIGER"
                If CurrentTemp >= Treshold Then
                    Dome_TopLevel_Command.Relay_Set_State(relay, CheckState.Checked, "")
                Else
                    Dome_TopLevel_Command.Relay_Set_State(relay, CheckState.Unchecked, "")
                End If
            Case "LOWER"
                If CurrentTemp <= Treshold Then
                    Dome_TopLevel_Command.Relay_Set_State(relay, CheckState.Checked, "")
                Else
                    Dome_TopLevel_Command.Relay_Set_State(relay, CheckState.Unchecked, "")
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Applies the same rule to two relays; a relay named "NONE" is skipped.
    ''' </summary>
    Public Sub DomeHeat_SetRelays(ByVal Thermometer As Thermometers, ByVal RelayName1 As String, ByVal RelayName2 As String, ByVal Treshold As Double, ByVal TurnOnIfLowerBigger As String)
        DomeHeat_Set_Relay(Thermometer, RelayName1, Treshold, TurnOnIfLowerBigger)
        DomeHeat_Set_Relay(Thermometer, RelayName2, Treshold, TurnOnIfLowerBigger)
    End Sub

    ''' <summary>
    ''' A positive delta setting switches the relay on when thermometer 1 is warmer than thermometer
    ''' 2 and the delta reading exceeds the setting; a negative one needs the reverse. Example:
    ''' setting 3, T1 12, T2 8 and delta reading 4 turns it on. A setting of 0 always switches it
    ''' off.
    ''' </summary>
    Public Sub DomeHeat_SetRelay_On_Delta(ByVal RelayName As String)
        If RelayName.ToUpper = "NONE" Then
            Exit Sub

        End If
        Dim relay As Dome_TopLevel_Command.Relays = Dome_TopLevel_Command.Relay_Name_To_Relay(RelayName)

        Dim T1 As Double = MiveViaMainForm.GetTemperatureFromThrmometerByName(My.Settings.Def_Thermometers_Name_1)
        Dim T2 As Double = MiveViaMainForm.GetTemperatureFromThrmometerByName(My.Settings.Def_Thermometers_Name_2)
        Dim T3 As Double = MiveViaMainForm.GetTemperatureFromThrmometer(Thermometers.st_Temp_Delta)

        If (My.Settings.Def_Thermometers_Delta_Temp > 0 And T1 > T2 And T3 > My.Settings.Def_Thermometers_Delta_Temp) Or _
             (My.Settings.Def_Thermometers_Delta_Temp < 0 And T1 < T2 And T3 < My.Settings.Def_Thermometers_Delta_Temp) Then
            Dome_TopLevel_Command.Relay_Set_State(relay, CheckState.Checked, "")
        Else
            Dome_TopLevel_Command.Relay_Set_State(relay, CheckState.Unchecked, "")
        End If

    End Sub

    ''' <summary>
    ''' Runs the delta rule for both configured relays, each with the same thermometers and
    ''' threshold.
    ''' </summary>
    Public Sub DomeHeat_SetRelays_On_Delta()
        DomeHeat_SetRelay_On_Delta(My.Settings.Def_Thermometers_RelayName_1)
        DomeHeat_SetRelay_On_Delta(My.Settings.Def_Thermometers_RelayName_2)
    End Sub

    ''' <summary>
    ''' Copies the card's names for each output and input role onto the main form's relay labels,
    ''' sensor labels and relay buttons, so the screen follows the card's role mapping; without a
    ''' card the labels are left as they are.
    ''' </summary>
    Public Sub SetLabelsName()
        If Dome_TopLevel_Command.MiveViaUSB_cardExists_Top(card) Then
            MiveViaMainForm.Label_Relay1.Text = card.OutputName(TOutRole.RotateCW)
            MiveViaMainForm.Label_Relay2.Text = card.OutputName(TOutRole.RotateCCW)
            MiveViaMainForm.Label_Relay3.Text = card.OutputName(TOutRole.Shutter_1_Open)
            MiveViaMainForm.Label_Relay4.Text = card.OutputName(TOutRole.Shutter_1_Close)
            MiveViaMainForm.Label_Relay5.Text = card.OutputName(TOutRole.TelescopeOnOff)
            MiveViaMainForm.Label_Relay6.Text = card.OutputName(TOutRole.CCDOnOff)
            MiveViaMainForm.Label_Relay7.Text = card.OutputName(TOutRole.LightOnOff)
            MiveViaMainForm.Label_Relay8.Text = card.OutputName(TOutRole.FanOnOff)
            MiveViaMainForm.Label_Relay9.Text = card.OutputName(TOutRole.Rel1)
            MiveViaMainForm.Label_Relay10.Text = card.OutputName(TOutRole.Rel2)
            MiveViaMainForm.Label_Relay11.Text = card.OutputName(TOutRole.Rel3)
            MiveViaMainForm.Label_Relay12.Text = card.OutputName(TOutRole.Rel4)
            MiveViaMainForm.Label_Relay13.Text = card.OutputName(TOutRole.Shutter_2_Open)
            MiveViaMainForm.Label_Relay14.Text = card.OutputName(TOutRole.Shutter_2_Close)
            ' below inputs
            MiveViaMainForm.Sensor1_Label.Text = card.InputName(TInpRole.AzCounter)
            MiveViaMainForm.Sensor3_Label.Text = card.InputName(TInpRole.AtHome)
            MiveViaMainForm.Sensor4_Label.Text = card.InputName(TInpRole.Shutter_1_Open)
            MiveViaMainForm.Sensor5_Label.Text = card.InputName(TInpRole.Shutter_1_Close)
            MiveViaMainForm.Sensor6_Label.Text = card.InputName(TInpRole.Shutter_2_Open)
            MiveViaMainForm.Sensor7_Label.Text = card.InputName(TInpRole.Shutter_2_Close)
            'Dome.Buttons
            MiveViaMainForm.Button_REL1.Text = card.OutputName(TOutRole.Rel1)
            MiveViaMainForm.Button_REL2.Text = card.OutputName(TOutRole.Rel2)
            MiveViaMainForm.Button_REL3.Text = card.OutputName(TOutRole.Rel3)
            MiveViaMainForm.Button_REL4.Text = card.OutputName(TOutRole.Rel4)
        End If

    End Sub

End Module
