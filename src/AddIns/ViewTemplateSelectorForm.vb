'Lets the user pick one or more views from ViewTemplateListBox. OK keeps the picked names in
'FinalListOfSelectedValues; Cancel, or closing the window, leaves StatusCancel True.
Public Class ViewTemplateSelectorForm
    Inherits Form

    Friend WithEvents ViewTemplateListBox As New ListBox
    Friend WithEvents OKButton As New Button
    Friend WithEvents ButtonCancel As New Button
    ''' <summary>
    ''' Only OK clears this; every other way of closing the form leaves it True.
    ''' </summary>
    Public StatusCancel As Boolean = True
    Public FinalListOfSelectedValues As New List(Of String)

    Public Sub New()
        Text = "Select Views"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Drawing.Size(300, 360)
        ' MultiExtended lets several views be picked with Shift and Ctrl clicks.
        ViewTemplateListBox.SelectionMode = SelectionMode.MultiExtended
        ViewTemplateListBox.SetBounds(12, 12, 276, 300)
        OKButton.Text = "OK"
        OKButton.SetBounds(132, 325, 75, 23)
        ButtonCancel.Text = "Cancel"
        ButtonCancel.DialogResult = DialogResult.Cancel
        ButtonCancel.SetBounds(213, 325, 75, 23)
        Controls.AddRange({ViewTemplateListBox, OKButton, ButtonCancel})
        AcceptButton = OKButton
        CancelButton = ButtonCancel
    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        ' Each picked item is stored as its ToString text. OK with nothing picked still clears
        ' StatusCancel and leaves the list empty.
        For Each ViewName As Object In ViewTemplateListBox.SelectedItems
            FinalListOfSelectedValues.Add(ViewName.ToString)
        Next
        StatusCancel = False
        Close()
    End Sub
End Class
