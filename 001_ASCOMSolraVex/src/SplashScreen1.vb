''' <summary>
''' The splash screen shown while the main window starts.
''' </summary>
Public Class SplashScreen1
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label_Info As System.Windows.Forms.Label

    ''' <summary>
    ''' Builds the label text once from myDome.csDriverDescription and the version.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Label_Info = New System.Windows.Forms.Label
        Me.SuspendLayout()
        Me.Label_Info.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_Info.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label_Info.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.Label_Info.Text = myDome.csDriverDescription & Environment.NewLine & "Version " & My.Application.Info.Version.ToString & Environment.NewLine & "Starting..."
        Me.ClientSize = New System.Drawing.Size(400, 200)
        Me.Controls.Add(Me.Label_Info)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Name = "SplashScreen1"
        Me.ResumeLayout(False)
    End Sub

End Class
