' Stand-in for the ASCOM Platform's ASCOM.Utilities.Chooser: a small dialog that lists the drivers of
' DeviceType registered in the Profile and returns the ProgId picked ("" when closed without OK).
Imports System.Drawing
Imports System.Windows.Forms

Namespace ASCOM.Utilities

    Public Class Chooser
        Public Property DeviceType As String = "Telescope"

        Public Function Choose(Optional ByVal DriverProgID As String = "") As String
            ' The Platform comes with its telescope simulator registered.
            If DeviceType = "Telescope" Then ASCOM.Simulator.Telescope.Register()
            Dim prof As New Profile With {.DeviceType = DeviceType}
            Dim drivers = prof.RegisteredDrivers()
            Dim ids = drivers.Keys.ToList()

            Dim form As New Form With {.Text = "ASCOM " & DeviceType & " Chooser", .FormBorderStyle = FormBorderStyle.FixedDialog,
                                       .ClientSize = New Size(360, 110), .StartPosition = FormStartPosition.CenterScreen, .MaximizeBox = False, .MinimizeBox = False}
            Dim label As New Label With {.Text = "Select the type of " & DeviceType.ToLower & " you have:", .Location = New Point(12, 12), .Size = New Size(336, 20), .Parent = form}
            Dim combo As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(12, 36), .Size = New Size(336, 24), .Parent = form}
            ' This stub's dialog has only the list and OK. The Platform's Chooser also has a
            ' Properties button that opens the selected driver's setup dialog.
            Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(273, 72), .Size = New Size(75, 26), .Parent = form}
            form.AcceptButton = ok
            combo.Items.AddRange(drivers.Values.ToArray())
            combo.SelectedIndex = ids.IndexOf(DriverProgID)
            ok.Enabled = combo.SelectedIndex >= 0
            AddHandler combo.SelectedIndexChanged, Sub() ok.Enabled = combo.SelectedIndex >= 0

            If form.ShowDialog() = DialogResult.OK Then Return ids(combo.SelectedIndex)
            Return ""
        End Function
    End Class

End Namespace
