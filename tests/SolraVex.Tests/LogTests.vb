Imports Microsoft.VisualBasic.FileIO
Imports ASCOM.SolraVex.My

''' <summary>
''' The program log, the ASCOM log and the card error log: what they hold, and their rolling to
''' Old_&lt;name&gt; past Def_Log_Max_File_Size.
''' </summary>
Public Class LogTests

    Private Shared ReadOnly Property ProgramLog As String
        Get
            Return MyLog.m_LogFilename_Program
        End Get
    End Property

    Private Shared ReadOnly Property AscomLog As String
        Get
            Return myDome.log.GetLogFileName(MySettings.Default.Def_Log_FileName_ASCOM, myDome.DefaultProgramLogASCOMFileName)
        End Get
    End Property

    Private Shared ReadOnly Property ErrorLog As String
        Get
            Return myDome.log.GetLogFileName(myDome.DriverError.GetErrorLogFileName(), myDome.DefaultProgramLogCardError)
        End Get
    End Property

    Private Shared Function OldOf(ByVal Log As String) As String
        Return FileSystem.GetParentPath(Log) & "\Old_" & FileSystem.GetName(Log)
    End Function

    ''' <summary>The lines of the log (and of its rolled copy) stamped at or after the given time.</summary>
    Private Shared Function LinesSince(ByVal Log As String, ByVal Since As Date, ByVal Stamp As String) As String()
        Dim From As String = Format(Since, Stamp)
        Dim Lines = If(File.Exists(OldOf(Log)), File.ReadAllLines(OldOf(Log)), {}).Concat(File.ReadAllLines(Log))
        Return Lines.Where(Function(l) l.Length >= From.Length AndAlso String.CompareOrdinal(l.Substring(0, From.Length), From) >= 0).ToArray()
    End Function

    ''' <summary>Sends the dome to a new azimuth through an ASCOM client's CommandString and waits until it is there.</summary>
    Private Shared Function ClientGoTo() As Integer
        Dim Target As Integer = If(Math.Abs(myDome.DomeAz - 30) < 5, 60, 30)
        Dim Client As Object = CreateObject("ASCOM.SolraVex.DomeLS")
        Client.CommandString("GoTo " & Target)
        WaitFor(Function() Math.Abs(myDome.DomeAz - Target) < 1 AndAlso Not myDome.Slewing(), 60)
        Return Target
    End Function

    ''' <summary>Sets a driver error that differs from the last one logged.</summary>
    Private Shared Sub DriverFault()
        myDome.DriverError.ErrorNum = 1108
        myDome.DriverError.ErrorNum = 1107
        myDome.DriverError.ErrorNum = 0
    End Sub

    <Fact>
    Public Sub The_logs_hold_the_start_and_each_command()
        ' A start of its own, so the test leans neither on the process start time nor on the log's history.
        Dim Started As Date = ExitAndStartAgain()
        Assert.Contains(LinesSince(ProgramLog, Started, "yyyy/MM/dd HH:mm:ss"), Function(l) l.Contains("; Program Start ") And l.Contains("; -Driver Start- "))
        Assert.Contains(LinesSince(AscomLog, Started, "yyyy/MM/dd HH:mm:ss"), Function(l) l.EndsWith("| -Driver Start-| | "))

        Dim Sent As Date = Now.AddSeconds(-1)
        Dim Target As Integer = ClientGoTo()
        DriverFault()
        Assert.Contains(LinesSince(ProgramLog, Sent, "yyyy/MM/dd HH:mm:ss"), Function(l) l.Contains("; GoTo Az: " & Target & "° "))
        Assert.Contains(LinesSince(AscomLog, Sent, "yyyy/MM/dd HH:mm:ss"), Function(l) l.EndsWith("| Func| CommandString| GoTo " & Target))
        Assert.Contains(LinesSince(ErrorLog, Sent, "yyyy-MM-dd HH:mm:ss"), Function(l) l.Contains(" | GoTo Az Not In Range "))
    End Sub

    <Fact>
    Public Sub A_log_past_its_size_limit_is_rolled_to_Old()
        Dim Max As Integer = MySettings.Default.Def_Log_Max_File_Size
        Dim Dummy = Main
        Dim Logs = {ProgramLog, AscomLog, ErrorLog}
        Try
            For Each F In Logs
                File.AppendAllText(F, New String("#"c, 2100) & vbNewLine)
            Next
            MySettings.Default.Def_Log_Max_File_Size = 2
            Dim Target As Integer = ClientGoTo()
            DriverFault()
            For Each F In Logs
                Assert.Contains(New String("#"c, 2100), File.ReadAllText(OldOf(F)))
                Assert.DoesNotContain("#", File.ReadAllText(F))
            Next
            Assert.Contains("; GoTo Az: " & Target & "° ", File.ReadAllText(ProgramLog))
        Finally
            MySettings.Default.Def_Log_Max_File_Size = Max
        End Try
    End Sub

End Class
