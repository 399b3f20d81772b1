' Connects three buttons on the Config form to same-named preset and disable routines of this
' partial class, each click calling one routine with no arguments.
#Region "Imports"
Imports System.Drawing
Imports System.Windows.Forms
Imports ASCOM.Utilities
Imports ASCOM.Astrometry

#End Region

Partial Public Class Config
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The Handles clause binds each handler to its button's Click event; sender and e go unused.
    ''' </summary>
    Private Sub Button_Heat_Card_2_0_Preset_Click(sender As System.Object, e As System.EventArgs) Handles Button_Heat_Card_2_0_Preset.Click
        Heat_Card_2_0_Preset()
    End Sub

    Private Sub Button_Heat_Card_2_1_Preset_Click(sender As System.Object, e As System.EventArgs) Handles Button_Heat_Card_2_1_Preset.Click
        Heat_Card_2_1_Preset()
    End Sub

    Private Sub Button_Heat_Disable_Click(sender As System.Object, e As System.EventArgs) Handles Button_Heat_Disable.Click
        Heat_Disable()
    End Sub

End Class
