' Runs the two fixture taggers against a small text model written to a temp file, then lists every
' tag in the document as its tagged element id and tag type name. Each test opens its own model,
' so tags placed by one test never reach another.
Imports System.IO
Imports Autodesk.Revit.DB
Imports Autodesk.Revit.UI
Imports Revit.GARRILOR

'The two taggers behind the Element Tagger's "Open Original ... Tagger" links, run as those links run them.
Public Class FixtureTaggerTests
    ''' <summary>
    ''' Only Level 1 is active, so the expected tags are element 1 for the lighting tagger and
    ''' element 2 for the circuit tagger; element 3 is a receptacle too, but it lies only in Level
    ''' 2.
    ''' </summary>
    Const Model As String = "category Lighting Fixtures | Lighting Fixture Tags
category Electrical Fixtures | Electrical Fixture Tags
tagtype Lighting Fixture Tags | Lighting Fixture Tag | Standard
tagtype Electrical Fixture Tags | Circuit Tag | Panel
tagtype Electrical Fixture Tags | Circuit Tag | Circuit
view Level 1 | 96 | FloorPlan
view Level 2 | 96 | FloorPlan
active Level 1
element 1 | Lighting Fixtures | Downlight | point 1 2 0
element 2 | Electrical Fixtures | Receptacle | point 3 4 0 | views Level 1
element 3 | Electrical Fixtures | Receptacle | point 5 6 0 | views Level 2
"

    Shared Function TaggedWith(Doc As Document) As String()
        ' Each tag becomes "<tagged element id> <tag type name>", so a Standard tag on element 1
        ' reads "1 Standard".
        Return New FilteredElementCollector(Doc).OfClass(GetType(IndependentTag)).ToElements().Cast(Of IndependentTag)().
            Select(Function(Tag) Tag.TaggedLocalElementId.IntegerValue & " " & Doc.GetElement(Tag.GetTypeId()).Name).ToArray()
    End Function

    Shared Function OpenModel() As ExternalCommandData
        Dim ModelPath As String = Path.GetTempFileName()
        File.WriteAllText(ModelPath, Model)
        Return New ExternalCommandData(New UIApplication(ModelFile.Open(ModelPath)))
    End Function

    <Fact>
    Sub MultiTagTagsTheLightingFixturesOfTheActiveView()
        Dim Revit As ExternalCommandData = OpenModel()
        Assert.Equal(Result.Succeeded, New MultiTag().Execute(Revit, "LightTypeSwitch", New ElementSet()))
        Assert.Equal({"1 Standard"}, TaggedWith(Revit.Application.ActiveUIDocument.Document))
    End Sub

    <Fact>
    Sub CircuitTagPlacerTagsTheElectricalFixturesOfTheActiveViewWithTheChosenType()
        Dim Revit As ExternalCommandData = OpenModel()
        ' The handler is queued before ShowDialog because ShowDialog blocks until the dialog
        ' closes. It picks the Circuit type rather than the Panel type of the same family and
        ' clicks Tag, which is why "2 Circuit" is expected.
        WhenShown(Of CircuitTagPlacer)(Sub(Placer)
                                           Placer.ComboBoxTagType.SelectedItem = "[Circuit Tag]Circuit"
                                           Placer.TagButton.PerformClick()
                                       End Sub)
        Call New CircuitTagPlacer(Revit).ShowDialog()
        Assert.Equal({"2 Circuit"}, TaggedWith(Revit.Application.ActiveUIDocument.Document))
    End Sub
End Class
