' Fills @@ placeholder tokens in an HTML page template with the values shown on the main form, the
' dome relay states, the telescope object and a MaxIm DL camera, then returns the rewritten text.
' Each group of tokens is replaced only when its My.Settings export flag is on, so the tokens of a
' disabled group stay in the page as written. Error trapping is set to resume next for the whole
' pass, so a failing lookup skips only its own statement. After the groups, degree signs become
' HTML entities and three image names get a timestamp query. Option Strict Off permits the untyped
' parameter and the late-bound camera calls.
Option Strict Off
Option Explicit On

Partial Public Class MiveViaMain
    Inherits System.Windows.Forms.Form


#Region "FTP Server Functions"
    Private Function FTP_Server_Convert_Html(ByVal HTML_Page_Text)

        ' Holds whichever form label is being read. It is reused for each value and only its Text
        ' is copied.
        Dim Temp_ctrl As Label

        ' From here on, a statement that raises an error is skipped and the next one runs. One
        ' unavailable source, such as the camera, leaves its tokens unreplaced without stopping
        ' the rest of the export.
        On Error Resume Next
        '====================================
        'Change Dome Values
        If My.Settings.Def_Ftp_Server_HTML_Export_Dome_State Then

            ' The date and time are converted to text with the current culture's formats.
            HTML_Page_Text = HTML_Page_Text.Replace("@@Date", Now.Date)
            HTML_Page_Text = HTML_Page_Text.Replace("@@Time", Now.ToLongTimeString)
            ' Dome values come from the form's display labels, so the page shows exactly the text
            ' the operator sees.
            Temp_ctrl = LabelCurrentDomePosition
            HTML_Page_Text = HTML_Page_Text.Replace("@@Dome_Az", Temp_ctrl.Text)
            Temp_ctrl = Label_Shutter_1_State_Txt
            HTML_Page_Text = HTML_Page_Text.Replace("@@Dome_Shutter", Temp_ctrl.Text)
            Temp_ctrl = Label_Mode
            HTML_Page_Text = HTML_Page_Text.Replace("@@Dome_State", Temp_ctrl.Text)


            ' Each relay is queried separately, and any nonzero state is written as "ON". For
            ' example, a state of 1 gives "ON" and 0 gives "OFF". IIf evaluates both branches, but
            ' both are plain strings here.
            HTML_Page_Text = HTML_Page_Text.Replace("@@Dome_Relay_Scope", IIf(Dome_TopLevel_Command.Relay_Get_State(Dome_TopLevel_Command.Relays.SCOPE) <> 0, "ON", "OFF"))
            HTML_Page_Text = HTML_Page_Text.Replace("@@Dome_Relay_Ccd", IIf(Dome_TopLevel_Command.Relay_Get_State(Dome_TopLevel_Command.Relays.CCD) <> 0, "ON", "OFF"))
            HTML_Page_Text = HTML_Page_Text.Replace("@@Dome_Relay_Light", IIf(Dome_TopLevel_Command.Relay_Get_State(Dome_TopLevel_Command.Relays.LIGHT) <> 0, "ON", "OFF"))
            HTML_Page_Text = HTML_Page_Text.Replace("@@Dome_Relay_Fan", IIf(Dome_TopLevel_Command.Relay_Get_State(Dome_TopLevel_Command.Relays.FAN) <> 0, "ON", "OFF"))
            HTML_Page_Text = HTML_Page_Text.Replace("@@Dome_Relay_Rel_1", IIf(Dome_TopLevel_Command.Relay_Get_State(Dome_TopLevel_Command.Relays.REL_1) <> 0, "ON", "OFF"))
            HTML_Page_Text = HTML_Page_Text.Replace("@@Dome_Relay_Rel_2", IIf(Dome_TopLevel_Command.Relay_Get_State(Dome_TopLevel_Command.Relays.REL_2) <> 0, "ON", "OFF"))
            HTML_Page_Text = HTML_Page_Text.Replace("@@Dome_Relay_Rel_3", IIf(Dome_TopLevel_Command.Relay_Get_State(Dome_TopLevel_Command.Relays.REL_3) <> 0, "ON", "OFF"))
            HTML_Page_Text = HTML_Page_Text.Replace("@@Dome_Relay_Rel_4", IIf(Dome_TopLevel_Command.Relay_Get_State(Dome_TopLevel_Command.Relays.REL_4) <> 0, "ON", "OFF"))
        End If
        '====================================
        'Change Telescope Values
        If My.Settings.Def_Ftp_Server_HTML_Export_Telescope_State Then
            ' Without a telescope object, the position tokens become "-". The state token is still
            ' read from the Telescope_Status label in both branches.
            If Not myDome.Global_Telescope Is Nothing Then
                HTML_Page_Text = HTML_Page_Text.Replace("@@Scope_Object_Name", myDome.Global_Telescope.ObjectInfo)
                HTML_Page_Text = HTML_Page_Text.Replace("@@Scope_Ra", myDome.Global_Telescope.Ra_Txt)
                HTML_Page_Text = HTML_Page_Text.Replace("@@Scope_Dec", myDome.Global_Telescope.Dec_Txt)
                HTML_Page_Text = HTML_Page_Text.Replace("@@Scope_Alt", myDome.Global_Telescope.Alt_Txt)
                HTML_Page_Text = HTML_Page_Text.Replace("@@Scope_Az", myDome.Global_Telescope.Az_Txt)

                Temp_ctrl = Telescope_Status
                HTML_Page_Text = HTML_Page_Text.Replace("@@Scope_State", Temp_ctrl.Text)
            Else
                HTML_Page_Text = HTML_Page_Text.Replace("@@Scope_Object_Name", "-")
                HTML_Page_Text = HTML_Page_Text.Replace("@@Scope_Ra", "-")
                HTML_Page_Text = HTML_Page_Text.Replace("@@Scope_Dec", "-")
                HTML_Page_Text = HTML_Page_Text.Replace("@@Scope_Alt", "-")
                HTML_Page_Text = HTML_Page_Text.Replace("@@Scope_Az", "-")
                Temp_ctrl = Telescope_Status
                HTML_Page_Text = HTML_Page_Text.Replace("@@Scope_State", Temp_ctrl.Text)

            End If
        End If


        ' Camera values are read live through COM rather than from form labels.
        If My.Settings.Def_Ftp_Server_HTML_Export_MaximDL_Camera_State = True Then
            Dim Temp_Var As Object
            ' The camera object is created on the first export that needs it and is kept in the
            ' CCDCamera field for later calls. LinkEnabled is set only at that creation.
            If CCDCamera Is Nothing Then
                CCDCamera = CreateObject("MaxIm.CCDCamera")
                CCDCamera.LinkEnabled = True
            End If
            ' The current filter number selects the matching entry in the camera's FilterNames
            ' list. That entry is the name written into @@CCD_Filter.
            Temp_Var = CCDCamera.Filter
            Dim NAMES = CCDCamera.FilterNames
            Dim CCD_Filter = NAMES(Temp_Var)
            ' 12.345 becomes "12.35", padded to "12.35 " and ending as "12.35 °C". The degree sign
            ' becomes &deg; near the end of this function.
            Dim t = Format(Dome_TopLevel_Command.My_CDbl(CCDCamera.Temperature), "##.##").PadRight(6, " "c) & "°C"
            Dim camstat = CCDCamera.CameraStatus
            ' This default remains for any status code not listed below, such as 14 or 16 to 19.
            Dim Temp_CCD_State As String = "unknown camera starus"

            ' Maps the numeric camera status to a readable sentence. For example, status 3 gives
            ' "Camera is exposing a light image".
            Select Case camstat
                Case 0 : Temp_CCD_State = "Camera is not connected"
                Case 1 : Temp_CCD_State = "Camera is reporting an error"
                Case 2 : Temp_CCD_State = "Camera is connected but inactive"
                Case 3 : Temp_CCD_State = "Camera is exposing a light image"
                Case 4 : Temp_CCD_State = "Camera is reading an image from the sensor array"
                Case 5 : Temp_CCD_State = "Camera is downloading an image to the computer"
                Case 6 : Temp_CCD_State = "Camera is flushing the sensor array"
                Case 7 : Temp_CCD_State = "Camera is waiting for a trigger signal"
                Case 8 : Temp_CCD_State = "Camera Control Window is waiting for MaxIm DL to be ready to accept an image"
                Case 9 : Temp_CCD_State = "Camera Control is waiting for it to be time to acquire next image"
                Case 10 : Temp_CCD_State = "Camera is exposing a dark needed by Simple Auto Dark"
                Case 11 : Temp_CCD_State = "Camera is exposing a Bias frame"
                Case 12 : Temp_CCD_State = "Camera is exposing a Dark frame"
                Case 13 : Temp_CCD_State = "Camera is exposing a Flat frame"
                Case 15 : Temp_CCD_State = "Camera Control window is waiting for filter wheel or focuser"
                Case 20 : Temp_CCD_State = "Camera Control Window is waiting for operator to cover or uncover the telescope"
                Case 24 : Temp_CCD_State = "Camera is exposing a red image"
                Case 25 : Temp_CCD_State = "Camera is exposing a green image"
                Case 26 : Temp_CCD_State = "Camera is exposing a blue image)"
                Case 27 : Temp_CCD_State = "Camera is exposing a video clip"
            End Select

            ' All three camera tokens are replaced together, after status, filter and temperature
            ' have been read.
            HTML_Page_Text = HTML_Page_Text.Replace("@@CCD_State", Temp_CCD_State)
            HTML_Page_Text = HTML_Page_Text.Replace("@@CCD_Filter", CCD_Filter)
            HTML_Page_Text = HTML_Page_Text.Replace("@@CCD_Temperature", t)
        End If
        ' Shutter and controller card readings are copied from their labels as displayed,
        ' including any units the labels carry.
        If My.Settings.Def_Ftp_Server_HTML_Export_InternalSensors Then

            HTML_Page_Text = HTML_Page_Text.Replace("@@Sh_Link", Label_ShutterLinkStrength.Text)
            HTML_Page_Text = HTML_Page_Text.Replace("@@Sh_V", Label_ShutterInternalPower.Text)
            HTML_Page_Text = HTML_Page_Text.Replace("@@Sh_Battery", Label_ShutterBatteryPower.Text)

            HTML_Page_Text = HTML_Page_Text.Replace("@@Card_V", Label_CardInternalPower.Text)
            HTML_Page_Text = HTML_Page_Text.Replace("@@Card_Battery", Label_CardBatteryPower.Text)

            HTML_Page_Text = HTML_Page_Text.Replace("@@Card_Temp_In", Label_TemperatureInDome.Text)
            HTML_Page_Text = HTML_Page_Text.Replace("@@Card_Temp_Out", Label_TemperatureOutsideDome.Text)
            HTML_Page_Text = HTML_Page_Text.Replace("@@Card_Temp_Hum", Label_TemperatureHumSensor.Text)

            HTML_Page_Text = HTML_Page_Text.Replace("@@Card_Huminidity", Label_Humidity.Text)
            HTML_Page_Text = HTML_Page_Text.Replace("@@Card_Preassure", Label_Preassure.Text)
            HTML_Page_Text = HTML_Page_Text.Replace("@@Card_Dev_Point", Label_DewPoint.Text)
        End If
        '========================================
        'Change Weather Values

        If My.Settings.Def_Ftp_Server_HTML_Export_WeatherData Then

            ' @@Card_Dev_Point is also filled here, so it appears even when only the weather
            ' export flag is on. If the sensor group already replaced it, this call finds nothing
            ' to change.
            HTML_Page_Text = HTML_Page_Text.Replace("@@Card_Dev_Point", Label_DewPoint.Text)

            ' Weather station values come from the form labels, in the same way as the sensor
            ' group.
            HTML_Page_Text = HTML_Page_Text.Replace("@@Weather_Wind_Speed", Label_HW_WindSpeed.Text)
            HTML_Page_Text = HTML_Page_Text.Replace("@@Weather_Wind_Dir", Label_HW_WindDirection.Text)
            HTML_Page_Text = HTML_Page_Text.Replace("@@Weather_Temp_In", Label_HW_Indor_Temp.Text)
            HTML_Page_Text = HTML_Page_Text.Replace("@@Weather_Temp_Out", Label_Hw_OutDor_Temp.Text)
            HTML_Page_Text = HTML_Page_Text.Replace("@@Weather_Hum_In", Label_HW_Indor_Hum.Text)
            HTML_Page_Text = HTML_Page_Text.Replace("@@Weather_Hum_Out", Label_Hw_Outdor_Hum.Text)

            HTML_Page_Text = HTML_Page_Text.Replace("@@Weather_Dew_Point", Label_Hw_Dew_Point.Text)
            HTML_Page_Text = HTML_Page_Text.Replace("@@Weather_Pressure", Label_Hw_Preassure.Text)
            HTML_Page_Text = HTML_Page_Text.Replace("@@Weather_Rain", Label_Hw_Rain.Text)
            HTML_Page_Text = HTML_Page_Text.Replace("@@Weather_SQM", Label_sqmVal.Text)

        End If
        'Cloud Sensor Values
        If My.Settings.Def_Ftp_Server_HTML_Export_CloudSensorData Then
            ' Cloud sensor states are copied as the status labels show them.
            HTML_Page_Text = HTML_Page_Text.Replace("@@CloudSensor_Safe", Label_SwitchStatus.Text)
            HTML_Page_Text = HTML_Page_Text.Replace("@@CloudSensor_Clouds", Label_CloudSensorStatus.Text)
            HTML_Page_Text = HTML_Page_Text.Replace("@@CloudSensor_Day_Night", Label_DayNightSensorStatus.Text)
            HTML_Page_Text = HTML_Page_Text.Replace("@@CloudSensor_Rain", Label_RainSensorStatus.Text)
            HTML_Page_Text = HTML_Page_Text.Replace("@@CloudSensor_Wind", Label_WindSensorStatus.Text)
        End If

        '=========================
        'Change Degree sign
        HTML_Page_Text = HTML_Page_Text.Replace("°", "&deg;")
        '=========================
        'Clear Pictures caching
        HTML_Page_Text = HTML_Page_Text.Replace("Dome_Status_Img.jpg", "Dome_Status_Img.jpg?" & Now)
        ' Appending the current time makes each exported image URL unique, so browsers fetch the
        ' newly uploaded picture instead of a cached copy. The degree-sign replacement above runs
        ' after every group, so temperatures inserted by any group, including the camera's "°C",
        ' are converted to &deg;.
        HTML_Page_Text = HTML_Page_Text.Replace("Dome_Radar_Img.jpg", "Dome_Radar_Img.jpg?" & Now)
        HTML_Page_Text = HTML_Page_Text.Replace("Sky_Condition_Img.jpg", "Sky_Condition_Img.jpg?" & Now)

        ' Restores normal error raising, so errors after this point are no longer silently
        ' skipped.
        On Error GoTo 0

        ' Returns the template with all enabled replacements applied. Any statement skipped by an
        ' error leaves its token as it was.
        Return HTML_Page_Text

    End Function


#End Region

End Class
