Option Explicit On
Imports Autodesk.Revit.UI
Imports Autodesk.Revit.DB
Imports Autodesk.Revit.DB.Structure
Imports Autodesk.Revit.UI.Selection
Imports System.Windows.Forms

Partial Public Class ElementTagger
    Inherits System.Windows.Forms.Form

#Region "Presets Tab Handlers - Saving, Deleting, Renaming Presets"

    'Saves all the tag property values to a preset based on currentlly selected preset.
    Private Sub ButtonSaveToPreset_Click(sender As Object, e As EventArgs) Handles ButtonSaveToPreset.Click

        ' Create dialog to get Tag Description from User.
        Dim DescriptionDialog As New ElementTaggerNameDialog
        ' The name dialog's preset drop-down is refilled from ListOfPresetNames on every save, so
        ' a new preset typed in the dialog appears in the list on the next save.
        DescriptionDialog.ComboBoxPreset.Items.Clear()
        For Each Name As String In ListOfPresetNames
            Call DescriptionDialog.ComboBoxPreset.Items.Add(Name)
        Next

        ' The dialog is modal, so the code below runs only after it closes. SelectedCancel,
        ' SelectedPresetName and SelectedTagDescription are plain fields, read from it afterwards
        ' even though it is disposed at once.
        Call DescriptionDialog.ShowDialog()
        DescriptionDialog.Dispose()

        ' Exit sub if they clicked cancel.
        If DescriptionDialog.SelectedCancel Then Exit Sub

        ' Add List of Tag Creation Properties from the current form settings. 
        Dim NewTagData As New TagCreationProperty
        ' Every control on the form is copied into one record as text or a Boolean, exactly as
        ' shown on the form. Numbers such as offsets and factors stay unparsed strings here.
        ' SetTagBoxesFromSelectedTag writes the same fields back in the same way, so a field added
        ' here must be added there too.
        With NewTagData
            .PresetName = DescriptionDialog.SelectedPresetName
            .TagPresetDescription = DescriptionDialog.SelectedTagDescription
            .Category = ComboBoxCategory.Text
            .FamilyType = ComboBoxTagType.Text
            .HasLeader = CheckBoxLeader.Checked
            ' The leader type is kept as one of two literal strings. When it is read back,
            ' anything other than "Attached End" selects Free End.
            If RadioButtonAttachedEnd.Checked Then
                .LeaderType = "Attached End"
            Else
                .LeaderType = "Free End"
            End If
            .OffsetFrom = ComboBoxOffsetFrom.Text
            .OffsetUnits = ComboBoxUnits.Text
            .OffsetX = TextBoxOffsetX.Text
            .OffsetXOperand = ComboBoxOffsetXOperation.Text
            .OffsetXParameter = TextBoxOffsetXParameter.Text
            .XFactor = TextBoxFactorX.Text
            .OffsetY = TextBoxOffsetY.Text
            .OffsetYOperand = ComboBoxOffsetYOperation.Text
            .OffsetYParameter = TextBoxOffsetYParameter.Text
            .Yfactor = TextBoxFactorY.Text
            .Orientation = ComboBoxOrientation.Text
            .RelativeToRotation = CheckBoxRelativeRotation.Checked
            .OnlyTagIf = CheckBoxOnlyTagIf.Checked
            .Param1 = TextBoxParam1.Text
            .Param1Operator = ComboBoxCompareOperator1.Text
            .CompareValue1 = TextBoxValueToCheck1.Text
            .Param2 = TextBoxParam2.Text
            .Param2Operator = ComboBoxCompareOperator2.Text
            .CompareValue2 = TextBoxValueToCheck2.Text
            .Rotation180DegreeLimit = CheckBox180degreeLimit.Checked
            .RotationSameSideLimit = CheckBoxSameSideLimit.Checked
            .ParametersAreDistanceType = CheckBoxParametersAreDistanceType.Checked
            .UseScaleFactor = CheckBoxScale.Checked
            .BaseScaleFactor = TextBoxBaseScale.Text
            .UseORforParams = RadioButtonOR.Checked
        End With

        ' Contains and Remove compare records with the structure's Equals override, so a match
        ' means the same preset name and tag description, whatever the other settings are. Saving
        ' "Lights"/"Ceiling" twice therefore finds the first record.
        If AllTagCreationProperties.Contains(NewTagData) Then
            Dim Result As DialogResult
            Result = MessageBox.Show("The Tag Description already exists in the selected preset.  Do you want to overwrite it?",
                              "Confirm Overwrite",
                              MessageBoxButtons.YesNo,
                              MessageBoxIcon.Question,
                              MessageBoxDefaultButton.Button1)
            If Result = Windows.Forms.DialogResult.No Then
                MsgBox("Save has been cancelled.  Specify a new tag description and save again.", , "Save Cancelled.")
                Return
            Else
                ' On Yes the old record is removed before the new one is added. This keeps a
                ' single entry per preset name and description pair, and the new settings replace
                ' the old ones.
                Call AllTagCreationProperties.Remove(NewTagData)
            End If
        End If

        Call AllTagCreationProperties.Add(NewTagData)
        ' The in-memory list is written to the template file and then read back. The form then
        ' shows what was actually stored, not the unsaved list.
        Call Me.WriteTextFileFromPresets()
        ' Refresh the form.
        Call Me.ReadElementTaggerPresetsFromTextFile(Me.CurrentTemplateFileBox.Text)
        ' DoneInitializing is lowered while the list boxes are rebuilt, so their
        ' SelectedIndexChanged handlers do not refresh the tag list for every intermediate
        ' selection. The tag list is then refreshed once, explicitly, after the flag is raised
        ' again.
        DoneInitializing = False
        Call SetListBoxesFromPresets(ListBoxPresets.SelectedItems(0).ToString)
        DoneInitializing = True
        Call RefreshTagListFromSelectedPreset()
    End Sub

    ''' <summary>
    ''' Changes made by the code while DoneInitializing is False are ignored. Only a selection made
    ''' by the user refreshes the tag list and hides the not-loaded warning.
    ''' </summary>
    Private Sub ListBoxPresets_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBoxPresets.SelectedIndexChanged
        If DoneInitializing Then
            Call RefreshTagListFromSelectedPreset()
            Me.LabelThisTagNotLoaded.Visible = False
        End If
    End Sub

    Private Sub CheckedListBoxTags_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CheckedListBoxTags.SelectedIndexChanged
        ' Clearing the selection at the end of this handler raises the event again with
        ' SelectedIndex -1. This check ends that second call at once.
        If CheckedListBoxTags.SelectedIndex = -1 Then Exit Sub
        If DoneInitializing = False Then Exit Sub

        ' IndexOf returns -1 when the "<Current Selected Settings>" entry is absent, and -1 is
        ' never a checked index, so the stored settings are then loaded. While that entry is
        ' checked, clicking another tag keeps the form's custom values and only shows the
        ' custom-active label.
        If CheckedListBoxTags.CheckedIndices.Contains(CheckedListBoxTags.Items.IndexOf("<Current Selected Settings>")) Then
            LabelCustomActive.Visible = True
        Else
            SetTagBoxesFromSelectedTag()
            LabelCustomActive.Visible = False
        End If
        'Clear selection as the user probably won't want to delete it.
        Try
            ' Any failure while deselecting is swallowed, so the handler never raises an error to
            ' the user.
            CheckedListBoxTags.SetSelected(CheckedListBoxTags.SelectedIndex, False)
        Catch ex As Exception
            Dim s As String = ""
        End Try
    End Sub

    Private Sub SetTagBoxesFromSelectedTag()
        ' The tag description is taken from the highlighted item. This is why the caller must run
        ' before the selection is cleared.
        Dim SelectedTagDescription As String = CheckedListBoxTags.Items(CheckedListBoxTags.SelectedIndex).ToString
        Dim DataToSet As New TagCreationProperty
        Dim Found As Boolean = False

        ' Selected presets are searched in list order and the first record whose preset name and
        ' description both match wins. If the same description exists in two selected presets, the
        ' settings of the earlier preset are shown.
        For Each PresetName As String In ListBoxPresets.SelectedItems
            For Each STP As TagCreationProperty In AllTagCreationProperties
                If (STP.PresetName = PresetName) And (STP.TagPresetDescription = SelectedTagDescription) Then
                    DataToSet = STP
                    Found = True
                    Exit For
                End If
            Next
            If Found Then Exit For
        Next

        ' Suppressing events here keeps the many control assignments below from each triggering
        ' their change handlers while a stored preset is loaded.
        DoneInitializing = False 'Disable other events.

        ' When no record matched, DataToSet keeps its default value with Category Nothing, so the
        ' controls are left as they were.
        If DataToSet.Category IsNot Nothing Then
            ComboBoxCategory.Text = DataToSet.Category
            ComboBoxTagType.Text = DataToSet.FamilyType
            Dim PresetNotLoaded As Boolean = False
            ' The warning label is shown when GetTagIDFromLoadedTags finds no loaded tag for this
            ' record.
            If GetTagIDFromLoadedTags(DataToSet) Is Nothing Then PresetNotLoaded = True
            LabelThisTagNotLoaded.Visible = PresetNotLoaded
            CheckBoxLeader.Checked = DataToSet.HasLeader
            If DataToSet.LeaderType = "Attached End" Then
                RadioButtonAttachedEnd.Checked = True
            Else
                RadioButtonFreeEnd.Checked = True
            End If
            ComboBoxOffsetFrom.Text = DataToSet.OffsetFrom
            ComboBoxUnits.Text = DataToSet.OffsetUnits
            TextBoxOffsetX.Text = DataToSet.OffsetX
            ComboBoxOffsetXOperation.Text = DataToSet.OffsetXOperand
            TextBoxOffsetXParameter.Text = DataToSet.OffsetXParameter
            TextBoxFactorX.Text = DataToSet.XFactor
            TextBoxOffsetY.Text = DataToSet.OffsetY
            ComboBoxOffsetYOperation.Text = DataToSet.OffsetYOperand
            TextBoxOffsetYParameter.Text = DataToSet.OffsetYParameter
            TextBoxFactorY.Text = DataToSet.Yfactor
            ComboBoxOrientation.Text = DataToSet.Orientation
            CheckBoxRelativeRotation.Checked = DataToSet.RelativeToRotation
            CheckBoxOnlyTagIf.Checked = DataToSet.OnlyTagIf
            TextBoxParam1.Text = DataToSet.Param1
            ComboBoxCompareOperator1.Text = DataToSet.Param1Operator
            TextBoxValueToCheck1.Text = DataToSet.CompareValue1
            TextBoxParam2.Text = DataToSet.Param2
            ComboBoxCompareOperator2.Text = DataToSet.Param2Operator
            TextBoxValueToCheck2.Text = DataToSet.CompareValue2
            CheckBox180degreeLimit.Checked = DataToSet.Rotation180DegreeLimit
            CheckBoxSameSideLimit.Checked = DataToSet.RotationSameSideLimit
            CheckBoxParametersAreDistanceType.Checked = DataToSet.ParametersAreDistanceType
            CheckBoxScale.Checked = DataToSet.UseScaleFactor
            TextBoxBaseScale.Text = DataToSet.BaseScaleFactor
            RadioButtonOR.Checked = DataToSet.UseORforParams
            ' The AND button is set explicitly. Checking OR clears AND in a shared group, but
            ' unchecking OR does not check AND by itself.
            RadioButtonAND.Checked = Not RadioButtonOR.Checked
            ' Records saved with an empty base scale are shown with a default of 96.
            If TextBoxBaseScale.Text = "" Then TextBoxBaseScale.Text = "96"
        End If
        DoneInitializing = True 'Enable other events again.
    End Sub

    Private Sub RadioButtonCurrentSelection_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonCurrentSelection.CheckedChanged
        If RadioButtonCurrentSelection.Checked Then
            ' The count shown is the current selection at the moment the option is picked. It is
            ' not updated if the selection changes later.
            Dim IDs As List(Of ElementId) = MyUIDoc.Selection.GetElementIds
            LabelNumElementsSelected.Text = IDs.Count & " Elements in Selection"
        End If
    End Sub

    Private Sub RadioButtonAllInView_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonAllInView.CheckedChanged
        If RadioButtonAllInView.Checked Then
            ' For these view types the element count is refused, the label is reset to zero and
            ' the method ends before any collector is built.
            If MyDoc.ActiveView.ViewType = ViewType.ColumnSchedule Or
            MyDoc.ActiveView.ViewType = ViewType.CostReport Or
            MyDoc.ActiveView.ViewType = ViewType.DrawingSheet Or
            MyDoc.ActiveView.ViewType = ViewType.Internal Or
            MyDoc.ActiveView.ViewType = ViewType.LoadsReport Or
            MyDoc.ActiveView.ViewType = ViewType.PanelSchedule Or
            MyDoc.ActiveView.ViewType = ViewType.PresureLossReport Or
            MyDoc.ActiveView.ViewType = ViewType.ProjectBrowser Or
            MyDoc.ActiveView.ViewType = ViewType.Rendering Or
            MyDoc.ActiveView.ViewType = ViewType.Report Or
            MyDoc.ActiveView.ViewType = ViewType.Schedule Or
            MyDoc.ActiveView.ViewType = ViewType.SystemBrowser Or
            MyDoc.ActiveView.ViewType = ViewType.Undefined Or
            MyDoc.ActiveView.ViewType = ViewType.Walkthrough Then
                MsgBox("Please activate a compatible view before opening the tool to enable tagging.", , "Activate Compatible View")
                LabelNumElementsSelected.Text = "0 Elements in Selection"
                Return
            End If
            ' The collector is limited to elements visible in the active view. Element types are
            ' excluded, so the count covers placed instances of every category, not just the
            ' chosen one.
            Dim resultFilter As FilteredElementCollector = New FilteredElementCollector(MyDoc, MyDoc.ActiveView.Id)
            Dim ListofElements As ICollection(Of Element) = resultFilter.WhereElementIsNotElementType().ToElements()
            LabelNumElementsSelected.Text = ListofElements.Count & " Elements in Selection"
        End If
    End Sub


    Private Sub ButtonCheckAll_Click(sender As Object, e As EventArgs) Handles ButtonCheckAll.Click
        ' Every item is checked and then item 0 is unchecked again, so the item at index 0 always
        ' ends up unchecked.
        For i As Integer = 0 To CheckedListBoxTags.Items.Count - 1
            CheckedListBoxTags.SetItemChecked(i, True)
        Next
        'Do not check the first item.
        CheckedListBoxTags.SetItemChecked(0, False)
    End Sub


    Private Sub ButtonCheckNone_Click(sender As Object, e As EventArgs) Handles ButtonCheckNone.Click
        For i As Integer = 0 To CheckedListBoxTags.Items.Count - 1
            CheckedListBoxTags.SetItemChecked(i, False)
        Next
    End Sub


    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        ' Only the flag is set here. Code elsewhere that reads HasCancelled decides what
        ' cancelling does.
        HasCancelled = True
    End Sub


    Private Sub DeleteFromSourceButton_Click(sender As Object, e As EventArgs) Handles DeleteFromSourceButton.Click

        ' Tag descriptions are only unique within a preset, so deletion needs exactly one preset
        ' to know which records the checked descriptions refer to.
        If ListBoxPresets.SelectedItems.Count <> 1 Then
            MsgBox("Please select only one Preset in the Presets list in order to delete Tag Settigns", , "Select One Preset")
            Return
        End If
        Dim Result As DialogResult
        ' The count in the prompt is the number of checked items. Records are removed only where a
        ' checked description exists in the selected preset.
        Result = MessageBox.Show("Are you sure you want to delete (" & CheckedListBoxTags.CheckedItems.Count & ") CHECKED Tag Settings from the preset?",
                          "Confirm Delete CHECKED Tags",
                          MessageBoxButtons.YesNo,
                          MessageBoxIcon.Question,
                          MessageBoxDefaultButton.Button1)
        If Result = Windows.Forms.DialogResult.No Then Return
        Dim PresetDelete As String = ListBoxPresets.SelectedItem.ToString
        If PresetDelete = "" Then Return
        ' Matches are gathered into a separate list first and removed afterwards, because a
        ' collection cannot be changed while For Each is enumerating it.
        Dim ListToRemove As New List(Of TagCreationProperty)
        For Each TagDelete As String In CheckedListBoxTags.CheckedItems
            For Each Tag As TagCreationProperty In AllTagCreationProperties
                If (Tag.PresetName = PresetDelete) And (Tag.TagPresetDescription = TagDelete) Then
                    ListToRemove.Add(Tag)
                End If
            Next
        Next
        For Each tag As TagCreationProperty In ListToRemove
            Call AllTagCreationProperties.Remove(tag)
        Next
        ' The same write, re-read and rebuild order as in saving keeps the file, the list boxes
        ' and the tag list in step after the removal.
        Call WriteTextFileFromPresets()
        Call ReadElementTaggerPresetsFromTextFile(CurrentTemplateFileBox.Text)
        DoneInitializing = False
        Call SetListBoxesFromPresets(ListBoxPresets.SelectedItems(0).ToString)
        DoneInitializing = True
        Call RefreshTagListFromSelectedPreset()
        MsgBox("Selected Tag Settings have been deleted from the preset.", , "Finished Delete")
    End Sub

    Private Sub DeleteTemplateButton_Click(sender As Object, e As EventArgs) Handles DeleteTemplateButton.Click
        Dim Result As DialogResult
        ' All selected presets are deleted in one pass. The prompt shows how many will be removed.
        Result = MessageBox.Show("Are you sure you want to delete (" & ListBoxPresets.SelectedItems.Count & ") preset?",
                              "Confirm Delete",
                              MessageBoxButtons.YesNo,
                              MessageBoxIcon.Question,
                              MessageBoxDefaultButton.Button1)
        If Result = Windows.Forms.DialogResult.Yes Then
            For Each PresetDelete As String In ListBoxPresets.SelectedItems
                ' Blank entries in the selection are skipped so records with an empty preset name
                ' are never removed through them.
                If PresetDelete = "" Then Continue For
                Dim ListToRemove As New List(Of TagCreationProperty)
                For Each Tag As TagCreationProperty In AllTagCreationProperties
                    ' Every record belonging to the preset is collected, whatever its description,
                    ' so the whole preset disappears from the file on the next write.
                    If Tag.PresetName = PresetDelete Then
                        ListToRemove.Add(Tag)
                    End If
                Next
                For Each tag As TagCreationProperty In ListToRemove
                    Call AllTagCreationProperties.Remove(tag)
                Next
            Next
            Call WriteTextFileFromPresets()
            Call ReadElementTaggerPresetsFromTextFile(CurrentTemplateFileBox.Text)
            DoneInitializing = False
            Call SetListBoxesFromPresets(ListBoxPresets.SelectedItems(0).ToString)
            DoneInitializing = True
            Call RefreshTagListFromSelectedPreset()
            MsgBox("Selected Presets have been deleted.", , "Finished Delete")
        End If
    End Sub

    Private Sub RenameButton_Click(sender As Object, e As EventArgs) Handles RenameButton.Click
        ' Renaming works on exactly one preset, because every record of that preset receives the
        ' single new name.
        If ListBoxPresets.SelectedItems.Count <> 1 Then
            MsgBox("Please select only one Preset in the Presets list in order to delete Tag Settigns", , "Select One Preset")
            Return
        End If
        Dim RenameDialog As New SPTemplateSave(ListOfPresetNames)
        RenameDialog.Text = "Rename Preset"
        RenameDialog.Label1.Text = "Enter new preset name:"
        RenameDialog.ShowDialog()
        Dim NewName As String = RenameDialog.SelectedName
        ' An empty name, or the current name, leaves everything unchanged.
        If (NewName = "") Or (NewName = ListBoxPresets.SelectedItem.ToString) Then Return

        Dim ListToRemove As New List(Of TagCreationProperty)
        ' Records already stored under the new name are queued for removal. Renaming onto an
        ' existing preset name therefore replaces that preset's records with the renamed ones
        ' instead of merging the two sets.
        For Each TCP As TagCreationProperty In AllTagCreationProperties
            If TCP.PresetName = NewName Then
                ListToRemove.Add(TCP)
            End If
        Next
        Dim TagsToBeRenamed As New List(Of TagCreationProperty)
        If ListBoxPresets.SelectedItem IsNot Nothing Then
            ' TagCreationProperty is a structure, so TCP is a copy. ListToRemove receives it with
            ' the old name, which later removes the original records by their old key. The copy is
            ' then renamed and kept in TagsToBeRenamed for re-adding.
            For Each TCP As TagCreationProperty In AllTagCreationProperties
                If TCP.PresetName = ListBoxPresets.SelectedItem.ToString Then
                    ListToRemove.Add(TCP)
                    TCP.PresetName = NewName
                    TagsToBeRenamed.Add(TCP)
                End If
            Next
        End If

        For Each tag As TagCreationProperty In ListToRemove
            Call AllTagCreationProperties.Remove(tag)
        Next
        ' Removal runs first and the renamed copies are added afterwards. Removing after adding
        ' would delete the renamed records again whenever the old and new keys matched.
        For Each TCP As TagCreationProperty In TagsToBeRenamed
            TCP.PresetName = NewName
            Call AllTagCreationProperties.Add(TCP)
        Next
        Call WriteTextFileFromPresets()
        Call ReadElementTaggerPresetsFromTextFile(CurrentTemplateFileBox.Text)
        DoneInitializing = False
        Call SetListBoxesFromPresets(ListBoxPresets.SelectedItems(0).ToString)
        DoneInitializing = True
        Call RefreshTagListFromSelectedPreset()
        Try
            ' The renamed preset is selected and item 0 is cleared. A failure, for example when
            ' IndexOf returns -1 for a name not found after the reload, is swallowed.
            ListBoxPresets.SetSelected(ListBoxPresets.Items.IndexOf(NewName), True)
            ListBoxPresets.SetSelected(0, False)
        Catch ex As Exception
            Dim s As String = ""
        End Try
        MsgBox("Preset has been renamed.", , "Finished Rename")
    End Sub

