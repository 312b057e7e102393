Imports Autodesk.Revit.DB
Imports Autodesk.Revit.UI
Imports Autodesk.Revit.UI.Selection
Imports Autodesk.Revit.DB.Architecture

Partial Public Class ElementTagger
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the element/view pairs to tag from the two radio groups, then builds the tag settings
    ''' from the chosen presets plus the current form values, then creates every tag inside one
    ''' transaction. Error messages are collected rather than stopping at the first failure.
    ''' </summary>
    Private Sub ButtonApplyTags_Click(sender As Object, e As EventArgs) Handles ButtonApplyTags.Click
        CancelButton.Enabled = True

        ' Each entry pairs an element with the view its tag goes into, so the same element can
        ' appear once per chosen view.
        Dim AllElements As New List(Of ElementViewPair)

        ' Both conditions are evaluated with And. This branch tags every non-type element visible
        ' in the active view.
        If RadioButtonAllInView.Checked = True And Me.RadioButtonAllElements.Checked = True Then
            ' Passing the view id limits the collector to elements visible in that view.
            Dim FilteredCollect As New FilteredElementCollector(MyDoc, MyDoc.ActiveView.Id)
            Dim ElementsInActiveView As ICollection(Of Element) = FilteredCollect.WhereElementIsNotElementType().ToElements()
            Dim TempView As View = MyUIDoc.Document.ActiveView
            For Each el As Element In ElementsInActiveView
                Dim NewPair As New ElementViewPair
                NewPair.Elem = el
                NewPair.View = TempView
                AllElements.Add(NewPair)
            Next

        ElseIf RadioButtonSelectMultipleViews.Checked = True And Me.RadioButtonAllElements.Checked = True Then
            'Select Views
            Dim ViewList As New List(Of String)
            ' Gathers every element of the views category. The same collection is reused below to
            ' turn the chosen names back into View objects.
            Dim NewCollect As New FilteredElementCollector(MyDoc)
            Dim CatFilter As New Autodesk.Revit.DB.ElementCategoryFilter(BuiltInCategory.OST_Views)
            Dim ViewElements As ICollection(Of Element) = NewCollect.WherePasses(CatFilter).ToElements()

            For Each el As Element In ViewElements
                If TypeOf el Is Autodesk.Revit.DB.View Then
                    Dim TempEl As Autodesk.Revit.DB.View = TryCast(el, Autodesk.Revit.DB.View)
                    ' View templates are left out, so only real views are offered in the picker.
                    If TempEl.IsTemplate = False Then
                        ViewList.Add(el.Name)
                    End If
                End If
            Next
            Dim NewForm As New ViewTemplateSelectorForm
            NewForm.ViewTemplateListBox.Items.Clear()
            NewForm.ViewTemplateListBox.Items.AddRange(ViewList.ToArray)
            NewForm.ShowDialog()
            ' Cancelling the picker leaves the whole command before any transaction is started or
            ' any tag is made.
            If NewForm.StatusCancel = True Then Exit Sub
            Dim FinalListOftemplates As New List(Of String)
            FinalListOftemplates = NewForm.FinalListOfSelectedValues
            'Select Views
            For Each TempString As String In FinalListOftemplates
                Dim CurView As Autodesk.Revit.DB.View = Nothing
                ' Views are matched by name and the loop stops at the first hit. If two views
                ' share a name, only the first one in collector order is tagged.
                For Each el As Element In ViewElements
                    If TypeOf el Is Autodesk.Revit.DB.View Then
                        Dim TempEl As Autodesk.Revit.DB.View = TryCast(el, Autodesk.Revit.DB.View)
                        If TempEl.IsTemplate = False Then
                            If TempString = TempEl.Name Then
                                CurView = TempEl
                                Exit For
                            End If
                        End If
                    End If
                Next
                ' A chosen name with no matching view is skipped silently.
                If CurView IsNot Nothing Then

                    Dim FilteredCollect As New FilteredElementCollector(MyDoc, CurView.Id)
                    Dim ElementsInActiveView As ICollection(Of Element) = FilteredCollect.WhereElementIsNotElementType().ToElements()
                    Dim TempView As View = CurView
                    For Each el As Element In ElementsInActiveView
                        Dim NewPair As New ElementViewPair
                        NewPair.Elem = el
                        NewPair.View = TempView
                        AllElements.Add(NewPair)
                    Next
                End If
            Next

            ' Reports the count after all chosen views are gathered, e.g. 40 elements in one view
            ' plus 25 in another shows "65 Elements in Selection".
            LabelNumElementsSelected.Text = AllElements.Count & " Elements in Selection"
            LabelNumElementsSelected.Refresh()
        Else 'Radio Button Current Selection
            ' Selection in several views: the same selected elements are paired with every chosen
            ' view, rather than with the elements found in those views.
            If RadioButtonSelectMultipleViews.Checked = True And Me.RadioButtonCurrentSelection.Checked = True Then
                'Select Views
                Dim ViewList As New List(Of String)
                Dim NewCollect As New FilteredElementCollector(MyDoc)
                Dim CatFilter As New Autodesk.Revit.DB.ElementCategoryFilter(BuiltInCategory.OST_Views)
                Dim ViewElements As ICollection(Of Element) = NewCollect.WherePasses(CatFilter).ToElements()

                For Each el As Element In ViewElements
                    If TypeOf el Is Autodesk.Revit.DB.View Then
                        Dim TempEl As Autodesk.Revit.DB.View = TryCast(el, Autodesk.Revit.DB.View)
                        If TempEl.IsTemplate = False Then
                            ViewList.Add(el.Name)
                        End If
                    End If
                Next
                Dim NewForm As New ViewTemplateSelectorForm
                NewForm.ViewTemplateListBox.Items.Clear()
                NewForm.ViewTemplateListBox.Items.AddRange(ViewList.ToArray)
                NewForm.ShowDialog()
                If NewForm.StatusCancel = True Then Exit Sub
                Dim FinalListOftemplates As New List(Of String)
                FinalListOftemplates = NewForm.FinalListOfSelectedValues
                'Select Views
                For Each TempString As String In FinalListOftemplates
                    Dim CurView As Autodesk.Revit.DB.View = Nothing
                    For Each el As Element In ViewElements
                        If TypeOf el Is Autodesk.Revit.DB.View Then
                            Dim TempEl As Autodesk.Revit.DB.View = TryCast(el, Autodesk.Revit.DB.View)
                            If TempEl.IsTemplate = False Then
                                If TempString = TempEl.Name Then
                                    CurView = TempEl
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    If CurView IsNot Nothing Then

                        Dim TempView As View = CurView
                        ' The selection is read again for every chosen view, so 3 selected
                        ' elements and 2 chosen views give 6 pairs.
                        For Each elID As Autodesk.Revit.DB.ElementId In MyUIDoc.Selection.GetElementIds()
                            Dim el As Element = MyDoc.GetElement(elID)
                            ' Ids that no longer resolve to an element are skipped.
                            If Not el Is Nothing Then
                                Dim NewPair As New ElementViewPair
                                NewPair.Elem = el
                                NewPair.View = TempView
                                AllElements.Add(NewPair)
                            End If
                        Next
                    End If
                Next
                LabelNumElementsSelected.Text = AllElements.Count & " Elements in Selection"
                LabelNumElementsSelected.Refresh()
            Else
                ' Fallback for every other combination, including current selection in the active
                ' view. Each selected element is paired with the active view.
                Dim TempView As View = MyUIDoc.Document.ActiveView
                For Each elID As ElementId In MyUIDoc.Selection.GetElementIds()
                    Dim el As Element = MyDoc.GetElement(elID)
                    If Not el Is Nothing Then
                        Dim NewPair As New ElementViewPair
                        NewPair.Elem = el
                        NewPair.View = TempView
                        AllElements.Add(NewPair)
                    End If
                Next
            End If
        End If

        ' Holds every setting set to apply. Each pair is tagged once per entry in this list.
        Dim CurrentlySelectedTagPresets As New List(Of TagCreationProperty)
        CurrentlySelectedTagPresets.Clear()
        For Each TempTag As TagCreationProperty In AllTagCreationProperties
            ' A preset is used only if its preset name is selected and its description is checked.
            ' A checked description under an unselected preset is ignored.
            If ListBoxPresets.SelectedItems.Contains(TempTag.PresetName) = True Then
                If CheckedListBoxTags.CheckedItems.Contains(TempTag.TagPresetDescription) Then
                    CurrentlySelectedTagPresets.Add(TempTag)
                End If
            End If
        Next

        ' This entry in the checked list stands for the form's current controls. They are copied
        ' into a new, unsaved TagCreationProperty that is applied alongside the presets.
        If CheckedListBoxTags.CheckedItems.Contains("<Current Selected Settings>") = True Then
            Dim TempTagCreationProperty As TagCreationProperty
            TempTagCreationProperty = New TagCreationProperty

            ' Text fields are copied as the raw typed strings and are not parsed or checked here.
            TempTagCreationProperty.Category = ComboBoxCategory.Text
            TempTagCreationProperty.FamilyType = ComboBoxTagType.Text
            TempTagCreationProperty.HasLeader = CheckBoxLeader.Checked
            ' The leader end choice is stored as text and mapped back to a LeaderEndCondition when
            ' each tag is built.
            If RadioButtonAttachedEnd.Checked Then
                TempTagCreationProperty.LeaderType = "Attached End"
            Else
                TempTagCreationProperty.LeaderType = "Free End"
            End If
            TempTagCreationProperty.OffsetFrom = ComboBoxOffsetFrom.Text
            TempTagCreationProperty.OffsetUnits = ComboBoxUnits.Text
            TempTagCreationProperty.OffsetX = TextBoxOffsetX.Text
            TempTagCreationProperty.OffsetXOperand = ComboBoxOffsetXOperation.Text
            TempTagCreationProperty.OffsetXParameter = TextBoxOffsetXParameter.Text
            TempTagCreationProperty.XFactor = TextBoxFactorX.Text
            TempTagCreationProperty.OffsetY = TextBoxOffsetY.Text
            TempTagCreationProperty.OffsetYOperand = ComboBoxOffsetYOperation.Text
            TempTagCreationProperty.OffsetYParameter = TextBoxOffsetYParameter.Text
            TempTagCreationProperty.Yfactor = TextBoxFactorY.Text
            TempTagCreationProperty.Orientation = ComboBoxOrientation.Text
            TempTagCreationProperty.RelativeToRotation = CheckBoxRelativeRotation.Checked
            TempTagCreationProperty.OnlyTagIf = CheckBoxOnlyTagIf.Checked
            TempTagCreationProperty.Param1 = TextBoxParam1.Text
            TempTagCreationProperty.Param1Operator = ComboBoxCompareOperator1.Text
            TempTagCreationProperty.CompareValue1 = TextBoxValueToCheck1.Text
            TempTagCreationProperty.Param2 = TextBoxParam2.Text
            TempTagCreationProperty.Param2Operator = ComboBoxCompareOperator2.Text
            TempTagCreationProperty.CompareValue2 = TextBoxValueToCheck2.Text
            TempTagCreationProperty.Rotation180DegreeLimit = CheckBox180degreeLimit.Checked
            TempTagCreationProperty.RotationSameSideLimit = CheckBoxSameSideLimit.Checked
            TempTagCreationProperty.ParametersAreDistanceType = CheckBoxParametersAreDistanceType.Checked
            TempTagCreationProperty.UseScaleFactor = CheckBoxScale.Checked
            TempTagCreationProperty.BaseScaleFactor = TextBoxBaseScale.Text
            TempTagCreationProperty.UseORforParams = RadioButtonOR.Checked

            CurrentlySelectedTagPresets.Add(TempTagCreationProperty)
        End If

        ' One transaction wraps all tags, so a single commit covers the whole run.
        Dim MyTransaction As New Transaction(MyDoc, "Element Tagger")
        Dim FinalListOfErrors As New List(Of String)
        FinalListOfErrors.Clear()

        'tagging all views first, and then change options
        If RadioButtonSelectMultipleViews.Checked = True Then
            ' Before the transaction starts, each distinct view in the pairs is made active once,
            ' in first-seen order. The original active view is restored afterwards.
            Dim AllViews As New List(Of View)
            Dim CurView As View = MyUIDoc.Document.ActiveView
            For Each TempEl As ElementViewPair In AllElements
                Dim TempView As View = TempEl.View
                ' The Contains check activates each view only once, even though it appears in many
                ' pairs.
                If Not AllViews.Contains(TempView) Then
                    AllViews.Add(TempView)
                    MyUIDoc.ActiveView = TempEl.View
                End If
            Next
            MyUIDoc.ActiveView = CurView
        End If

        MyTransaction.Start()
        ' Maximum equals the number of pairs, so Value reaches it exactly on the last pair.
        ProgressBar1.Maximum = AllElements.Count
        ProgressBar1.Value = 0
        ProgressBar1.Visible = True
        CancelButton.Visible = True
        ' Reset here so that only a cancel during this run can stop the loop.
        HasCancelled = False
        Me.Refresh()
        Dim OverAllCounter As Integer = 0
        Me.ListOfPurgedElements.Clear()
        For Each TempElView As ElementViewPair In AllElements
            OverAllCounter = OverAllCounter + 1
            ProgressBar1.Value = OverAllCounter
            ' The bar is repainted and pending window messages are pumped only on every fifth
            ' pair. This is the only point in the loop where UI events such as a cancel click get
            ' processed, so HasCancelled can change only at pair 5, 10, 15 and so on.
            If OverAllCounter Mod 5 = 0 Then
                ProgressBar1.Refresh()
                Application.DoEvents()
            End If
            ' On cancel the loop exits, but the transaction is still committed below, so tags
            ' created for earlier pairs are kept. For example, a cancel seen at pair 10 keeps the
            ' tags from pairs 1 to 9.
            If HasCancelled = True Then
                MsgBox("User Cancelled.", MsgBoxStyle.OkOnly, "User Cancelled")
                HasCancelled = False
                ProgressBar1.Visible = False
                CancelButton.Visible = False
                ProgressBar1.Value = 0
                Me.Refresh()
                Exit For
            End If
            For Each TempTagCreationProperty As TagCreationProperty In CurrentlySelectedTagPresets
                ' The tag type is looked up again for every pair and setting. A setting whose
                ' category or type cannot be found gets Nothing and is skipped without adding an
                ' error.
                Dim TagID As ElementId = GetTagIDFromLoadedTags(TempTagCreationProperty)
                If TagID Is Nothing = False Then
                    If CheckIfElementShouldBeTagged(TempElView, TempTagCreationProperty, TagID) = True Then
                        Dim TagPoint As XYZ = GetPointForTagInsertion(TempElView, TempTagCreationProperty)
                        ' Without an insertion point no tag is created for this setting, and the
                        ' loop moves on to the next setting.
                        If TagPoint Is Nothing = True Then
                            'Cannot insert
                            Continue For
                        End If
                        Dim theOrient As TagOrientation
                        ' Any orientation text other than exactly "Vertical" gives a horizontal
                        ' tag.
                        If TempTagCreationProperty.Orientation = "Vertical" Then
                            theOrient = TagOrientation.Vertical
                        Else
                            theOrient = TagOrientation.Horizontal
                        End If
                        Dim CountOfTransactionAction As String = "0"
                        Try
                            Dim tempel As Element = MyDoc.GetElement(TagID)
                            ' The tag is created by category (by multi-category for a multi-category
                            ' type) and without a leader. The chosen type and leader settings are
                            ' applied in the next steps.
                            Dim newTag As IndependentTag = MyUIDoc.Document.Create.NewTag(TempElView.View, TempElView.Elem, False, If(tempel.Category.Id.IntegerValue = BuiltInCategory.OST_MultiCategoryTags, TagMode.TM_ADDBY_MULTICATEGORY, TagMode.TM_ADDBY_CATEGORY), theOrient, TagPoint)
                            CountOfTransactionAction = "1"

                            ' If the chosen type cannot be used for this tag, the new tag is
                            ' deleted so no tag of the wrong type stays in the model, and the next
                            ' setting is tried.
                            If newTag.IsValidType(TagID) = True Then
                                newTag.ChangeTypeId(TagID)
                            Else
                                'does not work, must delete
                                MyDoc.Delete(newTag.Id)
                                Continue For
                            End If
                            CountOfTransactionAction = "2"
                            ' The leader flag and end condition are applied only after the type
                            ' change has succeeded.
                            newTag.HasLeader = TempTagCreationProperty.HasLeader

                            CountOfTransactionAction = "3"
                            If TempTagCreationProperty.LeaderType = "Attached End" Then
                                newTag.LeaderEndCondition = LeaderEndCondition.Attached
                            Else
                                newTag.LeaderEndCondition = LeaderEndCondition.Free
                            End If

                        Catch ex As Exception
                            ' Errors are kept once per distinct message, so fifty elements failing
                            ' the same way produce a single line in the final report.
                            If FinalListOfErrors.Contains(ex.Message) = False Then
                                FinalListOfErrors.Add(ex.Message)
                            End If
                        End Try
                    End If
                End If
            Next
        Next

        ' Runs after both a normal finish and a cancel, hiding the progress controls before the
        ' commit.
        CancelButton.Visible = False
        ProgressBar1.Visible = False
        ProgressBar1.Value = 0

        ' Commits even when some tags failed or the run was cancelled, keeping every tag created
        ' so far.
        MyTransaction.Commit()
        ' All collected messages are shown together in one dialog after the commit, one per line.
        If FinalListOfErrors.Count > 0 Then
            Dim tmpstr As String
            For Each TempString As String In FinalListOfErrors
                tmpstr = tmpstr & TempString & vbNewLine
            Next
            MsgBox("One or more elements generated the following error(s)" & vbNewLine & vbNewLine & tmpstr, MsgBoxStyle.OkOnly, "Tag Creation Errors")
        End If

        ' This modeless message appears after every run that gets past the view picker, including
        ' a cancelled one.
        Dim msg As New ModelessMessage("Finished Creating Tags." & vbNewLine & vbNewLine & "Note: This message can be ignored and will automatically close.", "Finished Creating Tags", 0.75, ModelessMessage.MessageTypeEnum.Success)
        msg.StartPosition = FormStartPosition.Manual
        Try
            ' Places the message in the bottom-right corner of the working area of the screen
            ' holding it. If this fails, the exception is caught and the message still opens.
            Dim screenWorkingArea = Screen.GetWorkingArea(msg)
            msg.Location = New System.Drawing.Point(screenWorkingArea.Right - msg.Size.Width, screenWorkingArea.Bottom - msg.Size.Height)
        Catch ex As Exception
            Dim tmpstr As String
            tmpstr = ex.Message
        End Try

        msg.Show()

    End Sub

    ''' <summary>
    ''' Finds the tag type for a setting. It resolves the category name, collects the family symbols
    ''' of that category, and returns the id of the first one whose family and type names match the
    ''' setting's FamilyType.
    ''' </summary>
    Private Function GetTagIDFromLoadedTags(ByVal CurrentTagCreationProperty As TagCreationProperty) As ElementId
        Dim CurCat As Category = GetCategoryFromString(CurrentTagCreationProperty.Category)
        ' An unresolved category name ends the search with Nothing, which the caller treats as a
        ' skip.
        If CurCat Is Nothing = True Then Return Nothing
        Dim categoryFilter As New ElementCategoryFilter(CurCat.Id)
        Dim classFilter As New ElementClassFilter(GetType(FamilySymbol))
        ' Both filters must pass, so only family symbols of the tag category are returned.
        Dim andFilter As New LogicalAndFilter(categoryFilter, classFilter)

        Dim collector As New FilteredElementCollector(MyDoc)
        Dim collection As ICollection(Of Element) = collector.WherePasses(andFilter).ToElements()

        Dim aviCounter As Integer = 0
        For Each element As Element In collection
            Try
                Dim ElemType As ElementType = TryCast(element, ElementType)
                If Not ElemType Is Nothing Then
                    ' FamilyType holds the family name in brackets followed by the type name. For
                    ' example, family "Door Tag" with type "Standard" matches only the exact
                    ' string "[Door Tag]Standard".
                    If CurrentTagCreationProperty.FamilyType = "[" & ElemType.FamilyName & "]" & ElemType.Name Then
                        'Element id found for Current
                        Return element.Id
                    End If
                End If
            Catch ex As Exception
                ' A failure on one element is reported in a message box, and the search continues
                ' with the next element.
                MsgBox("Error 2f:  " & ex.Message)
            End Try
        Next
        ' Reached only when no family symbol of the category matches the stored name.
        Return Nothing
    End Function

End Class
