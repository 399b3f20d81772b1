Imports System.Drawing
Imports System.Drawing.Imaging
Imports ASCOM.SolraVex.My

''' <summary>
''' The FTP worker's tasks against a real FTP server (Debian's pyftpdlib) that each test starts on
''' 127.0.0.1:21 in a new folder: remote commands, the dome status file, the three images, the HTML page
''' and the last MaxIm DL image. Each test turns its task on and every task off again at the end.
''' </summary>
Public Class FtpTests
    Implements IDisposable

    Private ReadOnly ServerDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "SolraVexFtpServer_" & Guid.NewGuid.ToString("N"))
    Private ReadOnly LocalDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "SolraVexFtpLocal_" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' A new password per test instance, given to the server with -P and to the driver's settings.
    ''' </summary>
    Private ReadOnly Password As String = Guid.NewGuid.ToString("N")
    Private ReadOnly Server As Process
    Private ReadOnly Saved As Object()
    ''' <summary>
    ''' Filled by the label's TextChanged handler and read by the waiting test thread, so every
    ''' access goes through SyncLock.
    ''' </summary>
    Private ReadOnly Steps As New List(Of String)

    Public Sub New()
        ' Reading Main starts the driver window first if needed, before any FTP setting is
        ' changed.
        Dim Window = Main
        ' Checked before the start, so a server left on port 21 is reported instead of being
        ' mistaken for this one.
        Assert.False(Listening(), "another FTP server holds 127.0.0.1:21")
        IO.Directory.CreateDirectory(ServerDir)
        IO.Directory.CreateDirectory(LocalDir)
        Dim Info As New ProcessStartInfo("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p 21 -w -d """ & ServerDir & """ -u dome -P " & Password) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Server = Process.Start(Info)
        ' Reading the redirected output and error streams asynchronously keeps their pipes
        ' drained, so the server cannot block on a full buffer.
        Server.BeginOutputReadLine()
        Server.BeginErrorReadLine()
        WaitFor(Function() Listening(), 20)
        Dim s = MySettings.Default
        ' Dispose restores these by index, so this order must match there.
        Saved = {s.Def_Ftp_Server_Address, s.Def_Ftp_Server_UserName, s.Def_Ftp_Server_Password, s.Def_Ftp_Server_HTML_Template_FileName, s.Def_Ftp_Server_MaximDL_Photo_FileName}
        s.Def_Ftp_Server_Address = "ftp://127.0.0.1/"
        s.Def_Ftp_Server_UserName = "dome" : s.Def_Ftp_Server_Password = Password
        ' The images and the filled page are written next to the template.
        s.Def_Ftp_Server_HTML_Template_FileName = IO.Path.Combine(LocalDir, "status.html")
        s.Def_Ftp_Server_Loop_Command_Proccesor = 0 : s.Def_Ftp_Server_Loop_Current_Dome_Status = 0
        s.Def_Ftp_Server_Loop_Html_Export = 0 : s.Def_Ftp_Server_Loop_MaximDL_Photo_Export = 0
        AddHandler Main.S_Label_FTP_Status.TextChanged, AddressOf StepShown
    End Sub

    ''' <summary>Keeps each text the status bar shows, however briefly.</summary>
    Private Sub StepShown(ByVal sender As Object, ByVal e As EventArgs)
        SyncLock Steps
            Steps.Add(Main.S_Label_FTP_Status.Text)
        End SyncLock
    End Sub

    ''' <summary>
    ''' True if the text was shown at any time since Steps was last cleared, not only if it is on
    ''' the label now.
    ''' </summary>
    Private Function Shown(ByVal StepText As String) As Boolean
        SyncLock Steps
            Return Steps.Contains(StepText)
        End SyncLock
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler Main.S_Label_FTP_Status.TextChanged, AddressOf StepShown
        Dim s = MySettings.Default
        s.Def_Ftp_Server_Enable_Command_Proccesor = False : s.Def_Ftp_Server_Enable_Current_Dome_Status = False
        s.Def_Ftp_Server_Enable_Html_Export = False : s.Def_Ftp_Server_Enable_MaximDL_Photo_Export = False
        s.Def_Ftp_Server_Address = Saved(0) : s.Def_Ftp_Server_UserName = Saved(1) : s.Def_Ftp_Server_Password = Saved(2)
        s.Def_Ftp_Server_HTML_Template_FileName = Saved(3) : s.Def_Ftp_Server_MaximDL_Photo_FileName = Saved(4)
        ' The server is stopped and waited for before its folder is deleted.
        Server.Kill()
        Server.WaitForExit()
        IO.Directory.Delete(ServerDir, True)
        IO.Directory.Delete(LocalDir, True)
    End Sub

    ''' <summary>
    ''' A connection that opens counts as listening; any exception counts as not listening.
    ''' </summary>
    Private Shared Function Listening() As Boolean
        Try
            Using c As New Net.Sockets.TcpClient("127.0.0.1", 21)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Waits until the file is on the server and the status bar has shown the task's step.</summary>
    Private Function Uploaded(ByVal Name As String, ByVal StepText As String) As String
        Dim Path As String = IO.Path.Combine(ServerDir, Name)
        ' Both conditions are required, so the file must be present and the task's step must have
        ' shown on the label.
        WaitFor(Function() Shown(StepText) AndAlso File.Exists(Path), 60)
        Return Path
    End Function

    Private Shared Sub AssertJpeg(ByVal Path As String, ByVal Size As Size)
        ' The bytes are read into memory first, so the image does not hold the file open while the
        ' folder is later deleted.
        Using Img = Image.FromStream(New MemoryStream(File.ReadAllBytes(Path)))
            Assert.Equal(ImageFormat.Jpeg.Guid, Img.RawFormat.Guid)
            Assert.Equal(Size, Img.Size)
        End Using
    End Sub

    <Fact>
    Public Sub A_command_file_on_the_server_is_run_deleted_and_logged()
        ' If the dome already stands at 45, it is moved to 90 first, so the remote GoTo 45 makes a
        ' movement that can be seen.
        If Math.Abs(myDome.DomeAz - 45) < 1 Then
            Ui(Sub()
                   Main.CurrentDomeGoToPosition.Text = "90"
                   Main.ButtonGoTo.PerformClick()
               End Sub)
            WaitFor(Function() Math.Abs(myDome.DomeAz - 90) < 1 AndAlso Not myDome.Slewing(), 60)
        End If
        Dim CommandLog As String = myDome.log.GetLogFileName("c:\MiveVia\FtpCommands.txt", "FtpCommands.txt")
        ' Existing GoTo 45 entries are counted first, so the later check shows that exactly one
        ' line was added for this run.
        Dim Logged As Integer = If(File.Exists(CommandLog), File.ReadAllLines(CommandLog).Count(Function(l) l.EndsWith(";GoTo 45")), 0)
        Dim CommandFile As String = IO.Path.Combine(ServerDir, MySettings.Default.Def_Ftp_Server_Command_FileName)
        File.WriteAllText(CommandFile, "GoTo 45")

        MySettings.Default.Def_Ftp_Server_Enable_Command_Proccesor = True
        WaitFor(Function() Shown("Process command from WWW server | ") AndAlso Not File.Exists(CommandFile) AndAlso
                           Math.Abs(myDome.DomeAz - 45) < 1 AndAlso Not myDome.Slewing(), 90)
        Assert.Equal(Logged + 1, File.ReadAllLines(CommandLog).Count(Function(l) l.EndsWith(";GoTo 45")))
    End Sub

    <Fact>
    Public Sub The_dome_status_file_is_uploaded_and_a_failed_upload_keeps_the_last_one()
        MySettings.Default.Def_Ftp_Server_Enable_Current_Dome_Status = True
        Dim Path = Uploaded(MySettings.Default.Def_Ftp_Server_Current_Dome_Status_FileName, "Upload Dome Status | ")
        Assert.Contains("; DomeAz:" & Format(myDome.DomeAz, "000.00") & "; ", File.ReadAllText(Path))
        ' A folder where the upload's temporary file goes makes the upload fail.
        IO.Directory.CreateDirectory(IO.Path.Combine(ServerDir, "_Temp_" & IO.Path.GetFileName(Path)))
        ' Clearing the record makes the next wait see a new upload attempt, not the earlier
        ' successful one.
        SyncLock Steps
            Steps.Clear()
        End SyncLock
        WaitFor(Function() Shown("Upload Dome Status | "), 60)
        ' Gives the failed upload time to finish, and then the earlier file must still exist.
        Threading.Thread.Sleep(3000)
        Assert.True(File.Exists(Path))
    End Sub

    <Fact>
    Public Sub The_dome_state_sky_condition_and_radar_images_are_uploaded()
        Dim s = MySettings.Default
        s.Def_Ftp_Server_HTML_Export_DomeState_JPG = True : s.Def_Ftp_Server_HTML_Export_SkyCondition_JPG = True : s.Def_Ftp_Server_HTML_Export_DomeRadar_JPG = True
        ' The dome state and radar pictures are the ones last painted on the Main tab.
        Ui(Sub() Main.TabControl1.SelectedTab = Main.TabPage_Main)
        ' Enabling the status task is what produces the image uploads, so the image flags are set
        ' first.
        s.Def_Ftp_Server_Enable_Current_Dome_Status = True

        ' Only the radar image is waited for; the other two images are checked once it is present.
        Dim Radar = Uploaded("Dome_Radar_Img.jpg", "Upload Dome Status Images | ")
        AssertJpeg(IO.Path.Combine(ServerDir, "Dome_Status_Img.jpg"), Main.PictureBox_DomeImage.Size)
        AssertJpeg(IO.Path.Combine(ServerDir, "Sky_Condition_Img.jpg"), Main.PictureBox_SkyCondition.Size)
        AssertJpeg(Radar, Main.PictureBox_Radar.Size)
    End Sub

    <Fact>
    Public Sub The_HTML_page_is_filled_from_the_template_and_uploaded()
        ' Placed at the template path that the constructor set, next to which the filled page is
        ' written.
        File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "status.html"), IO.Path.Combine(LocalDir, "status.html"))
        MySettings.Default.Def_Ftp_Server_Enable_Html_Export = True

        Dim Page As String = File.ReadAllText(Uploaded("_CurrentStatus_status.html", "Upload HTML template | "))
        ' CStr formats the date in the current culture, so it must match the driver's own
        ' formatting.
        Assert.Contains("Dome Status " & CStr(Now.Date) & " ", Page)
        Assert.Contains("<td>Azimuth</td><td>" & Ui(Function() Main.LabelCurrentDomePosition.Text) & "</td>", Page)
        ' No @@ marker may remain anywhere in the uploaded page.
        Assert.DoesNotContain("@@", Page)
    End Sub

    <Fact>
    Public Sub The_last_MaxIm_DL_image_is_uploaded()
        MySettings.Default.Def_Ftp_Server_MaximDL_Photo_FileName = IO.Path.Combine(LocalDir, "MaximDL_Photo.jpg")
        ' A DATE-OBS not seen before.
        Main.CCD_Document_Date = ""
        MySettings.Default.Def_Ftp_Server_Enable_MaximDL_Photo_Export = True

        ' The uploaded image must be a JPEG of 640 by 480 pixels.
        AssertJpeg(Uploaded("MaximDL_Photo.jpg", "Upload MaximDL Photo | "), New Size(640, 480))
    End Sub

End Class