#End Region

#Region "Selected Category Tab Handlers"

    Private Sub RadioButtonSelectMultipleViews_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonSelectMultipleViews.CheckedChanged
        ' For multiple views no count is computed here. The label only tells the user that views
        ' are chosen after Apply.
        If RadioButtonSelectMultipleViews.Checked Then LabelNumElementsSelected.Text = "Click Apply to select views"
    End Sub

#End Region

#Region "Tag Creation Behavior Tab Handlers"
    ''' <summary>
    ''' This dialog closes before the other tool runs, so the two are never open together.
    ''' </summary>
    Private Sub LinkLabelTagLightFixture_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabelTagLightFixture.LinkClicked
        'Find and run the existing Light Fixture tag tool.
        Me.Close()
        Dim MultiTagger As New MultiTag
        ' MultiTag is run with the command text "LightTypeSwitch" and an empty ElementSet, using
        ' this form's revit field.
        MultiTagger.Execute(Me.revit, "LightTypeSwitch", New ElementSet)
    End Sub

    Private Sub LinkLabelElecFixtTagger_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabelElecFixtTagger.LinkClicked
        'Find and run the existing Elec Fixture Tag tool.
        Me.Close()
        ' The circuit tag dialog is shown modally after this form closes. Any exception it raises
        ' is shown to the user.
        Dim CircuitTagger As New CircuitTagPlacer(Me.revit)
        Try
            Call CircuitTagger.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message, , "Electrical Fixture Tagger")
        End Try

    End Sub

    Private Sub CheckedListBoxTags_MouseClick(sender As Object, e As MouseEventArgs) Handles CheckedListBoxTags.MouseClick

    End Sub

    ''' <summary>
    ''' The two options exclude each other. Checking this one disables delete-existing-tags. If
    ''' delete-existing-tags was already checked, this box is unchecked again, with events
    ''' suppressed so the other handler does not run in turn.
    ''' </summary>
    Private Sub CheckBoxOnlyUntagged_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxOnlyUntagged.CheckedChanged
        If DoneInitializing = False Then Exit Sub
        CheckBoxDeleteExistingTags.Enabled = Not CheckBoxOnlyUntagged.Checked
        If CheckBoxDeleteExistingTags.Checked = True Then
            DoneInitializing = False
            CheckBoxOnlyUntagged.Checked = False
            DoneInitializing = True
        End If
    End Sub

    ''' <summary>
    ''' This mirrors CheckBoxOnlyUntagged_CheckedChanged. Checking delete-existing-tags disables
    ''' only-untagged, and the change is reverted if only-untagged was already checked.
    ''' </summary>
    Private Sub CheckBoxDeleteExistingTags_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxDeleteExistingTags.CheckedChanged
        If DoneInitializing = False Then Exit Sub
        CheckBoxOnlyUntagged.Enabled = Not CheckBoxDeleteExistingTags.Checked
        If CheckBoxOnlyUntagged.Checked = True Then
            DoneInitializing = False
            CheckBoxDeleteExistingTags.Checked = False
            DoneInitializing = True
        End If
    End Sub

