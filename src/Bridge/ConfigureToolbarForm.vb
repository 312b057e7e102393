'The toolbar name and one check box for each button that the Ribbon shows or hides; OK writes them to the settings ini.
Public Class ConfigureToolbarForm
    Inherits Form

    'The ShowButton_* keys that the Ribbon's CreateGARRILORRibbon reads
    Shared ReadOnly ButtonNames As String() = {"ParameterTransformer", "3DSections", "ParameterScheduler", "ProjectSetup",
        "ParameterLinker", "DraftXL", "ElementTag", "ProjectFolder", "RayCastTools", "ZoomSelection", "OpenCADLink",
        "Circuiting", "FreeMove", "SpaceAndZoneTools", "GetUpdates", "Licensing"}

    ''' <summary>
    ''' The constructor reads the current values from this file, and OK writes them back to the same
    ''' file.
    ''' </summary>
    ReadOnly SettingsIniPath As String
    Friend ToolBarNameBox As New TextBox
    Friend ButtonBoxes As New List(Of CheckBox)
    ''' <summary>
    ''' Only OK needs a Click handler. The Cancel button closes the form through its DialogResult,
    ''' and it writes nothing.
    ''' </summary>
    Friend WithEvents OKButton As New Button
    Friend CancelFormButton As New Button

    Public Sub New(IniPath As String)
        SettingsIniPath = IniPath
        Text = "Customize Toolbar"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Drawing.Size(380, 290)
        Dim NameLabel As New Label With {.Text = "Toolbar name:"}
        NameLabel.SetBounds(12, 15, 90, 20)
        ToolBarNameBox.SetBounds(105, 12, 263, 20)
        ToolBarNameBox.Text = FileRoutines.GetValueFromUpdateIni("ToolBarName", IniPath)
        ' A missing or empty ToolBarName shows as "RF Tools", and OK then writes that default into
        ' the file.
        If ToolBarNameBox.Text = "" Then ToolBarNameBox.Text = "RF Tools"
        Controls.AddRange({NameLabel, ToolBarNameBox})
        For Index As Integer = 0 To ButtonNames.Length - 1
            'Shown unless the key says false, as the Ribbon reads it
            Dim ButtonBox As New CheckBox With {.Text = ButtonNames(Index),
                .Checked = FileRoutines.GetValueFromUpdateIni("ShowButton_" & ButtonNames(Index), IniPath).ToLower() <> "false"}
            ' The boxes sit two to a row. For example, index 5 goes in column 5 Mod 2 = 1 (x 192)
            ' and row 5 \ 2 = 2 (y 93). The sixteen names fill eight rows, down to y 213, which
            ' clears the buttons at y 255.
            ButtonBox.SetBounds(12 + (Index Mod 2) * 180, 45 + (Index \ 2) * 24, 175, 20)
            ButtonBoxes.Add(ButtonBox)
        Next
        Controls.AddRange(ButtonBoxes.ToArray())
        OKButton.Text = "OK"
        OKButton.SetBounds(212, 255, 75, 23)
        CancelFormButton.Text = "Cancel"
        CancelFormButton.DialogResult = DialogResult.Cancel
        CancelFormButton.SetBounds(293, 255, 75, 23)
        Controls.AddRange({OKButton, CancelFormButton})
        AcceptButton = OKButton
        CancelButton = CancelFormButton
    End Sub

    ''' <summary>
    ''' OK writes the name and a True or False for every box, so afterwards each ShowButton_ key
    ''' exists in the file, even one that was missing before.
    ''' </summary>
    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        FileRoutines.WriteorCreateValueAndIni(SettingsIniPath, "ToolBarName", ToolBarNameBox.Text)
        For Each ButtonBox In ButtonBoxes
            ' The key is built from the box's text, which holds the button name, so the text must
            ' stay equal to a name the Ribbon reads.
            FileRoutines.WriteorCreateValueAndIni(SettingsIniPath, "ShowButton_" & ButtonBox.Text, If(ButtonBox.Checked, "True", "False"))
        Next
        ' Setting DialogResult closes the modal form and makes ShowDialog return OK, which the
        ' command checks before it reports success.
        DialogResult = DialogResult.OK
    End Sub
End Class
