' Fills the weather tab and status labels of the main form from the weather object held in myDome.
' Weather_GetCondition creates that object on first use, runs the station, cloud sensor and sky
' quality reads, and copies the measured values to labels. DisplayWeatherData copies status texts
' and colours the open-shutter label. It does nothing until that object exists. Weather_Display
' copies or downloads an all-sky image into a local file and shows it. Entering the weather tab
' runs the image step and then the readings. Clicking the small sky picture reruns only the
' readings.
Imports ASCOM
Imports ASCOM.DeviceInterface
Imports ASCOM.Astrometry
Imports ASCOM.Utilities
Imports System.Timers
Partial Public Class MiveViaMain
    Inherits System.Windows.Forms.Form

    Public Sub DisplayWeatherData()

        ' The object is not created here, so until Weather_GetCondition has run once, every label
        ' keeps its old text.
        If (myDome.m_Weather Is Nothing) Then Exit Sub

        ' A setting of "None" blanks the wind part. Any other value shows average speed and
        ' direction.
        If My.Settings.Def_Weather_StationType <> "None" Then
            Label_Wind.Text = "Wind: " & myDome.m_Weather.HW_WindSpeed_Average_txt & " | " & myDome.m_Weather.HW_Wind_Direction_Txt
        Else
            Label_Wind.Text = ""
        End If

        Label_sqmVal.Text = ""
        If My.Settings.Def_Weather_SQM_Type <> "None" Then
            ' The separator is added only when wind text exists. With the station set to "None"
            ' and SQM enabled, the label shows just the SQM value.
            If Label_Wind.Text.Trim <> "" Then Label_Wind.Text &= " | "
            Label_Wind.Text += myDome.m_Weather.HW_SQM_Val_Txt
            Label_sqmVal.Text = myDome.m_Weather.HW_SQM_Val_Txt
        End If

        Label_CloudSensorData.Text = myDome.m_Weather.CloudSensorData_Txt
        Label_WeatherStationData.Text = myDome.m_Weather.WeatherStationData_Txt

        Label_DayNightSensorStatus.Text = myDome.m_Weather.CloudSensorDayNight_Txt
        Label_CloudSensorStatus.Text = myDome.m_Weather.CloudSensorClearCloudy_Txt

        Label_RainSensorStatus.Text = myDome.m_Weather.RainSensorStatusTxt
        Label_WindSensorStatus.Text = myDome.m_Weather.WindSensorStatusTxt

        Label_Allow_Open_Shutter.Text = myDome.m_Weather.WeatherConditionTxt

        Label_SwitchStatus.Text = myDome.m_Weather.SwitchStatusTxt

        ' Only stBad turns the label dark red. Every other condition sets it back to black, so an
        ' earlier red does not linger.
        If myDome.m_Weather.GetWeatherCondition = Weather.TWeatherCondition.stBad Then
            Label_Allow_Open_Shutter.ForeColor = Color.DarkRed
        Else
            Label_Allow_Open_Shutter.ForeColor = Color.Black
        End If

    End Sub

    Private Sub Weather_GetCondition()

        ' The object is created once and then reused, so DisplayWeatherData reads the same
        ' instance these reads fill.
        If myDome.m_Weather Is Nothing Then
            myDome.m_Weather = New Weather
        End If

        ' All three reads run before any label is set, so the labels below show what these reads
        ' leave in the object.
        myDome.m_Weather.Read_WeatherStationStatus()
        myDome.m_Weather.Read_CloudSensorStatus()
        myDome.m_Weather.Read_SqmStatus()


        ' update current values
        Label_Hw_Dew_Point.Text = myDome.m_Weather.HW_DevPoint_Txt

        Label_HW_Indor_Hum.Text = myDome.m_Weather.HW_InDorHumidity_Txt
        Label_HW_Indor_Temp.Text = myDome.m_Weather.HW_IndorTemperature_Txt

        Label_Hw_Outdor_Hum.Text = myDome.m_Weather.HW_OutDorHumidity_Txt
        Label_Hw_OutDor_Temp.Text = myDome.m_Weather.HW_OutdorTemperature_Txt
        Label_Hw_Preassure.Text = myDome.m_Weather.HW_PressureAbsolute_Txt

        Label_HW_WindDirection.Text = myDome.m_Weather.HW_Wind_Direction_Txt
        Label_HW_WindSpeed.Text = myDome.m_Weather.HW_WindSpeed_Average_txt
        Label_Hw_Rain.Text = myDome.m_Weather.HW_Rain_Txt

    End Sub

    Private Sub Weather_Display()

        Dim myCurrentSkyImage As String = My.Settings.Def_Weather_AllSky_Camera_Ip_Address

        ' An empty setting means no sky image source. The picture box then keeps whatever image it
        ' had.
        If My.Settings.Def_Weather_AllSky_Camera_Ip_Address = "" Then Exit Sub

        Dim RootPath As String = My.Computer.FileSystem.CurrentDirectory
        ' The image file goes into the parent folder of the current directory.
        RootPath = My.Computer.FileSystem.GetParentPath(RootPath)

        Dim LocalImageFile As String = IO.Path.Combine(RootPath, "CurrentSky.jpg")

        Try
            ' Disposing the shown image releases its hold on the file so the delete below can
            ' work. Errors, such as having no image yet, are ignored.
            PictureBox_CurrentSkyImage.Image.Dispose()
        Catch ex As Exception

        End Try

        Try
            ' DownloadFile and CopyFile are called without overwrite, so they fail if the target
            ' exists. Deleting the file first avoids that.
            My.Computer.FileSystem.DeleteFile(LocalImageFile)
        Catch ex As Exception
        End Try

        Try

            If My.Settings.Def_Weather_AllSky_Camera_Ip_Address.Trim <> "" Then
                ' Both slash forms of http and https count as a URL, in any letter case. Any other
                ' value is treated as a file path and copied.
                If My.Settings.Def_Weather_AllSky_Camera_Ip_Address.Trim.StartsWith("http:\\", System.StringComparison.OrdinalIgnoreCase) Or My.Settings.Def_Weather_AllSky_Camera_Ip_Address.Trim.StartsWith("http://", System.StringComparison.OrdinalIgnoreCase) Or My.Settings.Def_Weather_AllSky_Camera_Ip_Address.Trim.StartsWith("https:\\", System.StringComparison.OrdinalIgnoreCase) Or My.Settings.Def_Weather_AllSky_Camera_Ip_Address.Trim.StartsWith("https://", System.StringComparison.OrdinalIgnoreCase) Then
                    My.Computer.Network.DownloadFile(My.Settings.Def_Weather_AllSky_Camera_Ip_Address, LocalImageFile)
                    PictureBox_CurrentSkyImage.Image = Image.FromFile(LocalImageFile)
                Else
                    My.Computer.FileSystem.CopyFile(My.Settings.Def_Weather_AllSky_Camera_Ip_Address, LocalImageFile)
                    PictureBox_CurrentSkyImage.Image = Image.FromFile(LocalImageFile)
                End If
            End If
        Catch ex As Exception
            ' Any failure in download, copy or loading falls back to the built-in partial_cloudy
            ' picture.
            PictureBox_CurrentSkyImage.Image = My.Resources.partial_cloudy
        End Try

    End Sub

    Private Sub TabPage_Weather_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage_Weather.Enter
        Weather_Display()
        Weather_GetCondition()
    End Sub

    Private Sub PictureBox_WeatherProtect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox_SkyCondition_Small.Click

        Weather_GetCondition()

    End Sub

    Private Sub Error_Label_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles S_Label_Error.Click
        ' Clicking the error label clears its message.
        S_Label_Error.Text = ""
    End Sub

    Private Sub CurrentDomeGoToPosition_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CurrentDomeGoToPosition.SelectedIndexChanged
        ' Every change of selection in the go-to list calls GoToList.
        GoToList()
    End Sub

    Private Sub Label_Shutter_Emergency_Error_Click(sender As Object, e As EventArgs) Handles Label_Shutter_Emergency_Error.Click
        ' This clears the label through the form reference held by myDome rather than through Me.
        myDome.MiveViaMainForm.Label_Shutter_Emergency_Error.Text = ""
    End Sub
End Class
