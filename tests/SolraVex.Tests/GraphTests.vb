Imports ASCOM.SolraVex.My

''' <summary>
''' The Graph tab: the curves ticked on the Curves tab are drawn with ZedGraph and grow with each
''' internal-sensor reading of the card.
''' </summary>
Public Class GraphTests

    <Fact>
    Public Sub Ticked_curves_on_the_Graph_tab_grow_as_readings_come_in()
        Dim Interval As Integer = MySettings.Default.Def_Internal_Sensors_Read_Interval
        Dim Curves = {"Temperature In Dome", "Dome Azimuth"}
        Try
            ' As a click on an item does: it is ticked and selected, and the graph is rebuilt.
            Ui(Sub()
                   Main.TabControl1.SelectedTab = Main.TabPage_Graph_Select
                   For Each c In Curves
                       Dim i As Integer = Main.CheckedListBox_Sel_Graph.Items.IndexOf(c)
                       Main.CheckedListBox_Sel_Graph.SetItemChecked(i, True)
                       Main.CheckedListBox_Sel_Graph.SelectedIndex = i
                   Next
                   Main.TabControl1.SelectedTab = Main.TabPage_Graph
               End Sub)
            Assert.Equal(Curves, Ui(Function() Main.Zgc.GraphPane.CurveList.Select(Function(c) c.Label.Text).ToArray()))
            Assert.Equal("Internal Sensors Monitor", Ui(Function() Main.Zgc.GraphPane.Title.Text))

            Dim Azimuth = Function() Ui(Function() Main.Zgc.GraphPane.CurveList("Dome Azimuth").Points)
            Dim Newest = Function() Ui(Function()
                                           Dim p = Main.Zgc.GraphPane.CurveList("Dome Azimuth").Points
                                           Return If(p.Count = 0, New ZedGraph.PointPair(0, 0), p(p.Count - 1))
                                       End Function)
            Dim Count As Integer = Azimuth().Count
            Dim From As String = "Date/Time; " & Format(Now, "yyyy-MM-dd HH:mm:ss")
            MySettings.Default.Def_Internal_Sensors_Read_Interval = 1
            For Reading = 1 To 2
                Dim Before As Double = Newest().X
                WaitFor(Function() Newest().X > Before, 30)
            Next
            Assert.True(Azimuth().Count >= Math.Min(Count + 2, MySettings.Default.Def_Max_Graph_List_Count))
            ' The newest azimuth point is the dome's azimuth at that reading.
            Assert.Equal(Math.Round(myDome.DomeAz, 2), Newest().Y)
            ' Each reading is also a line of the internal-sensors log.
            Dim SensorLog As String = myDome.log.GetLogFileName("c:\MiveVia\MiveViaUSBCard_InternalSensors_Log.txt", "MiveViaUSBCard_InternalSensors_Log.txt")
            Assert.True(File.ReadAllLines(SensorLog).Count(Function(l) String.CompareOrdinal(l, From) > 0 AndAlso l.Contains("; Temerature in Dome; ")) >= 2)
        Finally
            MySettings.Default.Def_Internal_Sensors_Read_Interval = Interval
            Ui(Sub()
                   For Each c In Curves
                       Main.CheckedListBox_Sel_Graph.SetItemChecked(Main.CheckedListBox_Sel_Graph.Items.IndexOf(c), False)
                   Next
                   Main.CheckedListBox_Sel_Graph.SelectedIndex = -1
                   Main.TabControl1.SelectedTab = Main.TabPage_Main
               End Sub)
        End Try
    End Sub

End Class
