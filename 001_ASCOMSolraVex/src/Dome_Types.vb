''' <summary>
''' The dome types that Quick Setup offers, and the default inertia table of each one.
''' </summary>
Public Class Dome_Types

    ' Counts the dome runs on after the motor is switched off, by dome type.
    Private ReadOnly m_Overrun As New Dictionary(Of String, Long) From {
        {"2M", 4}, {"3M", 6}, {"4M", 9}, {"55M", 12}, {"Custom Dome", 6}, {"Roll Off Roof", 0}}

    Public Sub Set_Combo_Box_List(ByVal List As ComboBox)
        List.Items.Clear()
        For Each DomeType As String In m_Overrun.Keys
            List.Items.Add(DomeType)
        Next
    End Sub

    ''' <summary>
    ''' Writes the default inertia table of the dome type in the format DomeInertia_Table_Load
    ''' reads: commanding i counts moves the dome i counts plus its overrun.
    ''' </summary>
    Public Sub Dome_Inertia_Table_Load_Default(ByVal DomeType As String)
        Dim Overrun As Long = 0
        m_Overrun.TryGetValue(DomeType, Overrun)
        Dim f1 As String = myDome.log.GetLogFileName("", Dome_Inertia_Table_FileName)
        Dim Table As New System.Text.StringBuilder
        For i As Long = 0 To Dome_Inertia_Table_MaxSteps - 1
            Dim V1 As String = If(i = 0, 0, i + Overrun).ToString
            Table.Append(i.ToString.PadRight(3) & "; " & V1.PadRight(10) & "; " & vbCrLf)
        Next
        My.Computer.FileSystem.WriteAllText(f1, Table.ToString, False)
        DomeInertia_Table_Load()
    End Sub

End Class
