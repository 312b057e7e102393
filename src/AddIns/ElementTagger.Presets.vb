#Region "Imports"
Imports System.IO
Imports System.Text
Imports Autodesk.Revit.Attributes
Imports Autodesk.Revit.DB
Imports Autodesk.Revit.UI
Imports Autodesk.Revit
Imports System
Imports Autodesk.Revit.DB.Architecture
Imports Autodesk.Revit.UI.Selection
Imports Autodesk.Revit.DB.Electrical
Imports System.Math

Imports Autodesk.Revit.DB.Mechanical
Imports Autodesk.Revit.DB.Plumbing
Imports Autodesk.Revit.DB.Structure
#End Region

Partial Class ElementTagger
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both lists are cleared first, so a missing file or a file with no valid lines leaves the
    ''' form with no presets. Each line is split on tabs, and field positions 0 to 31 map to fixed
    ''' properties in the same order that WriteTextFileFromPresets writes them.
    ''' </summary>
    Private Sub ReadElementTaggerPresetsFromTextFile(ByVal MyFileName As String)
        ListOfPresetNames.Clear()
        AllTagCreationProperties.Clear()

        'read Stream Table data into list of strings then write them into return string list
        Dim TaggerPresets() As String
        Dim LineList As New List(Of String)
        ' A missing file is not reported; the lists simply stay empty.
        If File.Exists(MyFileName) Then
            TaggerPresets = File.ReadAllLines(MyFileName)
            LineList.AddRange(TaggerPresets)

            Try
                For k As Integer = 0 To LineList.Count - 1
                    Try
                        ' Blank or whitespace-only lines are skipped without a message.
                        If LineList(k).Trim = "" Then
                            Continue For
                        End If
                        Dim LineData = LineList(k).Split(vbTab)
                        ' Only lines whose first field is exactly "TagPreset" are read; any other
                        ' first field is ignored silently. For example,
                        ' "TagPreset<tab>Walls<tab>Left tag<tab>..." adds an entry to preset
                        ' "Walls" with description "Left tag".
                        If LineData(0) = "TagPreset" Then
                            Dim MyNewTagPropertyElement As New TagCreationProperty
                            With MyNewTagPropertyElement
                                .PresetName = LineData(1)
                                ' A name seen again on a later line is not added twice, so one
                                ' preset can own several tag entries.
                                If Not ListOfPresetNames.Contains(.PresetName) Then
                                    ListOfPresetNames.Add(.PresetName)
                                End If
                                .TagPresetDescription = LineData(2)
                                .Category = LineData(3)
                                .FamilyType = LineData(4)
                                .Orientation = LineData(5)
                                ' Boolean fields go through CBool, so "True" or "False" as written
                                ' by the save routine convert directly. Text that cannot convert
                                ' becomes False, and the line is still kept.
                                Try
                                    .HasLeader = CBool(LineData(6))
                                Catch ex As Exception
                                    .HasLeader = False
                                End Try
                                .LeaderType = LineData(7)
                                .OffsetFrom = LineData(8)
                                .OffsetUnits = LineData(9)
                                .OffsetX = LineData(10)
                                .OffsetXOperand = LineData(11)
                                .OffsetXParameter = LineData(12)
                                .XFactor = LineData(13)
                                .OffsetY = LineData(14)
                                .OffsetYOperand = LineData(15)
                                .OffsetYParameter = LineData(16)
                                .Yfactor = LineData(17)
                                Try
                                    .RelativeToRotation = CBool(LineData(18))
                                Catch ex As Exception
                                    .RelativeToRotation = False
                                End Try
                                Try
                                    .OnlyTagIf = CBool(LineData(19))
                                Catch ex As Exception
                                    .OnlyTagIf = False
                                End Try
                                .Param1 = LineData(20)
                                .Param1Operator = LineData(21)
                                .CompareValue1 = LineData(22)
                                .Param2 = LineData(23)
                                .Param2Operator = LineData(24)
                                .CompareValue2 = LineData(25)
                                Try
                                    .Rotation180DegreeLimit = CBool(LineData(26))
                                Catch ex As Exception
                                    .Rotation180DegreeLimit = False
                                End Try
                                Try
                                    .ParametersAreDistanceType = CBool(LineData(27))
                                Catch ex As Exception
                                    .ParametersAreDistanceType = False
                                End Try
                                Try
                                    .UseScaleFactor = CBool(LineData(28))
                                Catch ex As Exception
                                    .UseScaleFactor = False
                                End Try
                                .BaseScaleFactor = LineData(29)
                                Try
                                    .RotationSameSideLimit = CBool(LineData(30))
                                Catch ex As Exception
                                    .RotationSameSideLimit = False
                                End Try
                                Try
                                    .UseORforParams = CBool(LineData(31))
                                Catch ex As Exception
                                    .UseORforParams = False
                                End Try
                            End With
                            AllTagCreationProperties.Add(MyNewTagPropertyElement)
                        End If

                    Catch ex As Exception
                        ' A line with fewer than 32 fields raises an index error and ends up here.
                        ' The line is reported with its one-based number and then skipped, and
                        ' reading goes on with the next line.
                        TaskDialog.Show("Read Error", "Error reading line " & k + 1 & " of file: " & MyFileName & " .  This line will be skipped." & vbCrLf & vbCrLf & "Contents of entry with error: " & LineList(k) & vbCrLf & vbCrLf & ex.Message)
                    End Try
                Next

            Catch ex As Exception
                ' Catches only errors raised outside the per-line handler, since each line has its
                ' own Try.
                MsgBox(ex.Message, , "Read Error")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Rewrites the whole preset file at the path typed in CurrentTemplateFileBox, one line per
    ''' entry in AllTagCreationProperties, so entries with the same preset name come out in list
    ''' order.
    ''' </summary>
    Public Sub WriteTextFileFromPresets()
        Dim MyFilePath As String = CurrentTemplateFileBox.Text

        Dim FileInfo() As String
        Dim InfoList As New List(Of String)

        For Each MyTPE As TagCreationProperty In AllTagCreationProperties
            Dim ProcessingString As String = ""
            ' Fields follow the reader's index order 0 to 31, and Booleans concatenate as
            ' "True"/"False", which CBool reads back. The extra tabs at the end add empty fields
            ' 32 to 36, which the reader never looks at.
            ProcessingString = "TagPreset" & vbTab _
                & MyTPE.PresetName & vbTab _
                & MyTPE.TagPresetDescription & vbTab _
                & MyTPE.Category & vbTab _
                & MyTPE.FamilyType & vbTab _
                & MyTPE.Orientation & vbTab _
                & MyTPE.HasLeader & vbTab _
                & MyTPE.LeaderType & vbTab _
                & MyTPE.OffsetFrom & vbTab _
                & MyTPE.OffsetUnits & vbTab _
                & MyTPE.OffsetX & vbTab _
                & MyTPE.OffsetXOperand & vbTab _
                & MyTPE.OffsetXParameter & vbTab _
                & MyTPE.XFactor & vbTab _
                & MyTPE.OffsetY & vbTab _
                & MyTPE.OffsetYOperand & vbTab _
                & MyTPE.OffsetYParameter & vbTab _
                & MyTPE.Yfactor & vbTab _
                & MyTPE.RelativeToRotation & vbTab _
                & MyTPE.OnlyTagIf & vbTab _
                & MyTPE.Param1 & vbTab _
                & MyTPE.Param1Operator & vbTab _
                & MyTPE.CompareValue1 & vbTab _
                & MyTPE.Param2 & vbTab _
                & MyTPE.Param2Operator & vbTab _
                & MyTPE.CompareValue2 & vbTab _
                & MyTPE.Rotation180DegreeLimit & vbTab _
                & MyTPE.ParametersAreDistanceType & vbTab _
                & MyTPE.UseScaleFactor & vbTab _
                & MyTPE.BaseScaleFactor & vbTab _
                & MyTPE.RotationSameSideLimit & vbTab _
                & MyTPE.UseORforParams & vbTab _
                & vbTab & vbTab _
                & vbTab & vbTab

            InfoList.Add(ProcessingString)
        Next
        FileInfo = InfoList.ToArray

        Try
            ' Writes UTF-16 text with a byte-order mark, and File.ReadAllLines detects this when
            ' the file is read back. Any write failure, whatever its cause, shows the same
            ' read-only message, and the file may be left unchanged.
            File.WriteAllLines(MyFilePath, FileInfo, Encoding.Unicode)
        Catch ex As Exception
            TaskDialog.Show("Unable to Write Templates File", "Unable to Write Templates File.  Folder may be read-only.")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the preset list and always adds "&lt;None&gt;" last, so index 0 exists even when
    ''' there are no presets. If the requested name is absent, the first item is selected instead:
    ''' the first preset, or "&lt;None&gt;" when the list is empty.
    ''' </summary>
    Private Sub SetListBoxesFromPresets(ByVal PresetNameToselect As Object)
        ListBoxPresets.Items.Clear()

        For Each MyTPE In ListOfPresetNames
            ListBoxPresets.Items.Add(MyTPE)
        Next
        ListBoxPresets.Items.Add("<None>")

        If ListBoxPresets.Items.Contains(PresetNameToselect) Then
            ListBoxPresets.SetSelected(ListBoxPresets.Items.IndexOf(PresetNameToselect), True)
        Else
            ListBoxPresets.SetSelected(0, True)
        End If
    End Sub

    ''' <summary>
    ''' Row 0 of the tag list is always the "&lt;Current Selected Settings&gt;" entry. The rows
    ''' after it are the descriptions of every entry whose preset is among the selected items,
    ''' because the preset list can hold more than one selection.
    ''' </summary>
    Private Sub RefreshTagListFromSelectedPreset()

        CheckedListBoxTags.Items.Clear()
        CheckedListBoxTags.Items.Add("<Current Selected Settings>")

        Dim AtLeastOneTagMissing As Boolean = False

        For Each MyTPE In AllTagCreationProperties
            If ListBoxPresets.SelectedItems.Contains(MyTPE.PresetName) Then
                Dim MyTagID As ElementId = GetTagIDFromLoadedTags(MyTPE)
                ' A tag entry whose type GetTagIDFromLoadedTags cannot resolve still gets a row,
                ' but it turns on the warning label.
                If MyTagID Is Nothing Then
                    AtLeastOneTagMissing = True
                End If
                CheckedListBoxTags.Items.Add(MyTPE.TagPresetDescription)
            End If
        Next
        LabelTagWarning.Visible = AtLeastOneTagMissing

        ' Starts at 1 so that every preset row is checked and the "<Current Selected Settings>"
        ' row is left for the rule below.
        For J As Integer = 1 To CheckedListBoxTags.Items.Count - 1
            CheckedListBoxTags.SetItemChecked(J, True)
        Next

        ' Row 0 is checked only when "<None>" is the sole selection. Selecting "Walls" and
        ' "<None>" together gives a count of 2, so row 0 is unchecked and only the Walls rows are
        ' checked.
        If ListBoxPresets.SelectedItems.Count = 1 And ListBoxPresets.SelectedItems.Contains("<None>") Then
            CheckedListBoxTags.SetItemChecked(0, True)
        Else
            CheckedListBoxTags.SetItemChecked(0, False)
        End If

        ' Highlights the first real tag row when there is one; with only row 0 present, nothing is
        ' highlighted.
        If CheckedListBoxTags.Items.Count > 1 Then
            CheckedListBoxTags.SetSelected(1, True)
        End If

    End Sub
    ''' <summary>
    ''' The leader-end choices can be changed only while a leader is on. Any change to the leader
    ''' setting also counts as a custom edit.
    ''' </summary>
    Private Sub CheckBoxLeader_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxLeader.CheckedChanged
        RadioButtonAttachedEnd.Enabled = CheckBoxLeader.Checked
        RadioButtonFreeEnd.Enabled = CheckBoxLeader.Checked
        StartedCustomEdit()
    End Sub
    ''' <summary>
    ''' Gathers category names from every open document, not only MyDoc, as "Name" for a category
    ''' and "Name: SubName" for each subcategory. Duplicates across documents are dropped, and names
    ''' containing ".dwg" in any letter case are skipped together with their subcategories.
    ''' </summary>
    Private Function GetListofCategoriesAndSubcategories() As List(Of String)
        Dim MyReturnList As New List(Of String)

        For Each MyProjectDoc As Document In MyApp.Application.Documents 'first documents
            For Each AnnoCat As Category In MyProjectDoc.Settings.Categories        'then all categories
                ' A category or subcategory that throws while being read is skipped, so one bad
                ' entry does not stop the rest of the list.
                Try
                    Dim CatName As String = AnnoCat.Name
                    If CatName.ToLower.Contains(".dwg") Then
                        'skip
                    Else
                        If Not MyReturnList.Contains(CatName) Then MyReturnList.Add(CatName)

                        For Each SubCat As Category In AnnoCat.SubCategories    'also then all SubCategories
                            Try
                                If Not MyReturnList.Contains(CatName & ": " & SubCat.Name) Then
                                    MyReturnList.Add(CatName & ": " & SubCat.Name)
                                End If
                            Catch ex As Exception
                                'skip
                                Dim DontComplainAboutEmpty As String = ""
                            End Try
                        Next
                    End If
                Catch ex As Exception
                    'skip
                    Dim DontComplainAboutEmpty As String = ""
                End Try

            Next
        Next
        Return MyReturnList
    End Function
    ''' <summary>
    ''' Marks the form as using hand-edited settings: it checks the "&lt;Current Selected
    ''' Settings&gt;" row and shows LabelCustomActive. The base scale is filled only on the first
    ''' edit, while the label is still hidden, so a scale the user typed later is not overwritten.
    ''' </summary>
    Private Sub StartedCustomEdit()
        If Not DoneInitializing Then Exit Sub

        If CheckedListBoxTags.Items.Count > 0 Then
            ' Row 0 is added first by RefreshTagListFromSelectedPreset, so when the list is not
            ' empty this lookup finds it.
            CheckedListBoxTags.SetItemChecked(CheckedListBoxTags.Items.IndexOf("<Current Selected Settings>"), True)
            If LabelCustomActive.Visible = False Then
                ' In the project browser the base scale is set to a fixed 96 instead of being read
                ' from the view's scale.
                If MyUIDoc.ActiveView.ViewType = ViewType.ProjectBrowser Then
                    TextBoxBaseScale.Text = 96
                Else
                    TextBoxBaseScale.Text = MyUIDoc.ActiveView.Scale
                End If

            End If
            LabelCustomActive.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Refiltering comes first. Setting the first tag type there raises
    ''' ComboBoxTagType_SelectedIndexChanged, which calls StartedCustomEdit as well.
    ''' </summary>
    Private Sub ComboBoxCategory_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxCategory.SelectedIndexChanged
        FilterFamilyTypeList()
        StartedCustomEdit()
    End Sub
    ''' <summary>
    ''' Fills the tag-type box with every ElementType in MyDoc whose category matches the name in
    ''' ComboBoxCategory, resolved through GetCategoryFromString.
    ''' </summary>
    Private Sub FilterFamilyTypeList()
        ComboBoxTagType.Items.Clear()

        Dim Selected_CategoryName As String = ComboBoxCategory.Text
        Dim SelectedCategory = GetCategoryFromString(Selected_CategoryName)

        Dim FilteredElementsInCurrentCategory As ICollection(Of Element)
        Dim ReturnFamilyTypeList() As String
        Dim ReturnFamilyTypeListIndex As Integer
        ' If building or running the filter throws, a message is shown and the box stays empty.
        Try
            Dim FirstFilter = New FilteredElementCollector(MyDoc)
            Dim CategoryFilter = New ElementCategoryFilter(SelectedCategory.Id)
            Dim ElementTypeFilter = New ElementClassFilter(GetType(ElementType))
            Dim Combinedfilter = New LogicalAndFilter(CategoryFilter, ElementTypeFilter)

            FilteredElementsInCurrentCategory = FirstFilter.WherePasses(Combinedfilter).ToElements
        Catch ex As Exception
            MsgBox("Unable to filter selected category.")
            Exit Sub
        End Try

        ReturnFamilyTypeListIndex = 0
        For Each anElement As Element In FilteredElementsInCurrentCategory
            Dim ThisCastFamilySymbol = TryCast(anElement, FamilySymbol)
            If ThisCastFamilySymbol IsNot Nothing Then
                ' The array grows by one slot for each match and stays Nothing when nothing
                ' matches.
                ReDim Preserve ReturnFamilyTypeList(ReturnFamilyTypeListIndex)
                ' Family types show as "[Family]Type", so a family "Door Tag" with type "Standard"
                ' appears as "[Door Tag]Standard". Other element types use their FamilyName in the
                ' same pattern.
                ReturnFamilyTypeList(ReturnFamilyTypeListIndex) = "[" & ThisCastFamilySymbol.Family.Name & "]" & ThisCastFamilySymbol.Name
                ReturnFamilyTypeListIndex += 1
            Else
                Dim ThisCastElementType = TryCast(anElement, ElementType)
                If ThisCastElementType IsNot Nothing Then
                    ReDim Preserve ReturnFamilyTypeList(ReturnFamilyTypeListIndex)
                    ReturnFamilyTypeList(ReturnFamilyTypeListIndex) = "[" & ThisCastElementType.FamilyName & "]" & ThisCastElementType.Name
                    ReturnFamilyTypeListIndex += 1
                End If
            End If
        Next

        ' With no matching types the box is left blank with no selection, so no
        ' SelectedIndexChanged event is raised from here.
        If ReturnFamilyTypeList Is Nothing = True Then
            ComboBoxTagType.Text = ""
        Else

            ComboBoxTagType.Items.AddRange(ReturnFamilyTypeList)
            ' Selecting the first type raises SelectedIndexChanged, which counts as a custom edit
            ' once initialization is done.
            ComboBoxTagType.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Any key press closes the category drop-down while the user types.
    ''' </summary>
    Private Sub ComboBoxCategory_KeyDown(sender As Object, e As KeyEventArgs) Handles ComboBoxCategory.KeyDown
        ComboBoxCategory.DroppedDown = False
    End Sub
    ''' <summary>
    ''' Choosing a tag type by hand or through FilterFamilyTypeList switches the form to custom
    ''' settings.
    ''' </summary>
    Private Sub ComboBoxTagType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxTagType.SelectedIndexChanged
        StartedCustomEdit()
    End Sub
    ''' <summary>
    ''' Any key press closes the tag-type drop-down while the user types.
    ''' </summary>
    Private Sub ComboBoxTagType_KeyDown(sender As Object, e As KeyEventArgs) Handles ComboBoxTagType.KeyDown
        ComboBoxTagType.DroppedDown = False
    End Sub


End Class
