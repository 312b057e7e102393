Imports Autodesk.Revit.DB
Imports Autodesk.Revit.UI

'The light-fixture tagger behind the Element Tagger's "Open Original" link: tags the lighting fixtures of the
'active view with the first loaded Lighting Fixture Tags type, each at its location point.
<Autodesk.Revit.Attributes.Transaction(Autodesk.Revit.Attributes.TransactionMode.Manual)> _
<Autodesk.Revit.Attributes.Regeneration(Autodesk.Revit.Attributes.RegenerationOption.Manual)> _
Public Class MultiTag
    Implements IExternalCommand

    Public Function Execute(revit As ExternalCommandData, ByRef message As String, elements As ElementSet) As Result Implements IExternalCommand.Execute
        Dim MyDoc As Document = revit.Application.ActiveUIDocument.Document
        Dim MyView As View = MyDoc.ActiveView

        Dim TagTypes As IList(Of Element) = New FilteredElementCollector(MyDoc).OfClass(GetType(FamilySymbol)).WherePasses(New ElementCategoryFilter(BuiltInCategory.OST_LightingFixtureTags)).ToElements
        If TagTypes.Count = 0 Then
            TaskDialog.Show("Light Fixture Tagger", "No Lighting Fixture Tags type is loaded.")
            Return Result.Cancelled
        End If

        Dim Fixtures As IList(Of Element) = New FilteredElementCollector(MyDoc, MyView.Id).WherePasses(New ElementCategoryFilter(BuiltInCategory.OST_LightingFixtures)).WhereElementIsNotElementType.ToElements
        Dim MyTransaction As New Transaction(MyDoc, "Light Fixture Tagger")
        MyTransaction.Start()
        For Each Fixture As Element In Fixtures
            Dim FixtureLocation As LocationPoint = TryCast(Fixture.Location, LocationPoint)
            If FixtureLocation Is Nothing Then Continue For
            Dim NewTag As IndependentTag = MyDoc.Create.NewTag(MyView, Fixture, False, TagMode.TM_ADDBY_CATEGORY, TagOrientation.Horizontal, FixtureLocation.Point)
            NewTag.ChangeTypeId(TagTypes(0).Id)
        Next
        MyTransaction.Commit()
        Return Result.Succeeded
    End Function

End Class
