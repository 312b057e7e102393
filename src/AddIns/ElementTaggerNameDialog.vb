'Asks for the preset (picked from ComboBoxPreset or typed) and the tag description that the current
'settings are saved under. Cancel, or closing the window, leaves SelectedCancel True.
Public Class ElementTaggerNameDialog
    Inherits Form

    Friend WithEvents PresetLabel As New Label
    Friend WithEvents ComboBoxPreset As New ComboBox
    Friend WithEvents DescriptionLabel As New Label
    Friend WithEvents TextBoxTagDescription As New TextBox
    Friend WithEvents OKButton As New Button
    Friend WithEvents ButtonCancel As New Button
    ''' <summary>
    ''' Both Selected strings stay empty until OK copies the preset box and description box texts
    ''' into them.
    ''' </summary>
    Public SelectedPresetName As String = ""
    Public SelectedTagDescription As String = ""
    ''' <summary>
    ''' Only OK sets this False, so the Cancel button, Escape (through CancelButton) and the
    ''' title-bar close all read as a cancel.
    ''' </summary>
    Public SelectedCancel As Boolean = True

    Public Sub New()
        Text = "Save Tag Settings to a Preset"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Drawing.Size(340, 150)
        PresetLabel.Text = "Preset:"
        PresetLabel.SetBounds(12, 12, 316, 17)
        ' The combo box keeps the default DropDown style, so a new preset name can be typed as
        ' well as picked; this class adds no items to it.
        ComboBoxPreset.SetBounds(12, 32, 316, 21)
        DescriptionLabel.Text = "Tag description:"
        DescriptionLabel.SetBounds(12, 62, 316, 17)
        TextBoxTagDescription.SetBounds(12, 82, 316, 20)
        OKButton.Text = "OK"
        OKButton.SetBounds(172, 115, 75, 23)
        ButtonCancel.Text = "Cancel"
        ButtonCancel.DialogResult = DialogResult.Cancel
        ButtonCancel.SetBounds(253, 115, 75, 23)
        Controls.AddRange({PresetLabel, ComboBoxPreset, DescriptionLabel, TextBoxTagDescription, OKButton, ButtonCancel})
        AcceptButton = OKButton
        CancelButton = ButtonCancel
    End Sub

    ''' <summary>
    ''' The texts are taken as typed, even when empty. Close runs without setting DialogResult, so
    ''' ShowDialog returns Cancel here too, and callers must read SelectedCancel.
    ''' </summary>
    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        SelectedPresetName = ComboBoxPreset.Text
        SelectedTagDescription = TextBoxTagDescription.Text
        SelectedCancel = False
        Close()
    End Sub
End Class
