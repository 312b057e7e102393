'States the licence status that Mac2 reports, and closes.
Public Class LicenseInfoForm
    Inherits Form

    Friend WithEvents StatusLabel As New Label
    Friend WithEvents OKButton As New Button

    Public Sub New()
        ' The status is read once, as the form is built, and is not refreshed while the form
        ' shows.
        Dim Status As Integer = Mac2.get_status(16, True)
        Text = "RF Tools 2016 Licensing"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Drawing.Size(380, 120)
        StatusLabel.SetBounds(12, 12, 356, 60)
        ' Only status 3 has its own wording; any other value is shown as the bare number.
        If Status = 3 Then
            StatusLabel.Text = "RF Tools 2016 is not licensed on this computer: the licence server refused it (status 3)."
        Else
            StatusLabel.Text = "RF Tools 2016 licence status: " & Status
        End If
        OKButton.Text = "OK"
        ' This DialogResult lets OK close the form with no click handler. No CancelButton is set,
        ' so Escape does not close it.
        OKButton.DialogResult = DialogResult.OK
        OKButton.SetBounds(293, 85, 75, 23)
        Controls.AddRange({StatusLabel, OKButton})
        AcceptButton = OKButton
    End Sub
End Class
