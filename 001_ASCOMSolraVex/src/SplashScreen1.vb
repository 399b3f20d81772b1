''' <summary>
''' The splash screen shown while the main window starts.
''' </summary>
Public Class SplashScreen1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Dim Info As New System.Windows.Forms.Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter, .Font = New Font("Microsoft Sans Serif", 14.0!, FontStyle.Bold),
            .Text = myDome.csDriverDescription & Environment.NewLine & "Version " & My.Application.Info.Version.ToString & Environment.NewLine & "Starting..."}
        Controls.Add(Info)
        ClientSize = New Size(400, 200)
        FormBorderStyle = FormBorderStyle.None
        StartPosition = FormStartPosition.CenterScreen
        BackColor = Color.LightSteelBlue
    End Sub

End Class