#End Region

#Region "Orientation & Rotation Tab Handlers"
    ''' <summary>
    ''' The warning appears when the typed tag type is not one of the drop-down's loaded items. A
    ''' comparison with "Door Tag" fails for "door tag" if the item text differs in case.
    ''' </summary>
    Private Sub ComboBoxTagType_Leave(sender As Object, e As EventArgs) Handles ComboBoxTagType.Leave
        If ComboBoxTagType.Items.Contains(ComboBoxTagType.Text) Then
            LabelThisTagNotLoaded.Visible = False
        Else
            LabelThisTagNotLoaded.Visible = True
        End If
    End Sub

    Private Sub ComboBoxOrientation_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxOrientation.SelectedIndexChanged
        ' Each behaviour, offset and condition control below forwards any change to
        ' StartedCustomEdit, so all of them go through one shared path when the user edits a
        ' value.
        StartedCustomEdit()
    End Sub

    Private Sub RadioButtonAttachedEnd_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonAttachedEnd.CheckedChanged
        StartedCustomEdit()
    End Sub

    Private Sub RadioButtonFreeEnd_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonFreeEnd.CheckedChanged
        StartedCustomEdit()
    End Sub

    Private Sub CheckBox180degreeLimit_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox180degreeLimit.CheckedChanged
        StartedCustomEdit()
    End Sub

    Private Sub CheckBoxSameSideLimit_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxSameSideLimit.CheckedChanged
        StartedCustomEdit()
    End Sub
