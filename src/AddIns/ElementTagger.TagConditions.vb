Imports Autodesk.Revit.ApplicationServices
Imports Autodesk.Revit.DB
Imports Autodesk.Revit.DB.Architecture
Imports Autodesk.Revit.UI
Imports Autodesk.Revit.UI.Selection
Imports Autodesk.Revit
Imports System.Collections.Generic

Partial Public Class ElementTagger
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns True when the element of the pair should get a tag of type CurrentTagElementID in
    ''' the pair's view, and may delete the element's existing tags in that view as a side effect.
    ''' The checks run in this order: tag category against element category, existing tags, Param1
    ''' condition, then optionally Param2 combined by AND or OR; any exception yields False.
    ''' </summary>
    Private Function CheckIfElementShouldBeTagged(ByVal CurrentElementViewPair As ElementViewPair, ByVal CurrentTagCreationProperty As TagCreationProperty, ByVal CurrentTagElementID As ElementId) As Boolean

        Dim GTools As New GeneralTools
        Dim CurrentParamValue1 As String = ""
        Dim CurrentParamValue2 As String = ""
        Dim CurrentParamValue1Good As Boolean = False
        Dim CurrentParamValue2Good As Boolean = False

        Try

            ' CurrentTagElementID is compared below with GetTypeId of placed tags, so it names a
            ' tag type, whose category name is used for the match.
            Dim ThisTag As Element = MyDoc.GetElement(CurrentTagElementID)
            Dim CurrentTagBuiltInCategoryName As String

            If ThisTag Is Nothing Then
                Return False
            ElseIf ThisTag.Category Is Nothing Then
                Return False
            Else
                CurrentTagBuiltInCategoryName = ThisTag.Category.Name
            End If

            If CurrentElementViewPair.Elem.Category Is Nothing Then
                Return False
            Else
                Dim CurrentBuiltInCategoryName As String = CurrentElementViewPair.Elem.Category.Name

                ' The category match only runs in a US English session because it compares display
                ' names; in any other language every category pairing passes.
                If MyApp.Application.Language = LanguageType.English_USA Then

                    ' These pairs have empty bodies because their names do not share a stem, so
                    ' the generic substring test below would reject them; a listed pair simply
                    ' passes.
                    If (CurrentBuiltInCategoryName = "Analytical Foundation Slabs") And (CurrentTagBuiltInCategoryName = "Analytical Slab Foundation Tags") Then

                    ElseIf (CurrentBuiltInCategoryName = "Assemblies") And (CurrentTagBuiltInCategoryName = "Assembly Tags") Then

                    ElseIf (CurrentBuiltInCategoryName = "Duct Accessories") And (CurrentTagBuiltInCategoryName = "Duct Accessory Tags") Then

                    ElseIf (CurrentBuiltInCategoryName = "Pipe Accessories") And (CurrentTagBuiltInCategoryName = "Pipe Accessory Tags") Then

                    ElseIf (CurrentBuiltInCategoryName = "Structural Trusses") And (CurrentTagBuiltInCategoryName = "Structural Truss Tags") Then

                    ElseIf (CurrentBuiltInCategoryName = "HVAC Zones") And (CurrentTagBuiltInCategoryName = "Zone Tags") Then

                    ElseIf CurrentTagBuiltInCategoryName = "Multi-Category Tags" Then
                        ' A multi-category tag type tags elements of any category, so it shares no stem
                        ' with them and passes here.

                    ElseIf ((CurrentBuiltInCategoryName.Length > 1) And (CurrentTagBuiltInCategoryName.Length > 1)) Then
                        ' Drops the last character of the element category name to turn the plural
                        ' into a stem, e.g. "Doors" gives "Door", found in "Door Tags", so the
                        ' pair passes; "Walls" against "Door Tags" looks for "Wall" and fails.
                        ' Names of one character or fewer skip this test.
                        If Not CurrentTagBuiltInCategoryName.Contains(CurrentBuiltInCategoryName.Substring(0, CurrentBuiltInCategoryName.Length - 1)) Then
                            Return False
                        End If
                    End If
                End If
            End If

            Dim ElementIsTagged As Boolean = False
            Dim ListOfExistingTagElementIDsToDelete As New List(Of ElementId)
            Dim TagCollector As ICollection(Of Element)

            ' Collects only tag instances placed in the pair's view, not tag types, so tags of the
            ' element in other views are neither seen nor deleted.
            Dim ViewFilteredElementCollector As FilteredElementCollector = New FilteredElementCollector(MyDoc, CurrentElementViewPair.View.Id).OfClass(GetType(IndependentTag))
            TagCollector = ViewFilteredElementCollector.WhereElementIsNotElementType.ToElements

            ' The collector was filtered with OfClass(IndependentTag), so every item can be cast
            ' to that type.
            For Each CurrentTag As IndependentTag In TagCollector

                If CurrentTag Is Nothing Then
                    Continue For
                End If

                If CurrentTag.TaggedLocalElementId Is Nothing Then
                    Continue For
                ElseIf CurrentTag.TaggedLocalElementId = CurrentElementViewPair.Elem.Id Then
                    ElementIsTagged = True
                    If CheckBoxOnlyUntagged.Checked = True Then
                        Return False
                    End If
                    If CheckBoxDeleteExistingTags.Checked = True Then
                        ' The duplicate check keeps each tag id in the delete list once.
                        If Not ListOfExistingTagElementIDsToDelete.Contains(CurrentTag.Id) Then
                            ListOfExistingTagElementIDsToDelete.Add(CurrentTag.Id)
                        End If
                    Else
                        ' Without delete mode, only a tag of the same type as the requested one
                        ' blocks tagging; a tag of another type lets a second tag be added.
                        If CurrentTag.GetTypeId = CurrentTagElementID Then
                            Return False
                        End If
                    End If
                End If
            Next CurrentTag
            ' With nothing to delete, the element is marked as handled here, so the deletion
            ' blocks further down are skipped for it in this and later calls.
            If ListOfExistingTagElementIDsToDelete.Count = 0 Then
                If Not ListOfPurgedElements.Contains(CurrentElementViewPair.Elem) Then
                    ListOfPurgedElements.Add(CurrentElementViewPair.Elem)
                End If
            End If

            ' An empty Param1 means no conditions: the element passes, and in delete mode its old
            ' tags are deleted first. Document.Delete needs an open transaction, which the caller
            ' must provide.
            If CurrentTagCreationProperty.Param1 = "" Then
                If CheckBoxDeleteExistingTags.Checked = True Then
                    If ListOfExistingTagElementIDsToDelete.Count > 0 Then
                        If Not ListOfPurgedElements.Contains(CurrentElementViewPair.Elem) Then
                            ListOfPurgedElements.Add(CurrentElementViewPair.Elem)
                            MyDoc.Delete(ListOfExistingTagElementIDsToDelete)
                        End If
                    End If
                End If
                Return True
            Else
                ' A missing value comes back as Nothing, so the next line turns it into an empty
                ' string, which the numeric branches then read as zero.
                CurrentParamValue1 = GTools.GetParameterOrPropertyValue(CurrentElementViewPair.Elem, CurrentTagCreationProperty.Param1,
                                                                        MyDoc, "Either", MyDoc)
                If CurrentParamValue1 Is Nothing Then CurrentParamValue1 = ""
            End If

            If Not CurrentParamValue1 Is Nothing Then

                ' Text operators compare in lower case, so "Level 1" contains "LEVEL" passes.
                If CurrentTagCreationProperty.Param1Operator = "contains" Then
                    If CurrentParamValue1.ToLower.Contains(CurrentTagCreationProperty.CompareValue1.ToLower) Then
                        CurrentParamValue1Good = True
                    End If
                ElseIf CurrentTagCreationProperty.Param1Operator = "begins with" Then
                    If CurrentParamValue1.ToLower.StartsWith(CurrentTagCreationProperty.CompareValue1.ToLower) Then
                        CurrentParamValue1Good = True
                    End If
                ElseIf CurrentTagCreationProperty.Param1Operator = "does not begin with" Then
                    If CurrentParamValue1.ToLower.StartsWith(CurrentTagCreationProperty.CompareValue1.ToLower) Then
                    Else
                        CurrentParamValue1Good = True
                    End If
                ElseIf CurrentTagCreationProperty.Param1Operator = "ends with" Then
                    If CurrentParamValue1.ToLower.EndsWith(CurrentTagCreationProperty.CompareValue1.ToLower) Then
                        CurrentParamValue1Good = True
                    End If
                ElseIf CurrentTagCreationProperty.Param1Operator = "does not end with" Then
                    If CurrentParamValue1.ToLower.EndsWith(CurrentTagCreationProperty.CompareValue1.ToLower) Then
                    Else
                        CurrentParamValue1Good = True
                    End If
                ElseIf CurrentTagCreationProperty.Param1Operator = "is greater than" Then
                    Dim ANumberD2 As Decimal
                    ' The operator works on numbers only when CompareValue1 parses as a Decimal.
                    ' An empty parameter value counts as 0, so "" against "-1" gives 0 > -1 and
                    ' passes. A parameter value that CDbl cannot convert throws, and the catch
                    ' returns False.
                    Dim IsANumber1 As Boolean = Decimal.TryParse(CurrentTagCreationProperty.CompareValue1, ANumberD2)
                    If IsANumber1 = True Then
                        If CurrentParamValue1 = "" Then CurrentParamValue1 = "0"
                        If CDbl(CurrentParamValue1) > CDbl(CurrentTagCreationProperty.CompareValue1) Then CurrentParamValue1Good = True
                    Else
                        ' Non-numeric compare values fall back to VB string comparison under the
                        ' project's Option Compare setting, so text order decides, not numeric
                        ' order.
                        If CurrentParamValue1 > CurrentTagCreationProperty.CompareValue1 Then
                            CurrentParamValue1Good = True
                        End If
                    End If
                ElseIf CurrentTagCreationProperty.Param1Operator = "is greater than or equal to" Then
                    Dim ANumberD2 As Decimal
                    Dim IsANumber1 As Boolean = Decimal.TryParse(CurrentTagCreationProperty.CompareValue1, ANumberD2)
                    If IsANumber1 = True Then
                        If CurrentParamValue1 = "" Then CurrentParamValue1 = "0"
                        If CDbl(CurrentParamValue1) >= CDbl(CurrentTagCreationProperty.CompareValue1) Then CurrentParamValue1Good = True
                    Else
                        If CurrentParamValue1 >= CurrentTagCreationProperty.CompareValue1 Then
                            CurrentParamValue1Good = True
                        End If
                    End If
                ElseIf CurrentTagCreationProperty.Param1Operator = "is less than" Then
                    Dim ANumberD2 As Decimal
                    Dim IsANumber1 As Boolean = Decimal.TryParse(CurrentTagCreationProperty.CompareValue1, ANumberD2)
                    If IsANumber1 = True Then
                        If CurrentParamValue1 = "" Then CurrentParamValue1 = "0"
                        If CDbl(CurrentParamValue1) < CDbl(CurrentTagCreationProperty.CompareValue1) Then CurrentParamValue1Good = True
                    Else
                        If CurrentParamValue1 < CurrentTagCreationProperty.CompareValue1 Then
                            CurrentParamValue1Good = True
                        End If
                    End If
                ElseIf CurrentTagCreationProperty.Param1Operator = "is less than or equal to" Then
                    Dim ANumberD2 As Decimal
                    Dim IsANumber1 As Boolean = Decimal.TryParse(CurrentTagCreationProperty.CompareValue1, ANumberD2)
                    If IsANumber1 = True Then
                        If CurrentParamValue1 = "" Then CurrentParamValue1 = "0"
                        If CDbl(CurrentParamValue1) <= CDbl(CurrentTagCreationProperty.CompareValue1) Then CurrentParamValue1Good = True
                    Else
                        ' As text "10" sorts before "9", so a value of "10" against a non-numeric
                        ' compare value is ordered by character, not by size.
                        If CurrentParamValue1 <= CurrentTagCreationProperty.CompareValue1 Then
                            CurrentParamValue1Good = True
                        End If
                    End If
                ElseIf CurrentTagCreationProperty.Param1Operator = "does not equal" Then
                    ' Unlike the default equality branch, this test does not trim, so "A " against
                    ' "a" counts as not equal and passes.
                    If CurrentParamValue1.ToLower <> CurrentTagCreationProperty.CompareValue1.ToLower Then
                        CurrentParamValue1Good = True
                    End If
                ElseIf CurrentTagCreationProperty.Param1Operator = "does not contain" Then
                    If CurrentParamValue1.ToLower.Contains(CurrentTagCreationProperty.CompareValue1.ToLower) Then
                    Else
                        CurrentParamValue1Good = True
                    End If
                Else
                    ' Any other operator text, including an empty one, falls back to equality that
                    ' ignores case and surrounding spaces.
                    If CurrentParamValue1.ToLower.Trim = CurrentTagCreationProperty.CompareValue1.ToLower.Trim Then
                        CurrentParamValue1Good = True
                    End If
                End If
            End If

            ' Decides whether Param2 is needed. Param1 passing with no Param2 returns True after
            ' any deletion; Param1 failing with no Param2, or failing in AND mode, returns False.
            ' Param1 failing in OR mode falls through so Param2 can still pass.
            If CurrentTagCreationProperty.Param2 = "" Or CurrentParamValue1Good = False Then
                If CurrentParamValue1Good = True Then
                    If CheckBoxDeleteExistingTags.Checked = True Then
                        If ListOfExistingTagElementIDsToDelete.Count > 0 Then
                            If Not ListOfPurgedElements.Contains(CurrentElementViewPair.Elem) Then
                                ListOfPurgedElements.Add(CurrentElementViewPair.Elem)
                                MyDoc.Delete(ListOfExistingTagElementIDsToDelete)
                            End If
                        End If
                    End If
                    Return CurrentParamValue1Good
                ElseIf CurrentTagCreationProperty.Param2 = "" And CurrentParamValue1Good = False Then
                    Return CurrentParamValue1Good
                ElseIf CurrentTagCreationProperty.UseORforParams = False Then
                    Return CurrentParamValue1Good
                End If
            End If

            ' In OR mode a passing Param1 is enough, so Param2 is never read. In AND mode a
            ' passing Param1 only lets the code go on, and the result then rests on Param2 alone.
            If CurrentParamValue1Good = True And CurrentTagCreationProperty.UseORforParams = True Then
                If CheckBoxDeleteExistingTags.Checked = True Then
                    If ListOfExistingTagElementIDsToDelete.Count > 0 Then
                        If Not ListOfPurgedElements.Contains(CurrentElementViewPair.Elem) Then
                            ListOfPurgedElements.Add(CurrentElementViewPair.Elem)
                            MyDoc.Delete(ListOfExistingTagElementIDsToDelete)
                        End If
                    End If
                End If
                Return CurrentParamValue1Good
            End If

            ' Reached in AND mode after Param1 passed, or in OR mode after Param1 failed; either
            ' way Param2 alone now decides the result.
            CurrentParamValue2 = GTools.GetParameterOrPropertyValue(CurrentElementViewPair.Elem, CurrentTagCreationProperty.Param2,
                                                                    MyDoc, "Either", MyDoc)
            If CurrentParamValue2 Is Nothing Then CurrentParamValue2 = ""

            If Not CurrentParamValue2 Is Nothing Then

                ' The Param2 operators mirror the Param1 set: lower-case text tests, numeric tests
                ' when CompareValue2 parses as a Decimal with an empty value read as 0, and
                ' trimmed case-insensitive equality as the default.
                If CurrentTagCreationProperty.Param2Operator = "contains" Then
                    If CurrentParamValue2.ToLower.Contains(CurrentTagCreationProperty.CompareValue2.ToLower) Then
                        CurrentParamValue2Good = True
                    End If
                ElseIf CurrentTagCreationProperty.Param2Operator = "begins with" Then
                    If CurrentParamValue2.ToLower.StartsWith(CurrentTagCreationProperty.CompareValue2.ToLower) Then
                        CurrentParamValue2Good = True
                    End If
                ElseIf CurrentTagCreationProperty.Param2Operator = "does not begin with" Then
                    If CurrentParamValue2.ToLower.StartsWith(CurrentTagCreationProperty.CompareValue2.ToLower) Then
                    Else
                        CurrentParamValue2Good = True
                    End If
                ElseIf CurrentTagCreationProperty.Param2Operator = "ends with" Then
                    If CurrentParamValue2.ToLower.EndsWith(CurrentTagCreationProperty.CompareValue2.ToLower) Then
                        CurrentParamValue2Good = True
                    End If
                ElseIf CurrentTagCreationProperty.Param2Operator = "does not end with" Then
                    If CurrentParamValue2.ToLower.EndsWith(CurrentTagCreationProperty.CompareValue2.ToLower) Then
                    Else
                        CurrentParamValue2Good = True
                    End If
                ElseIf CurrentTagCreationProperty.Param2Operator = "is greater than" Then
                    Dim ANumberD2 As Decimal
                    Dim IsANumber2 As Boolean = Decimal.TryParse(CurrentTagCreationProperty.CompareValue2, ANumberD2)
                    If IsANumber2 = True Then
                        If CurrentParamValue2 = "" Then CurrentParamValue2 = "0"
                        If CDbl(CurrentParamValue2) > CDbl(CurrentTagCreationProperty.CompareValue2) Then CurrentParamValue2Good = True
                    Else
                        If CurrentParamValue2 > CurrentTagCreationProperty.CompareValue2 Then
                            CurrentParamValue2Good = True
                        End If
                    End If
                ElseIf CurrentTagCreationProperty.Param2Operator = "is greater than or equal to" Then
                    Dim ANumberD2 As Decimal
                    Dim IsANumber2 As Boolean = Decimal.TryParse(CurrentTagCreationProperty.CompareValue2, ANumberD2)
                    If IsANumber2 = True Then
                        If CurrentParamValue2 = "" Then CurrentParamValue2 = "0"
                        If CDbl(CurrentParamValue2) >= CDbl(CurrentTagCreationProperty.CompareValue2) Then CurrentParamValue2Good = True
                    Else
                        If CurrentParamValue2 >= CurrentTagCreationProperty.CompareValue2 Then
                            CurrentParamValue2Good = True
                        End If
                    End If
                ElseIf CurrentTagCreationProperty.Param2Operator = "is less than" Then
                    Dim ANumberD2 As Decimal
                    Dim IsANumber2 As Boolean = Decimal.TryParse(CurrentTagCreationProperty.CompareValue2, ANumberD2)
                    If IsANumber2 = True Then
                        If CurrentParamValue2 = "" Then CurrentParamValue2 = "0"
                        If CDbl(CurrentParamValue2) < CDbl(CurrentTagCreationProperty.CompareValue2) Then CurrentParamValue2Good = True
                    Else
                        If CurrentParamValue2 < CurrentTagCreationProperty.CompareValue2 Then
                            CurrentParamValue2Good = True
                        End If
                    End If
                ElseIf CurrentTagCreationProperty.Param2Operator = "is less than or equal to" Then
                    Dim ANumberD2 As Decimal
                    Dim IsANumber2 As Boolean = Decimal.TryParse(CurrentTagCreationProperty.CompareValue2, ANumberD2)
                    If IsANumber2 = True Then
                        If CurrentParamValue2 = "" Then CurrentParamValue2 = "0"
                        If CDbl(CurrentParamValue2) <= CDbl(CurrentTagCreationProperty.CompareValue2) Then CurrentParamValue2Good = True
                    Else
                        If CurrentParamValue2 <= CurrentTagCreationProperty.CompareValue2 Then
                            CurrentParamValue2Good = True
                        End If
                    End If
                ElseIf CurrentTagCreationProperty.Param2Operator = "does not equal" Then
                    If CurrentParamValue2.ToLower <> CurrentTagCreationProperty.CompareValue2.ToLower Then
                        CurrentParamValue2Good = True
                    End If
                ElseIf CurrentTagCreationProperty.Param2Operator = "does not contain" Then
                    If CurrentParamValue2.ToLower.Contains(CurrentTagCreationProperty.CompareValue2.ToLower) Then
                    Else
                        CurrentParamValue2Good = True
                    End If
                Else
                    If CurrentParamValue2.ToLower.Trim = CurrentTagCreationProperty.CompareValue2.ToLower.Trim Then
                        CurrentParamValue2Good = True
                    End If
                End If
            End If

            ' Old tags are deleted only when the final condition passes, so an element that fails
            ' keeps its existing tags even in delete mode.
            If CurrentParamValue2Good = True Then
                If CheckBoxDeleteExistingTags.Checked = True Then
                    If ListOfExistingTagElementIDsToDelete.Count > 0 Then
                        If Not ListOfPurgedElements.Contains(CurrentElementViewPair.Elem) Then
                            ListOfPurgedElements.Add(CurrentElementViewPair.Elem)
                            MyDoc.Delete(ListOfExistingTagElementIDsToDelete)
                        End If
                    End If
                End If
            End If

            ' This value is the full result here: in AND mode Param1 already passed, and in OR
            ' mode Param1 already failed.
            Return CurrentParamValue2Good

        Catch ex As Exception
            Dim exMsg As String = ""
            ' Any failure, such as a value CDbl cannot convert or a failed lookup or delete,
            ' leaves the element untagged instead of stopping the caller. Deletions made before
            ' the failure are not reversed here.
            Return False
        End Try

    End Function


End Class
