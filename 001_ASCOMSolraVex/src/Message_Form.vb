''' <summary>
''' The timed message window that MyMessageWindow shows.
''' </summary>
Public Class Message_Form
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label_Info As System.Windows.Forms.Label

    Public Sub New()
        Label_Info = New System.Windows.Forms.Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter, .Font = New Font("Microsoft Sans Serif", 12.0!)}
        Controls.Add(Label_Info)
        ClientSize = New Size(420, 160)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        TopMost = True
    End Sub

End Class
