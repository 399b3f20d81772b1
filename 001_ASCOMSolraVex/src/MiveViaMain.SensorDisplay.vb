' Polls the dome card's sensors, shows the latest readings on the sensor tab, appends them to a
' text log and plots selected series in a ZedGraph chart. InternalSensor_Read fires the card's
' read calls one after another with Pause_Soft between them. The display and log routines take the
' last Y of each PointPairList through GetLastPoint_Y and add the card's current input Get values.
' The chart is rebuilt by InternalSensors_SetGraphProperties and then InternalSensors_SelectGraph,
' which map checked item names to lists through InternalSensors_SelList and to colours through
' NumToColor. Shutter counters, ASCOM status and digital input and output states are copied from
' myDome.card to form controls.
Imports System
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Math
Imports ASCOM.Utilities
Imports ASCOM.DeviceInterface
Imports ASCOM.Astrometry
Imports ASCOM.Astrometry.AstroUtils
Imports ZedGraph
Imports System.Net.Mail
Imports ASCOM.OCH

Partial Public Class MiveViaMain
    Inherits System.Windows.Forms.Form

    ' PUT SENSOR STATES ONLY IN THIS SECTION
    ' Here are all the routines dealing with the Sensor Tab
    Private Sub InternalSensor_Read()
        Dim l As Object
        Dim Jobs As Int64

        ' When OldCardTypes reports True, the whole poll is skipped and none of the card read
        ' calls below are made.
        If OldCardTypes() = True Then
            Exit Sub
        End If

        ' Nothing in this method changes Jobs, so every Pause_Soft call below receives 0.
        Jobs = 0 'to make faster starts at 1

        ' The card is checked again before every read, so if myDome.card becomes Nothing partway
        ' through, the remaining reads are skipped instead of throwing.
        If Not myDome.card Is Nothing Then
            l = myDome.card.Input_CloudSensor_Read
        End If
        Pause_Soft(Jobs)
        If Not myDome.card Is Nothing Then
            l = myDome.card.Input_FreeInputSensor_Read
        End If
        Pause_Soft(Jobs)
        If Not myDome.card Is Nothing Then
            l = myDome.card.Input_ObservatorySafe_Read
        End If
        Pause_Soft(Jobs)
        If Not myDome.card Is Nothing Then
            l = myDome.card.Input_PowerFailure_Read
        End If
        Pause_Soft(Jobs)
        If Not myDome.card Is Nothing Then
            l = myDome.card.Input_RainSensor_Read
        End If
        Pause_Soft(Jobs)
        If Not myDome.card Is Nothing Then
            l = myDome.card.Input_ScopeAtHomeSensor_Read
        End If
        Pause_Soft(Jobs)

        ' The multimeter readings follow the digital inputs, still with a Pause_Soft after each
        ' call.
        If Not myDome.card Is Nothing Then
            l = myDome.card.Multimeter_Humidity_Read
        End If
        Pause_Soft(Jobs)
        If Not myDome.card Is Nothing Then
            l = myDome.card.Multimeter_LinkStrength_Read
        End If
        Pause_Soft(Jobs)
        If Not myDome.card Is Nothing Then
            l = myDome.card.Multimeter_PowerSource12V_Battery_Main_Read
        End If
        Pause_Soft(Jobs)
        If Not myDome.card Is Nothing Then
            l = myDome.card.Multimeter_PowerSource12V_Battery_Shutter_Read
        End If
        Pause_Soft(Jobs)
        If Not myDome.card Is Nothing Then
            l = myDome.card.Multimeter_PowerSource12V_Internal_Main_Read
        End If
        Pause_Soft(Jobs)
        If Not myDome.card Is Nothing Then
            l = myDome.card.Multimeter_PowerSource12V_Internal_Shutter_Read
        End If
        Pause_Soft(Jobs)
        If Not myDome.card Is Nothing Then
            l = myDome.card.Multimeter_Preassure_Read
        End If
        Pause_Soft(Jobs)
        If Not myDome.card Is Nothing Then
            l = myDome.card.Multimeter_Temperature_HumiditySensor_Read
        End If
        Pause_Soft(Jobs)
        If Not myDome.card Is Nothing Then
            l = myDome.card.Multimeter_Temperature_In_Read
        End If
        Pause_Soft(Jobs)
        If Not myDome.card Is Nothing Then
            l = myDome.card.Multimeter_Temperature_Out_Read
        End If
        Pause_Soft(Jobs)

        If Not myDome.card Is Nothing Then
            ' PowerSoursceStatus_Set is called last, after every input and multimeter read in this
            ' pass.
            l = myDome.card.PowerSoursceStatus_Set
        End If
        Pause_Soft(Jobs)

    End Sub

    '==========================================================================
    Private Sub InternalSensors_Display()
        ' Any failing step, such as a Nothing card or an index past the end of a list, jumps to
        ' the next statement, so the remaining labels still update.
        On Error Resume Next
        Dim J As Int32
        Dim StrH As String

        ' The last index of the link strength list is also used to index List_PowerFailure, so
        ' both lists are expected to hold the same number of points.
        J = List_ShutterLinkStrength.Count - 1

        ' An empty link strength list gives -1, so nothing is shown until the first reading
        ' exists.
        If J = -1 Then
            Exit Sub
        End If

        ' The box is set to Checked first, so it stays Checked if reading List_PowerFailure fails
        ' on the next line.
        CheckBox_PowerFailure.CheckState = System.Windows.Forms.CheckState.Checked

        ' The Y value is converted to a CheckState, so 0 gives Unchecked and 1 gives Checked.
        CheckBox_PowerFailure.CheckState = List_PowerFailure.Item(J).Y

        ' The digital inputs come straight from the card's Get members rather than from the point
        ' lists.
        CheckBox_RainSensor.CheckState = myDome.card.Input_RainSensor_Get

        CheckBox_ObservSafe.CheckState = myDome.card.Input_ObservatorySafe_Get

        CheckBox_ScopeAtHome.CheckState = myDome.card.Input_ScopeAtHomeSensor_Get

        CheckBox_FreeInput.CheckState = myDome.card.Input_FreeInputSensor_Get

        CheckBox_CloudSensor.CheckState = myDome.card.Input_CloudSensor_Get

        ' One format string is shared by the four voltage labels, so a reading of 9.1 is shown as
        ' "09.10 V".
        StrH = "00.00"

        ' The "000" format rounds to a whole number with leading zeros, so 87.6 is shown as "088
        ' %".
        Label_ShutterLinkStrength.Text = Format(GetLastPoint_Y(List_ShutterLinkStrength), "000") & " %"

        Label_CardBatteryPower.Text = Format(GetLastPoint_Y(List_CardBatteryPower), StrH) & " V"

        Label_CardInternalPower.Text = Format(GetLastPoint_Y(List_CardInternalPower), StrH) & " V"

        Label_ShutterBatteryPower.Text = Format(GetLastPoint_Y(List_ShutterBatteryPower), StrH) & " V"

        Label_ShutterInternalPower.Text = Format(GetLastPoint_Y(List_ShutterInternalPower), StrH) & " V"

        Label_Humidity.Text = Format(GetLastPoint_Y(List_Humidity), "000.00") & " %"

        Label_TemperatureInDome.Text = Format(GetLastPoint_Y(List_TemperatureInDome), "00.0") & " °C"

        Label_TemperatureOutsideDome.Text = Format(GetLastPoint_Y(List_TemperatureOutSideDome), "00.0") & " °C"

        Label_TemperatureHumSensor.Text = Format(GetLastPoint_Y(List_TemperatureHumSensor), "00.0") & " °C"

        ' The "0000.0" format pads to four integer digits, so 998.7 is shown as "0998.7 Hp".
        Label_Preassure.Text = Format(GetLastPoint_Y(List_Preassure), "0000.0") & " Hp"

        'and dew point

        Dim dew As Double

        ' The dew point is computed from the last outside temperature and the last humidity by
        ' m_Weather.Dew_Point, not read from a stored list.
        dew = myDome.m_Weather.Dew_Point(GetLastPoint_Y(List_TemperatureOutSideDome), GetLastPoint_Y(List_Humidity))

        Label_DewPoint.Text = Format(dew, "00.00") & " °C"

        'read rain Status
        If myDome.card.Input_RainSensor_Get = CheckState.Checked Or myDome.m_Weather.RainSensorStatus = Weather.TRainSensorStatus.stRaining Then
            ' The rain picture is shown when the card's rain input is Checked or the weather
            ' object reports stRaining. Because VB's Or evaluates both sides, both sources are
            ' always queried.
            PictureBox_Rain.Visible = True
        Else
            PictureBox_Rain.Visible = False
        End If
    End Sub

    '=============================================================================================
    Private Sub InternalSensor_Log()
        Dim Str As String
        Dim S As Object

        ' The empty Catch means any exception drops this record without a message and leaves the
        ' log untouched from that point on.
        Try

            ' When logging is disabled in settings, no file is touched at all.
            If My.Settings.Def_Log_Enable = False Then
                Exit Sub
            End If

            ' Both a full path and a bare file name are handed to the log object, which decides
            ' the name that is returned in S.
            S = myDome.log.GetLogFileName("c:\MiveVia\MiveViaUSBCard_InternalSensors_Log.txt", "MiveViaUSBCard_InternalSensors_Log.txt")

            ' TruncateLog runs before every append, so the size of the file is limited by the log
            ' object on each call.
            myDome.log.TruncateLog(S)

            Str = ""

            Str += "Date/Time; " & Format(Now(), "yyyy-MM-dd HH:mm:ss").ToString.PadLeft(12) & "; "

            ' Each numeric value is turned into text and right-aligned in at least nine characters
            ' before Format is applied.
            Str += "Power Failure; " & Format(GetLastPoint_Y(List_PowerFailure).ToString.PadLeft(9), "") & "; "

            Str += "Observatory Safe; " & myDome.card.Input_ObservatorySafe_Get.ToString.PadLeft(9) & "; "

            Str += "Rain Sensor;  " & myDome.card.Input_RainSensor_Get.ToString.PadLeft(9) & "; "

            Str += "Cloud Sensor; " & myDome.card.Input_CloudSensor_Get.ToString.PadLeft(9) & "; "

            Str += "Scope At Home; " & myDome.card.Input_ScopeAtHomeSensor_Get.ToString.PadLeft(9) & "; "

            Str += "Free Input; " & myDome.card.Input_FreeInputSensor_Get.ToString.PadLeft(9) & "; "

            Str += "Shutter Link Strength; " & Format(GetLastPoint_Y(List_ShutterLinkStrength).ToString.PadLeft(9), "") & "; "

            Str += "Shutter Internal Power; " & Format(GetLastPoint_Y(List_ShutterInternalPower).ToString.PadLeft(9), "") & "; "

            Str += "Shutter BatteryPower; " & Format(GetLastPoint_Y(List_ShutterBatteryPower).ToString.PadLeft(9), "") & "; "

            Str += "Card Internal Power; " & Format(GetLastPoint_Y(List_CardInternalPower).ToString.PadLeft(9), "") & "; "

            Str += "Card Battery Power; " & Format(GetLastPoint_Y(List_CardBatteryPower).ToString.PadLeft(9), "") & "; "

            Str += "Temerature in Dome; " & Format(GetLastPoint_Y(List_TemperatureInDome).ToString.PadLeft(9), "") & "; "

            Str += "Temerature Outside Dome; " & Format(GetLastPoint_Y(List_TemperatureOutSideDome).ToString.PadLeft(9), "") & "; "

            Str += "Temerature Humidity Sensor; " & Format(GetLastPoint_Y(List_TemperatureHumSensor).ToString.PadLeft(9), "") & "; "

            Str += "Humidity; " & Format(GetLastPoint_Y(List_Humidity).ToString.PadLeft(9), "") & "; "

            Str += "Preasurre; " & Format(GetLastPoint_Y(List_Preassure).ToString.PadLeft(9), "") & "; "

            'and dew point
            Dim dew As Double

            dew = myDome.m_Weather.Dew_Point(GetLastPoint_Y(List_TemperatureOutSideDome), GetLastPoint_Y(List_Humidity))

            ' The dew point is rounded to two decimals before padding, unlike the other numeric
            ' fields, which keep the full ToString text.
            Str += "Dew Point;  " & Format(dew, "00.00").PadLeft(9) & "; "

            ' CrLf ends the record, so each call writes one line whose fields are separated by ";
            ' ".
            Str += ControlChars.CrLf

            myDome.log.FreeLogAdd(S, Str)

        Catch Ex As Exception

        End Try

    End Sub

    '==========================================================================

    Private Function InternalSensors_SelList(ByVal name As String) As PointPairList
        ' L starts as a new empty list, so a name with no matching Case returns an empty series
        ' instead of Nothing.
        Dim L As New PointPairList

        ' Matching uses the exact item text, spelling included, so checked list entries must read
        ' exactly like these Case labels, for example "Preassure".
        Select Case name
            Case "Power Failure"
                L = List_PowerFailure
            Case "Shutter Link Strength"
                L = List_ShutterLinkStrength
            Case "Humidity"
                L = List_Humidity
            Case "Preassure"
                L = List_Preassure
            Case "Temperature In Dome"
                L = List_TemperatureInDome
            Case "Temperature Outside Dome"
                L = List_TemperatureOutSideDome
            Case "Delta Temperature"
                L = List_DeltaT
            Case "Temperature Hum. Sensor"
                L = List_TemperatureHumSensor
            Case "Shutter Battery Power"
                L = List_ShutterBatteryPower
            Case "Shutter Internal Power"
                L = List_ShutterInternalPower
            Case "Card Battery Power"
                L = List_CardBatteryPower
            Case "Card Internal Power"
                L = List_CardInternalPower
            Case "Dome Azimuth"
                L = List_DomeAzimuth
            Case "Shutter State"
                L = List_ShutterState

            Case "Cloud Sensor Day/Night"
                L = List_Cloud_Sensor_Day_Night
            Case "Cloud Sensor Clouds"
                L = List_Cloud_Sensor_Clouds
            Case "Cloud Sensor Rain"
                L = List_Cloud_Sensor_Rain
            Case "Cloud Sensor Wind"
                L = List_Cloud_Sensor_Wind
            Case "Cloud Sensor Temperature"
                L = List_Cloud_Sensor_Temperature

            Case "Weather Station Wind Speed"
                L = List_Weather_Station_Wind_Speed
            Case "Weather Station Wind Direction"
                L = List_Weather_Station_Wind_Direction
            Case "Weather Station Temperature IN"
                L = List_Weather_Station_Temp_In
            Case "Weather Station Temperature OUT"
                L = List_Weather_Station_Temp_Out
            Case "SQM Meter"
                L = List_SQM_Meter

        End Select

        Return L

    End Function

    '================================================================================================

    Private Function NumToColor(ByVal ColorNumber As Object) As Color
        ' Numbers 1 to 11 map to fixed colours. Any other value leaves the function result at its
        ' default, Color.Empty.
        Select Case ColorNumber
            Case 1
                NumToColor = Color.Blue
            Case 2
                NumToColor = Color.Green
            Case 3
                NumToColor = Color.Red
            Case 4
                NumToColor = Color.RosyBrown
            Case 5
                NumToColor = Color.Silver
            Case 6
                NumToColor = Color.MediumBlue
            Case 7
                NumToColor = Color.RoyalBlue
            Case 8
                NumToColor = Color.SeaGreen
            Case 9
                NumToColor = Color.Salmon
            Case 10
                NumToColor = Color.Linen
            Case 11
                NumToColor = Color.Indigo
        End Select
    End Function

    '======================================================================================================================

    Private Sub InternalSensors_SelectGraph()
        ' Every call clears the chart and adds one curve for each checked item, so earlier curves
        ' never build up.
        Zgc.GraphPane.CurveList.Clear()

        Dim N_Col = 1
        For Each l In CheckedListBox_Sel_Graph.CheckedItems
            Dim Str As String = l.ToString()

            ' N_Col is used as both the colour number and AddCurve's symbol type. For example, the
            ' third checked item gets Color.Red and symbol value 3, and from the twelfth item on
            ' the colour is Color.Empty.
            Zgc.GraphPane.AddCurve(Str, InternalSensors_SelList(Str), NumToColor(N_Col), N_Col)
            N_Col += 1
        Next

        Zgc.Refresh()
    End Sub

    '=================================================================================================    
    Private Sub InternalSensors_SetGraphProperties()
        Zgc.GraphPane.Title.Text = "Internal Sensors Monitor"
        Zgc.GraphPane.XAxis.Title.Text = "Time"
        Zgc.GraphPane.YAxis.Title.Text = "V"
        ' A Date axis makes ZedGraph read the X values of each point as XDate times.
        Zgc.GraphPane.XAxis.Type = AxisType.Date

        Zgc.GraphPane.CurveList.Clear()

        Zgc.GraphPane.CurveList.Clear()
        ' IsShowPointValues makes the control show a point's value when the mouse hovers over it.
        Zgc.IsShowPointValues = True

        Dim cl As Color = Color.LightGray

        Zgc.GraphPane.XAxis.MajorTic.Color = cl
        Zgc.GraphPane.XAxis.MinorTic.Color = cl

        Zgc.GraphPane.YAxis.MajorTic.Color = cl
        Zgc.GraphPane.YAxis.MinorTic.Color = cl

        Zgc.GraphPane.Border.Color = cl

        Zgc.GraphPane.Chart.Border.Color = cl

        ' AxisChange recalculates the axis ranges from the curves now present.
        Zgc.AxisChange()
    End Sub

    Private Sub InternalSensors_DisplayNewData_OnGraph()
        ' Calling AxisChange before Refresh lets newly added points widen the axis ranges before
        ' the chart is redrawn.
        Zgc.AxisChange()
        Zgc.Refresh()
    End Sub

    ''' <summary>
    ''' Any change of selection resets the chart properties and rebuilds every curve from the items
    ''' that are currently checked.
    ''' </summary>
    Private Sub CheckedListBox_Sel_Graph_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckedListBox_Sel_Graph.SelectedIndexChanged
        InternalSensors_SetGraphProperties()

        InternalSensors_SelectGraph()

        Zgc.AxisChange()
        Zgc.Refresh()
    End Sub

    ' ****************************************************************************************************************
    ' END THE INTERNEl SENSORS DISPLAY
    ' ****************************************************************************************************************
    ' START THE SHUTTER BUTTONS STATUS
    ' ****************************************************************************************************************

    Private Sub ShutterCounters_Display()
        ' Because of this early exit, the Nothing checks on the following lines always find a
        ' card.
        If myDome.card Is Nothing Then
            Exit Sub
        End If

        If Not myDome.card Is Nothing Then
            ' The counter value is assigned to Text and converted to a string implicitly.
            Label_Shutter_1_Counter_Value.Text = myDome.card.Shutter_1_Counter_Get
        End If

        If Not myDome.card Is Nothing Then
            Label_Shutter_2_Counter_Value.Text = myDome.card.Shutter_2_Counter_Get
        End If

        If Not myDome.card Is Nothing Then
            ' Math.Round without a digit count uses round-half-to-even, so 2.5 becomes 2.
            Label_Shutter_1_Counter_Value_In_Degree.Text = Math.Round(myDome.card.Shutter_1_Degrees_Position).ToString & "°"
        End If

        If Not myDome.card Is Nothing Then
            Label_Shutter_2_Counter_Value_In_Degree.Text = Math.Round(myDome.card.Shutter_2_Degrees_Position).ToString & "°"
        End If


        If Not myDome.card Is Nothing Then
            Label_Shutter_1_Counter_MaxValue.Text = myDome.card.Shutter_1_Counter_MaxValue
        End If

        If Not myDome.card Is Nothing Then
            Label_Shutter_2_Counter_MaxValue.Text = myDome.card.Shutter_2_Counter_MaxValue
        End If


        If Not myDome.card Is Nothing Then
            ' This label shows the same rounded Shutter_1_Degrees_Position as the in-degree
            ' counter label above.
            Label_Shutter_1_Position_In_Degree.Text = Math.Round(myDome.card.Shutter_1_Degrees_Position, 0).ToString & "°"
        End If

        If Not myDome.card Is Nothing Then
            Label_Shutter_2_Position_In_Degree.Text = Math.Round(myDome.card.Shutter_2_Degrees_Position, 0).ToString & "°"
        End If

    End Sub

    '==============================================ASCOM Relevant items for display=========================================================
    Public Sub DisplayAscomInfo()
        If myDome.card Is Nothing Then
            Exit Sub
        End If

        ' ScopeSync is compared with CheckState.Checked, so Indeterminate counts as not slaved.
        CheckBox_Slaved.Checked = (myDome.card.ScopeSync = CheckState.Checked)
        CheckBox_Sleving.Checked = myDome.Slewing_ASCOM()
        CheckBox_AtHome.Checked = myDome.GetDomeAtHome()
        CheckBox_AtPark.Checked = myDome.GetDomeAtpark()
        Label_Ascom_Shutter_Status.Text = "Shutter: " & myDome.GetShutterStatusTxt()
    End Sub

    '===========================================================================================================================================
    Public Sub Display_State_Button(ByVal button As System.Windows.Forms.Button, ByVal State As System.Windows.Forms.CheckState, ByVal ActiveText As String, ByVal InaciveText As String)
        ' Only Checked counts as active. Both Unchecked and Indeterminate show the inactive text
        ' in black.
        If State = CheckState.Checked Then
            button.Text = ActiveText
            button.ForeColor = System.Drawing.Color.Maroon
        Else
            button.Text = InaciveText
            button.ForeColor = System.Drawing.Color.Black
        End If
    End Sub

    Private Sub DisplayInpDigitalChannelState()
        If myDome.card Is Nothing Then
            Exit Sub
        End If

        ' Each box mirrors one card input, chosen by its TInpRole rather than by a channel number.
        Sensor1.CheckState = myDome.card.Inp(CardIo.TInpRole.AzCounter)
        Sensor3.CheckState = myDome.card.Inp(CardIo.TInpRole.AtHome)
        Sensor4.CheckState = myDome.card.Inp(CardIo.TInpRole.Shutter_1_Open)
        Sensor5.CheckState = myDome.card.Inp(CardIo.TInpRole.Shutter_1_Close)
        Sensor6.CheckState = myDome.card.Inp(CardIo.TInpRole.Shutter_2_Open)
        Sensor7.CheckState = myDome.card.Inp(CardIo.TInpRole.Shutter_2_Close)
    End Sub

    Public Sub DisplayOutDigitalChannelState()
        If myDome.card Is Nothing Then
            Exit Sub
        End If

        ' Each relay box mirrors the card output chosen by its TOutRole, so the display follows
        ' the role mapping rather than physical channel order.
        Relay_Dome_CCW.CheckState = myDome.card.Out(CardIo.TOutRole.RotateCCW)
        Relay_Dome_CW.CheckState = myDome.card.Out(CardIo.TOutRole.RotateCW)
        Relay3.CheckState = myDome.card.Out(CardIo.TOutRole.Shutter_1_Open)
        Relay4.CheckState = myDome.card.Out(CardIo.TOutRole.Shutter_1_Close)
        Relay_Scope.CheckState = myDome.card.Out(CardIo.TOutRole.TelescopeOnOff)
        Relay_CCD.CheckState = myDome.card.Out(CardIo.TOutRole.CCDOnOff)
        Relay_Light.CheckState = myDome.card.Out(CardIo.TOutRole.LightOnOff)
        Relay_Fan.CheckState = myDome.card.Out(CardIo.TOutRole.FanOnOff)
        Relay_Rel_1.CheckState = myDome.card.Out(CardIo.TOutRole.Rel1)
        Relay_Rel_2.CheckState = myDome.card.Out(CardIo.TOutRole.Rel2)
        Relay_Rel_3.CheckState = myDome.card.Out(CardIo.TOutRole.Rel3)
        Relay_Rel_4.CheckState = myDome.card.Out(CardIo.TOutRole.Rel4)
        Relay13.CheckState = myDome.card.Out(CardIo.TOutRole.Shutter_2_Open)
        Relay14.CheckState = myDome.card.Out(CardIo.TOutRole.Shutter_2_Close)
    End Sub

    ' PUT SENSOR STATES ONLY IN THIS SECTION

End Class
