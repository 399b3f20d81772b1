' Writes the program's text logs: a dome action log, an ASCOM command log, a one-line
' current-status file and a free-form append log, with a separate lock object for each method.
' AddToLog and AddToASCOMLog find a path through GetLogFileName and call TruncateLog, which moves
' an oversized file to an "Old_" copy. Each then appends one formatted line. Status text is built
' from the shared myDome object and, when it is set, its Global_Telescope. Write errors are
' swallowed, except in AddToLog, which shows a message box once its lock is released.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Math
Imports CardIo

'Class to handle Program execution log file
Public Class MyLog
    Dim CreateLog_Lock As New Object()
    ''' <summary>
    ''' Returns True only when the file did not exist and the header line was written. An existing
    ''' file or any write error returns False.
    ''' </summary>
    Function CreateLog(ByVal logFileName) As Object
        SyncLock CreateLog_Lock
            Dim bLogCreated As Object = False
            Try
                If Not My.Computer.FileSystem.FileExists(logFileName) Then
                    My.Computer.FileSystem.WriteAllText(logFileName, "'Log Create: " & Now & vbNewLine, False)
                    bLogCreated = True
                End If
            Catch ex As Exception
            End Try
            Return bLogCreated
        End SyncLock
    End Function

    Dim TruncateLog_Lock As New Object()
    Sub TruncateLog(ByVal logFileName As String)
        ' With On Error Resume Next, a failed delete or rename is skipped silently, and the
        ' oversized file stays in place until a later call tries again.
        On Error Resume Next
        SyncLock TruncateLog_Lock
            If My.Computer.FileSystem.FileExists(logFileName) Then
                Dim FileSize As Long = My.Computer.FileSystem.GetFileInfo(logFileName).Length
                ' The setting is in kilobytes, so a value of 512 gives a limit of 524288 bytes.
                Dim Max_Log_File_Size As Integer = My.Settings.Def_Log_Max_File_Size * 1024
                If FileSize > Max_Log_File_Size Then
                    Dim parentPath As String = My.Computer.FileSystem.GetParentPath(logFileName)
                    ' RenameFile takes a bare name, so NewLogFileName holds only "Old_" plus the
                    ' file name, while OldLogFileName is the full path used for the existence
                    ' check. For example, C:\logs\dome.txt becomes C:\logs\Old_dome.txt.
                    Dim NewLogFileName As String = "Old_" & My.Computer.FileSystem.GetName(logFileName)
                    Dim OldLogFileName As String = parentPath & "\" & NewLogFileName
                    ' Only one older copy is kept: any existing Old_ file is deleted first so the
                    ' rename does not collide with it.
                    If My.Computer.FileSystem.FileExists(OldLogFileName) Then
                        My.Computer.FileSystem.DeleteFile(OldLogFileName)
                    End If
                    My.Computer.FileSystem.RenameFile(logFileName, NewLogFileName)
                End If
            End If
        End SyncLock
        On Error GoTo 0
    End Sub

    Dim AddToLog_Lock As New Object()
    ''' <summary>
    ''' Shared cache of the program log path. It is filled on the first AddToLog call and reused
    ''' after that, so a later change to Def_Log_FileName has no effect while it is non-empty.
    ''' </summary>
    Public Shared m_LogFilename_Program As Object = ""
    Public Shared m_LogFileName_Ascom As Object = ""
    ''' <summary>
    ''' Always returns 0. It writes one line per call with fixed-width columns for action, entry,
    ''' shutter state and dome counter, and adds telescope fields when a telescope is present.
    ''' </summary>
    Function AddToLog(ByVal DomeAction As TAction, ByVal DomeAzCounter As Long, ByVal LogEntry As String) As Byte
        Dim LogFileName As String = My.Settings.Def_Log_FileName
        Dim ReturnValue As Byte
        Dim WriteFailed As Boolean = False
        SyncLock AddToLog_Lock
            Dim d1 As String = Format(Now, "yyyy/MM/dd HH:mm:ss")
            Dim d As String = ""

            Dim CmdTxt As String
            ' This call is outside the Try, so an exception from DomeActionToTxt leaves AddToLog
            ' instead of setting WriteFailed.
            CmdTxt = myDome.DomeActionToTxt(DomeAction)
            d = d1 & " | " & CmdTxt

            Try

                ReturnValue = 0
                If (My.Settings.Def_Log_Enable) Then
                    If m_LogFilename_Program = "" Then
                        m_LogFilename_Program = GetLogFileName(LogFileName, myDome.DefaultProgramLogFileName)
                    End If
                    LogFileName = m_LogFilename_Program
                    TruncateLog(LogFileName)
                    Dim ShutterStatus As String

                    ' PadRight only adds spaces, so text longer than 35, 9, 36 or 4 characters
                    ' shifts the later columns to the right instead of being cut.
                    CmdTxt = CmdTxt.PadRight(35)
                    ShutterStatus = myDome.GetShutterStatusTxt.PadRight(9)
                    LogEntry = LogEntry.PadRight(36)

                    LogEntry = d1 & "; " & CmdTxt & "; " & LogEntry & "; " & "Shutter:" & ShutterStatus & ";  " & "DomeAz=" & DomeAzCounter.ToString.PadRight(4)

                    If Not myDome.Global_Telescope Is Nothing Then
                        LogEntry = LogEntry & "; " & "ScopeAlt: " & myDome.Global_Telescope.Alt_Txt & "; " & "Az: " & myDome.Global_Telescope.Az_Txt
                        LogEntry = LogEntry & "; " & "ScopeHa: " & myDome.Global_Telescope.HourAngle_Txt & "; " & "SideOfPier: " & myDome.Global_Telescope.SideOfPier_ToString(myDome.Global_Telescope.SideOfPier)
                    End If
                    LogEntry = LogEntry & vbNewLine
                    My.Computer.FileSystem.WriteAllText( _
                    LogFileName, _
                    LogEntry, _
                    True)
                End If
            Catch ex As Exception
                WriteFailed = True
            End Try
        End SyncLock
        ' The message box is shown after the SyncLock ends, so the modal dialog does not hold
        ' AddToLog_Lock while other threads wait to log.
        If WriteFailed Then
            MsgBox("There is the problem with write to log: " & vbCrLf & LogFileName)
        End If
        Return ReturnValue
    End Function

    Dim CurrentStatus_Lock As New Object()
    ''' <summary>
    ''' If any part throws, for example a card or telescope property, the whole line is replaced by
    ''' the timestamp and a "Dome is not connected" message.
    ''' </summary>
    Function CurrentStatus_Str(ByVal DomeAction As TAction) As String
        SyncLock CurrentStatus_Lock
            Dim ReturnStr As String = ""
            Dim d As String = Format(Now, "yyyy/MM/dd HH:mm:ss")
            Try
                ' DomeAz is zero-padded to three integer digits, so 7.5 is shown as "007.50".
                ReturnStr = d & "; " & "DomeAction: " & _
                myDome.DomeActionToTxt(DomeAction) _
                & "; " & "Shutter State: " & myDome.card.Shutter_1_StateTxt & "; " & "DomeAz:" & Format(myDome.DomeAz, "000.00") & "; " & "DomeAzCounter: " & myDome.DomeAzCounter.ToString & "; " & "HomeSensorStatus: " & myDome.GetDomeAtHome.ToString

                If Not myDome.Global_Telescope Is Nothing Then
                    ReturnStr = ReturnStr & "; " & "Scope Alt: " _
                    & myDome.Global_Telescope.Alt_Txt & "; " & "Scope Az: " & myDome.Global_Telescope.Az_Txt
                    ReturnStr = ReturnStr & "; " & "ScopeHa: " & myDome.Global_Telescope.HourAngle_Txt & "; " & "SideOfPier: " & myDome.Global_Telescope.SideOfPier_ToString(myDome.Global_Telescope.SideOfPier)
                End If
            Catch ex As Exception
                ReturnStr = Now & "; " & "Dome is not connected"
            End Try
            Return ReturnStr
        End SyncLock
    End Function

    Dim m_LogFileName_CurrentStatus As Object = ""
    Dim GetCurrentStatusLogFileName_Lock As New Object()
    ''' <summary>
    ''' Reads the status file name from settings on the first call only, then returns the cached
    ''' value.
    ''' </summary>
    Public Function GetCurrentStatusLogFileName() As String
        SyncLock GetCurrentStatusLogFileName_Lock
            Try

                If m_LogFileName_CurrentStatus = "" Then
                    m_LogFileName_CurrentStatus = My.Settings.Def_Ftp_Server_Current_Dome_Status_FileName
                    Return m_LogFileName_CurrentStatus
                End If
            Catch ex As Exception
            End Try
            Return m_LogFileName_CurrentStatus
        End SyncLock
    End Function

    Dim CurrentStatus_Write_To_File_Lock As New Object()
    ''' <summary>
    ''' WriteAllText with False overwrites the file, so it always holds just the latest status line.
    ''' The function has no Return, so it yields 0.
    ''' </summary>
    Function CurrentStatus_Write_To_File(ByVal DomeAction As TAction) As Byte
        SyncLock CurrentStatus_Write_To_File_Lock
            Dim LogFileName As String = GetCurrentStatusLogFileName()
            Dim LogEntry As String = ""
            Try
                LogEntry = CurrentStatus_Str(DomeAction)
            Catch ex As Exception
            End Try
            Try
                My.Computer.FileSystem.WriteAllText(LogFileName, LogEntry, False)
            Catch ex As Exception
            End Try
        End SyncLock
    End Function

    Dim GetLogFileName_Write_To_File_Lock As New Object()
    ''' <summary>
    ''' Keeps the given path only when the file already exists and the path has a directory.
    ''' Otherwise it puts the bare file name in the parent of the current directory: with C:\App\bin
    ''' and dome.txt the result is C:\App\dome.txt. If the current directory has no parent, "c:" is
    ''' used, and any exception gives "c:\" plus the default name.
    ''' </summary>
    Function GetLogFileName(ByVal LogFileName As String, ByVal DefaultFileName As String) As Object
        SyncLock GetLogFileName_Write_To_File_Lock
            Try
                If LogFileName = "" Then LogFileName = DefaultFileName
                Dim ParentPath As String = My.Computer.FileSystem.GetParentPath(LogFileName)

                ' And, unlike AndAlso, evaluates both conditions every time.
                If My.Computer.FileSystem.FileExists(LogFileName) And ParentPath <> "" Then
                    'File Exists
                    Return LogFileName
                Else
                    Dim p As String = My.Computer.FileSystem.CurrentDirectory
                    ParentPath = My.Computer.FileSystem.GetParentPath(p)
                    If ParentPath = "" Then
                        ParentPath = "c:"
                    End If
                    LogFileName = My.Computer.FileSystem.GetName(LogFileName)
                    LogFileName = ParentPath & "\" & LogFileName
                    Return LogFileName
                End If
            Catch ex As Exception
                GetLogFileName = "c:\" & DefaultFileName
                Return GetLogFileName
            End Try
        End SyncLock
    End Function

    Dim AddToASCOMLog_Lock As New Object()
    ''' <summary>
    ''' Returns 1 after a line is appended, and 0 when logging is off or the write fails. Unlike
    ''' AddToLog, it finds the path again on every call instead of caching it.
    ''' </summary>
    Function AddToASCOMLog(ByVal Mode As String, ByVal AscomCommand As String, ByVal AscomCommandValue As String) As Byte
        SyncLock AddToASCOMLog_Lock
            Dim LogFileName As String = My.Settings.Def_Log_FileName_ASCOM
            Dim ReturnValue As Byte
            Try
                ReturnValue = 0
                If (My.Settings.Def_Log_Enable) Then
                    Dim LogEntry As String = ""
                    LogFileName = GetLogFileName(LogFileName, myDome.DefaultProgramLogASCOMFileName)
                    TruncateLog(LogFileName)
                    LogEntry = Format(Now(), "yyyy/MM/dd HH:mm:ss") & "| " & Mode & "| " & AscomCommand & "| " & AscomCommandValue & vbNewLine
                    My.Computer.FileSystem.WriteAllText( _
                    LogFileName, _
                    LogEntry, _
                    True)
                    ReturnValue = 1
                End If
            Catch ex As Exception
            End Try
            Return ReturnValue
        End SyncLock
    End Function

    Dim FreeLogAdd_Lock As New Object()
    ''' <summary>
    ''' Appends value exactly as given, adding no newline or timestamp, and ignores errors.
    ''' </summary>
    Sub FreeLogAdd(ByVal LogFileName As String, ByVal value As String)
        SyncLock FreeLogAdd_Lock
            Try
                My.Computer.FileSystem.WriteAllText( _
                LogFileName, _
                value, _
                True)
            Catch ex As Exception
            End Try
        End SyncLock
    End Sub

    Dim DebugToFile_Lock As New Object()
    ''' <summary>
    ''' Logs stack frames 1 to 3, the caller and the two frames above it, because frame 0 is
    ''' DebugToFile itself. With On Error Resume Next, a failing statement inside the loop is
    ''' skipped and the loop continues.
    ''' </summary>
    Sub DebugToFile()
        On Error Resume Next
        SyncLock DebugToFile_Lock
            Dim st As New StackTrace(True)

            Dim iCounter As Integer

            For iCounter = 1 To 3
                Dim sf As New StackFrame
                sf = st.GetFrame(iCounter)
                Dim FileName As String = My.Computer.FileSystem.GetName(sf.GetFileName).PadRight(30)
                Dim FileLine As String = sf.GetFileLineNumber.ToString.PadRight(5)
                Dim MethodName As String = sf.GetMethod.Name.ToString.PadRight(30)
                Dim LogTime As String = Now.ToLongTimeString
                ' Writes through myDome.log instead of Me, so it takes that instance's
                ' FreeLogAdd_Lock and writes to a fixed file path.
                myDome.log.FreeLogAdd( _
                "c:\mivevia\FreeLog.txt", _
                LogTime _
                & " | " & "i=" & iCounter.ToString _
                & " | " & FileName _
                & " | " & FileLine _
                & " | " & MethodName & vbCrLf _
                )
            Next
        End SyncLock
        On Error GoTo 0
    End Sub


End Class
