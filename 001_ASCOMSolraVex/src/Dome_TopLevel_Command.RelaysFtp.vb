' Turns relay on/off requests from UI toggles and script strings into dome action commands, and
' reads relay states back from the card object. It also provides file transfer helpers for FTP and
' local paths. Writes go to a "_Temp_" copy of the target first, then the target is deleted and
' the copy renamed over it. Reads download the file to a local path, take its text and delete the
' remote file. A few small helpers handle progress counters and "HH:MM" values.
Imports System.Text
Imports System.Math
Imports System.Timers
Imports System.Threading.Thread
Imports System.IO
Imports System.Net.Dns
Imports System.Drawing.Imaging
Imports EnterpriseDT.Net.Ftp
Imports System.Windows.Forms

Imports System.Drawing.Drawing2D

Partial Module Dome_TopLevel_Command

  ''' <summary>
  ''' Each relay and state pair maps to one distinct TAction, queued with both numeric arguments 0
  ''' and the caller's ScriptInfo. Indeterminate matches neither If, so nothing is queued, and a
  ''' relay outside these cases is ignored.
  ''' </summary>
  Public Sub Card_Relay_Set_State(ByVal Relay As Relays, state As CheckState, Optional ScriptInfo As String = "")
    Select Case Relay
      Case Relays.SCOPE
        If state = CheckState.Checked Then DomeAction_List_Add_Command(CardIo.TAction.Relay_Telescope_On, 0, 0, ScriptInfo)
        If state = CheckState.Unchecked Then DomeAction_List_Add_Command(CardIo.TAction.Relay_Telescope_Off, 0, 0, ScriptInfo)
      Case Relays.CCD
        If state = CheckState.Checked Then DomeAction_List_Add_Command(CardIo.TAction.Relay_CCD_On, 0, 0, ScriptInfo)
        If state = CheckState.Unchecked Then DomeAction_List_Add_Command(CardIo.TAction.Relay_CCD_Off, 0, 0, ScriptInfo)
      Case Relays.LIGHT
        If state = CheckState.Checked Then DomeAction_List_Add_Command(CardIo.TAction.Relay_Light_On, 0, 0, ScriptInfo)
        If state = CheckState.Unchecked Then DomeAction_List_Add_Command(CardIo.TAction.Relay_Light_Off, 0, 0, ScriptInfo)
      Case Relays.FAN
        If state = CheckState.Checked Then DomeAction_List_Add_Command(CardIo.TAction.Relay_Fan_On, 0, 0, ScriptInfo)
        If state = CheckState.Unchecked Then DomeAction_List_Add_Command(CardIo.TAction.Relay_Fan_Off, 0, 0, ScriptInfo)

      Case Relays.REL_1
        If state = CheckState.Checked Then DomeAction_List_Add_Command(CardIo.TAction.Relay_Rel_1_On, 0, 0, ScriptInfo)
        If state = CheckState.Unchecked Then DomeAction_List_Add_Command(CardIo.TAction.Relay_Rel_1_Off, 0, 0, ScriptInfo)
      Case Relays.REL_2
        If state = CheckState.Checked Then DomeAction_List_Add_Command(CardIo.TAction.Relay_Rel_2_On, 0, 0, ScriptInfo)
        If state = CheckState.Unchecked Then DomeAction_List_Add_Command(CardIo.TAction.Relay_Rel_2_Off, 0, 0, ScriptInfo)
      Case Relays.REL_3
        If state = CheckState.Checked Then DomeAction_List_Add_Command(CardIo.TAction.Relay_Rel_3_On, 0, 0, ScriptInfo)
        If state = CheckState.Unchecked Then DomeAction_List_Add_Command(CardIo.TAction.Relay_Rel_3_Off, 0, 0, ScriptInfo)
      Case Relays.REL_4
        If state = CheckState.Checked Then DomeAction_List_Add_Command(CardIo.TAction.Relay_Rel_4_On, 0, 0, ScriptInfo)
        If state = CheckState.Unchecked Then DomeAction_List_Add_Command(CardIo.TAction.Relay_Rel_4_Off, 0, 0, ScriptInfo)
        ' REL_4 alone also writes the card's REL4_OnOff property directly, besides adding the
        ' command. Relay_Get_State then reports the requested state for REL_4 straight away.
        myDome.card.REL4_OnOff = state : Exit Sub

      Case Relays.REL_SHUTTER_1_OPEN
        If state = CheckState.Checked Then DomeAction_List_Add_Command(CardIo.TAction.Relay_Shutter_1_Open_On, 0, 0, ScriptInfo)
        If state = CheckState.Unchecked Then DomeAction_List_Add_Command(CardIo.TAction.Relay_Shutter_1_Open_Off, 0, 0, ScriptInfo)
      Case Relays.REL_SHUTTER_1_CLOSE
        If state = CheckState.Checked Then DomeAction_List_Add_Command(CardIo.TAction.Relay_Shutter_1_Close_On, 0, 0, ScriptInfo)
        If state = CheckState.Unchecked Then DomeAction_List_Add_Command(CardIo.TAction.Relay_Shutter_1_Close_Off, 0, 0, ScriptInfo)
      Case Relays.REL_SHUTTER_2_OPEN
        If state = CheckState.Checked Then DomeAction_List_Add_Command(CardIo.TAction.Relay_Shutter_2_Open_On, 0, 0, ScriptInfo)
        If state = CheckState.Unchecked Then DomeAction_List_Add_Command(CardIo.TAction.Relay_Shutter_2_Open_Off, 0, 0, ScriptInfo)
      Case Relays.REL_SHUTTER_2_CLOSE
        If state = CheckState.Checked Then DomeAction_List_Add_Command(CardIo.TAction.Relay_Shutter_2_Close_On, 0, 0, ScriptInfo)
        If state = CheckState.Unchecked Then DomeAction_List_Add_Command(CardIo.TAction.Relay_Shutter_2_Close_Off, 0, 0, ScriptInfo)

      Case Relays.DOME_CW
        If state = CheckState.Checked Then DomeAction_List_Add_Command(CardIo.TAction.Relay_DomeRotate_CW_On, 0, 0, ScriptInfo)
        If state = CheckState.Unchecked Then DomeAction_List_Add_Command(CardIo.TAction.Relay_DomeRotate_CW_Off, 0, 0, ScriptInfo)
      Case Relays.DOME_CCW
        If state = CheckState.Checked Then DomeAction_List_Add_Command(CardIo.TAction.Relay_DomeRotate_CCW_On, 0, 0, ScriptInfo)
        If state = CheckState.Unchecked Then DomeAction_List_Add_Command(CardIo.TAction.Relay_DomeRotate_CCW_Off, 0, 0, ScriptInfo)

    End Select
  End Sub


  ''' <summary>
  ''' Only Checked and Unchecked are swapped. Any other value, such as Indeterminate, leaves state
  ''' at its default 0, which is CheckState.Unchecked, so the toggle turns the relay off.
  ''' </summary>
  Public Function ToggleCheckstate(ByVal value As CheckState) As CheckState
    Dim state As CheckState
    If value = CheckState.Checked Then state = CheckState.Unchecked
    If value = CheckState.Unchecked Then state = CheckState.Checked
    Return state
  End Function


  ''' <summary>
  ''' Reads the current state from the card, inverts it and passes it on with empty script info. A
  ''' relay that reads Indeterminate therefore ends up Unchecked.
  ''' </summary>
  Public Sub Relay_Click(ByVal Relay As Relays)
    Dim state As CheckState
    state = Relay_Get_State(Relay)
    state = ToggleCheckstate(state)
    Relay_Set_State(Relay, state, "")
  End Sub

  ''' <summary>
  ''' Matching is case-insensitive ("on", "On", "ON") and also accepts "1" and "-1" (the VB value of
  ''' True) as on, and "0" as off. The text is not trimmed, so " on", "yes" or any other value falls
  ''' through to Unchecked and switches the relay off.
  ''' </summary>
  Public Sub Relay_On_Off_ForScriptOperations(ByVal relay As Relays, ByVal state As String, ByVal ScriptInfo As String)

    Dim cs As CheckState = CheckState.Unchecked
    If state.ToUpper = "ON" Then cs = CheckState.Checked
    If state.ToUpper = "OFF" Then cs = CheckState.Unchecked
    If state.ToUpper = "0" Then cs = CheckState.Unchecked
    If state.ToUpper = "1" Then cs = CheckState.Checked
    If state.ToUpper = "-1" Then cs = CheckState.Checked
    Relay_Set_State(relay, cs, ScriptInfo)

  End Sub


  ''' <summary>
  ''' Sets the card properties directly instead of queueing commands, waiting 500 ms after each of
  ''' the seven writes, so the call takes about 3.5 s. REL_1, the shutter relays and the rotation
  ''' relays are not touched, and nothing happens when the card is Nothing.
  ''' </summary>
  Public Sub SetAllRelase(ByVal OnOffAllState As CheckState)
    If (myDome.card IsNot Nothing) Then
      myDome.card.TelescopeOnOff = OnOffAllState : Pause_Soft(500)
      myDome.card.CCDOnOff = OnOffAllState : Pause_Soft(500)
      myDome.card.FanOnOff = OnOffAllState : Pause_Soft(500)
      myDome.card.LightOnOff = OnOffAllState : Pause_Soft(500)
      myDome.card.REL2_OnOff = OnOffAllState : Pause_Soft(500)
      myDome.card.REL3_OnOff = OnOffAllState : Pause_Soft(500)
      myDome.card.REL4_OnOff = OnOffAllState : Pause_Soft(500)
    End If
  End Sub

  ''' <summary>
  ''' The shutter relays are read through the card's Out indexer by output role; the others come
  ''' from named properties. A relay with no case here returns Indeterminate.
  ''' </summary>
  Public Function Relay_Get_State(ByVal Relay As Relays) As CheckState
    Dim cs As CheckState = CheckState.Indeterminate
    Select Case Relay
      Case Relays.SCOPE : cs = myDome.card.TelescopeOnOff
      Case Relays.CCD : cs = myDome.card.CCDOnOff
      Case Relays.LIGHT : cs = myDome.card.LightOnOff
      Case Relays.FAN : cs = myDome.card.FanOnOff

      Case Relays.REL_1 : cs = myDome.card.REL1_OnOff
      Case Relays.REL_2 : cs = myDome.card.REL2_OnOff
      Case Relays.REL_3 : cs = myDome.card.REL3_OnOff
      Case Relays.REL_4 : cs = myDome.card.REL4_OnOff

      Case Relays.REL_SHUTTER_1_OPEN : cs = myDome.card.Out(CardIo.TOutRole.Shutter_1_Open)
      Case Relays.REL_SHUTTER_1_CLOSE : cs = myDome.card.Out(CardIo.TOutRole.Shutter_1_Close)
      Case Relays.REL_SHUTTER_2_OPEN : cs = myDome.card.Out(CardIo.TOutRole.Shutter_2_Open)
      Case Relays.REL_SHUTTER_2_CLOSE : cs = myDome.card.Out(CardIo.TOutRole.Shutter_2_Close)

      Case Relays.DOME_CW : cs = myDome.card.DomeRotateCW
      Case Relays.DOME_CCW : cs = myDome.card.DomeRotateCCW

    End Select
    Relay_Get_State = cs
  End Function


  '--------------------------------------------------------------------------------------------------------


  ''' <summary>
  ''' Incrementing progress with reset at Modulo
  ''' </summary>
  ''' <param name="Progress"></param>
  ''' <param name="Modulo"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function incraease_progress_mod(ByVal Progress As Long, ByVal Modulo As Long) As Long
    ' Values run from 0 through Modulo inclusive before wrapping. With Modulo 3 the sequence from
    ' 0 is 1, 2, 3, then 3+1=4 > 3 gives 0.
    Progress += 1
    If Progress > Modulo Then Progress = 0
    Return Progress
  End Function

  ''' <summary>
  '''Create valid MASTER FTP Uri
  ''' </summary>
  ''' <param name="FtpServerUri">Address of the server,  Forexample
  '''                            "ftp://&lt;server&gt;/directory_1/directory_2/directory3"
  ''' </param>
  ''' <param name="FileNameWithPath">Name of the source file: "d:\\asc\\Temp_File.txt"
  ''' </param><returns>Example of output:
  ''' ftp://&lt;server&gt;/directory_1/directory_2/directory3/Temp_File.txt</returns>
  ''' <remarks></remarks>
  Public Function Ftp_Get_Server_Addres(ByVal FtpServerUri As String, ByVal FileNameWithPath As String) As Uri
    Dim FictFtpServerUri As String = FTP_Add_Slash_On_The_End_Of_Uri(FtpServerUri)
    Dim MyName As String = My.Computer.FileSystem.GetName(FileNameWithPath)
    Dim MyUri As Uri = New Uri(FictFtpServerUri & MyName)
    Return MyUri
  End Function
  ''' <summary>
  ''' Add On end of the string "/" if need
  ''' IIS is very sensitive to coding and read only path containing "/". And don't recognise "\"
  ''' </summary>
  ''' <param name="s">string to udate, for example 
  ''' "ftp://&lt;server&gt;/directory_1/directory_2/directory3/",
  ''' </param>
  ''' <returns>string with "/"  on end. If input string was empty function return empty string.
  ''' </returns>
  ''' <remarks></remarks>
  Public Function FTP_Add_Slash_On_The_End_Of_Uri(ByVal s As String) As String
    If s = "" Then Return ""
    s = s.Replace("\", "/")
    Dim n As Integer = s.Length
    Dim predzadnizn As Integer = s.LastIndexOf("/")
    If predzadnizn <> (n - 1) Then s += "/"
    Return s
  End Function

  ''' <summary>
  ''' Create Uri for temp file on server, for example from 
  ''' "ftp://&lt;server&gt;/directory_1/directory_2/FileName.txt" to
  ''' "ftp://&lt;server&gt;/directory_1/directory_2/_Temp_FileName.txt"
  ''' </summary>
  ''' <param name="Uri"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function FTP_Get_Temp_Uri(ByVal Uri As Uri) As Uri
    Dim TempUri As Uri = Nothing
    If Uri.Scheme = Uri.UriSchemeFtp Or Uri.Scheme = Uri.UriSchemeHttp Or Uri.Scheme = Uri.UriSchemeHttps Or Uri.Scheme = Uri.UriSchemeFile Then
      Try
        Dim TempUriLine As String = Uri.ToString()
        TempUriLine = TempUriLine.Replace("\", "/")
        Dim n As Integer = TempUriLine.LastIndexOf("/") + 1
        TempUriLine = TempUriLine.Insert(n, "_Temp_")
        TempUri = New Uri(TempUriLine)
        Return TempUri
      Catch ex As Exception
        Return Nothing
      End Try
    Else
      Return TempUri
    End If
  End Function

  ''' <summary>
  ''' An existing file is deleted first and the image is always encoded as JPEG, whatever the file's
  ''' extension. Every exception is swallowed, so the caller cannot tell whether the file was
  ''' written, and a null image or empty name does nothing.
  ''' </summary>
  Public Sub FTP_Write_Img_To_Local_File(ByVal Filename As String, ByVal image As Image)
    If image Is Nothing Or Filename = "" Then Exit Sub
    Try
      If My.Computer.FileSystem.FileExists(Filename) Then My.Computer.FileSystem.DeleteFile(Filename)
      ' Saved through a managed stream, so the path is opened as the other file calls open it.
      Using ImageFile As FileStream = File.Create(Filename)
        image.Save(ImageFile, ImageFormat.Jpeg)
      End Using
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Returns False when the local file is missing. A failed existence check is ignored and the
  ''' transfer is still attempted. HTTP and HTTPS URIs are also sent over the FTP connection, using
  ''' only the host and the URI's LocalPath as the remote path. A scheme that is neither these nor
  ''' file assigns nothing, so the function returns its default False.
  ''' </summary>
  Public Function Ftp_Write_File_OnServer(ByVal serverUri As Uri, ByVal username As String, ByVal password As String,
                                   ByVal FileName As String, ByVal FTPTransferType As EnterpriseDT.Net.Ftp.FTPTransferType) As Boolean
    Try
      If Not My.Computer.FileSystem.FileExists(FileName) Then
        Return False
      End If
    Catch ex As Exception
    End Try

    If serverUri.Scheme = Uri.UriSchemeFtp Or serverUri.Scheme = Uri.UriSchemeHttp Or serverUri.Scheme = Uri.UriSchemeHttps Then
      Try
        ' Uploading under the temp name means the final name is only replaced after a whole upload
        ' has finished. A leftover temp file from an earlier attempt is removed first.
        Dim TempUri As Uri = FTP_Get_Temp_Uri(serverUri)
        Dim ftpConn As FTPConnection = New FTPConnection
        ftpConn.ServerAddress = serverUri.DnsSafeHost
        ftpConn.UserName = username
        ftpConn.Password = password
        ftpConn.TransferType = FTPTransferType
        ftpConn.Connect()
        ' Each step but the upload swallows its own error, so True here means the upload succeeded,
        ' not that the rename did.
        Try
          ftpConn.DeleteFile(TempUri.LocalPath)
        Catch ex As Exception
        End Try
        Try
          ftpConn.UploadFile(FileName, TempUri.LocalPath)
        Catch ex As Exception
          ' The connection is closed before the exception is rethrown to the outer handler, which
          ' returns False.
          ftpConn.Close()
          Throw
        End Try
        Try
          ' The old target is removed before the rename, since renaming onto an existing name may
          ' fail on the server. The rename can still fail and leave only the temp file.
          ftpConn.DeleteFile(serverUri.LocalPath)
        Catch ex As Exception
        End Try
        Try
          ftpConn.RenameFile(TempUri.LocalPath, serverUri.LocalPath)
        Catch ex As Exception
        End Try
        ftpConn.Close()
        Ftp_Write_File_OnServer = True
      Catch ex As Exception
        Ftp_Write_File_OnServer = False
      End Try
    Else
      ' For the file scheme the same sequence runs on the file system, with CopyFile in place of
      ' the upload. Only a copy failure makes the result False.
      If serverUri.Scheme = Uri.UriSchemeFile Then
        Try
          Dim TempUri As Uri = FTP_Get_Temp_Uri(serverUri)
          Try
            My.Computer.FileSystem.DeleteFile(TempUri.LocalPath)
          Catch ex As Exception
          End Try
          My.Computer.FileSystem.CopyFile(FileName, TempUri.LocalPath)
          Try
            My.Computer.FileSystem.DeleteFile(serverUri.LocalPath)
          Catch ex As Exception
          End Try
          Try
            ' RenameFile takes a bare new name rather than a path, hence GetName on the target's
            ' LocalPath.
            My.Computer.FileSystem.RenameFile(TempUri.LocalPath, My.Computer.FileSystem.GetName(serverUri.LocalPath))
          Catch ex As Exception
          End Try

          Ftp_Write_File_OnServer = True
        Catch ex As Exception
          Ftp_Write_File_OnServer = False
        End Try
      Else
        'protokol nieobslugiway
      End If
    End If
  End Function

  ''' <summary>
  ''' ASCII mode lets FTP convert line endings for text files.
  ''' </summary>
  Public Function Ftp_Write_Txt_File_OnServer(ByVal serverUri As Uri, ByVal username As String, ByVal password As String, ByVal FileName As String) As Boolean
    Return Ftp_Write_File_OnServer(serverUri, username, password, FileName, EnterpriseDT.Net.Ftp.FTPTransferType.ASCII)
  End Function

  ''' <summary>
  ''' BINARY mode sends the bytes untouched, which JPEG data needs.
  ''' </summary>
  Public Function Ftp_Write_JPG_File_OnServer(ByVal serverUri As Uri, ByVal username As String, ByVal password As String, ByVal FileName As String) As Boolean
    Return Ftp_Write_File_OnServer(serverUri, username, password, FileName, EnterpriseDT.Net.Ftp.FTPTransferType.BINARY)
  End Function

  ''' <summary>
  ''' Download selected file to local temp file and read all lines from this file
  ''' </summary>
  ''' <param name="serverUri">Uri to file ftp://&lt;server&gt;/directory_1/test_file.txt</param>
  ''' <param name="username"></param>
  ''' <param name="password"></param>
  ''' <returns>String with text from file or empty string on error</returns>
  ''' <remarks></remarks>
  Public Function Ftp_Get_String_From_File_On_FTP_Server(ByVal serverUri As Uri, ByVal username As String,
                                                        ByVal password As String) As String
    ' Reading consumes the file: after a successful read the remote copy is deleted, so the same
    ' file is not read twice. Any failure, including an unsupported scheme, returns "".
    Dim StringFromFile As String = ""
    Select Case serverUri.Scheme
      Case Uri.UriSchemeFtp, Uri.UriSchemeHttp, Uri.UriSchemeHttps
        Try
          Dim ftpConn As FTPConnection = New FTPConnection
          ftpConn.ServerAddress = serverUri.DnsSafeHost
          ftpConn.UserName = username
          ftpConn.Password = password
          ftpConn.TransferType = FTPTransferType.ASCII
          ftpConn.Connect()
          Try

            ' The local download target is the path in the Def_Ftp_Server_Command_FileName
            ' setting. A stale copy is removed first, and the file is deleted again after reading.
            Dim LocalFile As String = My.Settings.Def_Ftp_Server_Command_FileName
            If My.Computer.FileSystem.FileExists(LocalFile) Then
              My.Computer.FileSystem.DeleteFile(LocalFile)
            End If
            Dim ReadTxt As String

            ftpConn.DownloadFile(LocalFile, serverUri.LocalPath)
            ReadTxt = My.Computer.FileSystem.ReadAllText(LocalFile, System.Text.Encoding.ASCII)
            If My.Computer.FileSystem.FileExists(LocalFile) Then
              My.Computer.FileSystem.DeleteFile(LocalFile)
            End If
            ' The remote file is deleted only after its text has been read, so a failed download
            ' or read leaves it on the server. The Finally closes the connection on every path
            ' once Connect has succeeded.
            ftpConn.DeleteFile(serverUri.LocalPath)
            StringFromFile = ReadTxt
          Finally
            ftpConn.Close()
          End Try
        Catch ex As Exception
          StringFromFile = ""
        End Try
      Case Uri.UriSchemeFile
        Try
          ' Unlike the FTP branch, this read uses ReadAllText's default encoding, not ASCII. The
          ' source file is deleted afterwards.
          Dim ReadTxt As String = My.Computer.FileSystem.ReadAllText(serverUri.LocalPath)
          If My.Computer.FileSystem.FileExists(serverUri.LocalPath) Then
            My.Computer.FileSystem.DeleteFile(serverUri.LocalPath)
          End If
          StringFromFile = ReadTxt

        Catch ex As Exception
          StringFromFile = ""
        End Try
      Case Else
        StringFromFile = ""
    End Select
    Return StringFromFile

  End Function

  Public Sub Ftp_Delete_FileFromServer(ByVal serverUri As Uri, ByVal username As String, ByVal password As String)
    ' Only the ftp scheme is handled here; http and https URIs, which the write path accepts, are
    ' silently ignored. Connection and delete errors are swallowed.
    If serverUri.Scheme <> Uri.UriSchemeFtp Then Exit Sub
    Try
      Dim ftpConn As FTPConnection = New FTPConnection
      ftpConn.ServerAddress = serverUri.DnsSafeHost
      ftpConn.UserName = username
      ftpConn.Password = password
      ftpConn.Connect()
      Try
        ftpConn.DeleteFile(serverUri.LocalPath)
      Finally
        ftpConn.Close()
      End Try
    Catch ex As Exception
    End Try
  End Sub

  '----------------------------------------------------------------------------
  ''' <summary>
  ''' Convert String like DD:MM where DD and MM is a number from (00 to 59)
  ''' </summary>
  ''' <param name="HH_MM">string like DD:MM from min (00:00) to max (99:99)</param>
  ''' <returns>double, for example "25:48" is changed to 25.8</returns>
  ''' <remarks></remarks>
  Public Function Convert_HH_MM_To_Double(ByVal HH_MM As String) As Double
    ' The sign prefix is stripped first, then fixed positions are read: characters 0–1 as hours
    ' and 3–4 as minutes. "25:48" gives 25 + 48/60 = 25.8, and "-01:30" gives -1.5. The separator
    ' character is never checked, while "1:30" fails on "1:" and returns 0, the same as "00:00".
    Try
        Dim Math As Double = 1
        If HH_MM.StartsWith("+") = True Then
            HH_MM = HH_MM.Substring(1, HH_MM.Length - 1)
            Math = 1
        End If
        If HH_MM.StartsWith("-") = True Then
            HH_MM = HH_MM.Substring(1, HH_MM.Length - 1)
            Math = -1
        End If
        Dim HH = CDbl(HH_MM.Substring(0, 2))
        Dim MM = CDbl(HH_MM.Substring(3, 2))
        Return Math * (HH + (MM / 60))
    Catch ex As Exception
        Return 0
    End Try

  End Function

End Module
