' Runs the form's background loops: one that periodically exchanges data with a web server over
' FTP, one that reads the dome card state, one that sends dome commands, and one that polls the
' telescope and executes queued telescope actions. Each loop runs in a BackgroundWorker DoWork
' handler until cancellation is requested and reports progress, so its ProgressChanged handler can
' update status labels on the window thread. The dome state and dome command loops share the _lock
' flag: the state loop sets it around each card read, and the command loop waits for it to clear
' before sending. The FTP loop keeps a timestamp per task and runs each task only when its
' configured interval in seconds has passed.
Imports System.IO
Imports ASCOM
Imports ASCOM.DeviceInterface
Imports ASCOM.Utilities
Imports ASCOM.SolraVex.myDome
Imports ASCOM.SolraVex.Dome_TopLevel_Command


Partial Public Class MiveViaMain
    Inherits System.Windows.Forms.Form

#Region "FTP"
    ''' <summary>
    ''' Uploads the current image of the MaxIm.Application COM object as a JPG, but only when its
    ''' DATE-OBS FITS key differs from the value stored in CCD_Document_Date, so the same exposure
    ''' is not sent again on every timer pass.
    ''' </summary>
    Private Sub FTP_Server_Upload_Last_MaximDL_Image()

        ' Static keeps the documents collection between calls, so it is fetched from the COM
        ' object only once.
        Static CCD_Document
        ' A failing COM call is skipped statement by statement, so this method does not raise to
        ' the FTP loop; On Error GoTo 0 at the end restores normal error handling.
        On Error Resume Next

        ' The COM application is created on first use and then kept in the shared field for later
        ' calls.
        If CCDMaximApp Is Nothing Then
            CCDMaximApp = CreateObject("MaxIm.Application")
        End If
        If CCD_Document Is Nothing Then
            CCD_Document = CCDMaximApp.Documents
        End If
        Dim MaxDLDoc
        MaxDLDoc = Nothing
        MaxDLDoc = CCDMaximApp.CurrentDocument

        Dim date_obs = MaxDLDoc.GetFITSKey("DATE-OBS")
        Dim tmp As Boolean
        tmp = (date_obs = CCD_Document_Date)
        If Not tmp Then
            ' The stored date is replaced before saving, so each new DATE-OBS value leads to one
            ' save and one upload.
            CCD_Document_Date = date_obs
            ' The image is saved to the local file named in settings, and the same name is used to
            ' build the server address, so the local and remote names match.
            Dim W_DiskFileName = My.Settings.Def_Ftp_Server_MaximDL_Photo_FileName
            MaxDLDoc.SaveFile(W_DiskFileName, 6, True, 50) 'save file jpg
            Dim L_Server_Adresa As Uri = Ftp_Get_Server_Addres(My.Settings.Def_Ftp_Server_Address, W_DiskFileName)
            Dim L_User_Name As String = My.Settings.Def_Ftp_Server_UserName
            Dim L_Password As String = My.Settings.Def_Ftp_Server_Password
            Ftp_Write_JPG_File_OnServer(L_Server_Adresa, L_User_Name, L_Password, W_DiskFileName)
        End If
        On Error GoTo 0

    End Sub

    ''' <summary>
    ''' Fills the HTML template with current values through FTP_Server_Convert_Html, writes the
    ''' result next to the template with a _CurrentStatus_ prefix, and uploads it as text. Example:
    ''' template C:\web\status.html gives C:\web\_CurrentStatus_status.html; a template name without
    ''' a folder gives _CurrentStatus_status.html.
    ''' </summary>
    Private Sub FTP_Server_Write_HTML_Status_Template()
        Dim W_FileName As String = My.Settings.Def_Ftp_Server_HTML_Template_FileName 'Text File
        Dim L_HTML_Template As String
        Dim L_HTML_File As String ' Text File

        ' The read is outside the Try, so a missing template raises to the caller, where the FTP
        ' loop's Catch absorbs it; failures after the read are dropped here.
        L_HTML_Template = My.Computer.FileSystem.ReadAllText(W_FileName)
        Try
            L_HTML_Template = FTP_Server_Convert_Html(L_HTML_Template)
            Dim L_PATH = My.Computer.FileSystem.GetParentPath(W_FileName)
            L_HTML_File = IIf(L_PATH = "", "", L_PATH & "\") & "_CurrentStatus_" & My.Computer.FileSystem.GetName(W_FileName)

            ' False overwrites the previous status file instead of appending to it.
            My.Computer.FileSystem.WriteAllText(L_HTML_File, L_HTML_Template, False)
            Dim L_ftp_uri = Ftp_Get_Server_Addres(My.Settings.Def_Ftp_Server_Address, L_HTML_File)
            Dim L_ftp_user As String = My.Settings.Def_Ftp_Server_UserName
            Dim L_ftp_Password As String = My.Settings.Def_Ftp_Server_Password
            Ftp_Write_Txt_File_OnServer(L_ftp_uri, L_ftp_user, L_ftp_Password, L_HTML_File)
        Catch ex As Exception

        End Try
    End Sub
    Private Function IsHTTPConnectionAvailable(ByVal Url_String As String, ByRef Progress As Long) As Boolean
        'Return True if internet connection is available, False otherwise
        Try
            S_Label_FTP_Text = "Check http conn. to: " & Url_String & " | "
            ' Each check advances the caller's progress value by reference and reports it, so the
            ' FTP status label shows which host is being tested.
            Progress = incraease_progress_mod(Progress, 1000)
            BackGround_Ftp.ReportProgress(Progress)
            Url_String = Url_String.ToLower
            Url_String = Url_String.Replace("http://", "")
            Dim x = New System.Net.Sockets.TcpClient(Url_String, 80)
            x.Close()
            Return True
        Catch ex As Exception
            log.AddToLog(CardIo.TAction.Info_Internet_Connection_Check, DomeAzCounter, DriverError.ErrorNum & "  Bad Internet Connection to: " & Url_String)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Alternative check that creates a WebRequest for the full URL and waits for a response; any
    ''' exception, including an error status returned by the server, gives False.
    ''' </summary>
    Private Function IsHTTPConnectionAvailable_old(ByVal Url_String As String, ByRef Progress As Long) As Boolean
        'Return True if internet connection is available, False otherwise
        Try
            S_Label_FTP_Text = "Check http conn. to: " & Url_String & " | "
            Progress = incraease_progress_mod(Progress, 1000)
            BackGround_Ftp.ReportProgress(Progress)
            Dim L_ftp_Uri As New Uri(Url_String)
            Dim WebReq As System.Net.WebRequest
            WebReq = System.Net.WebRequest.Create(L_ftp_Uri)
            Dim WebResp As System.Net.WebResponse = WebReq.GetResponse()
            WebResp.Close()
            WebReq = Nothing
            Return True
        Catch ex As Exception
            log.AddToLog(CardIo.TAction.Info_Internet_Connection_Check, DomeAzCounter, DriverError.ErrorNum & "  Bad Internet Connection to: " & Url_String)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Splits the list on spaces, semicolons and commas and checks the hosts in order, returning
    ''' True at the first one that connects; e.g. "a.org; b.org,c.org" tests a.org first and stops
    ''' there if it answers. An empty list, or no reachable host, gives False.
    ''' </summary>
    Public Function IsOneOffHttpConnectionsIsAvailable(ByVal Url_String_List As String, ByRef Progress As Long) As Boolean
        Try
            Dim Ch() As Char = {" ", Chr(59), Chr(44)} ' space, ; ,
            Dim A() As String
            A = Url_String_List.Split(Ch, StringSplitOptions.RemoveEmptyEntries)
            Dim R As Boolean = False


            For I = 0 To A.Length - 1
                Dim Item = A(I)
                ' R can only be False at this point, because the loop returns as soon as it
                ' becomes True.
                R = R Or IsHTTPConnectionAvailable(Item, Progress)
                If R Then Return True
            Next
            Return R
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Loops until cancellation, running each enabled FTP task once more seconds than its
    ''' configured interval have passed since that task's own timestamp. Example: with an interval
    ''' of 60 and the last run 61 s ago, the task runs and its timestamp is reset to now. Each task
    ''' has its own Try, so one failing task stops neither the others nor the loop.
    ''' </summary>
    Private Sub BackGround_Ftp_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackGround_Ftp.DoWork
        Dim L_Time_Date As TimeSpan
        Dim Progress As Integer = 0
        If BackGround_Ftp.CancellationPending = True Then
            Exit Sub
        Else
            While Not BackGround_Ftp Is Nothing And Not BackGround_Ftp.CancellationPending
                If My.Settings.Def_Ftp_Server_Enable_Command_Proccesor Then 'Process commands from www server
                    Try
                        L_Time_Date = Now.Subtract(FTP_CommandsProcessor_Time)
                        If L_Time_Date.TotalSeconds > My.Settings.Def_Ftp_Server_Loop_Command_Proccesor Then
                            ' The time is reset before the task runs, so a failing task is not
                            ' tried again until a full interval has passed.
                            FTP_CommandsProcessor_Time = Now
                            S_Label_FTP_Text = "Process command from WWW server | "
                            Progress = incraease_progress_mod(Progress, 1000)
                            BackGround_Ftp.ReportProgress(Progress)
                            Ftp_Server_Commands_Porcessor()
                            Pause_Soft(1000)
                        End If
                    Catch ex As Exception

                    End Try
                End If
                ' The status file and the status images are uploaded together, on the same
                ' interval.
                If My.Settings.Def_Ftp_Server_Enable_Current_Dome_Status Then 'Uploading current dome status on www server
                    Try
                        L_Time_Date = Now.Subtract(FTP_DomeStatus_Time)
                        If L_Time_Date.TotalSeconds > My.Settings.Def_Ftp_Server_Loop_Current_Dome_Status Then
                            FTP_DomeStatus_Time = Now
                            S_Label_FTP_Text = "Upload Dome Status | "
                            Progress = incraease_progress_mod(Progress, 1000)
                            BackGround_Ftp.ReportProgress(Progress)
                            FTP_Server_Upload_Dome_Status_File()

                            S_Label_FTP_Text = "Upload Dome Status Images | "
                            Progress = incraease_progress_mod(Progress, 1000)
                            BackGround_Ftp.ReportProgress(Progress)
                            FTP_Server_Upload_DomeStatus_Images()

                            Pause_Soft(1000)
                        End If
                    Catch ex As Exception
                    End Try
                End If
                If My.Settings.Def_Ftp_Server_Enable_Html_Export Then 'Uploading HTML status page on www server
                    Try
                        L_Time_Date = Now.Subtract(FTP_Html_Time)
                        If L_Time_Date.TotalSeconds > My.Settings.Def_Ftp_Server_Loop_Html_Export Then
                            FTP_Html_Time = Now
                            S_Label_FTP_Text = "Upload HTML template | "
                            Progress = incraease_progress_mod(Progress, 1000)
                            BackGround_Ftp.ReportProgress(Progress)
                            FTP_Server_Write_HTML_Status_Template()
                            Pause_Soft(1000)
                        End If
                    Catch ex As Exception
                    End Try
                End If
                If My.Settings.Def_Ftp_Server_Enable_MaximDL_Photo_Export Then 'Uploading last MaximDL image on www server
                    Try
                        L_Time_Date = Now.Subtract(FTP_LastPhoto_Time)
                        If L_Time_Date.TotalSeconds > My.Settings.Def_Ftp_Server_Loop_MaximDL_Photo_Export Then
                            FTP_LastPhoto_Time = Now
                            S_Label_FTP_Text = "Upload MaximDL Photo | "
                            Progress = incraease_progress_mod(Progress, 1000)
                            BackGround_Ftp.ReportProgress(Progress)
                            FTP_Server_Upload_Last_MaximDL_Image()
                            Pause_Soft(1000)
                        End If
                    Catch ex As Exception
                    End Try
                End If

                ' The 5 s pause after each pass, plus 1 s after each task that ran, bounds how
                ' often tasks can run: an interval shorter than one pass still runs at most once
                ' per pass.
                Pause_Soft(5000)
                BackGround_Ftp.ReportProgress(Progress)
            End While
        End If
    End Sub

    ''' <summary>
    ''' Runs on the window thread; it shows the text set by the step that reported, then clears it.
    ''' </summary>
    Private Sub BackGround_Ftp_ProgresChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackGround_Ftp.ProgressChanged
        S_Label_FTP_Status.Text = S_Label_FTP_Text
        S_Label_FTP_Text = ""
    End Sub


#End Region
#Region "Background"

    ''' <summary>
    ''' Sends pending dome commands through _DomeCommands about every eight card read periods plus 3
    ''' ms, and not while the state loop holds _lock; e.g. with a 100 ms read period the pause is
    ''' 803 ms.
    ''' </summary>
    Private Sub BackGround_Dome_Command_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackGround_Dome_Command.DoWork
        Dim Progress As Integer = 0
        If BackGround_Dome_Command.CancellationPending = True Then
            Exit Sub
        Else
            While Not BackGround_Dome_Command Is Nothing And Not BackGround_Dome_Command.CancellationPending
                If card Is Nothing = False Then
                    ' _lock is set by the dome state worker while it reads the card. Commands wait
                    ' in steps of one card read period and check the flag again before sending, so
                    ' they do not overlap a read and catch the short gap between two reads.
                    While _lock
                        Pause_Soft(My.Settings.Def_Card_Read_Loop_Time_in_Miliseconds)
                    End While
                    ' When the last dome action is program end, cancellation is requested; the
                    ' flag is checked only at the top of the loop, so the rest of this pass still
                    ' runs.
                    If DomeActionOld = CardIo.TAction.Info_ProgramEnd Then _
                        BackGround_Dome_Command.CancelAsync()
                    ' _lock is tested again because the state loop may have started a new read
                    ' during the last pause.
                    If _lock = False Then _DomeCommands()
                    Pause_Soft(8 * My.Settings.Def_Card_Read_Loop_Time_in_Miliseconds + 3)
                    Progress += 1
                    ' Progress wraps from 999 back to 0 to fit the three-digit label format.
                    If Progress > 999 Then Progress = 0
                    BackGround_Dome_Command.ReportProgress(Progress)
                End If
            End While
        End If

    End Sub

    Private Sub BackGround_Dome_Command_ProgresChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackGround_Dome_Command.ProgressChanged
        ' For example, a progress of 7 shows "C: 007| ".
        S_Label_Dome_Command_Progress.Text = Format(e.ProgressPercentage, "C: #000") & "| "
    End Sub

    ''' <summary>
    ''' Reads the card state repeatedly, holding _lock during each read so the command loop does not
    ''' send at the same time, then pauses one read period before the next read.
    ''' </summary>
    Private Sub BackGround_Dome_State_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackGround_Dome_State.DoWork
        Dim Progress As Integer
        Progress = 0
        If BackGround_Dome_State.CancellationPending = True Then
            Exit Sub
        Else
            While Not BackGround_Dome_State Is Nothing And Not BackGround_Dome_State.CancellationPending
                If card Is Nothing = False Then
                    _lock = True
                    _Read_Card_State()
                    _lock = False
                    Pause_Soft(My.Settings.Def_Card_Read_Loop_Time_in_Miliseconds)
                    If Not card Is Nothing Then Dim LinkStrength = card.Multimeter_LinkStrength_Read
                    Progress += 1
                    If Progress > 999 Then Progress = 0
                    ' The next report waits until the window has shown the last one: a card wait on the
                    ' window's thread handles the reports in its DoEvents, and reports coming faster
                    ' than they are drawn kept that wait from ending. After half a second it goes
                    ' anyway, as a display that waits (a safety close) needs the reports meanwhile.
                    If DomeStateShown Or Now.Subtract(DomeStateReportedAt).TotalMilliseconds > 500 Then
                        DomeStateShown = False
                        DomeStateReportedAt = Now
                        BackGround_Dome_State.ReportProgress(Progress)
                    End If
                End If
            End While
        End If
    End Sub

    ''' <summary>
    ''' DomeStateShown is set in Finally, so the state loop is released for its next report even
    ''' when _DomeStateDisplay throws.
    ''' </summary>
    Private Sub BackGround_Dome_State_ProgresChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackGround_Dome_State.ProgressChanged
        S_Label_Dome_Status_progress.Text = Format(e.ProgressPercentage, "S: #000") & "| "
        Try
            If Not card Is Nothing Then _DomeStateDisplay()
        Finally
            DomeStateShown = True
        End Try
    End Sub
