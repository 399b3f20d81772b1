Imports System.Reflection
Imports ASCOM.SolraVex.My

''' <summary>
''' The Quick Setup wizard as the main window's menu opens it, on the Simulator card: its four steps
''' in order, and the dome types with their default inertia tables. The wizard's Exit closes the
''' driver too, so a test closes the wizard without that; each test puts the settings, the profile,
''' the inertia table and the card connection back as it found them.
''' </summary>
Public Class QuickSetupTests
    Implements IDisposable

    Private ReadOnly Saved As Dictionary(Of String, Object())
    Private ReadOnly TableFile As String
    Private ReadOnly SavedTableText As String
    Private ReadOnly SavedTable As Long()
    Private ReadOnly SavedTableExists As Boolean
    Private ReadOnly SavedTableSteps As Long
    Private ReadOnly SavedPrecision As Integer
    Private Wizard As Quick_Setup

    Public Sub New()
        Dim Started As MiveViaMain = Main

        Saved = KeepSettings()
        TableFile = CStr(myDome.log.GetLogFileName("", Dome_Inertia_Table_FileName))
        If File.Exists(TableFile) Then SavedTableText = File.ReadAllText(TableFile)
        SavedTable = CType(Dome_Inertia_Table.Clone(), Long())
        SavedTableExists = Dome_Inertia_Table_Exists
        SavedTableSteps = Dome_Inertia_Table_MaxSteps
        SavedPrecision = myDome.DomePositionComparePrecision
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Wizard IsNot Nothing Then
            ' Without the handler that closes the main window with it.
            Dim Closer As MethodInfo = GetType(Quick_Setup).GetMethod("Quick_Setup_Closed", BindingFlags.Instance Or BindingFlags.NonPublic)
            Ui(Sub()
                   GetType(Form).GetEvent("Closed").RemoveEventHandler(Wizard, [Delegate].CreateDelegate(GetType(EventHandler), Wizard, Closer))
                   Wizard.Close()
               End Sub)
        End If
        If SavedTableText Is Nothing Then File.Delete(TableFile) Else File.WriteAllText(TableFile, SavedTableText)
        Dome_Inertia_Table = SavedTable
        Dome_Inertia_Table_Exists = SavedTableExists
        Dome_Inertia_Table_MaxSteps = SavedTableSteps
        ' A calibration stopped half way keeps its loose compare precision of 50.
        myDome.DomePositionComparePrecision = SavedPrecision
        Ui(Sub()
               RestoreSettings(Saved)
               ' The card again with the settings as they were, as step 1 connects it.
               If Wizard IsNot Nothing Then
                   Background_Worker_Stop_Dome_Command()
                   Background_Worker_Stop_Dome_State()
                   DomeCardConnect_Top(True, CardIo.TCardTypes.stMiveViaUSBCard_Simulator)
                   Background_Worker_Start_Dome_Command()
                   Background_Worker_Start_Dome_State()
               End If
           End Sub)
        WaitFor(Function() myDome.MiveViaMainForm.BackGround_Dome_State.IsBusy AndAlso Ui(Function() Main.button_Config.Enabled), 60)
    End Sub

    <Fact>
    Public Sub The_menu_opens_the_wizard_and_it_walks_its_four_steps_on_the_Simulator_card()
        Wizard = OpenWizard()
        Assert.Equal("Simulator", Ui(Function() Wizard.Label_Detected_Card_Type.Text))
        Assert.Equal({"2M", "3M", "4M", "55M", "Custom Dome", "Roll Off Roof"}, Ui(Function() Wizard.Dome_Type.Items.Cast(Of String).ToArray()))

        ' Step 1: the card's defaults, the dome type's preset and limits, saved; the card reconnected.
        WaitFor(Function() Ui(Function() Main.button_Config.Enabled) AndAlso myDome.DomeAction_List.Count = 0 AndAlso myDome.DomeAction = CardIo.TAction.DomeDoNothing, 60)
        Ui(Sub() Wizard.Dome_Type.Text = "4M")
        RunClick(Wizard.Button_Done_1, 180)
        With MySettings.Default
            Assert.Equal({"Simulator", "2000", "4579", "18316", "-18316", "6", "150", "False", "none"},
                         {.Def_Card_Name, CStr(.Def_DomeRadius), CStr(.Def_DomeAzCounterFor360), CStr(.Def_DomeAzCounter_Max), CStr(.Def_DomeAzCounter_Min),
                          CStr(.Def_Precision), CStr(.Def_Dome_Inertia_Calibration_Steps), CStr(.Def_Shutter_Powered_By_Cable), .Def_Temp_In_ActiveRelay1})
        End With
        Assert.Equal("18316", Ui(Function() myDome.DomeProfile.GetValue(myDome.csDriverID, "Def_DomeAzCounter_Max")))
        Assert.True(Dome_Inertia_Table_Exists)
        ' The default table has the dome type's 150 steps, each i counts plus Def_DomeInertia.
        Assert.Equal(150, Dome_Inertia_Table.Length)
        Assert.Equal({0L, 1L + MySettings.Default.Def_DomeInertia, 149L + MySettings.Default.Def_DomeInertia}, {Dome_Inertia_Table(0), Dome_Inertia_Table(1), Dome_Inertia_Table(149)})
        Assert.True(myDome.card.CardExists)
        Assert.True(Ui(Function() Wizard.Button_Done_2.Enabled AndAlso Not Wizard.Button_Done_1.Enabled))

        ' Step 2: home sensor and encoder, through Dome.CommandString. The Simulator's radio link is
        ' random, so a step that finds it weak is tried again, as the wizard asks.
        WaitFor(Function() myDome.card(CardIo.TInpRole.AtHome) = CheckState.Checked, 30)
        For Attempt As Integer = 1 To 6
            RunClick(Wizard.Button_Done_2, 180)
            If Ui(Function() Wizard.Button_Done_3.Enabled) OrElse Not Ui(Function() Wizard.Label_Info.Text).Contains("radio connection not works well") Then Exit For
        Next
        Assert.Contains("Step no. 2 - Ok. - dome succesfully rotate to Enc=0", Ui(Function() Wizard.Label_Info.Text))
        Assert.True(Ui(Function() Wizard.Button_Done_3.Enabled AndAlso Wizard.Button_Calibration_Encoder.Enabled))

        ' Step 3: the encoder calibration starts from the queue (and is declined there), then the
        ' dome is derotated.
        Dim Encoder As New Clicking(Wizard.Button_Calibration_Encoder)
        Answer("Do you want start Dome Encoder Calibration?", "OK", 10)
        Answer("Do you want start dome calibration?", "Cancel", 60)
        Encoder.Wait(120)
        Assert.Contains("Step no. 3 - Ok. - dome derotated", Ui(Function() Wizard.Label_Info.Text))
        Ui(Sub() Wizard.Button_Done_3.PerformClick())
        Assert.True(Ui(Function() Wizard.Button_Calibration_Inertia.Enabled AndAlso Wizard.Button_Done_4.Enabled))

        ' Step 4: the inertia calibration starts from the queue; Stop ends it.
        Dim Inertia As New Clicking(Wizard.Button_Calibration_Inertia)
        WaitFor(Function() myDome.DomeAction_List.Count = 0 AndAlso myDome.DomeAction <> CardIo.TAction.DomeDoNothing, 30)
        For i As Integer = 1 To 10
            Ui(Sub() Main.ButtonDomeStop.PerformClick())
            Threading.Thread.Sleep(3000)
            If Inertia.Ended AndAlso myDome.DomeAction = CardIo.TAction.DomeDoNothing AndAlso myDome.Mode = CardIo.TAction.DomeDoNothing AndAlso Not myDome.Slewing() Then Exit For
        Next
        Inertia.Wait(60)
        WaitFor(Function() myDome.DomeAction = CardIo.TAction.DomeDoNothing AndAlso Not myDome.Slewing(), 60)
        Assert.Contains("Step no. 4 - Ok.- Calibrate Dome Inertia Done", Ui(Function() Wizard.Label_Info.Text))

        ' Done ticks "Do not show this window again": the next start goes to the main window.
        Assert.True(MySettings.Default.Def_Driver_First_Run)
        Ui(Sub() Wizard.Button_Done_4.PerformClick())
        Assert.True(Ui(Function() Wizard.CheckBox_Do_Not_Show_This_Window.Checked))
        MySettings.Default.Reload()
        Assert.False(MySettings.Default.Def_Driver_First_Run)
    End Sub

