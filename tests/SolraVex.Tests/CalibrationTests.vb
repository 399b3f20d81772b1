Imports System.Reflection
Imports ASCOM.SolraVex.My

''' <summary>
''' Encoder and inertia calibration on the Simulator card, and the inertia table rule that turns a
''' wanted travel into the count to command.
''' </summary>
Public Class CalibrationTests

    ' The driver starts before a test touches the module fields (Mono runs module initializers
    ' when a method using them is compiled).
    Public Sub New()
        Dim Started As MiveViaMain = Main
    End Sub

    <Fact>
    Public Sub Encoder_calibration_measures_one_turn_and_stores_it()
        ' The simulated dome turns once in Def_DomeAzCounterFor360 (360) counts; the calibration
        ' offers the last count it saw before home came round again, a little under 360.
        Dim D As New Dome
        Try
            D.Action("Calibrate_Dome_Az_Encoder", "")
            Answer("Do you want start dome calibration?", "OK", 60)
            Answer("Calibration Done", "OK", 180)
            WaitFor(Function() myDome.DomeAction_List.Count = 0 AndAlso myDome.DomeAction = CardIo.TAction.DomeDoNothing AndAlso Not myDome.Slewing(), 60)

            Assert.InRange(MySettings.Default.Def_DomeAzCounterFor360, 345, 359)
            Assert.Equal(CStr(MySettings.Default.Def_DomeAzCounterFor360), myDome.DomeProfile.GetValue(myDome.csDriverID, "Def_DomeAzCounterFor360"))
        Finally
            MySettings.Default.Def_DomeAzCounterFor360 = 360
            MySettings.Default.Save()
            myDome.DomeProfile.WriteValue(myDome.csDriverID, "Def_DomeAzCounterFor360", "360")
            ' The turn winds the dome past its derotate limit; unwind it as Quick Setup does.
            D.Action("Dome_Derotate", "")
            WaitFor(Function() myDome.DomeRotateCounter = 0 AndAlso myDome.DomeAction_List.Count = 0 AndAlso Not myDome.Slewing(), 120)
            ' The calibration zeroed the azimuth counter where home first showed, not the cable counter: the azimuth
            ' counter is zeroed again where the cable hangs straight, as Config's Reset Dome Az Counter does.
            Ui(Sub()
                   MySettings.Default.Def_Dome_Counter_Az = 0
                   myDome.card.CardResetCounter(MySettings.Default.Def_Sensor_Role_Number_01_Az_Counter)
                   myDome.DomeAzCounter = 0
               End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub Inertia_calibration_writes_the_table_that_Load_reads_back()
        Dim Steps As Integer = MySettings.Default.Def_Dome_Inertia_Calibration_Steps
        Dim TableFile As String = CStr(myDome.log.GetLogFileName("C:\MiveVia\" & Dome_Inertia_Table_FileName, Dome_Inertia_Table_FileName))
        ' Sized at start for fewer steps than the calibration is then set to, as Quick Setup's dome types raise them.
        Dome_Inertia_Table = New Long(3) {}
        MySettings.Default.Def_Dome_Inertia_Calibration_Steps = 6
        Dome_Inertia_Table_Exists = False
        Try
            Dim D As New Dome
            D.Action("Calibrate_Dome_Inertia", "")
            WaitFor(Function() Dome_Inertia_Table_Exists AndAlso myDome.DomeAction_List.Count = 0 AndAlso myDome.DomeAction = CardIo.TAction.DomeDoNothing, 300)

            ' One "index; count;" line a step; the Simulator has no inertia, so i counts asked give i.
            Dim Written As Long() = File.ReadAllLines(TableFile).Select(Function(l) CLng(l.Split(";"c)(1))).ToArray()
            Assert.Equal({0L, 1L, 2L, 3L, 4L, 5L}, Written)
            Array.Clear(Dome_Inertia_Table, 0, Dome_Inertia_Table.Length)
            DomeInertia_Table_Load()
            Assert.True(Dome_Inertia_Table_Exists)
            Assert.Equal(Written, Dome_Inertia_Table.Take(6).ToArray())
        Finally
            Dome_Inertia_Table_Exists = False
            File.Delete(TableFile)
            MySettings.Default.Def_Dome_Inertia_Calibration_Steps = Steps
            Dome_Inertia_Table_MaxSteps = Steps
            ReDim Dome_Inertia_Table(Steps - 1)
        End Try
    End Sub

    <Fact>
    Public Sub A_stop_during_inertia_calibration_gives_back_the_position_precision()
        Dim Precision As Integer = myDome.DomePositionComparePrecision
        Dim D As New Dome
        D.Action("Calibrate_Dome_Inertia", "")
        WaitFor(Function() myDome.DomeAction = CardIo.TAction.Dome_Calibrate_Motor_Inertia, 120)
        D.Action("Stop", "")
        WaitFor(Function() Idle(), 120)
        Assert.Equal(Precision, myDome.DomePositionComparePrecision)
    End Sub

    <Fact>
    Public Sub The_inertia_table_turns_a_wanted_travel_into_the_count_to_command()
        Dim Table As Long() = {0, 2, 5, 9}
        ' Short travels skip the table.
        Assert.Equal(0, CountToCommand(Table, 0))
        Assert.Equal(1, CountToCommand(Table, 1))
        Assert.Equal(1, CountToCommand(Table, 3))
        ' A travel in the table gives its index; one between entries gives the index before.
        Assert.Equal(2, CountToCommand(Table, 5))
        Assert.Equal(2, CountToCommand(Table, 7))
        ' Past the table: the travel less the largest overshoot (9 - 3).
        Assert.Equal(14, CountToCommand(Table, 20))
    End Sub

    Private Shared Function CountToCommand(ByVal Table As Long(), ByVal Travel As Long) As Integer
        Dim SavedTable As Long() = Dome_Inertia_Table
        Dim SavedSteps As Long = Dome_Inertia_Table_MaxSteps
        Try
            Dome_Inertia_Table = Table
            Dome_Inertia_Table_MaxSteps = Table.Length
            Dim Rule As MethodInfo = GetType(CardIo).GetMethod("Calculate_DeltaAzCounter_From_Dome_Inertia_Table", BindingFlags.Instance Or BindingFlags.NonPublic)
            Return CInt(Rule.Invoke(myDome.card, New Object() {CardIo.TDomeState.DomeRotateCCW, Travel}))
        Finally
            Dome_Inertia_Table = SavedTable
            Dome_Inertia_Table_MaxSteps = SavedSteps
        End Try
    End Function


End Class