#Region "Background Other Task"
    ''' <summary>
    ''' Polls the telescope status every scan interval (setting in seconds, e.g. 5 gives 5000 ms),
    ''' then takes the oldest entry of Telescope_Action_List, removes it and executes it, waiting
    ''' for the mount to reach the expected state. Queued actions therefore run one per pass in the
    ''' order they were added, and a long slew delays the next status poll.
    ''' </summary>
    Private Sub BackGround_Telescope_State_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackGround_Telescope_State.DoWork
        Dim Progress As Integer
        Progress = 0
        Dim Telescope_GoTo_RA As Double = 0
        Dim Telescope_GoTo_DEC As Double = 0
        Dim Telescope_GoTo_Alt As Double = 0
        Dim Telescope_GoTo_Az As Double = 0
        Dim Script_Info As String = ""

        If BackGround_Telescope_State.CancellationPending = True Then
            Exit Sub
        Else
            While Not BackGround_Telescope_State Is Nothing And Not BackGround_Telescope_State.CancellationPending

                If Not Global_Telescope Is Nothing Then Global_Telescope.Get_Telescope_Status()
                Pause_Soft(My.Settings.Def_TelescopePositionScanInterval * 1000)
                Progress += 1
                If Progress > 999 Then Progress = 0
                BackGround_Telescope_State.ReportProgress(Progress)

                ' The entry's values are copied to locals before RemoveAt, so its parameters stay
                ' available after it leaves the list.
                If Telescope_Action_List.Count > 0 Then
                    Telescope_Action_Command = Telescope_Action_List(0).telescope_action_command
                    Telescope_GoTo_RA = Telescope_Action_List(0).ra
                    Telescope_GoTo_DEC = Telescope_Action_List(0).dec
                    Telescope_GoTo_Alt = Telescope_Action_List(0).alt
                    Telescope_GoTo_Az = Telescope_Action_List(0).az
                    Script_Info = Telescope_Action_List(0).ScriptInfo
                    Telescope_Action_List.RemoveAt(0)
                Else
                    ' With an empty queue the command is DoNothing, and no Case below matches it.
                    Telescope_Action_Command = Telescope_Cmd.DoNothing
                End If

                Select Case Telescope_Action_Command
                    Case Telescope_Cmd.Connect
                        Global_Telescope_Connect()
                        Global_Telescope_Wait_For_Connect()
                    Case Telescope_Cmd.Disconnect
                        Global_Telescope_DisConnect()
                        Global_Telescope_Wait_For_disConnect()
                    ' Each slew waits for slewing to start and then to stop, so the next queued
                    ' action runs only after the move.
                    Case Telescope_Cmd.Home
                        Global_Telescope_Home()
                        Global_Telescope_Wait_For_Start_Slewing()
                        Global_Telescope_Wait_For_Stop_Slewing()
                    Case Telescope_Cmd.Park
                        Global_Telescope_Park_On()
                        Global_Telescope_Wait_For_Park()
                    Case Telescope_Cmd.Unpark
                        Global_Telescope_Park_Off()
                        Global_Telescope_Wait_For_UnPark()
                    Case Telescope_Cmd.GoToAltAz
                        Global_Telescope_GoTo_AltAz(Telescope_GoTo_Alt, Telescope_GoTo_Az, My.Settings.Def_Telescope_Sync_Slave)
                        Global_Telescope_Wait_For_Start_Slewing()
                        Global_Telescope_Wait_For_Stop_Slewing()
                    Case Telescope_Cmd.GoToRaDec
                        Global_Telescope_GoTo_RaDec(Telescope_GoTo_RA, Telescope_GoTo_DEC, My.Settings.Def_Telescope_Sync_Slave)
                        Global_Telescope_Wait_For_Start_Slewing()
                        Global_Telescope_Wait_For_Stop_Slewing()
                    Case Telescope_Cmd.Wait_For_Connect
                        Global_Telescope_Wait_For_Connect()
                    Case Telescope_Cmd.Wait_For_DisConnect
                        Global_Telescope_Wait_For_disConnect()
                    Case Telescope_Cmd.Wait_For_Park
                        Global_Telescope_Wait_For_Park()
                    Case Telescope_Cmd.Wait_For_UnPark
                        Global_Telescope_Wait_For_UnPark()
                    Case Telescope_Cmd.Wait_For_Stop_Slewing
                        Global_Telescope_Wait_For_Stop_Slewing()
                    Case Telescope_Cmd.Wait_For_Start_Slewing
                        Global_Telescope_Wait_For_Start_Slewing()
                    ' SetRates passes the entry's RA and DEC fields as its two rate values.
                    Case Telescope_Cmd.SetRates
                        Global_Telescope_SetRates(Telescope_GoTo_RA, Telescope_GoTo_DEC)
                End Select
                ' Reset so that the shared command field reads DoNothing between actions.
                Telescope_Action_Command = Telescope_Cmd.DoNothing
            End While
        End If
    End Sub

    Private Sub BackGround_Telescope_State_ProgresChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackGround_Telescope_State.ProgressChanged

    End Sub
#End Region
#End Region
End Class