#Region "Helpers"
    ''' <summary>Setup... in the main window's menu, and the wizard it shows.</summary>
    Private Shared Function OpenWizard() As Quick_Setup
        Ui(Sub() Main.ToolStripMenuItem_Setup.PerformClick())
        Return Ui(Function() OpenForms().OfType(Of Quick_Setup).Last())
    End Function

    ''' <summary>A click on a wizard button that keeps the window busy, waiting until it returns.</summary>
    Private Shared Sub RunClick(ByVal Target As Button, ByVal Seconds As Double)
        Dim Click As New Clicking(Target)
        Click.Wait(Seconds)
    End Sub

    ''' <summary>
    ''' A click started on the window's thread: Wait waits until it has ended and passes on what it
    ''' threw, so a message box left open fails the test.
    ''' </summary>
    Private Class Clicking
        Public Ended As Boolean
        Private Failure As Exception
        Private ReadOnly Target As Button

        Public Sub New(ByVal Target As Button)
            Me.Target = Target
            Main.BeginInvoke(New MethodInvoker(Sub()
                                                   Try
                                                       Target.PerformClick()
                                                   Catch ex As Exception
                                                       Failure = ex
                                                   End Try
                                                   Ended = True
                                               End Sub))
        End Sub

        Public Sub Wait(ByVal Seconds As Double)
            WaitFor(Function() Ended, Seconds)
            If Failure IsNot Nothing Then Throw New InvalidOperationException(Target.Name & " threw " & Failure.Message, Failure)
        End Sub
    End Class

#End Region

End Class
