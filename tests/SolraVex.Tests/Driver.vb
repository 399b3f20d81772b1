Imports System.Reflection
Imports System.Threading
Imports ASCOM.SolraVex.My

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: TestCollectionOrderer("SolraVex.Tests.ClassNameOrder", "SolraVex.Tests")>

''' <summary>
''' Runs the test classes by name: each leaves the driver's state for the next, and xunit's own order
''' changes from run to run.
''' </summary>
Public Class ClassNameOrder
    Implements ITestCollectionOrderer

    Public Function OrderTestCollections(ByVal Collections As IEnumerable(Of Abstractions.ITestCollection)) As IEnumerable(Of Abstractions.ITestCollection) Implements ITestCollectionOrderer.OrderTestCollections
        Return Collections.OrderBy(Function(c) c.DisplayName, StringComparer.Ordinal)
    End Function
End Class

''' <summary>
''' Starts the driver once for all tests as Server.Main does: the main window runs on its own STA
''' thread, on the Simulator card, past the first-start wizard. Tests act on the window's controls
''' through Ui and wait for the dome with WaitFor.
''' </summary>
Public Module Driver

    Private ReadOnly StartLock As New Object
    Private m_Started As Boolean

    Public ReadOnly Property Main As MiveViaMain
        Get
            SyncLock StartLock
                If Not m_Started Then Start()
            End SyncLock
            Return myDome.MiveViaMainForm
        End Get
    End Property

    Private Sub Start()
        m_Started = True
        MySettings.Default.Def_Driver_First_Run = False
        MySettings.Default.Def_Card_Name = "Simulator"
        StartWindow()
    End Sub

    ''' <summary>Makes a new main window on its own STA thread and runs Server.Main there, as the driver starts.</summary>
    Public Sub StartWindow()
        Dim Created As New ManualResetEvent(False)
        Dim UiThread As New Thread(Sub()
                                       ' Mono posts the workers' progress through one static control, made by whichever
                                       ' thread touched WinForms first; under the test runner that is not this one.
                                       Dim Poster As New Control
                                       Poster.CreateControl()
                                       GetType(WindowsFormsSynchronizationContext).GetField("invoke_control", BindingFlags.Static Or BindingFlags.NonPublic).SetValue(Nothing, Poster)
                                       If myDome.MiveViaMainForm.IsDisposed Then myDome.MiveViaMainForm = New MiveViaMain
                                       Created.Set()
                                       Server.Main()
                                   End Sub)
        UiThread.SetApartmentState(ApartmentState.STA)
        UiThread.IsBackground = True
        UiThread.Start()
        Created.WaitOne()
        WaitFor(Function() myDome.MiveViaMainForm.loaded, 60)
        ' The first pass reads the card's sensors at once: waited for, so that it draws no input a test has set.
        WaitFor(Function() myDome.MiveViaMainForm.List_PowerFailure.Count > 0, 120)
    End Sub

    ''' <summary>
    ''' Closes the main window as Exit does, then starts it again as Server.Main does (the
    ''' harness's start, repeated): the next start of the driver in this process. Gives the time of that start,
    ''' to the second, as the logs stamp it.
    ''' </summary>
    Public Function ExitAndStartAgain() As Date
        Dim Old As MiveViaMain = Main
        Ui(Sub() Old.ExitToolStripMenuItem.PerformClick())
        WaitFor(Function() Old.IsDisposed, 60)
        Dim Started As Date = Now
        StartWindow()
        WaitFor(Function() Idle(), 60)
        Return Started.AddTicks(-(Started.Ticks Mod TimeSpan.TicksPerSecond))
    End Function

    ''' <summary>Runs an action on the window's thread, as a click does.</summary>
    Public Sub Ui(ByVal Action As Action)
        Main.Invoke(Action)
    End Sub

    Public Function Ui(Of T)(ByVal Read As Func(Of T)) As T
        Return CType(Main.Invoke(Read), T)
    End Function

    ''' <summary>Waits until the condition holds; fails the test after the given seconds.</summary>
    Public Sub WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Double = 30)
        Dim Until As Date = Now.AddSeconds(Seconds)
        Do Until Condition()
            If Now > Until Then Throw New TimeoutException("condition not reached in " & Seconds & " s; dome az " & myDome.DomeAz & ", shown " & myDome.MiveViaMainForm.LabelCurrentDomePosition.Text)
            Thread.Sleep(100)
        Loop
    End Sub

    ''' <summary>Every setting with its profile value, read on the window's thread as the driver reads them.</summary>
    Public Function KeepSettings() As Dictionary(Of String, Object())
        Dim Saved As New Dictionary(Of String, Object())
        Ui(Sub()
               myDome.DomeProfile.DeviceType = "Dome"
               For Each p As Configuration.SettingsProperty In MySettings.Default.Properties
                   Saved(p.Name) = {MySettings.Default(p.Name), myDome.DomeProfile.GetValue(myDome.csDriverID, p.Name)}
               Next
           End Sub)
        Return Saved
    End Function

    ''' <summary>Puts back the settings, saved, and the profile values that KeepSettings read.</summary>
    Public Sub RestoreSettings(ByVal Saved As Dictionary(Of String, Object()))
        Ui(Sub()
               For Each kv As KeyValuePair(Of String, Object()) In Saved
                   MySettings.Default(kv.Key) = kv.Value(0)
               Next
               MySettings.Default.Save()
               myDome.DomeProfile.DeviceType = "Dome"
               For Each kv As KeyValuePair(Of String, Object()) In Saved
                   myDome.DomeProfile.WriteValue(myDome.csDriverID, kv.Key, CStr(kv.Value(1)))
               Next
           End Sub)
    End Sub

    ''' <summary>Presses a button of the message box the driver shows with this text.</summary>
    Public Sub Answer(ByVal Text As String, ByVal Button As String, ByVal Seconds As Double)
        Dim Box As Form = Nothing
        WaitFor(Function()
                    Box = Boxes().FirstOrDefault(Function(f) BoxText(f).StartsWith(Text))
                    Return Box IsNot Nothing
                End Function, Seconds)
        Box.Invoke(New MethodInvoker(Sub() Box.Controls.OfType(Of Button)().First(Function(b) b.Text = Button).PerformClick()))
        WaitFor(Function() Not OpenForms().Contains(Box), 10)
    End Sub

    ''' <summary>The message boxes open now, and the text of one.</summary>
    Public Function Boxes() As Form()
        Return OpenForms().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToArray()
    End Function

    Public Function BoxText(ByVal Box As Form) As String
        Return CStr(Box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Box))
    End Function

    ''' <summary>The open forms; the window threads change the list while it is read.</summary>
    Public Function OpenForms() As Form()
        Try
            Return System.Windows.Forms.Application.OpenForms.Cast(Of Form).ToArray()
        Catch ex As InvalidOperationException
            Return New Form() {}
        End Try
    End Function

    ''' <summary>A sample file of Data/Weather.</summary>
    Public Function DataFile(ByVal Name As String) As String
        Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "Weather", Name)
    End Function

    ''' <summary>The Simulator card draws its inputs at random on each read: reads one until it shows the wanted state.</summary>
    Public Sub ReadUntil(ByVal Input As Func(Of CheckState), ByVal Wanted As CheckState)
        For i = 1 To 500
            If Input() = Wanted Then Exit Sub
        Next
        Throw New TimeoutException("card input never read " & Wanted.ToString)
    End Sub

    ''' <summary>Dry rain and cloud inputs, and a shutter link the shutter moves wait for (also drawn at random).</summary>
    Public Sub CardInputsDry()
        ReadUntil(Function() myDome.card.Input_RainSensor_Read, CheckState.Unchecked)
        ReadUntil(Function() myDome.card.Input_CloudSensor_Read, CheckState.Unchecked)
        ReadUntil(Function() If(myDome.card.Multimeter_LinkStrength_Read >= MySettings.Default.Def_Shutter_Link_Minimal_Value, CheckState.Checked, CheckState.Unchecked), CheckState.Checked)
    End Sub

    ''' <summary>
    ''' Nothing queued or moving, and the command worker past the end of its last command, where it clears the
    ''' action and the mode: a mode set by a button before then is cleared with them.
    ''' </summary>
    Public Function Idle() As Boolean
        Return myDome.DomeAction_List.Count = 0 AndAlso myDome.DomeAction = CardIo.TAction.DomeDoNothing AndAlso myDome.Mode = CardIo.TAction.DomeDoNothing AndAlso Not myDome.Slewing()
    End Function

    ''' <summary>Degrees between two azimuths, the short way round.</summary>
    Public Function AngleOff(ByVal a As Double, ByVal b As Double) As Double
        Return Math.Abs(((a - b) Mod 360 + 540) Mod 360 - 180)
    End Function

    ''' <summary>
    ''' Raises a protected On... method of a control or menu item on the window's thread, as the mouse does:
    ''' OnMouseDown/OnMouseUp for a held button, OnClick for a button, a box or an icon, also on a tab page not shown.
    ''' </summary>
    Public Sub Raise(ByVal Target As Object, ByVal Method As String, ByVal Args As EventArgs)
        Ui(Sub() Target.GetType().GetMethod(Method, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, New Type() {Args.GetType()}, Nothing).Invoke(Target, New Object() {Args}))
    End Sub

    Public Sub Click(ByVal Target As Control)
        Raise(Target, "OnClick", EventArgs.Empty)
    End Sub

End Module
