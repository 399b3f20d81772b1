' Collects weather readings from one configured weather-station source and one cloud-sensor
' source, and keeps every reading as text in shared fields; a source may be a text log, an INI
' file, an XML file, a downloaded file or an ASCOM ObservingConditions device.
' Read_WeatherStationStatus and Read_CloudSensorStatus pass the configured type to a chain of
' reader methods, and the reader whose type matches fills the fields.
' Units_Conversion_And_Wind_Average then turns temperatures into Celsius and wind into km/h, and
' adds a sample to five-value wind averages. Both paths write the same fields, so the most recent
' read of either source decides a shared value. The status properties combine these fields,
' threshold settings and the digital inputs of myDome.card into cloud, rain and wind states, which
' GetWeatherCondition folds into good, bad or go-to-bad. With a maximum above zero, bad is
' reported only after Increment_GoToBadWeatherCounter has been called enough times with bad
' readings.
Option Explicit On

Imports System.Collections.Generic
Imports System.IO
Imports System.Windows.Forms

Public Class Weather
    ''' <summary>
    ''' Temperature unit a reader reports for its source; unknown and any value outside the enum
    ''' pass through Convert_Temperature_To_Celsius unchanged, as if already Celsius.
    ''' </summary>
    Public Enum TDegree_Units
        unknown = 0
        celsius = 10
        farenheit = 11
        kelvin = 12
    End Enum
    ''' <summary>
    ''' ANSI Win32 INI lookup called only by ReadINI; it copies the value for a key into the buffer
    ''' and returns the number of characters copied.
    ''' </summary>
    Private Declare Function GetPrivateProfileStringA Lib "kernel32" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As Text.StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Int32

    ''' <summary>
    ''' Some readers reset this state to stUnknown on a code they do not list, while others leave
    ''' the previous state in place.
    ''' </summary>
    Public Enum TCloudSensorStatus As Byte
        stUnknown = 0
        stClear = 1
        stCloudy = 2
    End Enum
    ''' <summary>
    ''' stRaining is 3, not 2, so the values are not consecutive; readers assign members by name and
    ''' never cast a number to this type.
    ''' </summary>
    Public Enum TRainSensorStatus As Byte
        stUnknown = 0
        stNoRain = 1
        stRaining = 3
    End Enum
    ''' <summary>
    ''' unknown is -1, so it differs from both relay positions; only Closed affects
    ''' GetWeatherCondition, and only when the unsafe-from-logs setting is on.
    ''' </summary>
    Public Enum TRelayStateStatus As Int32
        unknown = -1
        Opened = 0
        Closed = 1
    End Enum
    Public Enum TDayNightSensorStatus
        stUnknown = 0
        stDay = 1
        stNight = 2
    End Enum
    ''' <summary>
    ''' stHiWind is the only wind state that makes GetWeatherCondition treat the wind as bad;
    ''' WindSensorStatus derives the state from the averaged speed.
    ''' </summary>
    Public Enum TWindSensorStatus
        stUnknown = 0
        stNoWind = 1
        stWindy = 2
        stHiWind = 3
    End Enum
    ''' <summary>
    ''' unknown and ms share the value 0, so they are the same member in comparisons:
    ''' Convert_Wind_Speed_To_kmh treats both as metres per second, and Unit_Speed_To_Txt labels
    ''' both " m/s".
    ''' </summary>
    Public Enum TSpeed_Units
        unknown = 0
        ms = 0
        mph = 1
        knots = 2
        kmh = 3
    End Enum
    ''' <summary>
    ''' stCloudy, stRaining, stWindy and stUnsafe are set inside GetWeatherCondition, but its getter
    ''' folds them, so it returns only stGood, stBad or stGoToBad.
    ''' </summary>
    Public Enum TWeatherCondition
        stUnknown = 0
        stGood = 1
        stBad = 2
        stWindy = 3
        stRaining = 4
        stCloudy = 5
        stGoToBad = 6
        stUnsafe = 7
    End Enum


    ''' <summary>
    ''' True when a sky-quality status file name was set at construction; it is evaluated once, so
    ''' later edits of that setting do not change it.
    ''' </summary>
    Private s_useSQM As Object = If(My.Settings.Def_Weather_SQM_Status_FileName = "", False, True)
    ''' <summary>
    ''' Sky-quality reading as text, turned into a number by HW_SQM_Val. Read_SqmStatus, the hub
    ''' reader and the key-value reader all write it, and the last writer wins.
    ''' </summary>
    Private s_sqmVal As String = "Not Set"
    ''' <summary>
    ''' Timestamp text of the last cloud-sensor reading, passed ByRef to each reader and exposed
    ''' through CloudSensorData_Txt; it is declared as Object and the property converts it to String
    ''' on read.
    ''' </summary>
    Private s_Date_In_Log_Cloud_Sensor As Object = "Not Set"
    ''' <summary>
    ''' Timestamp text of the last weather-station reading, filled the same way and exposed through
    ''' WeatherStationData_Txt.
    ''' </summary>
    Private s_Date_In_Log_Weather_Station As Object = "Not Set"
    ''' <summary>
    ''' Raw unit letter or word from logs that carry their own units; it is only used to choose
    ''' s_Temperature_Units.
    ''' </summary>
    Private s_Temperature_Units_In_Log As String = "Not_Set"
    ''' <summary>
    ''' Unit of the stored temperature strings. Each reader sets it to its source's unit before
    ''' storing values, and the conversion step sets it back to Celsius once the strings are
    ''' converted. The degree labels use it, so they show " °?" only before the first read.
    ''' </summary>
    Private s_Temperature_Units As TDegree_Units = TDegree_Units.unknown
    ''' <summary>
    ''' Raw readings are kept as strings and parsed with My_CDbl wherever a number is needed; "Not
    ''' Set" stays until a reader writes the field. The two temperature fields and the dew point
    ''' hold Celsius after each conversion.
    ''' </summary>
    Private s_InDoor_Temperature_Current_Value_In_Log As String = "Not Set"
    Private s_OutDoor_Temperature_Current_Value_In_Log As String = "Not Set"
    Private s_OutDoor_Humidity_Current_Value_In_Log As String = "Not Set"
    Private s_InDoor_Humidity_Current_Value_In_Log As String = "Not Set"
    Private s_DevPoint_Value_In_Log As String = "Not Set"
    Private s_Pressure_Absolute_Value_In_Log As String = "Not Set"
    Private s_Rain_Value_In_Log As String = "Not Set"
    Private s_Rain_Sensor_Status_Flag_In_Log As String = "Not Set"
    Private s_Rain_Sensor_Status_Flag As TRainSensorStatus = TRainSensorStatus.stUnknown
    ''' <summary>
    ''' Raw wind flag text from a log that reports one; it starts as Nothing, unlike the other text
    ''' fields.
    ''' </summary>
    Private s_Wind_Flag_In_Log As String
    ''' <summary>
    ''' One reader sets it from the log, but each read of WindSensorStatus overwrites it from the
    ''' averaged wind speed, so that getter's result is what the rest of the class uses.
    ''' </summary>
    Private s_Wind_Flag As TWindSensorStatus = TWindSensorStatus.stUnknown
    Private s_Day_Night_Flag_In_Log As String
    Private s_Day_Night_Flag As TDayNightSensorStatus = TDayNightSensorStatus.stUnknown
    ''' <summary>
    ''' Raw cloud code, word or number; a reader may reuse it for several successive checks, and
    ''' only the last one is kept.
    ''' </summary>
    Private s_Cloud_Sensor_Status_Flag_In_Log As String = "Not Set"
    Private s_Cloud_Sensor_Status_Flag As TCloudSensorStatus = TCloudSensorStatus.stUnknown
    Private s_Relay_State_Flag_In_Log As String = "Not Set"
    ''' <summary>
    ''' Relay position from the log; it starts as unknown and keeps the last mapped value when a
    ''' later log gives a code that is not mapped.
    ''' </summary>
    Private s_Relay_State_Flag As TRelayStateStatus = TRelayStateStatus.unknown
    Private s_Wind_Speed_Current_Value_In_Log As String = "Not Set"
    ''' <summary>
    ''' Sliding window of the latest wind-speed samples in km/h. One sample is added per conversion
    ''' call, and Calculate_Average trims the list to s_Wind_Speed_Average_Counter_Max entries.
    ''' </summary>
    Private s_Wind_Speed_Average_List As New List(Of Double)
    Private s_Wind_Speed_Average_Counter_Max As Byte = 5

    ''' <summary>
    ''' Rounded mean of the speed window in km/h, which WindSensorStatus compares with the threshold
    ''' settings.
    ''' </summary>
    Private s_Wind_Speed_Average_Value As Double = 0
    Private s_Wind_Speed_Sensor_Value_In_Log As String = "Not Set"
    Private s_Wind_Speed_Sensor_Status As TWindSensorStatus = TWindSensorStatus.stUnknown
    ''' <summary>
    ''' Unit of s_Wind_Speed_Current_Value_In_Log. Each reader sets it to its source's unit and the
    ''' conversion resets it to km/h, and the speed label follows it.
    ''' </summary>
    Private s_Wind_Speed_Units As TSpeed_Units = TSpeed_Units.unknown
    Private s_Wind_Speed_Units_In_Log As String = "Not Set"
    Private s_Wind_Direction_Current_Value_In_Log As String = "Not Set"
    ''' <summary>
    ''' Sliding window for wind direction in degrees, trimmed to five samples in the same way.
    ''' </summary>
    Private s_Wind_Direction_Average_List As New List(Of Double)
    Private s_Wind_Direction_Average_Counter_Max As Byte = 5
    Private s_Wind_Direction_Average_Value As Double = 0
    ''' <summary>
    ''' Time value exposed through TimeCounter; it starts at construction time and nothing else here
    ''' reads or changes it.
    ''' </summary>
    Private s_timer As DateTime = Now
    ''' <summary>
    ''' Copied from the scan-interval setting at construction; RefreshInterval reads and replaces
    ''' this copy, not the setting.
    ''' </summary>
    Private s_refreshInterval As Integer = My.Settings.Def_WeatherScanInterval
    ''' <summary>
    ''' Re-entry guard for Read_WeatherStationStatus: it is set before the readers run and cleared
    ''' after conversion, so a call that arrives meanwhile returns at once.
    ''' </summary>
    Private s_WeatherStatusReadInProgress As Object = False
    ''' <summary>
    ''' Separate guard for Read_CloudSensorStatus, so the two read paths do not block each other.
    ''' </summary>
    Private s_CloudSensorStatusReadingInProgress As Object = False
    ''' <summary>
    ''' Counts Increment_GoToBadWeatherCounter calls that saw bad weather, capped at the maximum;
    ''' GetWeatherCondition resets it to 0 whenever conditions are not bad.
    ''' </summary>
    Private m_GoToBadWeatherCounter As Integer = 0
    ''' <summary>
    ''' Last value computed by GetWeatherCondition; the property setter writes it, but the getter
    ''' recomputes it from scratch.
    ''' </summary>
    Private m_WeatherCondition As TWeatherCondition
    ''' <summary>
    ''' Number of increments needed before bad weather is reported as stBad instead of stGoToBad; it
    ''' is loaded from settings at construction, on each increment and by the property setter.
    ''' </summary>
    Private m_GoToBadWeatherCounter_Max As Integer = My.Settings.Def_CloseShutter_Automatically_Bad_Weather_CMax

    ''' <summary>
    ''' Each type block catches its own errors and leaves s_sqmVal at 0. An empty file name skips
    ''' the read and keeps the last value, except with the hub, which needs no file.
    ''' </summary>
    Public Sub Read_SqmStatus()
        If My.Settings.Def_Weather_SQM_Status_FileName = "" And My.Settings.Def_Weather_SQM_Type <> "ASCOM Observing Condition Hub" Then
            Exit Sub
        End If

        'SQM Model
        If My.Settings.Def_Weather_SQM_Type = "SQM" Then
            ' Starts from 0 so that a missing daily file, which raises no exception, also yields 0
            ' instead of the last reading.
            s_sqmVal = CStr(0)
            Dim tmp As String = ""
            Dim s_fileName As String = My.Settings.Def_Weather_SQM_Status_FileName
            Dim s_PathName As String = My.Computer.FileSystem.GetParentPath(s_fileName)
            ' The daily log sits in the folder of the configured file and is named from today's
            ' four-digit year, two-digit month and two-digit day plus ".log"; the configured file
            ' name itself only supplies the folder.
            Dim s_SQM_Log_File As String = s_PathName & "\" & Format(Now.Year, "0000") & Format(Now.Month, "00") & Format(Now.Day, "00") & ".log"
            If My.Computer.FileSystem.FileExists(s_SQM_Log_File) Then
                Try
                    ' The whole file is read to take its last line; an empty file gives index -1,
                    ' which throws and lands in the Catch below.
                    Dim array() As String = System.IO.File.ReadAllLines(s_SQM_Log_File)
                    Dim last_i As Integer = array.Length - 1
                    Dim my_line As String = ""
                    my_line = array(last_i)
                    Dim sep() As Char = {" "c, ";"c, vbTab, ","c}
                    ' The value is the second token after splitting on space, semicolon, tab and
                    ' comma; a line with fewer than two tokens throws.
                    Dim toks As String() = my_line.Split(sep, StringSplitOptions.RemoveEmptyEntries)
                    s_sqmVal = toks(1)
                    ' Drops the token's last character, e.g. a token "18.52x" keeps "18.52"; a
                    ' one-character token becomes an empty string.
                    s_sqmVal = s_sqmVal.Remove(s_sqmVal.Length - 1)
                Catch ex As Exception
                    s_sqmVal = CStr(0)
                End Try
            End If
        End If

        'EMA Model
        If My.Settings.Def_Weather_SQM_Type = "EMA" Then
            Try
                ' Resolves the dated file name from the prefix of the configured name; when that
                ' fails, the empty result makes ReadAllLines throw, which gives 0.
                Dim s_fileName As String = Get_EMA_Log_FileName(My.Settings.Def_Weather_SQM_Status_FileName)
                Dim my_line As String = ""
                Dim array() As String = System.IO.File.ReadAllLines(s_fileName)
                Dim last_i As Integer = array.Length - 1
                my_line = array(last_i)
                Dim sepp() As Char = {" "c, ";"c, vbTab}
                Dim toks As String() = my_line.Split(sepp, StringSplitOptions.RemoveEmptyEntries)
                ' The value is token 9, counting from zero, of the last line split on space,
                ' semicolon and tab.
                s_sqmVal = toks(9)
            Catch ex As Exception
                s_sqmVal = CStr(0)
            End Try
        End If

        'SQM_READER2
        If My.Settings.Def_Weather_SQM_Type = "SQM Reader 2" Then
            Try
                Dim s_fileName As String = My.Settings.Def_Weather_SQM_Status_FileName
                Dim my_line As String = ""
                Dim array() As String = System.IO.File.ReadAllLines(s_fileName)
                Dim last_i As Integer = array.Length - 1
                my_line = array(last_i)
                Dim sepp() As Char = {" "c, ","c, ";"c, vbTab}
                Dim toks As String() = my_line.Split(sepp, StringSplitOptions.RemoveEmptyEntries)
                ' Here the configured file is read directly, and the value is the third token
                ' after splitting on space, comma, semicolon and tab.
                s_sqmVal = toks(2)
            Catch ex As Exception
                s_sqmVal = CStr(0)
            End Try
        End If

        'ASCOM OBSERVING CONDITION HUB
        If My.Settings.Def_Weather_SQM_Type = "ASCOM Observing Condition Hub" Then
            Try
                'http://ascom-help.readthedocs.io/en/latest/
                Dim oObserving As ASCOM.Simulator.ObservingConditions = New ASCOM.Simulator.ObservingConditions()
                oObserving.Connected = True
                ' Sky quality is rounded to two decimals, e.g. 21.347 becomes 21.35.
                s_sqmVal = CStr(Math.Round(oObserving.SkyQuality, 2))
                oObserving = Nothing
            Catch ex As Exception
                s_sqmVal = CStr(0)
                ' Rewriting the type setting to this error text means later calls no longer match
                ' the hub type. With an empty file name, the check at the top then exits, so the
                ' hub is not tried again until the setting is changed back.
                My.Settings.Def_Weather_SQM_Type = "ERROR - ASCOM Observing Condition Hub"
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Label for a temperature unit, with a leading space for appending to a number; a value
    ''' outside the enum gives "Not Set".
    ''' </summary>
    Private Function Units_Degree_To_Txt(degreeUnits As TDegree_Units) As String
        Select Case degreeUnits
            Case Weather.TDegree_Units.unknown
                Return " °?"
            Case Weather.TDegree_Units.celsius
                Return " °C"
            Case Weather.TDegree_Units.farenheit
                Return " °F"
            Case Weather.TDegree_Units.kelvin
                Return " °K"
        End Select
        Return "Not Set"
    End Function
    ''' <summary>
    ''' The unknown case also covers ms, because both have the same value, so both print " m/s"; a
    ''' value outside the enum gives "Not Set".
    ''' </summary>
    Private Function Unit_Speed_To_Txt(speedUnit As TSpeed_Units) As String
        Select Case speedUnit
            Case Weather.TSpeed_Units.kmh
                Return " km/h"
            Case Weather.TSpeed_Units.knots
                Return " knots"
            Case Weather.TSpeed_Units.unknown
                Return " m/s"
            Case Weather.TSpeed_Units.mph
                Return " mph"
        End Select
        Return "Not Set"
    End Function
    ''' <summary>
    ''' A new ASCOM Util object is made on each call, and its ConvertUnits does the conversion.
    ''' </summary>
    Private Function Convert_Value(value As Double, source_unit As ASCOM.Utilities.Units, out_unit As ASCOM.Utilities.Units) As Double
        Dim util As New ASCOM.Utilities.Util
        value = util.ConvertUnits(value, source_unit, out_unit)
        Return value
    End Function
    Private Function Convert_From_ms_To_kmh(value As Double) As Double
        ' Multiplies by 3600/1000, that is 3.6, e.g. 10 m/s becomes 36 km/h.
        value = value * 60 * 60 / 1000 'm/s
        Return value
    End Function
    Private Function Convert_From_MPH_To_kmh(value As Double) As Double
        ' Goes through metres per second, e.g. 10 mph is 4.4704 m/s, which becomes about 16.09
        ' km/h.
        value = Convert_Value(value, ASCOM.Utilities.Units.milesPerHour, ASCOM.Utilities.Units.metresPerSecond)
        value = Convert_From_ms_To_kmh(value)
        Return value
    End Function
    Private Function Convert_From_Konots_To_kmh(value As Double) As Double
        ' Same route for knots, e.g. 10 knots is about 5.144 m/s, which becomes about 18.52 km/h.
        value = Convert_Value(value, ASCOM.Utilities.Units.knots, ASCOM.Utilities.Units.metresPerSecond)
        value = Convert_From_ms_To_kmh(value)
        Return value
    End Function
    ''' <summary>
    ''' Returns the speed in km/h. The unknown case also catches ms and treats the input as metres
    ''' per second, kmh passes through, and any other value returns -1.
    ''' </summary>
    Private Function Convert_Wind_Speed_To_kmh(windSpeed_Value As Double, wind_speed_inputUnits As TSpeed_Units) As Double
        Dim windSpeedOut As Double = -1
        Select Case wind_speed_inputUnits
            Case TSpeed_Units.unknown
                windSpeedOut = Convert_From_ms_To_kmh(windSpeed_Value)
            Case TSpeed_Units.kmh
                windSpeedOut = windSpeed_Value
            Case TSpeed_Units.mph
                windSpeedOut = Convert_From_MPH_To_kmh(windSpeed_Value)
            Case TSpeed_Units.knots
                windSpeedOut = Convert_From_Konots_To_kmh(windSpeed_Value)
            Case Else
                Return windSpeedOut
        End Select
        Return windSpeedOut
    End Function
    ''' <summary>
    ''' Returns Celsius, e.g. 68 °F becomes 20 and 283.15 K becomes 10; Celsius, unknown and any
    ''' other value return the input unchanged.
    ''' </summary>
    Private Function Convert_Temperature_To_Celsius(Temperature_Input_Value As Double, Temperature_inputUnits As Weather.TDegree_Units) As Double
        Select Case Temperature_inputUnits
            Case TDegree_Units.farenheit
                Return Convert_Value(Temperature_Input_Value, ASCOM.Utilities.Units.degreesFarenheit, ASCOM.Utilities.Units.degreesCelsius)
            Case TDegree_Units.kelvin
                Return Convert_Value(Temperature_Input_Value, ASCOM.Utilities.Units.degreesKelvin, ASCOM.Utilities.Units.degreesCelsius)
            Case TDegree_Units.celsius
                Return Temperature_Input_Value
        End Select
        Return Temperature_Input_Value
    End Function
    ''' <summary>
    ''' Returns the value of Key in Section of the INI file, or "None" when the key or the file is
    ''' missing; the 256-character buffer limits a value to 255 characters.
    ''' </summary>
    Public Function ReadINI(ByVal Section As String, ByVal Key As String, ByVal File As String) As String
        Dim RetVal As New System.Text.StringBuilder(256)
        Dim dummy As String = "None"
        GetPrivateProfileStringA(Section, Key, dummy, RetVal, RetVal.Capacity, File)
        Return RetVal.ToString
    End Function
    ''' <summary>
    ''' Appends the new sample, drops the oldest once the list exceeds Counter_Max, then returns the
    ''' mean rounded to a whole number. E.g. the window 10, 12, 14, 16, 18 with a new 20 drops 10
    ''' and gives (12+14+16+18+20)/5 = 16. Math.Round rounds halves to even, so a mean of 12.5
    ''' becomes 12.
    ''' </summary>
    Private Function Calculate_Average(ByRef List As List(Of Double), Current_Value As Double, Counter_Max As Integer) As Double
        List.Add(Current_Value)
        If List.Count > Counter_Max Then List.RemoveAt(0)
        Dim Average_Value As Double = 0
        For i = 0 To List.Count - 1
            Average_Value = Average_Value + List.Item(i)
        Next
        Average_Value = Math.Round((Average_Value / List.Count), 0)
        Return Average_Value
    End Function
    Private Function Calculate_Average_Wind_Direction() As Double
        ' Samples the current direction string, so after a read that wrote nothing new the same
        ' direction is added to the window again.
        Return Calculate_Average(s_Wind_Direction_Average_List, My_CDbl(s_Wind_Direction_Current_Value_In_Log), s_Wind_Direction_Average_Counter_Max)
    End Function
    Private Function Calculate_Average_Wind_Speed() As Double
        ' Called after the speed string has been converted, so the window holds km/h values.
        Return Calculate_Average(s_Wind_Speed_Average_List, My_CDbl(s_Wind_Speed_Current_Value_In_Log), s_Wind_Speed_Average_Counter_Max)
    End Function
    ''' <summary>
    ''' Reads a text file into lines without locking out a program that has it open for writing.
    ''' Lines are split on CRLF only and trimmed, so a lone LF does not start a new entry.
    ''' </summary>
    Private Function Get_Log_File(log_FileName As String) As List(Of String)
        Dim myFile_size As Long = My.Computer.FileSystem.GetFileInfo(log_FileName).Length
        Dim aFS As New FileStream(log_FileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        ' The array holds size+1 bytes because VB upper bounds are inclusive. The file fills only
        ' size of them, so the last byte stays 0 and becomes a trailing NUL character.
        Dim s_byTemp(CInt(myFile_size)) As Byte
        aFS.Read(s_byTemp, 0, CInt(myFile_size + 1))
        aFS.Dispose()
        ' ASCII decoding turns any byte above 127 into '?'.
        Dim s_data As String = System.Text.UTF8Encoding.ASCII.GetString(s_byTemp)
        Dim lines As New List(Of String)
        Dim rn As Integer
        ' E.g. data "a" CRLF "b" CRLF plus the NUL gives the entries "a", "b" and a lone NUL,
        ' which Get_Log_LastLine skips. The string is never empty at the start, so the list always
        ' has at least one entry.
        While s_data <> ""
            rn = s_data.IndexOf(vbCrLf)
            Dim tmpString As String = ""
            If rn > 0 Then
                tmpString = s_data.Substring(0, rn).Trim
                s_data = s_data.Remove(0, rn + 2)
            Else
                tmpString = s_data.Trim
                s_data = ""
            End If
            lines.Add(tmpString)
        End While

        'Return the full log content
        Return lines
    End Function
    ''' <summary>
    ''' One entry returns that entry, and two the second unless it is the NUL after a one-line file.
    ''' With more than two, the last entry is skipped and the one before it is returned, because
    ''' Get_Log_File leaves the trailing NUL as a separate entry after a final CRLF. An empty list
    ''' gives "", so the callers' token indexing throws and is caught by the read routine's Try.
    ''' </summary>
    Private Function Get_Log_LastLine(lines As List(Of String)) As String

        'Return the first line
        If lines.Count = 1 Then
            Return lines(0).Trim
        End If

        'Return the last line
        If lines.Count = 2 Then
            Return If(lines(1).Trim(Chr(0)) = "", lines(0), lines(1)).Trim
        End If

        'Return the last line
        If lines.Count > 2 Then
            Dim value As Integer = lines.Count - 2
            Return lines(value).Trim
        End If

        'Return empty
        Return ""
    End Function

    ''' <summary>
    ''' Returns the first entry, which the caller uses as the column-name header; Get_Log_File never
    ''' returns an empty list, but an empty list passed in would throw.
    ''' </summary>
    Public Function Get_Log_First_Line(lines As List(Of String)) As String

        'Return the first line
        Return lines(0)

    End Function
    ''' <summary>
    ''' Returns the text before the first semicolon and shortens s to the text after it, e.g.
    ''' "a;b;c" returns "a" and leaves "b;c". With no semicolon, or with one at position 0, it
    ''' returns s whole and leaves s as it was.
    ''' </summary>
    Public Function ReadNextSemiColonValue(ByRef s As String) As String
        Dim semiColon_pos As Integer = s.IndexOf(";")
        Dim outString As String = ""
        If semiColon_pos > 0 Then
            outString = s.Substring(0, semiColon_pos)
            s = s.Substring(semiColon_pos + 1, Len(s) - semiColon_pos - 1)
            Return outString
        Else
            Return s
        End If
    End Function
    ''' <summary>
    ''' Builds the dated file name from the first four characters of the configured name, in the
    ''' same folder and ending ".txt". One prefix gives a monthly name with a two-digit month and
    ''' four-digit year; the other gives a daily name with day, month and year. Other prefixes keep
    ''' the name as given, and a name under four characters throws in Substring and yields "".
    ''' </summary>
    Private Function Get_EMA_Log_FileName(FileName As String) As String
        Dim s_fileName As String = ""
        Try
            Dim s_PathName As String = My.Computer.FileSystem.GetParentPath(FileName)
            Dim s_Name As String = My.Computer.FileSystem.GetName(FileName)
            Dim type As String = s_Name.Substring(0, 4)
            Select Case type
                Case "EMA_"
                    FileName = s_PathName & "\EMA_" & Format(Now.Month, "00") & "_" & Format(Now.Year, "0000") & ".txt"
                Case "5sg_"
                    FileName = s_PathName & "\5sg_" & Format(Now.Day, "00") & "_" & Format(Now.Month, "00") & "_" & Format(Now.Year, "0000") & ".txt"
            End Select
            s_fileName = FileName
        Catch ex As Exception

        End Try
        Return s_fileName
    End Function
    ''' <summary>
    ''' Finds Key, then the first "=" after it, skips that and one more character, and reads up to
    ''' the next CR, e.g. "Humidity= 55" followed by CR gives "55". A missing key makes the "="
    ''' search start at -1, which throws; a value with no CR after it also throws. Either way the
    ''' caller's Try ends the read.
    ''' </summary>
    Private Function ReadKeyValue(s As String, Key As String) As Object
        Dim index As Integer = s.IndexOf(Key)
        Dim index2 As Integer = s.IndexOf("=", index) + 2
        Dim index3 As Integer = s.IndexOf(Chr(13), index2)
        Dim val As String = s.Substring(index2, index3 - index2)
        Return val
    End Function
    ''' <summary>
    ''' Dew point in degrees Celsius from a temperature in Celsius and a relative humidity in
    ''' percent; the untyped parameters are converted to Double on entry. E.g. 20 °C at 50 % gives
    ''' about 9.3 °C.
    ''' </summary>
    Public Function Dew_Point(Temperature, Humidity) As Double
        'http://www.calctool.org/CALC/phys/thermo/air/dew_point
        ' Computing the Dewpoint
        Dim DewPoint As Double
        Dim T As Double = Temperature 'Temerature C°
        Dim H As Double = Humidity 'Relative humidity in %
        Dim a As Double = 0.061121
        Dim b As Double = 17.67
        Dim c As Double = 243.5
        Dim d As Double = 440.8 'kPa K'
        Dim f As Double = 19.48 'K'

        ' Numerator and denominator share the logarithm of a times the exponential term times H;
        ' an H of 0 or below makes that logarithm invalid, and the result is NaN.
        DewPoint = (c * (Math.Log(a * Math.Exp(b * T / (T + c)) * H)) - d) / (f - Math.Log(a * Math.Exp(b * T / (T + c)) * H))
        Return DewPoint
    End Function
    ''' <summary>
    ''' Splits the header on the separator and on double quotes, and returns the position of the
    ''' first token equal to Value_Name. If the name is not in the header, the loop ends and the
    ''' function returns its default of 0, so the caller reads the first data token.
    ''' </summary>
    Private Function FindIndexOf(logLine As String, Value_Name As String, separator As Char) As Integer
        Try
            Dim sep() As Char = {separator, """"}
            Dim tk As String() = logLine.Split(sep, StringSplitOptions.RemoveEmptyEntries)
            Dim index As Integer = -1
            For i As Integer = 0 To tk.Length - 1
                index = i
                If tk(i) = Value_Name Then
                    Return index
                End If
            Next
        Catch ex As Exception
            ' Reached only if splitting throws, for example when the header is Nothing; the
            ' function then also returns 0.
            MyMessageWindow("Can't finde value: " & Value_Name, "3", "AAG Log Read Error")
        End Try
    End Function
    Public Sub Dispose()
        ' Only clears the dome's reference to this object; no field here holds a file, stream or
        ' device between calls.
        myDome.m_Weather = Nothing
    End Sub
    ''' <summary>
    ''' Reads an INI file whose sections are named after quantities; the values are already Celsius
    ''' and km/h, so the conversion leaves them as they are. A missing key stores "None".
    ''' </summary>
    Private Sub _Weather_Station_Heavy_Weather(Station_Type As String, Log_FileName As String, ByRef s_Date_In_Log As String)
        If Station_Type = "Heavy Weather" Then
            s_Wind_Speed_Units = TSpeed_Units.kmh
            s_Temperature_Units = TDegree_Units.celsius

            ' The timestamp text comes from the file, unlike the next reader, which stamps the
            ' time of the read.
            s_Date_In_Log = ReadINI("time", "last_actualisation_date_string", Log_FileName)
            s_OutDoor_Humidity_Current_Value_In_Log = ReadINI("outdoor_humidity", "percent", Log_FileName)
            s_InDoor_Humidity_Current_Value_In_Log = ReadINI("indoor_humidity", "percent", Log_FileName)
            s_OutDoor_Temperature_Current_Value_In_Log = ReadINI("outdoor_temperature", "deg_C", Log_FileName)
            s_InDoor_Temperature_Current_Value_In_Log = ReadINI("indoor_temperature", "deg_C", Log_FileName)
            s_DevPoint_Value_In_Log = ReadINI("dewpoint", "deg_C", Log_FileName)
            s_Wind_Speed_Current_Value_In_Log = ReadINI("wind_speed", "kmh", Log_FileName)
            s_Wind_Direction_Current_Value_In_Log = ReadINI("wind_direction", "deg", Log_FileName)
            s_Pressure_Absolute_Value_In_Log = ReadINI("pressure_absolute", "hpa", Log_FileName)
            s_Rain_Value_In_Log = ReadINI("rain_1h", "mm", Log_FileName)

        End If
    End Sub
    ''' <summary>
    ''' Same INI layout, but the timestamp is the time of the read, and the pressure field is filled
    ''' from the relative-pressure key.
    ''' </summary>
    Private Sub _Weather_Station_HeavyWeather_PRO_WS_2800(Station_Type As String, Log_FileName As String, ByRef s_Date_In_Log As String)
        If Station_Type = "HeavyWeather PRO WS 2800" Then
            s_Wind_Speed_Units = TSpeed_Units.kmh
            s_Temperature_Units = TDegree_Units.celsius

            s_Date_In_Log = Format(Now, "yyyy/MM/dd hh:mm:ss")
            s_OutDoor_Humidity_Current_Value_In_Log = ReadINI("outdoor_humidity", "percent", Log_FileName)
            s_InDoor_Humidity_Current_Value_In_Log = ReadINI("indoor_humidity", "percent", Log_FileName)
            s_DevPoint_Value_In_Log = ReadINI("dewpoint", "deg_C", Log_FileName)
            s_OutDoor_Temperature_Current_Value_In_Log = ReadINI("outdoor_temperature", "deg_C", Log_FileName)
            s_InDoor_Temperature_Current_Value_In_Log = ReadINI("indoor_temperature", "deg_C", Log_FileName)
            s_Wind_Speed_Current_Value_In_Log = ReadINI("wind_speed", "kmh", Log_FileName)
            s_Wind_Direction_Current_Value_In_Log = ReadINI("wind_direction", "deg", Log_FileName)
            s_Pressure_Absolute_Value_In_Log = ReadINI("pressure_relative", "hpa", Log_FileName)
            s_Rain_Value_In_Log = ReadINI("rain_1h", "mm", Log_FileName)

            ' These four keys are read a second time and stored after a My_CDbl and CStr round
            ' trip, which replaces the raw text stored just above with the number's string form.
            s_Wind_Direction_Current_Value_In_Log = CStr(My_CDbl(ReadINI("wind_direction", "deg", Log_FileName)))
            s_Rain_Value_In_Log = CStr(My_CDbl(ReadINI("rain_1h", "mm", Log_FileName)))
            s_OutDoor_Temperature_Current_Value_In_Log = CStr(My_CDbl(ReadINI("outdoor_temperature", "deg_C", Log_FileName)))
            s_InDoor_Temperature_Current_Value_In_Log = CStr(My_CDbl(ReadINI("indoor_temperature", "deg_C", Log_FileName)))
        End If
    End Sub
    ''' <summary>
    ''' Parses the last line of a space-separated log whose own tokens give the units; the defaults
    ''' set first hold when those tokens match no case.
    ''' </summary>
    Private Sub _Weather_Station_Boltwood(Station_Type As String, Log_FileName As String, ByRef s_Date_In_Log As String)

        If Station_Type = "Boltwood Cloud Sensor" Then
            s_Wind_Speed_Units = TSpeed_Units.mph
            s_Temperature_Units = TDegree_Units.celsius

            Dim lines As List(Of String) = Get_Log_File(Log_FileName)
            Dim actualLine As String = Get_Log_LastLine(lines)
            Dim tok As String() = actualLine.Split(New String() {" "}, StringSplitOptions.RemoveEmptyEntries)
            ' Temperature letters are upper-cased before matching, but the wind-unit token is
            ' matched as is, because "m" and "M" mean different units here.
            s_Temperature_Units_In_Log = tok(2).ToUpper
            Select Case s_Temperature_Units_In_Log
                Case "C"
                    s_Temperature_Units = TDegree_Units.celsius
                Case "F"
                    s_Temperature_Units = TDegree_Units.farenheit
                Case "K"
                    s_Temperature_Units = TDegree_Units.kelvin
            End Select
            s_Wind_Speed_Units_In_Log = tok(3)
            Select Case s_Wind_Speed_Units_In_Log
                Case "K"
                    s_Wind_Speed_Units = TSpeed_Units.kmh
                Case "m"
                    s_Wind_Speed_Units = TSpeed_Units.ms
                Case "M"
                    s_Wind_Speed_Units = TSpeed_Units.mph
            End Select
            s_Date_In_Log = tok(0) & " " & tok(1)
            s_OutDoor_Temperature_Current_Value_In_Log = tok(5)
            ' Indoor and outdoor temperature both take the same token.
            s_InDoor_Temperature_Current_Value_In_Log = tok(5)
            s_OutDoor_Humidity_Current_Value_In_Log = tok(8)
            s_DevPoint_Value_In_Log = tok(9)
            s_Wind_Speed_Current_Value_In_Log = tok(7)
            ' A negative speed is stored as "0" before conversion and averaging.
            If My_CDbl(s_Wind_Speed_Current_Value_In_Log) < 0 Then s_Wind_Speed_Current_Value_In_Log = "0"
            s_Cloud_Sensor_Status_Flag_In_Log = tok(15)
            ' Codes 2 and 3 both mean cloudy. These Select blocks have no Case Else, so a code
            ' that is not listed leaves the previous state.
            Select Case s_Cloud_Sensor_Status_Flag_In_Log
                Case "0" : s_Cloud_Sensor_Status_Flag = TCloudSensorStatus.stUnknown
                Case "1" : s_Cloud_Sensor_Status_Flag = TCloudSensorStatus.stClear
                Case "2" : s_Cloud_Sensor_Status_Flag = TCloudSensorStatus.stCloudy
                Case "3" : s_Cloud_Sensor_Status_Flag = TCloudSensorStatus.stCloudy
            End Select
            s_Wind_Flag_In_Log = tok(16)
            Select Case s_Wind_Flag_In_Log
                Case "0" : s_Wind_Flag = TWindSensorStatus.stUnknown
                Case "1" : s_Wind_Flag = TWindSensorStatus.stNoWind
                Case "2" : s_Wind_Flag = TWindSensorStatus.stWindy
                Case "3" : s_Wind_Flag = TWindSensorStatus.stHiWind
            End Select
            s_Rain_Sensor_Status_Flag_In_Log = tok(17)
            Select Case s_Rain_Sensor_Status_Flag_In_Log
                Case "0" : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stUnknown
                Case "1" : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stNoRain
                Case "2" : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stRaining
                Case "3" : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stRaining
            End Select
            s_Day_Night_Flag_In_Log = tok(18)
            Select Case s_Day_Night_Flag_In_Log
                Case "0" : s_Day_Night_Flag = TDayNightSensorStatus.stUnknown
                ' Here 1 maps to night, while 2 and 3 map to day.
                Case "1" : s_Day_Night_Flag = TDayNightSensorStatus.stNight
                Case "2" : s_Day_Night_Flag = TDayNightSensorStatus.stDay
                Case "3" : s_Day_Night_Flag = TDayNightSensorStatus.stDay
            End Select
            s_Relay_State_Flag_In_Log = tok(19)
            ' Only 0 and 1 are mapped, to Opened and Closed; any other code keeps the last relay
            ' state.
            Select Case s_Relay_State_Flag_In_Log
                Case "0" : s_Relay_State_Flag = TRelayStateStatus.Opened
                Case "1" : s_Relay_State_Flag = TRelayStateStatus.Closed
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Locates columns by name in the first line and reads the values from the last line, so the
    ''' columns may move in the log as long as their names stay the same.
    ''' </summary>
    Private Sub AAG_Cloud_Watcher_Log_Translate(Station_Type As String, Log_FileName As String, ByRef s_Date_In_Log As String)
        'AAG Cloud Watching
        If Station_Type = "AAG CloudWatcher" Then
            Dim Headline As String = ""
            Dim lastline As String = ""

            Dim lines As List(Of String) = Get_Log_File(Log_FileName)
            Headline = Get_Log_First_Line(lines)
            lastline = Get_Log_LastLine(lines)

            ' Normalizes the data line so it splits into the same positions as the header: spaces
            ' go, double quotes become apostrophes, and quote-comma-quote boundaries become
            ' semicolons. E.g. "a","b c","","5" ends as 'a';'bc';'-';'5' and splits into a, bc, -,
            ' 5.
            lastline = lastline.Replace(" ", "")
            lastline = lastline.Replace("""", "'")
            lastline = lastline.Replace("','", "';'")
            ' An empty field '' becomes '-' so it survives RemoveEmptyEntries; otherwise every
            ' later value would shift one position left of its header index.
            lastline = lastline.Replace("''", "'-'")

            Dim sep As Char() = {";"c, "'"c}
            Dim toks As String() = lastline.Split(sep, StringSplitOptions.RemoveEmptyEntries)
            s_Wind_Speed_Units = TSpeed_Units.kmh
            s_Temperature_Units = TDegree_Units.celsius
            Dim s_aDate As String = toks(FindIndexOf(Headline, "Date", ","c))
            Dim s_aTime As String = toks(FindIndexOf(Headline, "Time", ","c))
            s_Date_In_Log = s_aDate & " " & s_aTime
            s_OutDoor_Temperature_Current_Value_In_Log = toks(FindIndexOf(Headline, "Ambient Temperature", ","c))
            s_Rain_Value_In_Log = toks(FindIndexOf(Headline, "Rain Value", ","c))
            s_Wind_Speed_Current_Value_In_Log = toks(FindIndexOf(Headline, "Wind Value", ","c))
            s_Relay_State_Flag_In_Log = toks(FindIndexOf(Headline, "Switch Status", ","c))
            ' Only the first letter is compared, upper-cased, so any word starting with C or O
            ' counts; an emptied field is "-" and leaves the relay state unchanged.
            Select Case s_Relay_State_Flag_In_Log.Substring(0, 1).ToUpper
                Case "C" : s_Relay_State_Flag = TRelayStateStatus.Closed
                Case "O" : s_Relay_State_Flag = TRelayStateStatus.Opened
            End Select
            s_Cloud_Sensor_Status_Flag_In_Log = toks(FindIndexOf(Headline, "Cloud Condition", ","c))
            ' "Cloudy" and "Overcast" both count as cloudy; any other text, including "-", resets
            ' the state to stUnknown.
            Select Case s_Cloud_Sensor_Status_Flag_In_Log
                Case "Clear" : s_Cloud_Sensor_Status_Flag = TCloudSensorStatus.stClear
                Case "Cloudy" : s_Cloud_Sensor_Status_Flag = TCloudSensorStatus.stCloudy
                Case "Overcast" : s_Cloud_Sensor_Status_Flag = TCloudSensorStatus.stCloudy
                Case Else : s_Cloud_Sensor_Status_Flag = TCloudSensorStatus.stUnknown
            End Select

            s_Day_Night_Flag_In_Log = toks(FindIndexOf(Headline, "Brightness Condition", ","c))
            ' Dark means night, the two light words mean day, and anything else is stUnknown.
            Select Case s_Day_Night_Flag_In_Log.Replace(" ", "").ToUpper
                Case "DARK" : s_Day_Night_Flag = TDayNightSensorStatus.stNight
                Case "LIGHT" : s_Day_Night_Flag = TDayNightSensorStatus.stDay
                Case "VERYLIGHT" : s_Day_Night_Flag = TDayNightSensorStatus.stDay
                Case Else : s_Day_Night_Flag = TDayNightSensorStatus.stUnknown
            End Select

            s_Rain_Sensor_Status_Flag_In_Log = toks(FindIndexOf(Headline, "Rain Condition", ","c))
            ' "Wet", "Raining" and "Rain" all count as raining, "Dry" counts as no rain, and any
            ' other text is stUnknown.
            Select Case s_Rain_Sensor_Status_Flag_In_Log
                Case "Dry" : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stNoRain
                Case "Wet" : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stRaining
                Case "Raining" : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stRaining
                Case "Rain" : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stRaining
                Case Else : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stUnknown
            End Select
        End If
    End Sub
    Private Sub _Weather_Station_AAG_Cloud_Sensor(Station_Type As String, Log_FileName As String, ByRef s_Date_In_Log As String)
        ' Runs only if the cloud-sensor setting names this type, and the translator it calls also
        ' requires Station_Type to be this type. On the weather-station path, data is therefore
        ' read only when both settings name it.
        If My.Settings.Def_Weather_CloudSensor_Type = "AAG CloudWatcher" Then
            AAG_Cloud_Watcher_Log_Translate(Station_Type, Log_FileName, s_Date_In_Log)
        End If
    End Sub
    ''' <summary>
    ''' Parses the last line of a log split on space, semicolon and tab, using fixed token
    ''' positions; the values are in mph and Fahrenheit and are converted later.
    ''' </summary>
    Private Sub _Wather_Station_Davis_Vantage_Pro(Station_Type As String, Log_FileName As String, ByRef s_Date_In_Log As String)
        If Station_Type = "Davis Vantage Pro" Then
            Dim actualLine As String = ""
            Dim lines As List(Of String) = Get_Log_File(Log_FileName)
            actualLine = Get_Log_LastLine(lines)

            Dim sep As Char() = {" "c, ";"c, vbTab}
            Dim tok As String() = actualLine.Split(sep, StringSplitOptions.RemoveEmptyEntries)
            s_Wind_Speed_Units = TSpeed_Units.mph
            s_Temperature_Units = TDegree_Units.farenheit
            ' The first six tokens are rebuilt into a timestamp with slashes and colons.
            s_Date_In_Log = tok(0) & "/" & tok(1) & "/" & tok(2) & " " & tok(3) & ":" & tok(4) & ":" & tok(5)
            s_Wind_Speed_Current_Value_In_Log = tok(6)
            s_Wind_Direction_Current_Value_In_Log = tok(8)
            s_InDoor_Humidity_Current_Value_In_Log = tok(9)
            s_OutDoor_Humidity_Current_Value_In_Log = tok(10)
            s_InDoor_Temperature_Current_Value_In_Log = tok(11)
            s_OutDoor_Temperature_Current_Value_In_Log = tok(12)
            s_DevPoint_Value_In_Log = tok(13)
            s_Pressure_Absolute_Value_In_Log = tok(16)
            s_Rain_Value_In_Log = tok(21)
        End If
    End Sub
    ''' <summary>
    ''' Log_FileName is passed to WebClient.DownloadFile as an address, so it may name a web
    ''' resource or a local file; each read overwrites weather_data.dat in the application folder
    ''' with the copy.
    ''' </summary>
    Private Sub _Weather_Station_Sirene(Station_Type As String, Log_FileName As String, ByRef s_Date_In_Log As String)
        If Station_Type = "Sirene" Then
            Dim current_log_filePath As String = Log_FileName
            Dim my_log_filePath As String = My.Application.Info.DirectoryPath & "\weather_data.dat"
            Dim webClient As New Net.WebClient
            webClient.DownloadFile(current_log_filePath, my_log_filePath)
            Dim myFile_size As Long = My.Computer.FileSystem.GetFileInfo(my_log_filePath).Length
            Dim testFile As IO.StreamReader = New StreamReader(my_log_filePath)
            Dim last_line As String = ""
            ' Reads every line and keeps the last one; a blank final line leaves last_line empty,
            ' and the token lookups below then throw into the caller's Try.
            Do While testFile.Peek <> -1
                last_line = testFile.ReadLine()
            Loop
            testFile.Close()

            Dim toks As String() = last_line.Split(New Char() {" "c, ";"c, vbTab}, StringSplitOptions.RemoveEmptyEntries)
            s_Wind_Speed_Units = TSpeed_Units.kmh
            s_Temperature_Units = TDegree_Units.celsius
            ' The log holds hours and minutes only, so ":00" supplies the seconds.
            s_Date_In_Log = toks(0) & " " & toks(1) & ":00"
            s_OutDoor_Temperature_Current_Value_In_Log = toks(2)
            s_OutDoor_Humidity_Current_Value_In_Log = toks(3)
            s_Pressure_Absolute_Value_In_Log = toks(4)
            s_Wind_Speed_Current_Value_In_Log = toks(5)
            s_Wind_Direction_Current_Value_In_Log = toks(6)
            s_Rain_Value_In_Log = toks(7)
            ' The rain value is rounded to a whole number first: 0.4 gives 0 and no rain, 0.6
            ' gives 1 and raining, and 0.5 rounds to the even 0.
            Select Case CInt(My_CDbl(s_Rain_Value_In_Log))
                Case 0 : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stNoRain
                Case Else : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stRaining
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Parses the last line split on space, semicolon, tab and comma, using fixed positions in mph
    ''' and Fahrenheit; the first token is skipped, and tokens 1 to 6 form the timestamp.
    ''' </summary>
    Private Sub _Weather_Station_Virtual_Weather_Station(Station_Type As String, Log_FileName As String, ByRef s_Date_In_Log As String)
        'Virtual Weather Station
        If Station_Type = "Virtual Weather Station" Then
            Dim lines As List(Of String) = Get_Log_File(Log_FileName)
            Dim actualLine As String = Get_Log_LastLine(lines)

            Dim sep As Char() = {" "c, ";"c, vbTab, ","c}
            Dim tok As String() = actualLine.Split(sep, StringSplitOptions.RemoveEmptyEntries)
            s_Wind_Speed_Units = TSpeed_Units.mph
            s_Temperature_Units = TDegree_Units.farenheit
            s_Date_In_Log = tok(1) & "/" & tok(2) & "/" & tok(3) & " " & tok(4) & ":" & tok(5) & ":" & tok(6)
            s_Wind_Speed_Current_Value_In_Log = tok(7)
            s_Wind_Direction_Current_Value_In_Log = tok(9)
            s_InDoor_Humidity_Current_Value_In_Log = tok(10)
            s_OutDoor_Humidity_Current_Value_In_Log = tok(11)
            s_InDoor_Temperature_Current_Value_In_Log = tok(12)
            s_OutDoor_Temperature_Current_Value_In_Log = tok(13)
            s_Pressure_Absolute_Value_In_Log = tok(14)
            ' The dew point sits at token 31, so a line with fewer tokens throws before the rain
            ' and cloud fields are read.
            s_DevPoint_Value_In_Log = tok(31)
            s_Rain_Value_In_Log = tok(17)
            Select Case CInt(My_CDbl(s_Rain_Value_In_Log))
                Case 0 : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stNoRain
                Case Else : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stRaining
            End Select

            s_Cloud_Sensor_Status_Flag_In_Log = tok(18)
            ' 0 and 1 mean clear and 2 or more mean cloudy, e.g. 1.4 rounds to 1 and is clear,
            ' while 1.6 rounds to 2 and is cloudy.
            Select Case CInt(My_CDbl(s_Cloud_Sensor_Status_Flag_In_Log))
                Case 0, 1 : s_Cloud_Sensor_Status_Flag = TCloudSensorStatus.stClear
                Case Is >= 2 : s_Cloud_Sensor_Status_Flag = TCloudSensorStatus.stCloudy
                Case Is <= 5 : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stNoRain
                Case Is >= 6 : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stRaining
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Reads the whole file as key-value text with ReadKeyValue; the values are taken as Celsius
    ''' and km/h.
    ''' </summary>
    Private Sub _Weather_Station_Sentinel(Station_Type As String, Log_FileName As String, ByRef s_Date_In_Log As String)
        If Station_Type = "Sentinel Weather Station" Then
            Dim myFile_size As Long = My.Computer.FileSystem.GetFileInfo(Log_FileName).Length
            Dim aFS As New FileStream(Log_FileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            Dim s_byTemp(CInt(myFile_size)) As Byte
            aFS.Read(s_byTemp, 0, CInt(myFile_size + 1))
            aFS.Dispose()
            Dim s_data As String = System.Text.UTF8Encoding.ASCII.GetString(s_byTemp)
            s_Wind_Speed_Units = TSpeed_Units.kmh
            s_Temperature_Units = TDegree_Units.celsius
            ' Each ReadKeyValue result is a String held in an Object, so + concatenates them here;
            ' a missing key throws and ends the read.
            s_Date_In_Log = ReadKeyValue(s_data, "DateYear") + "/" + ReadKeyValue(s_data, "DateMonth") + "/" + ReadKeyValue(s_data, "DateDay") + " " + ReadKeyValue(s_data, "DateHour") + ":" + ReadKeyValue(s_data, "DateMin") + ":" + ReadKeyValue(s_data, "DateSec")
            s_Wind_Direction_Current_Value_In_Log = My_CDbl(ReadKeyValue(s_data, "WinDirection"))
            ' The speed comes from the gust key; both numbers pass through My_CDbl and are stored
            ' back as text.
            s_Wind_Speed_Current_Value_In_Log = My_CDbl(ReadKeyValue(s_data, "WindSpeedGust"))
            s_OutDoor_Humidity_Current_Value_In_Log = ReadKeyValue(s_data, "Humidity")
            s_OutDoor_Temperature_Current_Value_In_Log = s_InDoor_Temperature_Current_Value_In_Log
            s_DevPoint_Value_In_Log = ReadKeyValue(s_data, "DewPoint")
            s_Rain_Sensor_Status_Flag_In_Log = ReadKeyValue(s_data, "RainFall")

            ' This reader also writes the sky-quality value, so it and Read_SqmStatus overwrite
            ' each other, and the later call decides HW_SQM_Val.
            s_sqmVal = ReadKeyValue(s_data, "LighLevel (Mag/sec") 'SQM Value
            ' Only the exact words "No" and "Yes" are mapped; anything else resets the state to
            ' stUnknown.
            Select Case s_Rain_Sensor_Status_Flag_In_Log
                Case "No" : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stNoRain
                Case "Yes" : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stRaining
                Case Else : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stUnknown
            End Select
        End If

    End Sub
    ''' <summary>
    ''' Splits the whole file, not a single line, into tokens on space, semicolon, tab and comma, so
    ''' the file is expected to hold one record; tokens 13 and 14 give the wind and temperature
    ''' units.
    ''' </summary>
    Private Sub _Weather_Station_Cumulus(Station_Type As String, Log_FileName As String, ByRef s_Date_In_Log As String)

        If Station_Type = "Cumulus" Then

            Dim myFile_size As Long = My.Computer.FileSystem.GetFileInfo(Log_FileName).Length
            Dim aFS As New FileStream(Log_FileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            Dim s_byTemp(CInt(myFile_size)) As Byte
            aFS.Read(s_byTemp, 0, CInt(myFile_size + 1))
            aFS.Dispose()
            s_Wind_Speed_Units = TSpeed_Units.kmh
            s_Temperature_Units = TDegree_Units.celsius
            Dim s_data As String = System.Text.UTF8Encoding.ASCII.GetString(s_byTemp)

            Dim toks As String() = s_data.Split(New Char() {" "c, ";"c, vbTab, ","c}, StringSplitOptions.RemoveEmptyEntries)
            s_Wind_Speed_Units_In_Log = toks(13)
            s_Temperature_Units_In_Log = toks(14)
            ' A unit that is not matched here keeps the km/h or Celsius default set above.
            If s_Wind_Speed_Units_In_Log = "mph" Then s_Wind_Speed_Units = TSpeed_Units.mph
            If s_Wind_Speed_Units_In_Log = "kmh" Then s_Wind_Speed_Units = TSpeed_Units.kmh
            If s_Temperature_Units_In_Log = "C" Then s_Temperature_Units = TDegree_Units.celsius
            If s_Temperature_Units_In_Log = "K" Then s_Temperature_Units = TDegree_Units.kelvin
            If s_Temperature_Units_In_Log = "F" Then s_Temperature_Units = TDegree_Units.farenheit
            s_Date_In_Log = toks(0) & " " & toks(1)
            s_Wind_Speed_Current_Value_In_Log = toks(5)
            s_Wind_Direction_Current_Value_In_Log = toks(7)
            s_InDoor_Humidity_Current_Value_In_Log = toks(23)
            s_OutDoor_Humidity_Current_Value_In_Log = toks(3)
            s_InDoor_Temperature_Current_Value_In_Log = toks(22)
            s_OutDoor_Temperature_Current_Value_In_Log = toks(2)
            s_Pressure_Absolute_Value_In_Log = toks(10)
            s_DevPoint_Value_In_Log = toks(4)
            s_Rain_Value_In_Log = toks(8)
            ' The same rounding rule applies: a rain value that rounds to 0 means no rain.
            Select Case CInt(My_CDbl(s_Rain_Value_In_Log))
                Case 0 : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stNoRain
                Case Else : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stRaining
            End Select
            s_Day_Night_Flag_In_Log = toks(49)
            ' Token 49 is 0 for night and 1 for day after rounding, e.g. 0.4 gives night; anything
            ' that rounds to another value is stUnknown.
            Select Case CInt(My_CDbl(s_Day_Night_Flag_In_Log))
                Case 0 : s_Day_Night_Flag = TDayNightSensorStatus.stNight
                Case 1 : s_Day_Night_Flag = TDayNightSensorStatus.stDay
                Case Else : s_Day_Night_Flag = TDayNightSensorStatus.stUnknown
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Reads the outdoor values from the last line of the configured log and the indoor values from
    ''' indoorlogcsv.csv in the same folder; wind is in mph and temperature in Celsius.
    ''' </summary>
    Private Sub _Weater_Station_Weather_Display(Station_Type As String, Log_FileName As String, ByRef s_Date_In_Log As String)
        If Station_Type = "Weather Display" Then
            Dim actualLine As String = ""
            Dim lines As List(Of String) = Get_Log_File(Log_FileName)
            actualLine = Get_Log_LastLine(lines)

            Dim sep As Char() = {" "c, ";"c, vbTab, ","c}
            Dim tok As String() = actualLine.Split(sep, StringSplitOptions.RemoveEmptyEntries)
            s_Wind_Speed_Units = TSpeed_Units.mph
            s_Temperature_Units = TDegree_Units.celsius
            ' The first three tokens are written in reverse order, followed by hour and minute,
            ' with no seconds.
            s_Date_In_Log = tok(2) & "/" & tok(1) & "/" & tok(0) & " " & tok(3) & ":" & tok(4)
            s_Wind_Speed_Current_Value_In_Log = tok(9)
            s_Wind_Direction_Current_Value_In_Log = tok(11)
            s_OutDoor_Humidity_Current_Value_In_Log = tok(6)
            s_OutDoor_Temperature_Current_Value_In_Log = tok(5)
            s_Pressure_Absolute_Value_In_Log = tok(8)
            s_DevPoint_Value_In_Log = tok(7)
            s_Rain_Value_In_Log = tok(12)

            ' If the second file is missing, reading it throws; the outdoor values already stored
            ' stay, and the rain flag below is not set.
            Dim parent_Path As String = My.Computer.FileSystem.GetParentPath(Log_FileName)
            Log_FileName = parent_Path & "\indoorlogcsv.csv"
            lines = Get_Log_File(Log_FileName)
            actualLine = Get_Log_LastLine(lines)
            tok = actualLine.Split(sep, StringSplitOptions.RemoveEmptyEntries)
            s_InDoor_Humidity_Current_Value_In_Log = tok(6)
            s_InDoor_Temperature_Current_Value_In_Log = tok(5)

            Select Case CInt(My_CDbl(s_Rain_Value_In_Log))
                Case 0 : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stNoRain
                Case Else : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stRaining
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Reads the dated file chosen by Get_EMA_Log_FileName and parses fixed positions of its last
    ''' line, in km/h and Celsius.
    ''' </summary>
    Private Sub _Weather_Station_EMA(Station_Type As String, Log_FileName As String, ByRef s_Date_In_Log As String)
        If Station_Type = "EMA" Then
            Dim s_fileName As String = Get_EMA_Log_FileName(Log_FileName)
            Dim actualLine As String = ""
            Dim lines As List(Of String) = Get_Log_File(s_fileName)
            actualLine = Get_Log_LastLine(lines)
            Dim tok As String()
            Dim sep As Char() = {" "c, ";"c, vbTab}
            tok = actualLine.Split(sep, StringSplitOptions.RemoveEmptyEntries)
            s_Wind_Speed_Units = TSpeed_Units.kmh
            s_Temperature_Units = TDegree_Units.celsius
            s_Date_In_Log = tok(0) & " " & tok(1)
            s_Wind_Speed_Current_Value_In_Log = tok(14)
            s_Wind_Direction_Current_Value_In_Log = tok(16)
            s_OutDoor_Humidity_Current_Value_In_Log = tok(11)
            s_OutDoor_Temperature_Current_Value_In_Log = tok(10)
            s_Pressure_Absolute_Value_In_Log = tok(4)
            s_DevPoint_Value_In_Log = tok(12)
            s_Rain_Value_In_Log = tok(2)

            ' A rain value from 0 to 19 means no rain and 20 to 99 means raining, e.g. 25 is
            ' raining, while 100 or -1 is stUnknown.
            Select Case CInt(My_CDbl(s_Rain_Value_In_Log))
                Case 0 To 19 : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stNoRain
                Case 20 To 99 : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stRaining
                Case Else : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stUnknown
            End Select

            ' Token 8 is stored as a number's text: 0 means night, any positive value means day,
            ' and a negative value is stUnknown.
            s_Day_Night_Flag_In_Log = My_CDbl(tok(8))
            Select Case CInt(My_CDbl(s_Day_Night_Flag_In_Log))
                Case 0 : s_Day_Night_Flag = TDayNightSensorStatus.stNight
                Case Is > 0 : s_Day_Night_Flag = TDayNightSensorStatus.stDay
                Case Else : s_Day_Night_Flag = TDayNightSensorStatus.stUnknown
            End Select
            s_Cloud_Sensor_Status_Flag_In_Log = tok(3)
            ' A cloud value from 0 to 29 is clear and 30 to 99 is cloudy, e.g. 29.6 rounds to 30
            ' and counts as cloudy.
            Select Case CInt(My_CDbl(s_Cloud_Sensor_Status_Flag_In_Log))
                Case 0 To 29 : s_Cloud_Sensor_Status_Flag = TCloudSensorStatus.stClear
                Case 30 To 99 : s_Cloud_Sensor_Status_Flag = TCloudSensorStatus.stCloudy
                Case Else : s_Cloud_Sensor_Status_Flag = TCloudSensorStatus.stUnknown
            End Select
            ' Shorter lines may lack the relay field. Its own Try keeps the values read above when
            ' token 18 is missing, and the relay state stays as it was.
            Try
                s_Relay_State_Flag_In_Log = tok(18)
                Select Case CInt(My_CDbl(s_Relay_State_Flag_In_Log))
                    Case 0 : s_Relay_State_Flag = TRelayStateStatus.Opened
                    Case 1 : s_Relay_State_Flag = TRelayStateStatus.Closed
                    Case Else : s_Relay_State_Flag = TRelayStateStatus.unknown
                End Select
            Catch ex As Exception

            End Try

        End If
    End Sub
    ''' <summary>
    ''' Parses the last line split on space, semicolon and tab; the wind direction arrives as
    ''' compass text and is turned into degrees.
    ''' </summary>
    Private Sub _Weather_Station_Davis_Ventage_Vue_WeatherLink(Station_Type As String, Log_FileName As String, ByRef s_Date_In_Log As String)
        If Station_Type = "Davis Ventage Vue (WeatherLink)" Then
            Dim actualLine As String = ""
            Dim lines As List(Of String) = Get_Log_File(Log_FileName)
            actualLine = Get_Log_LastLine(lines)

            Dim sep As Char() = {" "c, ";"c, vbTab}
            Dim tok As String() = actualLine.Split(sep, StringSplitOptions.RemoveEmptyEntries)
            s_Wind_Speed_Units = TSpeed_Units.kmh
            s_Temperature_Units = TDegree_Units.celsius
            s_Date_In_Log = tok(0) & " " & tok(1)

            s_Wind_Speed_Current_Value_In_Log = tok(7)
            s_Wind_Direction_Current_Value_In_Log = tok(8).ToString.Trim

            ' Each listed name maps to degrees in 22.5-degree steps, e.g. "SSW" gives 202.5, and
            ' some names share a value, e.g. "NE" and "EN" both give 45. A name that is not listed
            ' stays as text for later parsing.
            Select Case s_Wind_Direction_Current_Value_In_Log
                Case "N" : s_Wind_Direction_Current_Value_In_Log = CStr(0)
                Case "NNE" : s_Wind_Direction_Current_Value_In_Log = CStr(22.5)
                Case "NE" : s_Wind_Direction_Current_Value_In_Log = CStr(45)
                Case "NW" : s_Wind_Direction_Current_Value_In_Log = CStr(315)
                Case "NNW" : s_Wind_Direction_Current_Value_In_Log = CStr(337.5)
                Case "E" : s_Wind_Direction_Current_Value_In_Log = CStr(90)
                Case "EEN" : s_Wind_Direction_Current_Value_In_Log = CStr(67.5)
                Case "EN" : s_Wind_Direction_Current_Value_In_Log = CStr(45)
                Case "EES" : s_Wind_Direction_Current_Value_In_Log = CStr(112.5)
                Case "ES" : s_Wind_Direction_Current_Value_In_Log = CStr(135)
                Case "S" : s_Wind_Direction_Current_Value_In_Log = CStr(180)
                Case "SSE" : s_Wind_Direction_Current_Value_In_Log = CStr(157.5)
                Case "SE" : s_Wind_Direction_Current_Value_In_Log = CStr(135)
                Case "SSW" : s_Wind_Direction_Current_Value_In_Log = CStr(202.5)
                Case "SW" : s_Wind_Direction_Current_Value_In_Log = CStr(225)
                Case "W" : s_Wind_Direction_Current_Value_In_Log = CStr(270)
                Case "WWS" : s_Wind_Direction_Current_Value_In_Log = CStr(247.5)
                Case "WS" : s_Wind_Direction_Current_Value_In_Log = CStr(225)
                Case "WWN" : s_Wind_Direction_Current_Value_In_Log = CStr(292.5)
                Case "WN" : s_Wind_Direction_Current_Value_In_Log = CStr(315)
            End Select
            s_InDoor_Humidity_Current_Value_In_Log = tok(21)
            s_OutDoor_Humidity_Current_Value_In_Log = tok(5)
            s_InDoor_Temperature_Current_Value_In_Log = tok(20)
            s_OutDoor_Temperature_Current_Value_In_Log = tok(2)
            s_Pressure_Absolute_Value_In_Log = tok(15)
            s_DevPoint_Value_In_Log = tok(6)
            s_Rain_Value_In_Log = tok(16)
            Select Case CInt(My_CDbl(s_Rain_Value_In_Log))
                Case 0 : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stNoRain
                Case Else : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stRaining
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Parses the last line split on space, semicolon, comma and tab; the speed unit is unknown,
    ''' which the conversion treats as metres per second.
    ''' </summary>
    Private Sub _Weather_Station_EasyWeather_v6_2(Station_Type As String, Log_FileName As String, ByRef s_Date_In_Log As String)

        If Station_Type = "EasyWeather v6.2" Then
            Dim actualLine As String = ""

            Dim lines As List(Of String) = Get_Log_File(Log_FileName)

            actualLine = Get_Log_LastLine(lines)

            Dim sep As Char() = {" "c, ";"c, ","c, vbTab}
            Dim tok As String() = actualLine.Split(sep, StringSplitOptions.RemoveEmptyEntries)
            s_Wind_Speed_Units = TSpeed_Units.unknown
            s_Temperature_Units = TDegree_Units.celsius
            s_Date_In_Log = tok(3) & " " & tok(4)
            s_Wind_Speed_Current_Value_In_Log = tok(16)
            ' The direction token is a sector number multiplied by 22.5 (360/16), e.g. 6 gives
            ' 135; the Double result is stored as text.
            s_Wind_Direction_Current_Value_In_Log = My_CDbl(tok(18)) * 22.5 '360/16
            s_OutDoor_Humidity_Current_Value_In_Log = tok(8)
            s_OutDoor_Temperature_Current_Value_In_Log = tok(9)
            s_InDoor_Temperature_Current_Value_In_Log = tok(7)
            s_InDoor_Humidity_Current_Value_In_Log = tok(6)
            s_Pressure_Absolute_Value_In_Log = tok(12)
            s_DevPoint_Value_In_Log = tok(10)
            s_Rain_Value_In_Log = tok(27)
        End If
    End Sub
    ''' <summary>
    ''' Runs when the type of the reading path (station or cloud sensor) is the hub. Under On Error
    ''' Resume Next, a property that throws leaves its field at the previous value and the remaining
    ''' properties are still read.
    ''' </summary>
    Private Sub _Weather_Station_ASCOM_OCH(Station_Type As String, ByRef s_Date_In_Log As String)
        'ASCOM OBSERVING CONDITION HUB
        If Station_Type = "ASCOM Observing Condition Hub" Then
            ' Make the assignment and connect the device  
            On Error Resume Next
            Dim oObserving As ASCOM.Simulator.ObservingConditions = New ASCOM.Simulator.ObservingConditions()
            oObserving.Connected = True ' Make sure we're connecected otherwise the query methods below will throw exceptions with Connected = False
            s_Wind_Speed_Units = TSpeed_Units.unknown ' m/s
            s_Temperature_Units = TDegree_Units.celsius ' celsius 

            ' The timestamp is the time of the read, in 24-hour form.
            s_Date_In_Log = Format(Now, "yyyy/MM/dd HH:mm:ss")
            s_Wind_Speed_Current_Value_In_Log = CStr(Math.Round(oObserving.WindSpeed, 2))
            s_Wind_Direction_Current_Value_In_Log = CStr(Math.Round(oObserving.WindDirection, 2))
            s_OutDoor_Humidity_Current_Value_In_Log = CStr(Math.Round(oObserving.Humidity, 2))
            s_OutDoor_Temperature_Current_Value_In_Log = CStr(Math.Round(oObserving.Temperature, 2))
            s_Pressure_Absolute_Value_In_Log = CStr(Math.Round(oObserving.Pressure, 2))
            s_DevPoint_Value_In_Log = CStr(Math.Round(oObserving.DewPoint, 2))
            s_Day_Night_Flag_In_Log = CStr(Math.Round(oObserving.SkyBrightness, 2))
            ' SkyBrightness above 50 after rounding to a whole number means day, e.g. 50.4 gives
            ' 50 and night, while 50.6 gives 51 and day.
            Select Case CInt(My_CDbl(s_Day_Night_Flag_In_Log))
                Case Is > 50 : s_Day_Night_Flag = TDayNightSensorStatus.stDay
                Case Else : s_Day_Night_Flag = TDayNightSensorStatus.stNight
            End Select

            s_Rain_Value_In_Log = CStr(Math.Round(oObserving.RainRate, 2))
            ' The text is compared with 0 numerically, so a rate that rounds to "0", such as
            ' 0.004, means no rain, and any other rate means raining.
            Select Case s_Rain_Value_In_Log
                Case 0 : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stNoRain
                Case Else : s_Rain_Sensor_Status_Flag = TRainSensorStatus.stRaining
            End Select

            s_Cloud_Sensor_Status_Flag_In_Log = CStr(Math.Round(oObserving.CloudCover, 2))
            ' Cloud cover of 20 or less after rounding is clear, and above 20 is cloudy, e.g. 20.4
            ' is clear and 20.6 is cloudy.
            Select Case CInt(My_CDbl(s_Cloud_Sensor_Status_Flag_In_Log))
                Case Is <= 20 : s_Cloud_Sensor_Status_Flag = TCloudSensorStatus.stClear
                Case Is > 20 : s_Cloud_Sensor_Status_Flag = TCloudSensorStatus.stCloudy
                Case Else : s_Cloud_Sensor_Status_Flag = TCloudSensorStatus.stUnknown
            End Select

            'SQM
            s_sqmVal = CStr(Math.Round(oObserving.SkyQuality, 2))

            oObserving = Nothing
            ' Restores normal exception handling, so failures after this point reach the caller's
            ' Try again.
            On Error GoTo 0
        End If
    End Sub
    ''' <summary>
    ''' Reads an XML file into a flat list of element names, text values and end-element values,
    ''' then reads fixed list positions; the timestamp is the time of the read, and the cloud state
    ''' starts at stUnknown.
    ''' </summary>
    Private Sub _Weather_Station_Tektite(Station_Type As String, Log_FileName As String, ByRef s_Date_In_Log As String)
        If Station_Type = "Tektite" Then
            s_Wind_Speed_Units = TSpeed_Units.kmh
            s_Temperature_Units = TDegree_Units.celsius

            s_Date_In_Log = Format(Now, "yyyy/MM/dd hh:mm:ss")
            s_Cloud_Sensor_Status_Flag = TCloudSensorStatus.stUnknown

            Dim lst As New List(Of String)
            Dim reader As New System.Xml.XmlTextReader(Log_FileName)
            ' With no resolver, the reader does not fetch external resources such as DTDs named in
            ' the file.
            reader.XmlResolver = Nothing
            ' For <r><a>True</a><b>x</b><c>y</c></r>, the list is r, a, True, "", b, x, "", c, y,
            ' and so on, because an end element's Value is empty. Entries 2, 5 and 8 are therefore
            ' the texts of the first three child elements. Declarations and whitespace nodes are
            ' not added.
            Do While reader.Read()
                Select Case reader.NodeType
                    Case Xml.XmlNodeType.Element
                        lst.Add(reader.Name)
                    Case Xml.XmlNodeType.Text
                        lst.Add(reader.Value)
                    Case Xml.XmlNodeType.EndElement
                        lst.Add(reader.Value)
                End Select
            Loop

            ' The three checks run in order, and each may overwrite the state: entry 2 sets clear
            ' or cloudy, a "True" in entry 8 then sets cloudy, and a "True" or "False" in entry 5
            ' decides last. E.g. entries 2, 8 and 5 holding "True", "True" and "False" end as
            ' clear.
            s_Cloud_Sensor_Status_Flag_In_Log = lst(2) ' 2 = IsSafe - Read-only. True when it is safe to observe.
            Select Case s_Cloud_Sensor_Status_Flag_In_Log
                Case "True"
                    s_Cloud_Sensor_Status_Flag = TCloudSensorStatus.stClear
                Case "False"
                    s_Cloud_Sensor_Status_Flag = TCloudSensorStatus.stCloudy
            End Select
            s_Cloud_Sensor_Status_Flag_In_Log = lst(8) 'OK2Scan - Read-only. True when it is safe to both scan and observe.
            Select Case s_Cloud_Sensor_Status_Flag_In_Log
                Case "True"
                    s_Cloud_Sensor_Status_Flag = TCloudSensorStatus.stCloudy
            End Select

            s_Cloud_Sensor_Status_Flag_In_Log = lst(5) ' 5 = IsDark - Read-only. True when sky is dark.
            Select Case s_Cloud_Sensor_Status_Flag_In_Log
                Case "True"
                    s_Cloud_Sensor_Status_Flag = TCloudSensorStatus.stCloudy
                Case "False"
                    s_Cloud_Sensor_Status_Flag = TCloudSensorStatus.stClear
            End Select


        End If
    End Sub
    ''' <summary>
    ''' Runs after every read attempt, including one that failed part way, so the averages still get
    ''' a sample from whatever values are current. The units are then set to Celsius and km/h. This
    ''' keeps the labels matching the stored values and stops a later call with no new reading from
    ''' converting twice. After a failed read, a value still as Kept holds it is not converted again.
    ''' Humidity, pressure and rain are stored as read.
    ''' </summary>
    Private Sub Units_Conversion_And_Wind_Average(Optional Kept As String() = Nothing)
        ' Convert to Celsius and km/h
        If Kept Is Nothing OrElse s_Wind_Speed_Current_Value_In_Log <> Kept(0) Then s_Wind_Speed_Current_Value_In_Log = CStr(Convert_Wind_Speed_To_kmh(My_CDbl(s_Wind_Speed_Current_Value_In_Log), s_Wind_Speed_Units))
        If Kept Is Nothing OrElse s_InDoor_Temperature_Current_Value_In_Log <> Kept(1) Then s_InDoor_Temperature_Current_Value_In_Log = CStr(Convert_Temperature_To_Celsius(My_CDbl(s_InDoor_Temperature_Current_Value_In_Log), s_Temperature_Units))
        ' E.g. an outdoor reading of 68 with Fahrenheit units is stored here as "20".
        If Kept Is Nothing OrElse s_OutDoor_Temperature_Current_Value_In_Log <> Kept(2) Then s_OutDoor_Temperature_Current_Value_In_Log = CStr(Convert_Temperature_To_Celsius(My_CDbl(s_OutDoor_Temperature_Current_Value_In_Log), s_Temperature_Units))
        If Kept Is Nothing OrElse s_DevPoint_Value_In_Log <> Kept(3) Then s_DevPoint_Value_In_Log = CStr(Convert_Temperature_To_Celsius(My_CDbl(s_DevPoint_Value_In_Log), s_Temperature_Units))
        s_Temperature_Units = TDegree_Units.celsius
        s_Wind_Speed_Units = TSpeed_Units.kmh

        'Calculate the average of wind direction
        s_Wind_Direction_Average_Value = Calculate_Average_Wind_Direction()

        'Calculate the average of wind speed
        s_Wind_Speed_Average_Value = Calculate_Average_Wind_Speed()

    End Sub
    ''' <summary>
    ''' Calls every reader in turn. Most check Station_Type themselves, so only the configured
    ''' station's reader changes any field. The AAG reader tests the settings instead. Exits
    ''' early for "None", and for an empty file name except with the observing-conditions hub, which
    ''' needs no file.
    ''' </summary>
    Public Sub Read_WeatherStationStatus()
        ' A call made while a read is in progress returns at once, without converting or
        ' averaging.
        If CBool(s_WeatherStatusReadInProgress) = True Then
            Exit Sub
        End If
        Dim s_Station_Type As String
        Dim s_Log_FileName As String
        ' Both values are taken from settings on each call, so a new station type or file takes
        ' effect at the next read; the type "None" turns this path off and the fields keep their
        ' last values.
        s_Station_Type = My.Settings.Def_Weather_StationType
        s_Log_FileName = My.Settings.Def_Weather_CurrentData_FileName
        If My.Settings.Def_Weather_StationType = "None" Then
            Exit Sub
        End If
        If My.Settings.Def_Weather_CurrentData_FileName.Trim = "" And s_Station_Type <> "ASCOM Observing Condition Hub" Then
            Exit Sub
        End If
        ' Set only after the early exits, so those exits never leave the guard set.
        s_WeatherStatusReadInProgress = True
        ' The values as converted so far: a read that fails part way converts only what it stored.
        Dim Kept As String() = {s_Wind_Speed_Current_Value_In_Log, s_InDoor_Temperature_Current_Value_In_Log, s_OutDoor_Temperature_Current_Value_In_Log, s_DevPoint_Value_In_Log}
        Try
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '''''''''''''''''''''''''''''''''''WEATHER STATION'''''''''''''''''''''''''''''''''''''''
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            'DAVIS VANTAGE PRO
            _Wather_Station_Davis_Vantage_Pro(s_Station_Type, s_Log_FileName, s_Date_In_Log_Weather_Station)

            'Weather Display
            _Weater_Station_Weather_Display(s_Station_Type, s_Log_FileName, s_Date_In_Log_Weather_Station)

            'AAG CloudWatcher
            _Weather_Station_AAG_Cloud_Sensor(s_Station_Type, s_Log_FileName, s_Date_In_Log_Weather_Station)

            'ASCOM OBSERVING CONDITION HUB
            _Weather_Station_ASCOM_OCH(s_Station_Type, s_Date_In_Log_Weather_Station)

            'BOLTWOOD Cloud sensor
            _Weather_Station_Boltwood(s_Station_Type, s_Log_FileName, s_Date_In_Log_Weather_Station)

            'CUMULUS
            _Weather_Station_Cumulus(s_Station_Type, s_Log_FileName, s_Date_In_Log_Weather_Station)

            'Davis Ventage Vue (WeatherLink)
            _Weather_Station_Davis_Ventage_Vue_WeatherLink(s_Station_Type, s_Log_FileName, s_Date_In_Log_Weather_Station)

            'EasyWeather v6_2
            _Weather_Station_EasyWeather_v6_2(s_Station_Type, s_Log_FileName, s_Date_In_Log_Weather_Station)

            'EMA
            _Weather_Station_EMA(s_Station_Type, s_Log_FileName, s_Date_In_Log_Weather_Station)

            'HEAVY WEATHER
            _Weather_Station_HeavyWeather_PRO_WS_2800(s_Station_Type, s_Log_FileName, s_Date_In_Log_Weather_Station)

            'HEAVY WEATHER
            _Weather_Station_Heavy_Weather(s_Station_Type, s_Log_FileName, s_Date_In_Log_Weather_Station)

            'Sentinel
            _Weather_Station_Sentinel(s_Station_Type, s_Log_FileName, s_Date_In_Log_Weather_Station)

            'Sirene Weather Station
            _Weather_Station_Sirene(s_Station_Type, s_Log_FileName, s_Date_In_Log_Weather_Station)


            'Virtual Weather Station
            _Weather_Station_Virtual_Weather_Station(s_Station_Type, s_Log_FileName, s_Date_In_Log_Weather_Station)
            ' Reached only when no reader threw, so the conversion then treats every value as new.
            Kept = Nothing
        Catch ex As Exception
            ' Any failure in a reader, such as a missing file or too few tokens, lands here; the
            ' values stored before the failure stay.
            MyMessageWindow("There is a problem with weather station connection", 3, "Weather station configuration")
        End Try

        'Wind Speed and direction Average
        Units_Conversion_And_Wind_Average(Kept)

        'EndOfWeatherStation
        s_WeatherStatusReadInProgress = False

    End Sub
    ''' <summary>
    ''' Follows the same flow as Read_WeatherStationStatus, driven by the cloud-sensor type and
    ''' sky-condition log settings, and writes its timestamp to s_Date_In_Log_Cloud_Sensor. Readers
    ''' that also report wind or temperature overwrite the weather-station values in the shared
    ''' fields.
    ''' </summary>
    Public Sub Read_CloudSensorStatus()
        'Cloud Sensor
        If s_CloudSensorStatusReadingInProgress = True Then
            Exit Sub
        End If
        Dim s_Station_Type As String
        Dim s_Log_FileName As String
        s_Station_Type = My.Settings.Def_Weather_CloudSensor_Type
        s_Log_FileName = My.Settings.Def_Weather_Current_Sky_Condition_Log_Filename
        If My.Settings.Def_Weather_CloudSensor_Type = "None" Then
            Exit Sub
        End If
        If My.Settings.Def_Weather_Current_Sky_Condition_Log_Filename.Trim = "" And s_Station_Type <> "ASCOM Observing Condition Hub" Then
            Exit Sub
        End If
        ' Set only after the early exits, so those exits never leave the guard set.
        s_CloudSensorStatusReadingInProgress = True
        ' The values as converted so far: a read that fails part way converts only what it stored.
        Dim Kept As String() = {s_Wind_Speed_Current_Value_In_Log, s_InDoor_Temperature_Current_Value_In_Log, s_OutDoor_Temperature_Current_Value_In_Log, s_DevPoint_Value_In_Log}
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '''''''''''''''''''''''''''''''''''CLOUD SENSOR''''''''''''''''''''''''''''''''''''''''''
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Try
            'BOLTWOOD Cloud sensor
            _Weather_Station_Boltwood(s_Station_Type, s_Log_FileName, s_Date_In_Log_Cloud_Sensor)

            'AAG CloudWatcher
            _Weather_Station_AAG_Cloud_Sensor(s_Station_Type, s_Log_FileName, s_Date_In_Log_Cloud_Sensor)

            'EMA
            _Weather_Station_EMA(s_Station_Type, s_Log_FileName, s_Date_In_Log_Cloud_Sensor)

            'Virtual Weather Station
            _Weather_Station_Virtual_Weather_Station(s_Station_Type, s_Log_FileName, s_Date_In_Log_Cloud_Sensor)

            'TEKTITE
            _Weather_Station_Tektite(s_Station_Type, s_Log_FileName, s_Date_In_Log_Cloud_Sensor)

            'ASCOM OBSERVING CONDITION HUB
            _Weather_Station_ASCOM_OCH(s_Station_Type, s_Date_In_Log_Cloud_Sensor)
            ' Reached only when no reader threw, so the conversion then treats every value as new.
            Kept = Nothing
        Catch ex As Exception
            MyMessageWindow("There is a problem with Cloud Sensor station connection", 3, "Cloud Sensor station configuration")

        End Try

        'Wind Speed and direction Average
        Units_Conversion_And_Wind_Average(Kept)

        ' Cleared only after conversion and averaging, so a new read cannot start while the shared
        ' values are being converted.
        s_CloudSensorStatusReadingInProgress = False
    End Sub
    ''' <summary>
    ''' Starts from the log-derived state. For the four listed card types, a checked cloud input on
    ''' the card forces cloudy, while an unchecked input leaves the log state. myDome.card must be
    ''' set, because it is used here without a Nothing check.
    ''' </summary>
    Public ReadOnly Property CloudSensorStatus As TCloudSensorStatus
        Get
            CloudSensorStatus = s_Cloud_Sensor_Status_Flag
            ' Or evaluates all four comparisons, and a match on any one of them is enough.
            If myDome.card.CardType = CardIo.TCardTypes.stMiveViaUSBCard_Simulator Or _
                myDome.card.CardType = CardIo.TCardTypes.stMiveViaUSBCard_v20 _
                Or myDome.card.CardType = CardIo.TCardTypes.stMiveViaUSBCard_v201 Or _
                myDome.card.CardType = CardIo.TCardTypes.stMiveViaUSBCard_v21 Then
                If myDome.card.Input_CloudSensor_Get = CheckState.Checked Then
                    CloudSensorStatus = TCloudSensorStatus.stCloudy
                End If
            End If
            Return CloudSensorStatus

        End Get
    End Property
    ''' <summary>
    ''' Same rule for rain: on the listed card types, a checked rain input forces raining.
    ''' </summary>
    Public ReadOnly Property RainSensorStatus As TRainSensorStatus
        Get
            RainSensorStatus = s_Rain_Sensor_Status_Flag
            If myDome.card.CardType = CardIo.TCardTypes.stMiveViaUSBCard_Simulator Or _
                myDome.card.CardType = CardIo.TCardTypes.stMiveViaUSBCard_v20 _
                Or myDome.card.CardType = CardIo.TCardTypes.stMiveViaUSBCard_v201 Or _
                myDome.card.CardType = CardIo.TCardTypes.stMiveViaUSBCard_v21 Then
                If myDome.card.Input_RainSensor_Get = CheckState.Checked Then
                    RainSensorStatus = TRainSensorStatus.stRaining
                End If
            End If
            Return RainSensorStatus
        End Get
    End Property
    ''' <summary>
    ''' Classifies the averaged wind in km/h against the mid and high thresholds from settings, and
    ''' stores the result in s_Wind_Flag. The ranges meet at the limits and the first branch wins:
    ''' with mid 20 and high 40, 20 is no wind, 30 and 40 are windy, 41 is high wind, and a negative
    ''' average is stUnknown.
    ''' </summary>
    Public ReadOnly Property WindSensorStatus As TWindSensorStatus
        Get
            Dim windValue As Double = My_CDbl(s_Wind_Speed_Average_Value)
            If windValue >= 0 AndAlso windValue <= My.Settings.Def_WeatherMidWindSpeed Then
                s_Wind_Flag = TWindSensorStatus.stNoWind
            ElseIf windValue >= My.Settings.Def_WeatherMidWindSpeed AndAlso windValue <= My.Settings.Def_WeatherHiWindSpeed Then
                s_Wind_Flag = TWindSensorStatus.stWindy
            ElseIf windValue >= My.Settings.Def_WeatherHiWindSpeed Then
                s_Wind_Flag = TWindSensorStatus.stHiWind
            Else
                s_Wind_Flag = TWindSensorStatus.stUnknown
            End If

            Return s_Wind_Flag
        End Get
    End Property
    Public ReadOnly Property DayNight_SensorStatus As TDayNightSensorStatus
        Get
            ' Log-derived only; no card input affects the day/night state.
            Return s_Day_Night_Flag
        End Get
    End Property
    ''' <summary>
    ''' Reads and writes the copy held in this object; the setting is not changed.
    ''' </summary>
    Public Property RefreshInterval As Integer
        Get
            Return s_refreshInterval
        End Get
        Set(value As Integer)
            s_refreshInterval = value
        End Set
    End Property
    Public Property TimeCounter As DateTime
        Get
            Return s_timer
        End Get
        Set(value As DateTime)
            s_timer = value
        End Set
    End Property
    ''' <summary>
    ''' Setting it replaces the timestamp text until the next cloud-sensor read writes a new one.
    ''' </summary>
    Public Property CloudSensorData_Txt As String
        Get
            Return s_Date_In_Log_Cloud_Sensor
        End Get
        Set(value As String)
            s_Date_In_Log_Cloud_Sensor = value
        End Set
    End Property
    ''' <summary>
    ''' Setting it replaces the timestamp text until the next weather-station read writes a new one.
    ''' </summary>
    Public Property WeatherStationData_Txt As String
        Get
            Return s_Date_In_Log_Weather_Station
        End Get
        Set(value As String)
            s_Date_In_Log_Weather_Station = value
        End Set
    End Property
    ''' <summary>
    ''' Uses the log state only, unlike CloudSensorStatus, so a checked card cloud input does not
    ''' show in this text.
    ''' </summary>
    Public ReadOnly Property CloudSensorClearCloudy_Txt As String
        Get
            Select Case s_Cloud_Sensor_Status_Flag
                Case TCloudSensorStatus.stClear : Return "Clear"
                Case TCloudSensorStatus.stCloudy : Return "Cloudy"
                Case Else : Return "Unknown"
            End Select
        End Get
    End Property
    Public ReadOnly Property CloudSensorDayNight_Txt As String
        Get
            Select Case s_Day_Night_Flag
                Case TDayNightSensorStatus.stDay : Return "Day"
                Case TDayNightSensorStatus.stNight : Return "Night"
                Case Else : Return "Unknown"
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Reads GetWeatherCondition, so even displaying this text can reset the go-to-bad counter.
    ''' </summary>
    Public ReadOnly Property WeatherConditionTxt As String
        Get
            Dim tmp As String = "Weather Unknown"
            Select Case GetWeatherCondition
                Case TWeatherCondition.stBad : tmp = "Bad Weather " & vbCrLf & "do not open the shutter"
                Case TWeatherCondition.stGood : tmp = "Good Weather " & vbCrLf & "you can open shutter"
                Case TWeatherCondition.stWindy : tmp = "Too Windy " & vbCrLf & "do not open the shutter"
                Case TWeatherCondition.stRaining : tmp = "Raining " & vbCrLf & "do not open the shutter"
                Case TWeatherCondition.stGoToBad : tmp = "GoTo Bad Weather" & vbCrLf & "do not open the shutter"
                Case TWeatherCondition.stUnsafe : tmp = "Bad Weather" & vbCrLf & "base on AAG/Boltwood switch status"
            End Select
            Return tmp
        End Get
    End Property
    ''' <summary>
    ''' Computes the condition from scratch. Any good signal sets good, any bad signal then
    ''' overrides it, and anything not good becomes bad. A single good signal with no bad one is
    ''' enough, e.g. no rain with the cloud state unknown gives good, while unknown on all three
    ''' stays unknown and becomes bad.
    ''' </summary>
    Public Property GetWeatherCondition As TWeatherCondition
        Get
            m_WeatherCondition = TWeatherCondition.stUnknown

            If CloudSensorStatus = TCloudSensorStatus.stClear Then m_WeatherCondition = TWeatherCondition.stGood
            If RainSensorStatus = TRainSensorStatus.stNoRain Then m_WeatherCondition = TWeatherCondition.stGood
            ' Each status property is read up to twice here and again below, and each read of the
            ' cloud or rain property re-checks the card inputs.
            If WindSensorStatus = TWindSensorStatus.stNoWind Or WindSensorStatus = TWindSensorStatus.stWindy Then m_WeatherCondition = TWeatherCondition.stGood

            If CloudSensorStatus = TCloudSensorStatus.stCloudy Then m_WeatherCondition = TWeatherCondition.stCloudy
            If RainSensorStatus = TRainSensorStatus.stRaining Then m_WeatherCondition = TWeatherCondition.stRaining
            If WindSensorStatus = TWindSensorStatus.stHiWind Then m_WeatherCondition = TWeatherCondition.stWindy
            ' The relay check runs last among the causes, so a closed relay decides the result
            ' whenever the setting is on.
            If My.Settings.Def_Weather_Use_Unsafe_From_Logs Then
                If s_Relay_State_Flag = TRelayStateStatus.Closed Then m_WeatherCondition = TWeatherCondition.stUnsafe
            End If

            ' Cloudy, raining, windy, unsafe and unknown all collapse into bad here.
            If m_WeatherCondition <> TWeatherCondition.stGood Then m_WeatherCondition = TWeatherCondition.stBad
            ' Any result that is not bad resets the counter, so a single good result restarts the
            ' count.
            If m_WeatherCondition <> TWeatherCondition.stBad Then m_GoToBadWeatherCounter = 0
            ' Bad is reported as go-to-bad while the counter is below the maximum: with a maximum
            ' of 3, counter values 0, 1 and 2 give go-to-bad and 3 gives bad. With a maximum of 0
            ' or below, bad is reported at once.
            If m_WeatherCondition = TWeatherCondition.stBad And m_GoToBadWeatherCounter < m_GoToBadWeatherCounter_Max Then m_WeatherCondition = TWeatherCondition.stGoToBad

            Return m_WeatherCondition
        End Get
        Set(value As TWeatherCondition)
            ' The stored value is replaced at the next read of the getter.
            m_WeatherCondition = value
        End Set
    End Property
    ''' <summary>
    ''' Get returns the setting directly; Set updates both the setting and the copy that
    ''' GetWeatherCondition compares against.
    ''' </summary>
    Public Property GoToBadWeatherCounter_Max As Integer
        Get
            Return My.Settings.Def_CloseShutter_Automatically_Bad_Weather_CMax
        End Get
        Set(value As Integer)
            m_GoToBadWeatherCounter_Max = value
            My.Settings.Def_CloseShutter_Automatically_Bad_Weather_CMax = value
        End Set
    End Property
    ''' <summary>
    ''' Untyped, so it returns the Integer counter as an Object.
    ''' </summary>
    Public ReadOnly Property GoToBadWeatherCounter()
        Get
            Return m_GoToBadWeatherCounter
        End Get
    End Property
    ''' <summary>
    ''' Reloads the maximum from settings, then raises the counter by one if the condition is bad or
    ''' go-to-bad, never past the maximum. With a maximum of 3 and bad weather, calls move the
    ''' counter through 0, 1, 2 and 3, where it stays.
    ''' </summary>
    Public Sub Increment_GoToBadWeatherCounter()
        m_GoToBadWeatherCounter_Max = My.Settings.Def_CloseShutter_Automatically_Bad_Weather_CMax
        ' Or evaluates both GetWeatherCondition calls, and each call can reset the counter when
        ' the condition is not bad.
        If GetWeatherCondition = TWeatherCondition.stBad Or GetWeatherCondition = TWeatherCondition.stGoToBad Then
            If m_GoToBadWeatherCounter < m_GoToBadWeatherCounter_Max Then m_GoToBadWeatherCounter += 1
        End If
    End Sub
    Public ReadOnly Property RainSensorStatusTxt As String
        Get
            ' Uses RainSensorStatus, so a checked card rain input shows as raining.
            Select Case RainSensorStatus
                Case TRainSensorStatus.stNoRain : Return "No Rain"
                Case TRainSensorStatus.stRaining : Return "Raining"
                Case Else : Return "Unknown"
            End Select
        End Get
    End Property
    Public ReadOnly Property WindSensorStatusTxt As String
        Get
            ' Reads WindSensorStatus, which also refreshes s_Wind_Flag.
            Select Case WindSensorStatus
                Case TWindSensorStatus.stNoWind : Return "No wind"
                Case TWindSensorStatus.stWindy : Return "Windy"
                Case TWindSensorStatus.stHiWind : Return "Hi Wind"
                Case Else : Return "Unknown"
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Opening is allowed when the card's weather-protect input is unchecked or the condition is
    ''' good, and never when there is no card. Or evaluates GetWeatherCondition even when protection
    ''' is off, so the counter may still be reset.
    ''' </summary>
    Public ReadOnly Property AllowOpenShutter As Boolean
        Get
            If myDome.card IsNot Nothing Then
                Return myDome.card.WeatherProtect = CheckState.Unchecked Or GetWeatherCondition = TWeatherCondition.stGood
            Else
                Return False
            End If
        End Get
    End Property
    Public ReadOnly Property SwitchStatusTxt As String
        Get
            ' Text of the log-derived relay state.
            Select Case s_Relay_State_Flag
                Case TRelayStateStatus.Closed : Return "Closed"
                Case TRelayStateStatus.Opened : Return "Opened"
                Case Else : Return "Unknown"
            End Select
        End Get
    End Property
    Public ReadOnly Property HW_OutDorHumidity As Double
        Get
            ' Humidity is rounded to a whole percent, with halves going to even, e.g. 54.5 gives
            ' 54.
            Return Math.Round(My_CDbl(s_OutDoor_Humidity_Current_Value_In_Log), 0)
        End Get
    End Property
    Public ReadOnly Property HW_OutDorHumidity_Txt As String
        Get
            Return CStr(HW_OutDorHumidity) & " %"
        End Get
    End Property
    Public ReadOnly Property HW_InDorHumidity As Double
        Get
            Return Math.Round(My_CDbl(s_InDoor_Humidity_Current_Value_In_Log), 0)
        End Get
    End Property
    Public ReadOnly Property HW_InDorHumidity_Txt As String
        Get
            Return CStr(HW_InDorHumidity) & " %"
        End Get
    End Property
    Public ReadOnly Property HW_DevPoint As Double
        Get
            ' Dew point rounded to two decimals; after the first read the label is " °C", because
            ' the conversion sets the unit to Celsius.
            Return Math.Round(My_CDbl(s_DevPoint_Value_In_Log), 2)
        End Get
    End Property
    Public ReadOnly Property HW_DevPoint_Txt As String
        Get
            Return CStr(HW_DevPoint) & Units_Degree_To_Txt(s_Temperature_Units)
        End Get
    End Property
    Public ReadOnly Property HW_OutdorTemperature As Double
        Get
            ' Rounded to two decimals, then the outdoor offset setting is subtracted, e.g. 12.3
            ' with an offset of 0.5 gives about 11.8.
            Return Math.Round(My_CDbl(s_OutDoor_Temperature_Current_Value_In_Log), 2) - My.Settings.Def_Temp_Offset_Weather_Out
        End Get
    End Property
    Public ReadOnly Property HW_OutdorTemperature_Txt As String
        Get
            Return CStr(HW_OutdorTemperature) & Units_Degree_To_Txt(s_Temperature_Units)
        End Get
    End Property
    Public ReadOnly Property HW_IndorTemperature As Double
        Get
            ' Rounded to two decimals, then the indoor offset setting is subtracted.
            Return Math.Round(My_CDbl(s_InDoor_Temperature_Current_Value_In_Log), 2) - My.Settings.Def_Temp_Offset_Weather_In
        End Get
    End Property
    Public ReadOnly Property HW_IndorTemperature_Txt As String
        Get
            Return CStr(HW_IndorTemperature) & Units_Degree_To_Txt(s_Temperature_Units)
        End Get
    End Property
    Public ReadOnly Property HW_PressureAbsolute As Double
        Get
            ' Pressure is rounded to a whole number and stored as read, with no unit conversion.
            Return Math.Round(My_CDbl(s_Pressure_Absolute_Value_In_Log), 0)
        End Get
    End Property
    Public ReadOnly Property HW_PressureAbsolute_Txt As String
        Get
            Return CStr(HW_PressureAbsolute) & " hpa"
        End Get
    End Property
    Public ReadOnly Property HW_Rain As Double
        Get
            ' Rain is rounded to a whole number and stored as read, with no unit conversion.
            Return Math.Round(My_CDbl(s_Rain_Value_In_Log), 0)
        End Get
    End Property
    Public ReadOnly Property HW_Rain_Txt As String
        Get
            Return CStr(HW_Rain) & " mm/h"
        End Get
    End Property
    Public ReadOnly Property HW_WindSpeed_Average As Double
        Get
            ' The average is already a whole number, so this rounding leaves it unchanged.
            Return Math.Round(My_CDbl(s_Wind_Speed_Average_Value), 0)
        End Get
    End Property
    Public ReadOnly Property HW_WindSpeed_Average_txt As String
        Get
            ' The label follows s_Wind_Speed_Units: " m/s" before any read and " km/h" after the
            ' first conversion.
            Return CStr(HW_WindSpeed_Average) & Unit_Speed_To_Txt(s_Wind_Speed_Units)
        End Get
    End Property
    Public ReadOnly Property HW_Wind_Direction As Double
        Get
            ' Rounded mean of up to the last five direction samples, in degrees.
            Return Math.Round(My_CDbl(s_Wind_Direction_Average_Value), 0)
        End Get
    End Property
    Public ReadOnly Property HW_Wind_Direction_Txt As String
        Get
            Return CStr(HW_Wind_Direction) & "°"
        End Get
    End Property
    ''' <summary>
    ''' Untyped property that returns the sky-quality number, rounded to two decimals, as an Object.
    ''' </summary>
    Public ReadOnly Property HW_SQM_Val
        Get
            Return Math.Round(My_CDbl(s_sqmVal), 2)
        End Get
    End Property
    Public ReadOnly Property HW_SQM_Val_Txt
        Get
            ' Returns empty text only for the type "none"; any other type, including the error
            ' text Read_SqmStatus writes after a failed hub read, shows the number followed by
            ' "mag".
            If My.Settings.Def_Weather_SQM_Type = "none" Then Return ""
            Return CStr(HW_SQM_Val) & "mag"
        End Get
    End Property

End Class
