Imports System.IO
Imports Autodesk.Revit.DB
Imports Autodesk.Revit.UI
Imports Revit.GARRILOR

'The Element Tagger as Revit runs it: the ElementTag command opens the form on a stand-in document, the test works
'the form while it shows, then closes it. The form finds its presets file through My Documents\RFTools Files\
'RFSettings.ini (run the tests with a HOME of their own); each test points that at a presets file of its own.
Public Class ElementTaggerTests
    ReadOnly Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    ReadOnly PresetsFile As String = Folder & "\Presets.txt"   'a Windows path, as the form takes folders from them

    'Lengths in mm: 3048 mm = 10 ft. Two lighting fixtures (points) and a duct (a line), all selected.
    Const Model As String = "units mm
category Lighting Fixtures | Lighting Fixture Tags
category Ducts | Duct Tags
tagtype Lighting Fixture Tags | Lighting Fixture Tag | Standard
tagtype Lighting Fixture Tags | Lighting Fixture Tag | Wattage
tagtype Duct Tags | Duct Tag | Size
view Level 1 | 96 | FloorPlan
element 1 | Lighting Fixtures | Exit Sign | point 3048 0 0 | Comments = Exit sign | Wattage:number = 40 | Offset:length = 304.8
element 2 | Lighting Fixtures | Downlight | point 0 3048 0 | Comments = Downlight | Wattage:number = 100
element 3 | Ducts | Supply | line 0 0 0 6096 0 0
select 1 2 3
"

    Sub New()
        Dim SettingsFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/RFTools Files/"
        Directory.CreateDirectory(SettingsFolder)
        FileRoutines.WriteorCreateValueAndIni(SettingsFolder & "RFSettings.ini", "ElementTaggerTemplatePath", PresetsFile)
    End Sub

    'A presets file line, the 32 fields that WriteTextFileFromPresets writes: preset P, tag "Light", offset (2, 1) ft
    'from the insertion point; Changes as "field number=value".
    Shared Function Preset(ParamArray Changes As String()) As String
        Dim Fields As String() = ("TagPreset|P|Light|Lighting Fixture Tags|[Lighting Fixture Tag]Standard|Horizontal|False|Attached End|" &
            "Family Insertion|ft|2|Plus||1|1|Plus||1|False|False||equals|||equals||False|True|False|96|False|False").Split("|"c)
        For Each Change As String In Changes
            Fields(CInt(Change.Split("="c)(0))) = Change.Substring(Change.IndexOf("="c) + 1)
        Next
        Return String.Join(vbTab, Fields)
    End Function

    'Runs the ElementTag command on the model (plus ExtraModel) with these presets (none: no presets file) and
    'Work on the form; returns the document.
    Function Run(ExtraModel As String, Presets As String(), Work As Action(Of ElementTagger)) As Document
        File.WriteAllText(Path.Combine(Folder, "Test.model"), Model & ExtraModel)
        If Presets IsNot Nothing Then File.WriteAllLines(PresetsFile, Presets)
        Dim Doc As Document = ModelFile.Open(Path.Combine(Folder, "Test.model"))
        WhenShown(Of ElementTagger)(Sub(Tagger)
                                        Work(Tagger)
                                        Tagger.Close()
                                    End Sub)
        Assert.Equal(Result.Succeeded, New ElementTag().Execute(New ExternalCommandData(New UIApplication(Doc)), "RFProjects", New ElementSet()))
        Return Doc
    End Function

    Shared Sub ApplyPreset(Tagger As ElementTagger)
        Tagger.ListBoxPresets.ClearSelected()
        Tagger.ListBoxPresets.SetSelected(Tagger.ListBoxPresets.Items.IndexOf("P"), True)
        Tagger.ButtonApplyTags.PerformClick()
    End Sub

    'The document's tags as "tagged element id (x, y)", in feet.
    Shared Function Tags(Doc As Document) As String()
        Return New FilteredElementCollector(Doc).OfClass(GetType(IndependentTag)).ToElements().Cast(Of IndependentTag)().
            Select(Function(Tag) Tag.TaggedLocalElementId.IntegerValue & " (" & Math.Round(Tag.TagHeadPosition.X, 6) & ", " & Math.Round(Tag.TagHeadPosition.Y, 6) & ")").
            OrderBy(Function(Text) Text).ToArray()
    End Function

    'Under Mono a message box is a form (MessageBox+MessageBoxForm): answer the next one that shows.
    Shared Sub WhenMessageShown(Answer As DialogResult, Optional AndThen As Action = Nothing)
        Dim BoxType As Type = GetType(MessageBox).Assembly.GetType("System.Windows.Forms.MessageBox+MessageBoxForm")
        GetType(DialogCloser).GetMethod("WhenShown").MakeGenericMethod(BoxType).Invoke(Nothing, {New Action(Of Form)(Sub(Box)
                                                                                                                       Box.DialogResult = Answer
                                                                                                                       AndThen?.Invoke()
                                                                                                                   End Sub)})
    End Sub

    <Fact>
    Sub PresetTagsLandAtItsOffsetsFromPointAndLineElements()
        Dim Doc = Run("", {Preset(), Preset("2=Duct", "3=Duct Tags", "4=[Duct Tag]Size", "10=0", "14=-1")}, AddressOf ApplyPreset)
        Assert.Equal({"1 (12, 1)", "2 (2, 11)", "3 (0, -1)"}, Tags(Doc))
    End Sub

    <Theory>
    <InlineData("", "1 (12, 1)|2 (0, 11)|2 (2, 11)")>
    <InlineData("CheckBoxOnlyUntagged", "1 (12, 1)|2 (0, 11)")>
    <InlineData("CheckBoxDeleteExistingTags", "1 (12, 1)|2 (2, 11)")>
    Sub ExistingTagsOfAnotherType(CheckBoxName As String, Expected As String)
        Dim Doc = Run("tag 2 | Level 1 | Lighting Fixture Tag | Wattage | 0 3352.8 0", {Preset()},
                      Sub(Tagger)
                          If CheckBoxName <> "" Then CType(Tagger.Controls.Find(CheckBoxName, True)(0), CheckBox).Checked = True
                          ApplyPreset(Tagger)
                      End Sub)
        Assert.Equal(Expected.Split("|"c), Tags(Doc))
    End Sub

    <Theory>
    <InlineData("Comments", "contains", "EXIT", "", "equals", "", "False", "1")>
    <InlineData("Wattage", "is greater than", "50", "", "equals", "", "False", "2")>
    <InlineData("Wattage", "is less than", "200", "Comments", "begins with", "down", "False", "2")>
    <InlineData("Wattage", "is greater than", "50", "Comments", "ends with", "sign", "True", "1 2")>
    Sub OnlyTagElementIf(Param1 As String, Operator1 As String, Value1 As String, Param2 As String, Operator2 As String, Value2 As String, UseOR As String, Expected As String)
        Dim Doc = Run("", {Preset("19=True", "20=" & Param1, "21=" & Operator1, "22=" & Value1, "23=" & Param2, "24=" & Operator2, "25=" & Value2, "31=" & UseOR)}, AddressOf ApplyPreset)
        Assert.Equal(Expected, String.Join(" ", Tags(Doc).Select(Function(Tag) Tag.Split(" "c)(0))))
    End Sub

    <Fact>
    Sub OffsetsTakeTheChosenUnitsAndTheOffsetParameter()
        'X 609.6 mm = 2 ft; Y 0 plus the element's Offset (304.8 mm in this mm model = 1 ft; none on element 2).
        Dim Doc = Run("", {Preset("9=mm", "10=609.6", "14=0", "16=Offset")}, AddressOf ApplyPreset)
        Assert.Equal({"1 (12, 1)", "2 (2, 10)"}, Tags(Doc))
    End Sub

    'A multi-category tag type tags elements of any category; a bounding-box anchor of a turned fixture (at 0, -20 ft,
    '2 x 4 ft, turned 90 degrees) is its own top left corner, in the model.
    <Theory>
    <InlineData("tagtype Multi-Category Tags | Multi-Category Tag | Standard", "3=Multi-Category Tags|4=[Multi-Category Tag]Standard", "3 (2, 1)")>
    <InlineData("element 4 | Lighting Fixtures | Troffer | point 0 -6096 0 | rotation 90 | size 609.6 1219.2 0" & vbLf & "select 4", "8=Bounding Box: Top Left|10=0|14=0", "4 (-2, -21)")>
    Sub TagTypesAndAnchors(ExtraModel As String, Changes As String, Expected As String)
        Assert.Contains(Expected, Tags(Run(ExtraModel, {Preset(Changes.Split("|"c))}, AddressOf ApplyPreset)))
    End Sub

    <Fact>
    Sub APresetsFileIsCreatedFromTheResourceWhenMissing()
        Dim Presets As String() = Nothing
        Run("", Nothing, Sub(Tagger) Presets = Tagger.ListBoxPresets.Items.Cast(Of String)().ToArray())
        Assert.Equal({"<None>", "Lighting"}, Presets)
        Assert.StartsWith("TagPreset" & vbTab & "Lighting" & vbTab, File.ReadAllText(PresetsFile))
    End Sub

    <Fact>
    Sub PresetsAreSavedRenamedAndDeletedInThePresetsFile()
        Dim InFile = Function() File.ReadAllLines(PresetsFile).Select(Function(Line) Line.Split(vbTab(0))(1) & "/" & Line.Split(vbTab(0))(2)).ToArray()
        Dim Saved, Renamed, Deleted As String(), Listed As String() = Nothing
        Run("", {Preset()}, Sub(Tagger)
                                WhenShown(Of ElementTaggerNameDialog)(Sub(Dialog)
                                                                          Dialog.ComboBoxPreset.Text = "Q"
                                                                          Dialog.TextBoxTagDescription.Text = "Up"
                                                                          Dialog.OKButton.PerformClick()
                                                                      End Sub)
                                Tagger.ButtonSaveToPreset.PerformClick()
                                Saved = InFile()

                                Tagger.ListBoxPresets.ClearSelected()
                                Tagger.ListBoxPresets.SetSelected(Tagger.ListBoxPresets.Items.IndexOf("Q"), True)
                                WhenShown(Of SPTemplateSave)(Sub(Dialog)
                                                                 Dialog.ComboBoxName.Text = "R"
                                                                 Dialog.OKButton.PerformClick()
                                                                 WhenMessageShown(DialogResult.OK)
                                                             End Sub)
                                Tagger.RenameButton.PerformClick()
                                Renamed = InFile()

                                Tagger.ListBoxPresets.ClearSelected()
                                Tagger.ListBoxPresets.SetSelected(Tagger.ListBoxPresets.Items.IndexOf("R"), True)
                                WhenMessageShown(DialogResult.Yes, Sub() WhenMessageShown(DialogResult.OK))
                                Tagger.DeleteTemplateButton.PerformClick()
                                Deleted = InFile()
                                Listed = Tagger.ListBoxPresets.Items.Cast(Of String)().ToArray()
                            End Sub)
        Assert.Equal({"P/Light", "Q/Up"}, Saved)
        Assert.Equal({"P/Light", "R/Up"}, Renamed)
        Assert.Equal({"P/Light"}, Deleted)
        Assert.Equal({"<None>", "P"}, Listed)
    End Sub
End Class