#End Region

#Region "Location Offset Properties - User changes a value on the form"
    ''' <summary>
    ''' Offset controls use the same shared path as the orientation controls when their values
    ''' change.
    ''' </summary>
    Private Sub ComboBoxOffsetFrom_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxOffsetFrom.SelectedIndexChanged
        StartedCustomEdit()
    End Sub

    Private Sub ComboBoxUnits_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxUnits.SelectedIndexChanged
        StartedCustomEdit()
    End Sub


    Private Sub TextBoxOffsetX_TextChanged(sender As Object, e As EventArgs) Handles TextBoxOffsetX.TextChanged
        StartedCustomEdit()
    End Sub

    Private Sub TextBoxOffsetY_TextChanged(sender As Object, e As EventArgs) Handles TextBoxOffsetY.TextChanged
        StartedCustomEdit()
    End Sub

    Private Sub CheckBoxScale_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxScale.CheckedChanged
        StartedCustomEdit()
    End Sub

    Private Sub ComboBoxOffsetXOperation_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxOffsetXOperation.SelectedIndexChanged
        StartedCustomEdit()
    End Sub

    Private Sub TextBoxOffsetXParameter_TextChanged(sender As Object, e As EventArgs) Handles TextBoxOffsetXParameter.TextChanged
        StartedCustomEdit()
    End Sub

    Private Sub TextBoxFactorX_TextChanged(sender As Object, e As EventArgs) Handles TextBoxFactorX.TextChanged
        StartedCustomEdit()
    End Sub

    Private Sub ComboBoxOffsetYOperation_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxOffsetYOperation.SelectedIndexChanged
        StartedCustomEdit()
    End Sub

    Private Sub TextBoxOffsetYParameter_TextChanged(sender As Object, e As EventArgs) Handles TextBoxOffsetYParameter.TextChanged
        StartedCustomEdit()
    End Sub

    Private Sub TextBoxFactorY_TextChanged(sender As Object, e As EventArgs) Handles TextBoxFactorY.TextChanged
        StartedCustomEdit()
    End Sub

