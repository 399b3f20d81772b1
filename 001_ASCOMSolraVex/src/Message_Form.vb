''' <summary>
''' The timed message window that MyMessageWindow shows.
''' </summary>
Public Class Message_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the fixed 420 by 160 window, centring its text.
    ''' </summary>
    Friend WithEvents Label_Info As System.Windows.Forms.Label

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Label_Info = New System.Windows.Forms.Label
        Me.SuspendLayout()
        Me.Label_Info.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label_Info.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label_Info.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.ClientSize = New System.Drawing.Size(420, 160)
        Me.Controls.Add(Me.Label_Info)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.Name = "Message_Form"
        Me.ResumeLayout(False)
    End Sub

End Class
