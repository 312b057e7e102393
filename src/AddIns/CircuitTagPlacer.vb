Imports Autodesk.Revit.DB
Imports Autodesk.Revit.UI

'The electrical-fixture tagger behind the Element Tagger's "Open Original" link: the user chooses a loaded
'Electrical Fixture Tags type, and Tag Fixtures tags the electrical fixtures of the active view with it, each at
'its location point.
Public Class CircuitTagPlacer
    Inherits Form

    Friend WithEvents Label1 As New Label
    Friend WithEvents ComboBoxTagType As New ComboBox
    Friend WithEvents TagButton As New Button
    Friend WithEvents ButtonCancel As New Button
    Dim MyDoc As Document
    Dim TagTypeIds As New List(Of ElementId)

    Public Sub New(ByVal RevitData As ExternalCommandData)
        MyDoc = RevitData.Application.ActiveUIDocument.Document
        Text = "Electrical Fixture Tagger"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Drawing.Size(340, 100)
        Label1.Text = "Electrical Fixture Tags type:"
        Label1.SetBounds(12, 12, 316, 17)
        ComboBoxTagType.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBoxTagType.SetBounds(12, 32, 316, 21)
        TagButton.Text = "Tag Fixtures"
        TagButton.SetBounds(152, 65, 95, 23)
        ButtonCancel.Text = "Cancel"
        ButtonCancel.DialogResult = DialogResult.Cancel
        ButtonCancel.SetBounds(253, 65, 75, 23)
        Controls.AddRange({Label1, ComboBoxTagType, TagButton, ButtonCancel})
        AcceptButton = TagButton
        CancelButton = ButtonCancel

        'Loaded tag types show as "[Family]Type", as in the Element Tagger.
        For Each TagType As FamilySymbol In New FilteredElementCollector(MyDoc).OfClass(GetType(FamilySymbol)).WherePasses(New ElementCategoryFilter(BuiltInCategory.OST_ElectricalFixtureTags)).ToElements
            ComboBoxTagType.Items.Add("[" & TagType.FamilyName & "]" & TagType.Name)
            TagTypeIds.Add(TagType.Id)
        Next
        If TagTypeIds.Count > 0 Then ComboBoxTagType.SelectedIndex = 0
        TagButton.Enabled = TagTypeIds.Count > 0
    End Sub

    Private Sub TagButton_Click(sender As Object, e As EventArgs) Handles TagButton.Click
        MultiTag.TagFixtures(MyDoc, BuiltInCategory.OST_ElectricalFixtures, TagTypeIds(ComboBoxTagType.SelectedIndex), "Electrical Fixture Tagger")
        DialogResult = DialogResult.OK
        Close()
    End Sub

End Class