#End Region

#Region "Other handlers for changing values on Conditions Tabs"

    ''' <summary>
    ''' Condition controls, including the base scale box, also go through StartedCustomEdit.
    ''' </summary>
    Private Sub CheckBoxParametersAreDistanceType_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxParametersAreDistanceType.CheckedChanged
        StartedCustomEdit()
    End Sub

    Private Sub TextBoxParam1_TextChanged(sender As Object, e As EventArgs) Handles TextBoxParam1.TextChanged
        StartedCustomEdit()
    End Sub

    Private Sub ComboBoxCompareOperator1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxCompareOperator1.SelectedIndexChanged
        StartedCustomEdit()
    End Sub

    Private Sub TextBoxValueToCheck1_TextChanged(sender As Object, e As EventArgs) Handles TextBoxValueToCheck1.TextChanged
        StartedCustomEdit()
    End Sub

    Private Sub TextBoxParam2_TextChanged(sender As Object, e As EventArgs) Handles TextBoxParam2.TextChanged
        StartedCustomEdit()
    End Sub

    Private Sub ComboBoxCompareOperator2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxCompareOperator2.SelectedIndexChanged
        StartedCustomEdit()
    End Sub
    Private Sub TextBoxValueToCheck2_TextChanged(sender As Object, e As EventArgs) Handles TextBoxValueToCheck2.TextChanged
        StartedCustomEdit()
    End Sub
    Private Sub TextBoxBaseScale_TextChanged(sender As Object, e As EventArgs) Handles TextBoxBaseScale.TextChanged
        StartedCustomEdit()
    End Sub
#End Region

    ''' <summary>
    ''' One saved tag setting, as read from and written to the template file. Its identity is the
    ''' pair of preset name and tag description, and the other fields are payload. As a structure it
    ''' is copied on assignment and in For Each, so changing a field changes only that copy.
    ''' </summary>
    Public Structure TagCreationProperty
        Public PresetName As String
        Public TagPresetDescription As String
        Public Category As String
        Public FamilyType As String
        Public Orientation As String
        Public HasLeader As Boolean
        Public LeaderType As String
        Public OffsetFrom As String
        Public OffsetUnits As String
        ''' <summary>
        ''' Offsets, factors and the base scale are held as the raw text from the text boxes, so an
        ''' empty or non-numeric value is stored as it is.
        ''' </summary>
        Public OffsetX As String
        Public OffsetXOperand As String
        Public OffsetXParameter As String
        Public XFactor As String
        Public OffsetY As String
        Public OffsetYOperand As String
        Public OffsetYParameter As String
        Public Yfactor As String
        Public RelativeToRotation As Boolean
        Public OnlyTagIf As Boolean
        Public Param1 As String
        Public Param1Operator As String
        Public CompareValue1 As String
        Public Param2 As String
        Public Param2Operator As String
        Public CompareValue2 As String
        Public Rotation180DegreeLimit As Boolean
        Public RotationSameSideLimit As Boolean
        Public ParametersAreDistanceType As Boolean
        Public UseScaleFactor As Boolean
        Public BaseScaleFactor As String
        Public UseORforParams As Boolean

        'Two tag settings are the same when preset name and tag description match.
        Public Overrides Function Equals(obj As Object) As Boolean
            ' A cast that fails on an object of another type raises an exception, which is caught
            ' and reported as not equal.
            Try
                Dim OtherPresetName As String = CType(obj, TagCreationProperty).PresetName
                Dim OtherDescription As String = CType(obj, TagCreationProperty).TagPresetDescription
                ' Only the two key fields are compared. Two records with different categories or
                ' offsets are still equal when their preset name and description match.
                If (OtherPresetName = PresetName) And (OtherDescription = TagPresetDescription) Then
                    Return True
                End If
                Return False
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Structure

    ''' <summary>
    ''' Pairs a Revit element with a view, for example an element to be tagged and the view it is
    ''' tagged in.
    ''' </summary>
    Public Structure ElementViewPair
        Public Elem As Element
        Public View As Autodesk.Revit.DB.View
    End Structure

End Class
