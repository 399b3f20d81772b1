''' <summary>
''' The dome types that Quick Setup offers, and the default inertia table.
''' </summary>
Public Class Dome_Types

    Public Sub Set_Combo_Box_List(ByVal List As ComboBox)
        List.Items.Clear()
        List.Items.AddRange(New Object() {"2M", "3M", "4M", "55M", "Custom Dome", "Roll Off Roof"})
    End Sub

    ''' <summary>
    ''' Writes the default inertia table for the step count and inertia in the settings the dome
    ''' type has set: commanding i counts moves the dome i counts plus Def_DomeInertia.
    ''' </summary>
    Public Sub Dome_Inertia_Table_Load_Default(ByVal DomeType As String)
        Dome_Inertia_Table_MaxSteps = My.Settings.Def_Dome_Inertia_Calibration_Steps
        ReDim Dome_Inertia_Table(Dome_Inertia_Table_MaxSteps - 1)
        For i As Long = 1 To Dome_Inertia_Table_MaxSteps - 1
            Dome_Inertia_Table(i) = i + My.Settings.Def_DomeInertia
        Next
        DomeInertia_Table_Save()
        DomeInertia_Table_Load()
    End Sub

End Class
