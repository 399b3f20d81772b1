' Tests the driver's script handling against the running main window and simulator card, using the
' shared objects Main and myDome. The constructor points the script directory setting at a folder
' under the test binaries. Preset and the Script tab write script files there, and Names records
' each one. Dispose deletes those files, restores the setting, switches the relays off and waits
' for the action queue to drain. Tests act through the UI with Ui(...) and check effects by
' polling, with WaitFor or a watcher thread. Tests that move the dome call GoToAndWait first, so
' they start idle at a known azimuth.
Imports System.Threading
Imports ASCOM.SolraVex.My

''' <summary>
''' Scripts on the Simulator card: a script built and run on the Script tab, the preset scripts
''' on their events, "Driver End" on closing, and the script file format.
''' </summary>
Public Class ScriptTests
    Implements IDisposable

    ''' <summary>
    ''' The folder is under the test binaries' directory. Script files resolve here only while
    ''' Def_Script_Directory points at it, because ScriptFile asks DomeScriptProcesor for the path.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ScriptTests")
    ''' <summary>
    ''' Holds the user's script directory so that Dispose can put it back after the tests have
    ''' redirected it.
    ''' </summary>
    Private ReadOnly SavedFolder As String
    ''' <summary>
    ''' Holds every script name a test wrote or may create. File.Delete does not throw for a missing
    ''' file, so a listed name that was never written is harmless.
    ''' </summary>
    Private ReadOnly Names As New List(Of String)

    Public Sub New()
        ' Main is read only for its side effect; the local is not used again.
        Dim Started As MiveViaMain = Main
        SavedFolder = MySettings.Default.Def_Script_Directory
        Directory.CreateDirectory(Folder)
        ' This must be set before any ScriptFile or Preset call, or the files land in the user's
        ' real script folder.
        MySettings.Default.Def_Script_Directory = Folder
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The files are deleted before the setting is restored, because ScriptFile builds each
        ' path from the current directory setting.
        For Each Name As String In Names
            File.Delete(ScriptFile(Name))
        Next
        MySettings.Default.Def_Script_Directory = SavedFolder
        ' The relays are reset so that the next test's relay checks start from Unchecked rather
        ' than passing on leftovers.
        For Each Relay As Relays In {Relays.REL_1, Relays.REL_2, Relays.REL_3, Relays.REL_4, Relays.FAN}
            Relay_Set_State(Relay, CheckState.Unchecked)
        Next
        ' Relay changes and script actions are queued, so this waits up to 30 s for the command
        ' worker to empty the queue.
        WaitFor(Function() myDome.DomeAction_List.Count = 0, 30)
    End Sub

    <Fact>
    Public Sub A_script_built_and_saved_on_the_Script_tab_runs_its_lines_in_order()
        ' The dome starts at 60, away from both 120 and 200, so the watcher cannot see either
        ' target before the script runs.
        GoToAndWait(60)
        Names.Add("Order")
        Ui(Sub()
               Main.TabControl1.SelectedTab = Main.TabPage_Script
               Main.ScriptName.Text = "Order"
               ' The editor is cleared first so that leftover lines cannot shift the expected
               ' order.
               Main.Button_ScriptClear.PerformClick()
               AddLine("GOTO", "120", "")
               AddLine("SHUTTER1", "OPEN", "")
               AddLine("RELAY", "FAN", "ON")
               AddLine("WAIT", "2", "")
               AddLine("PAUSE", "5", "")
               AddLine("GOTO", "200", "")
               Main.ButtonScript_Save.PerformClick()
           End Sub)
        ' The saved file has one "COMMAND PARAM1 PARAM2" line per added line, then a trailing
        ' empty line. Trim removes the padding left by empty parameters.
        Assert.Equal({"GOTO 120", "SHUTTER1 OPEN", "RELAY FAN ON", "WAIT 2", "PAUSE 5", "GOTO 200", ""},
                     File.ReadAllLines(ScriptFile("Order")).Select(Function(l) l.Trim).ToArray())

        ' Each first time a line's effect shows is noted: the dome at 120, the shutter moving,
        ' the fan on, the dome at 200. The unknown PAUSE line is passed over.
        Dim Seen As New List(Of String)
        ' The watcher polls every 50 ms for up to 240 s and stops once "200" is seen. Note keeps
        ' only the first sighting, so Seen holds the order in which the effects appeared.
        Dim Watch As New Thread(Sub()
                                    Dim Until As Date = Now.AddSeconds(240)
                                    Do Until Seen.Contains("200") OrElse Now > Until
                                        ' A tolerance of 2 degrees allows for where the simulator
                                        ' stops.
                                        Note(Seen, "120", Math.Abs(myDome.DomeAz - 120) < 2)
                                        Note(Seen, "shutter", myDome.card.Shutter_1_State <> CardIo.TShutterState.ShutterIsClose)
                                        Note(Seen, "fan", myDome.card.FanOnOff = CheckState.Checked)
                                        Note(Seen, "200", Math.Abs(myDome.DomeAz - 200) < 2)
                                        Thread.Sleep(50)
                                    Loop
                                End Sub)
        Watch.Start()
        ' Join blocks until the dome reaches 200 or the 240 s run out. A timeout leaves Seen
        ' short, and the assert below fails.
        Ui(Sub() Main.Button_Script_Run.PerformClick())
        Watch.Join()
        Ui(Sub() Main.TabControl1.SelectedTab = Main.TabPage_Main)
        Assert.Equal({"120", "shutter", "fan", "200"}, Seen.ToArray())

        ' The shutter that the script opened is closed again so that later shutter tests start
        ' closed.
        CloseShutter1()
    End Sub

    <Fact>
    Public Sub Before_and_After_Home_run_when_the_dome_goes_home()
        GoToAndWait(60)
        Preset("Before Home", "RELAY REL_1 ON")
        Preset("After Home", "RELAY REL_2 ON")
        ' A new Dome object sends the action the way a client would, rather than through a window
        ' button.
        Dim D As New Dome
        D.Action("Dome_Find_Home", "")
        ' Both relays must be on, which shows that the Before and After scripts both ran around
        ' the home move.
        WaitFor(Function() Relay_Get_State(Relays.REL_1) = CheckState.Checked AndAlso Relay_Get_State(Relays.REL_2) = CheckState.Checked, 90)
    End Sub

    <Fact>
    Public Sub Before_and_After_Park_run_when_the_dome_parks()
        GoToAndWait(60)
        Preset("Before Park", "RELAY REL_1 ON")
        Preset("After Park", "RELAY REL_2 ON")
        Ui(Sub() Main.ButtonPark.PerformClick())
        WaitFor(Function() Relay_Get_State(Relays.REL_1) = CheckState.Checked AndAlso Relay_Get_State(Relays.REL_2) = CheckState.Checked, 90)
        Assert.True(myDome.GetDomeAtpark())
    End Sub

    <Fact>
    Public Sub Before_and_After_Derotate_run_when_the_dome_derotates()
        GoToAndWait(60)
        Preset("Before Derotate", "RELAY REL_3 ON")
        Preset("After Derotate", "RELAY REL_4 ON")
        Ui(Sub() Main.ButtonDerotate.PerformClick())
        WaitFor(Function() Relay_Get_State(Relays.REL_3) = CheckState.Checked AndAlso Relay_Get_State(Relays.REL_4) = CheckState.Checked, 90)
        ' This waits for the derotation to finish so that Dispose does not start while the dome is
        ' still unwinding.
        WaitFor(Function() myDome.DomeRotateCounter = 0, 30)
    End Sub

    <Fact>
    Public Sub Shutter_1_Open_and_Close_scripts_run_around_the_shutter_moves()
        Preset("Before Shutter 1 Open", "RELAY REL_1 ON")
        Preset("After Shutter 1 Open", "RELAY REL_2 ON")
        Preset("Before Shutter 1 Close", "RELAY REL_3 ON")
        Preset("After Shutter 1 Close", "RELAY REL_4 ON")
        Ui(Sub() Main.Button_Shuter_1_On.PerformClick())
        WaitFor(Function() Relay_Get_State(Relays.REL_1) = CheckState.Checked AndAlso Relay_Get_State(Relays.REL_2) = CheckState.Checked, 120)
        ' REL_3 is still off after opening, which shows that the close scripts did not run on the
        ' open event.
        Assert.Equal(CheckState.Unchecked, Relay_Get_State(Relays.REL_3))
        CloseShutter1()
        WaitFor(Function() Relay_Get_State(Relays.REL_3) = CheckState.Checked AndAlso Relay_Get_State(Relays.REL_4) = CheckState.Checked, 30)
    End Sub

    <Fact>
    Public Sub A_relay_switch_runs_its_PRE_and_POST_scripts()
        Preset("FAN_ON_PRE", "RELAY REL_1 ON")
        Preset("FAN_ON_POST", "RELAY REL_2 ON")
        Preset("FAN_OFF_PRE", "RELAY REL_3 ON")
        Dim D As New Dome
        D.Action("Rel_Fan_On", "")
        WaitFor(Function() Relay_Get_State(Relays.FAN) = CheckState.Checked AndAlso Relay_Get_State(Relays.REL_1) = CheckState.Checked AndAlso Relay_Get_State(Relays.REL_2) = CheckState.Checked, 30)
        ' FAN_OFF_PRE must not run when the fan is switched on.
        Assert.Equal(CheckState.Unchecked, Relay_Get_State(Relays.REL_3))
    End Sub

    <Fact>
    Public Sub Driver_End_lines_run_before_the_workers_stop()
        GoToAndWait(60)
        ' Longer than the 10 s the closing waits for a busy command worker.
        Preset("Driver End", "WAIT 12000", "GOTO 30", "RELAY REL_1 ON")
        ' The driver's closing handler runs first; this one then keeps the window open.
        Dim KeepOpen As FormClosingEventHandler = Sub(s, e) e.Cancel = True
        ' This handler is added after the driver's own FormClosing handler, so the driver's
        ' closing work runs and the window still stays open.
        AddHandler Main.FormClosing, KeepOpen
        Try
            ' Close runs synchronously on the UI thread. By the time it returns, the Driver End
            ' lines, including the 12 s wait, have been carried out.
            Ui(Sub() Main.Close())
            Assert.Equal(CheckState.Checked, Relay_Get_State(Relays.REL_1))
            Assert.InRange(myDome.DomeAz, 29, 31)
        Finally
            RemoveHandler Main.FormClosing, KeepOpen
            ' The closing gives up waiting for a worker after a few seconds; each is started again once it has ended.
            For Each Worker In {Main.BackGround_Telescope_State, Main.BackGround_Ftp, Main.BackGround_Dome_State, Main.BackGround_Dome_Command}
                ' Each worker gets up to 30 s to end before it is restarted. Starting a
                ' BackgroundWorker that is still busy throws.
                WaitFor(Function() Not Worker.IsBusy, 30)
            Next
            Ui(Sub()
                   Background_Worker_Start_Telescope_State()
                   Background_Worker_Start_FTP()
                   Background_Worker_Start_Dome_State()
                   Background_Worker_Start_Dome_Command()
               End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub A_script_file_is_read_as_command_and_two_parameters_a_line()
        Names.Add("Parse")
        ' The input has a quoted message, a blank line, extra words after two parameters, and
        ' padding around STOP. The expected result drops the blank line, keeps the quotes, cuts
        ' the extra words and trims the padding.
        File.WriteAllText(ScriptFile("Parse"), "MESSAGE 'Dome is open' 5" & vbCrLf & vbCrLf &
                          "goto 120 7 extra words" & vbCrLf & "  STOP  " & vbCrLf)
        Dim Script As New DomeScriptProcesor
        ' The processor is passed as its own second argument to ScriptLoad.
        Script.ScriptLoad("Parse", Script)
        Assert.Equal({"MESSAGE|'Dome is open'|5", "goto|120|7", "STOP||"},
                     Script.m_Script.Select(Function(l) l.ScriptCommand & "|" & l.CommandParam1 & "|" & l.CommandParam2).ToArray())

        ' A missing or empty file is no script: nothing is loaded or run.
        Dim Missing As New DomeScriptProcesor
        ' Loading a name with no file leaves m_Script empty.
        Missing.ScriptLoad("No such script", Missing)
        Assert.Empty(Missing.m_Script)
        Names.Add("Empty")
        File.WriteAllText(ScriptFile("Empty"), "")
        ' An empty file counts as no script.
        Assert.False(Missing.ScriptExists("Empty"))
    End Sub

    <Fact>
    Public Sub Each_keyword_queues_its_action_in_line_order()
        ' With the card power off the command worker takes nothing from the queue.
        WaitFor(Function() myDome.DomeAction_List.Count = 0 AndAlso myDome.DomeAction = CardIo.TAction.DomeDoNothing, 60)
        myDome.card.Power_OnOff_Set(CheckState.Unchecked)
        ' This waits for the power state to read back as off before queueing anything.
        WaitFor(Function() myDome.card.Power_OnOff_Get() = CheckState.Unchecked, 10)
        Try
            ' The script has 30 lines. Lowercase "syncscope_on" must still map to its action, and
            ' NOSUCHWORD must queue nothing.
            Preset("Keywords", "GOTO 10", "ENCGOTO 5", "STOP", "FINDHOME", "PARK", "DEROTATE", "SCOPECONNECT",
                   "SCOPEDISCONNECT", "SCOPEPARK", "SCOPEUNPARK", "SCOPEHOME", "SCOPEGOTOALTAZ 30 40",
                   "SCOPEGOTORADEC 1 2", "SCOPEWAITFOROPERATIONFINISH 5", "SCOPEGOTOCURRENTMOONPOSITION",
                   "SCOPEGOTOCURRENTSUNPOSITION", "SCOPESETRATES 1 2", "syncscope_on", "SYNCSCOPE_OFF",
                   "SHUTTER1 OPEN", "SHUTTER2 CLOSE", "SHUTTER1 GOTOALTITUDE 30", "RELAY FAN ON", "WAIT 100",
                   "WEATHERPROTECT_ON", "WEATHERPROTECT_OFF", "MESSAGE 'Dome is open' 5", "CARDRECONNECT 0",
                   "NOSUCHWORD 1", "EXIT")
            ' With the power off, every queued action stays in DomeAction_List for inspection.
            ExecuteScript("Keywords")
            Assert.Equal({CardIo.TAction.Dome_GoToAzPosition, CardIo.TAction.Dome_GoToEncoderValue, CardIo.TAction.DomeStop,
                          CardIo.TAction.Dome_GoToHomePosition, CardIo.TAction.Dome_GoToParkPosition, CardIo.TAction.Dome_Derotate,
                          CardIo.TAction.Info_Scope_Connect, CardIo.TAction.Info_Scope_Disconnect, CardIo.TAction.Info_Scope_Park,
                          CardIo.TAction.Info_Scope_UnPark, CardIo.TAction.Info_Scope_Home, CardIo.TAction.Info_Scope_GoToAltAz,
                          CardIo.TAction.Info_Scope_GoToRaDec, CardIo.TAction.Info_Scope_Wait_For_Operation_Finish,
                          CardIo.TAction.Info_Scope_GoToRaDec, CardIo.TAction.Info_Scope_GoToRaDec, CardIo.TAction.Info_Scope_SetRates,
                          CardIo.TAction.Dome_SyncWithScope_On, CardIo.TAction.Dome_SyncWithScope_Off,
                          CardIo.TAction.Shutter_1_Open, CardIo.TAction.Shutter_2_Close, CardIo.TAction.Shutter_1_GoToAlt,
                          CardIo.TAction.Relay_Fan_On, CardIo.TAction.Wait, CardIo.TAction.Dome_Weather_Protect_On,
                          CardIo.TAction.Dome_Weather_Protect_Off, CardIo.TAction.Message, CardIo.TAction.CardReconnect,
                          CardIo.TAction.Info_ProgramEnd},
                         myDome.DomeAction_List.Select(Function(a) a.dome_action_command).ToArray())
            ' Parameters go with their action as written; the line number counts every line.
            Assert.Equal("10", myDome.DomeAction_List(0).param1)
            Assert.Equal("'Dome is open'", myDome.DomeAction_List(26).param1)
            ' NOSUCHWORD queues nothing, so 29 actions come from 30 lines. EXIT is at index 28 but
            ' reports its file line as 30/30.
            Assert.StartsWith("30/30 | EXIT", myDome.DomeAction_List(28).ScriptInfo)
        Finally
            ' The queue is cleared before power returns, so none of these actions run on the card.
            myDome.DomeAction_List.Clear()
            myDome.card.Power_OnOff_Set(CheckState.Checked)
            WaitFor(Function() myDome.card.Power_OnOff_Get() = CheckState.Checked, 10)
        End Try
    End Sub

    Private Shared Function ScriptFile(ByVal Name As String) As String
        ' A new processor is made per call; the path follows the current Def_Script_Directory.
        Return New DomeScriptProcesor().GetScriptFileName(Name)
    End Function

    ''' <summary>
    ''' Preset records the name for cleanup. It writes the lines joined by CRLF with a closing CRLF,
    ''' which is the same layout the Script tab saves.
    ''' </summary>
    Private Sub Preset(ByVal Name As String, ByVal ParamArray Lines() As String)
        Names.Add(Name)
        File.WriteAllText(ScriptFile(Name), String.Join(vbCrLf, Lines) & vbCrLf)
    End Sub

    ''' <summary>
    ''' AddLine touches controls, so it must be called from inside Ui on the window's thread.
    ''' </summary>
    Private Shared Sub AddLine(ByVal Command As String, ByVal Param1 As String, ByVal Param2 As String)
        Main.ComboBox_Script_Command.Text = Command
        Main.ComboBoxScript_Parameter1.Text = Param1
        Main.ComboBoxScript_Parameter2.Text = Param2
        Main.Button_Add_Line.PerformClick()
    End Sub

    Private Shared Sub Note(ByVal Seen As List(Of String), ByVal What As String, ByVal Shows As Boolean)
        ' A label is added only when its effect shows and it has not been seen before, so repeated
        ' polls cannot reorder or duplicate entries.
        If Shows AndAlso Not Seen.Contains(What) Then Seen.Add(What)
    End Sub

    Private Shared Sub GoToAndWait(ByVal Az As Double)
        ' The command is queued directly, bypassing the UI. The wait needs the dome within 2
        ' degrees, an empty queue, an idle action and no slewing, with 60 s allowed.
        DomeAction_List_Add_Command(CardIo.TAction.Dome_GoToAzPosition, CStr(Az), 0)
        WaitFor(Function() Math.Abs(myDome.DomeAz - Az) < 2 AndAlso myDome.DomeAction_List.Count = 0 AndAlso myDome.DomeAction = CardIo.TAction.DomeDoNothing AndAlso Not myDome.Slewing(), 60)
    End Sub

    Private Shared Sub CloseShutter1()
        DomeAction_List_Add_Command(CardIo.TAction.Shutter_1_Close, 0, 0)
        ' The wait needs the shutter closed and the queue empty, with 120 s allowed.
        WaitFor(Function() myDome.card.Shutter_1_State = CardIo.TShutterState.ShutterIsClose AndAlso myDome.DomeAction_List.Count = 0, 120)
    End Sub

    <Fact>
    Public Sub Load_Clear_Load_shows_each_line_of_the_script_once()
        ' "Twice" is recorded in Names by Preset, so Dispose removes it.
        Preset("Twice", "GOTO 120", "WAIT 2")
        Dim Shown As String = Ui(Function()
                                     Main.TabControl1.SelectedTab = Main.TabPage_Script
                                     Main.ScriptName.Text = "Twice"
                                     Main.Button_ScriptClear.PerformClick()
                                     Main.ButtonScript_Load.PerformClick()
                                     ' A clear between the two loads must empty the box. If it did
                                     ' not, the second load would show each line twice.
                                     Main.Button_ScriptClear.PerformClick()
                                     Main.ButtonScript_Load.PerformClick()
                                     Dim Text As String = Main.ScriptRichTextBox.Text
                                     Main.TabControl1.SelectedTab = Main.TabPage_Main
                                     Return Text
                                 End Function)
        ' The text is split on LF and trimmed, which strips any CR. The trailing "" comes from the
        ' final newline in the file.
        Assert.Equal({"GOTO 120", "WAIT 2", ""}, Shown.Split(ChrW(10)).Select(Function(l) l.Trim).ToArray())
    End Sub

    <Fact>
    Public Sub MESSAGE_from_the_command_worker_shows_its_window_on_the_main_windows_thread()
        ' MyMessageWindow is called from a thread-pool thread, not the window's thread.
        Dim Worker As Threading.Tasks.Task = Threading.Tasks.Task.Run(Sub() MyMessageWindow("Dome is open", "3", "Script Message"))
        Dim Shown As Message_Form = Nothing
        WaitFor(Function()
                    Shown = OpenForms().OfType(Of Message_Form)().FirstOrDefault()
                    Return Shown IsNot Nothing AndAlso Shown.IsHandleCreated
                End Function, 10)
        ' InvokeRequired is false when checked from the UI thread, which shows the form was
        ' created on the main window's thread.
        Assert.False(Ui(Function() Shown.InvokeRequired))
        Assert.Equal("Dome is open", Ui(Function() Shown.Label_Info.Text))
        Worker.Wait()
        ' The message window must close by itself within 10 s after the call returns.
        WaitFor(Function() Not OpenForms().Contains(Shown), 10)
    End Sub

End Class
