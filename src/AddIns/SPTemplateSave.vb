'Asks for a name, offering the names given (Label1 holds the prompt). SelectedName stays empty when
'the dialog is cancelled or closed.
Public Class SPTemplateSave
    Inherits Form

    Friend WithEvents Label1 As New Label
    Friend WithEvents ComboBoxName As New ComboBox
    Friend WithEvents OKButton As New Button
    Friend WithEvents ButtonCancel As New Button
    ''' <summary>
    ''' Only OK writes this, but OK with an empty box also leaves it empty, so an empty result can
    ''' mean either a cancel or a blank name.
    ''' </summary>
    Public SelectedName As String = ""

    Public Sub New(ByVal Names As List(Of String))
        Text = "Save"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Drawing.Size(340, 100)
        Label1.Text = "Enter name:"
        Label1.SetBounds(12, 12, 316, 17)
        ' Names fills the drop-down, and it must not be Nothing. The DropDown style still lets a
        ' name that is not in the list be typed.
        ComboBoxName.Items.AddRange(Names.ToArray)
        ComboBoxName.SetBounds(12, 32, 316, 21)
        OKButton.Text = "OK"
        OKButton.SetBounds(172, 65, 75, 23)
        ButtonCancel.Text = "Cancel"
        ButtonCancel.DialogResult = DialogResult.Cancel
        ButtonCancel.SetBounds(253, 65, 75, 23)
        Controls.AddRange({Label1, ComboBoxName, OKButton, ButtonCancel})
        AcceptButton = OKButton
        CancelButton = ButtonCancel
    End Sub

    ''' <summary>
    ''' Close runs without a DialogResult, so ShowDialog reports Cancel even after OK; SelectedName
    ''' is the only result.
    ''' </summary>
    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        SelectedName = ComboBoxName.Text
        Close()
    End Sub
End Class
