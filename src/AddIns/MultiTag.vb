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

        Dim TagTypes As IList(Of Element) = New FilteredElementCollector(MyDoc).OfClass(GetType(FamilySymbol)).WherePasses(New ElementCategoryFilter(BuiltInCategory.OST_LightingFixtureTags)).ToElements
        If TagTypes.Count = 0 Then
            TaskDialog.Show("Light Fixture Tagger", "No Lighting Fixture Tags type is loaded.")
            Return Result.Cancelled
        End If

        TagFixtures(MyDoc, BuiltInCategory.OST_LightingFixtures, TagTypes(0).Id, "Light Fixture Tagger")
        Return Result.Succeeded
    End Function

    'Tags each element of the category in the active view at its location point, with the tag type given
    Friend Shared Sub TagFixtures(MyDoc As Document, FixtureCategory As BuiltInCategory, TagTypeId As ElementId, TransactionName As String)
        Dim MyView As View = MyDoc.ActiveView
        Dim Fixtures As IList(Of Element) = New FilteredElementCollector(MyDoc, MyView.Id).WherePasses(New ElementCategoryFilter(FixtureCategory)).WhereElementIsNotElementType.ToElements
        Dim MyTransaction As New Transaction(MyDoc, TransactionName)
        MyTransaction.Start()
        For Each Fixture As Element In Fixtures
            Dim FixtureLocation As LocationPoint = TryCast(Fixture.Location, LocationPoint)
            If FixtureLocation Is Nothing Then Continue For
            Dim NewTag As IndependentTag = MyDoc.Create.NewTag(MyView, Fixture, False, TagMode.TM_ADDBY_CATEGORY, TagOrientation.Horizontal, FixtureLocation.Point)
            NewTag.ChangeTypeId(TagTypeId)
        Next
        MyTransaction.Commit()
    End Sub

End Class
