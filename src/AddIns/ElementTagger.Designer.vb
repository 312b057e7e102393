Partial Class ElementTagger
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ElementTagger))
        Me.ListBoxPresets = New System.Windows.Forms.ListBox()
        Me.CheckedListBoxTags = New System.Windows.Forms.CheckedListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CurrentTemplateFileBox = New System.Windows.Forms.ComboBox()
        Me.TemplateBrowseButton = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.RadioButtonSelectMultipleViews = New System.Windows.Forms.RadioButton()
        Me.RadioButtonAllInView = New System.Windows.Forms.RadioButton()
        Me.RadioButtonAllElements = New System.Windows.Forms.RadioButton()
        Me.CheckBoxDeleteExistingTags = New System.Windows.Forms.CheckBox()
        Me.LabelNumElementsSelected = New System.Windows.Forms.Label()
        Me.CheckBoxOnlyUntagged = New System.Windows.Forms.CheckBox()
        Me.RadioButtonCurrentSelection = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ButtonCheckNone = New System.Windows.Forms.Button()
        Me.ButtonCheckAll = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TextBoxOffsetXParameter = New System.Windows.Forms.TextBox()
        Me.TextBoxOffsetYParameter = New System.Windows.Forms.TextBox()
        Me.TextBoxFactorY = New System.Windows.Forms.TextBox()
        Me.TextBoxFactorX = New System.Windows.Forms.TextBox()
        Me.CheckBoxParametersAreDistanceType = New System.Windows.Forms.CheckBox()
        Me.TextBoxParam2 = New System.Windows.Forms.TextBox()
        Me.CheckBoxScale = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSameSideLimit = New System.Windows.Forms.CheckBox()
        Me.TextBoxBaseScale = New System.Windows.Forms.TextBox()
        Me.ButtonApplyTags = New System.Windows.Forms.Button()
        Me.ComboBoxCategory = New System.Windows.Forms.ComboBox()
        Me.ComboBoxTagType = New System.Windows.Forms.ComboBox()
        Me.ComboBoxOffsetFrom = New System.Windows.Forms.ComboBox()
        Me.ComboBoxUnits = New System.Windows.Forms.ComboBox()
        Me.ButtonSelectSample = New System.Windows.Forms.Button()
        Me.TextBoxOffsetX = New System.Windows.Forms.TextBox()
        Me.ComboBoxOffsetXOperation = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBoxOffsetY = New System.Windows.Forms.TextBox()
        Me.ComboBoxOffsetYOperation = New System.Windows.Forms.ComboBox()
        Me.CheckBoxRelativeRotation = New System.Windows.Forms.CheckBox()
        Me.ButtonSaveToPreset = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LabelThisTagNotLoaded = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.ComboBoxOrientation = New System.Windows.Forms.ComboBox()
        Me.RadioButtonFreeEnd = New System.Windows.Forms.RadioButton()
        Me.RadioButtonAttachedEnd = New System.Windows.Forms.RadioButton()
        Me.CheckBoxLeader = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.CheckBox180degreeLimit = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.CheckBoxOnlyTagIf = New System.Windows.Forms.CheckBox()
        Me.LabelParam1 = New System.Windows.Forms.Label()
        Me.TextBoxParam1 = New System.Windows.Forms.TextBox()
        Me.ComboBoxCompareOperator1 = New System.Windows.Forms.ComboBox()
        Me.TextBoxValueToCheck1 = New System.Windows.Forms.TextBox()
        Me.TextBoxValueToCheck2 = New System.Windows.Forms.TextBox()
        Me.ComboBoxCompareOperator2 = New System.Windows.Forms.ComboBox()
        Me.LabelParam2 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.RadioButtonOR = New System.Windows.Forms.RadioButton()
        Me.RadioButtonAND = New System.Windows.Forms.RadioButton()
        Me.LabelCustomActive = New System.Windows.Forms.Label()
        Me.LinkLabelElecFixtTagger = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelTagLightFixture = New System.Windows.Forms.LinkLabel()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.DeleteTemplateButton = New System.Windows.Forms.Button()
        Me.RenameButton = New System.Windows.Forms.Button()
        Me.DeleteFromSourceButton = New System.Windows.Forms.Button()
        Me.LabelTagWarning = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListBoxPresets
        '
        Me.ListBoxPresets.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ListBoxPresets.FormattingEnabled = True
        Me.ListBoxPresets.Location = New System.Drawing.Point(41, 44)
        Me.ListBoxPresets.Name = "ListBoxPresets"
        Me.ListBoxPresets.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.ListBoxPresets.Size = New System.Drawing.Size(247, 303)
        Me.ListBoxPresets.Sorted = True
        Me.ListBoxPresets.TabIndex = 0
        '
        'CheckedListBoxTags
        '
        Me.CheckedListBoxTags.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckedListBoxTags.CheckOnClick = True
        Me.CheckedListBoxTags.FormattingEnabled = True
        Me.CheckedListBoxTags.Location = New System.Drawing.Point(307, 44)
        Me.CheckedListBoxTags.Name = "CheckedListBoxTags"
        Me.CheckedListBoxTags.Size = New System.Drawing.Size(234, 304)
        Me.CheckedListBoxTags.Sorted = True
        Me.CheckedListBoxTags.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(227, 516)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Presets settings file:"
        '
        'CurrentTemplateFileBox
        '
        Me.CurrentTemplateFileBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CurrentTemplateFileBox.FormattingEnabled = True
        Me.CurrentTemplateFileBox.Location = New System.Drawing.Point(344, 513)
        Me.CurrentTemplateFileBox.Name = "CurrentTemplateFileBox"
        Me.CurrentTemplateFileBox.Size = New System.Drawing.Size(702, 21)
        Me.CurrentTemplateFileBox.TabIndex = 3
        Me.CurrentTemplateFileBox.TabStop = False
        '
        'TemplateBrowseButton
        '
        Me.TemplateBrowseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TemplateBrowseButton.Location = New System.Drawing.Point(1062, 511)
        Me.TemplateBrowseButton.Name = "TemplateBrowseButton"
        Me.TemplateBrowseButton.Size = New System.Drawing.Size(33, 23)
        Me.TemplateBrowseButton.TabIndex = 4
        Me.TemplateBrowseButton.TabStop = False
        Me.TemplateBrowseButton.Text = "..."
        Me.ToolTip1.SetToolTip(Me.TemplateBrowseButton, "Select a new location such as a shared network drive for storing preset definition" &
                "s.")
        Me.TemplateBrowseButton.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.GroupBox5)
        Me.GroupBox1.Controls.Add(Me.RadioButtonAllElements)
        Me.GroupBox1.Controls.Add(Me.CheckBoxDeleteExistingTags)
        Me.GroupBox1.Controls.Add(Me.LabelNumElementsSelected)
        Me.GroupBox1.Controls.Add(Me.CheckBoxOnlyUntagged)
        Me.GroupBox1.Controls.Add(Me.RadioButtonCurrentSelection)
        Me.GroupBox1.Location = New System.Drawing.Point(41, 389)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(499, 70)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Apply To:"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.RadioButtonSelectMultipleViews)
        Me.GroupBox5.Controls.Add(Me.RadioButtonAllInView)
        Me.GroupBox5.Location = New System.Drawing.Point(244, 0)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(255, 43)
        Me.GroupBox5.TabIndex = 8
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "In View:"
        '
        'RadioButtonSelectMultipleViews
        '
        Me.RadioButtonSelectMultipleViews.AutoSize = True
        Me.RadioButtonSelectMultipleViews.Location = New System.Drawing.Point(136, 17)
        Me.RadioButtonSelectMultipleViews.Name = "RadioButtonSelectMultipleViews"
        Me.RadioButtonSelectMultipleViews.Size = New System.Drawing.Size(92, 17)
        Me.RadioButtonSelectMultipleViews.TabIndex = 3
        Me.RadioButtonSelectMultipleViews.Text = "Multiple Views"
        Me.ToolTip1.SetToolTip(Me.RadioButtonSelectMultipleViews, "Apply selected tags to all compatible elements in multiple views.   Views will be " &
                "selected when you click Apply.")
        Me.RadioButtonSelectMultipleViews.UseVisualStyleBackColor = True
        '
        'RadioButtonAllInView
        '
        Me.RadioButtonAllInView.AutoSize = True
        Me.RadioButtonAllInView.Checked = True
        Me.RadioButtonAllInView.Location = New System.Drawing.Point(21, 17)
        Me.RadioButtonAllInView.Name = "RadioButtonAllInView"
        Me.RadioButtonAllInView.Size = New System.Drawing.Size(85, 17)
        Me.RadioButtonAllInView.TabIndex = 1
        Me.RadioButtonAllInView.TabStop = True
        Me.RadioButtonAllInView.Text = "Current View"
        Me.ToolTip1.SetToolTip(Me.RadioButtonAllInView, "Apply selected tags to all compatible elements in the current view.")
        Me.RadioButtonAllInView.UseVisualStyleBackColor = True
        '
        'RadioButtonAllElements
        '
        Me.RadioButtonAllElements.AutoSize = True
        Me.RadioButtonAllElements.Location = New System.Drawing.Point(147, 17)
        Me.RadioButtonAllElements.Name = "RadioButtonAllElements"
        Me.RadioButtonAllElements.Size = New System.Drawing.Size(82, 17)
        Me.RadioButtonAllElements.TabIndex = 9
        Me.RadioButtonAllElements.TabStop = True
        Me.RadioButtonAllElements.Text = "All Elements"
        Me.RadioButtonAllElements.UseVisualStyleBackColor = True
        '
        'CheckBoxDeleteExistingTags
        '
        Me.CheckBoxDeleteExistingTags.AutoSize = True
        Me.CheckBoxDeleteExistingTags.Location = New System.Drawing.Point(181, 42)
        Me.CheckBoxDeleteExistingTags.Name = "CheckBoxDeleteExistingTags"
        Me.CheckBoxDeleteExistingTags.Size = New System.Drawing.Size(123, 17)
        Me.CheckBoxDeleteExistingTags.TabIndex = 5
        Me.CheckBoxDeleteExistingTags.Text = "Delete Existing Tags"
        Me.ToolTip1.SetToolTip(Me.CheckBoxDeleteExistingTags, "If placing a new tag on an element, delete all existing tags on this element.")
        Me.CheckBoxDeleteExistingTags.UseVisualStyleBackColor = True
        '
        'LabelNumElementsSelected
        '
        Me.LabelNumElementsSelected.AutoSize = True
        Me.LabelNumElementsSelected.ForeColor = System.Drawing.Color.DarkRed
        Me.LabelNumElementsSelected.Location = New System.Drawing.Point(329, 50)
        Me.LabelNumElementsSelected.Name = "LabelNumElementsSelected"
        Me.LabelNumElementsSelected.Size = New System.Drawing.Size(123, 13)
        Me.LabelNumElementsSelected.TabIndex = 4
        Me.LabelNumElementsSelected.Text = "__ Elements in Selection"
        '
        'CheckBoxOnlyUntagged
        '
        Me.CheckBoxOnlyUntagged.AutoSize = True
        Me.CheckBoxOnlyUntagged.Location = New System.Drawing.Point(27, 42)
        Me.CheckBoxOnlyUntagged.Name = "CheckBoxOnlyUntagged"
        Me.CheckBoxOnlyUntagged.Size = New System.Drawing.Size(140, 17)
        Me.CheckBoxOnlyUntagged.TabIndex = 2
        Me.CheckBoxOnlyUntagged.Text = "Only untagged elements"
        Me.ToolTip1.SetToolTip(Me.CheckBoxOnlyUntagged, "If any tag exists on an element, skip this element.")
        Me.CheckBoxOnlyUntagged.UseVisualStyleBackColor = True
        '
        'RadioButtonCurrentSelection
        '
        Me.RadioButtonCurrentSelection.AutoSize = True
        Me.RadioButtonCurrentSelection.Checked = True
        Me.RadioButtonCurrentSelection.Location = New System.Drawing.Point(27, 17)
        Me.RadioButtonCurrentSelection.Name = "RadioButtonCurrentSelection"
        Me.RadioButtonCurrentSelection.Size = New System.Drawing.Size(106, 17)
        Me.RadioButtonCurrentSelection.TabIndex = 0
        Me.RadioButtonCurrentSelection.TabStop = True
        Me.RadioButtonCurrentSelection.Text = "Current Selection"
        Me.ToolTip1.SetToolTip(Me.RadioButtonCurrentSelection, "Apply selected tags to currently selected compatible elements in the current view" &
                ".")
        Me.RadioButtonCurrentSelection.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(38, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(101, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Preset (Multi-Select)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(304, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Tags"
        '
        'ButtonCheckNone
        '
        Me.ButtonCheckNone.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCheckNone.BackgroundImage = My.Resources.Resources.CheckNone32
        Me.ButtonCheckNone.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ButtonCheckNone.Location = New System.Drawing.Point(515, 15)
        Me.ButtonCheckNone.Name = "ButtonCheckNone"
        Me.ButtonCheckNone.Size = New System.Drawing.Size(26, 26)
        Me.ButtonCheckNone.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.ButtonCheckNone, "Check None")
        Me.ButtonCheckNone.UseVisualStyleBackColor = True
        '
        'ButtonCheckAll
        '
        Me.ButtonCheckAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCheckAll.BackgroundImage = My.Resources.Resources.CheckAll32
        Me.ButtonCheckAll.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ButtonCheckAll.Location = New System.Drawing.Point(483, 15)
        Me.ButtonCheckAll.Name = "ButtonCheckAll"
        Me.ButtonCheckAll.Size = New System.Drawing.Size(26, 26)
        Me.ButtonCheckAll.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.ButtonCheckAll, "Check All")
        Me.ButtonCheckAll.UseVisualStyleBackColor = True
        '
        'TextBoxOffsetXParameter
        '
        Me.TextBoxOffsetXParameter.Location = New System.Drawing.Point(247, 104)
        Me.TextBoxOffsetXParameter.Name = "TextBoxOffsetXParameter"
        Me.TextBoxOffsetXParameter.Size = New System.Drawing.Size(117, 20)
        Me.TextBoxOffsetXParameter.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.TextBoxOffsetXParameter, "(Optional) Type the name of a parameter whose value can be  used as an additional " &
                "offset.")
        '
        'TextBoxOffsetYParameter
        '
        Me.TextBoxOffsetYParameter.Location = New System.Drawing.Point(247, 131)
        Me.TextBoxOffsetYParameter.Name = "TextBoxOffsetYParameter"
        Me.TextBoxOffsetYParameter.Size = New System.Drawing.Size(117, 20)
        Me.TextBoxOffsetYParameter.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.TextBoxOffsetYParameter, "(Optional) Type the name of a parameter whose value can be  used as an additional " &
                "offset.")
        '
        'TextBoxFactorY
        '
        Me.TextBoxFactorY.Location = New System.Drawing.Point(390, 132)
        Me.TextBoxFactorY.Name = "TextBoxFactorY"
        Me.TextBoxFactorY.Size = New System.Drawing.Size(46, 20)
        Me.TextBoxFactorY.TabIndex = 22
        Me.TextBoxFactorY.Text = "1.0"
        Me.ToolTip1.SetToolTip(Me.TextBoxFactorY, "Enter a number factor to moltiply the parameter value by.")
        '
        'TextBoxFactorX
        '
        Me.TextBoxFactorX.Location = New System.Drawing.Point(390, 105)
        Me.TextBoxFactorX.Name = "TextBoxFactorX"
        Me.TextBoxFactorX.Size = New System.Drawing.Size(46, 20)
        Me.TextBoxFactorX.TabIndex = 19
        Me.TextBoxFactorX.Text = "1.0"
        Me.ToolTip1.SetToolTip(Me.TextBoxFactorX, "Enter a number factor to moltiply the parameter value by.")
        '
        'CheckBoxParametersAreDistanceType
        '
        Me.CheckBoxParametersAreDistanceType.AutoSize = True
        Me.CheckBoxParametersAreDistanceType.Checked = True
        Me.CheckBoxParametersAreDistanceType.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxParametersAreDistanceType.Location = New System.Drawing.Point(203, 157)
        Me.CheckBoxParametersAreDistanceType.Name = "CheckBoxParametersAreDistanceType"
        Me.CheckBoxParametersAreDistanceType.Size = New System.Drawing.Size(167, 17)
        Me.CheckBoxParametersAreDistanceType.TabIndex = 40
        Me.CheckBoxParametersAreDistanceType.TabStop = False
        Me.CheckBoxParametersAreDistanceType.Text = "Parameter data type is Length"
        Me.ToolTip1.SetToolTip(Me.CheckBoxParametersAreDistanceType, "When selected, the length values in the parameters will be converted to have cons" &
                "istent units with the selected units")
        Me.CheckBoxParametersAreDistanceType.UseVisualStyleBackColor = True
        '
        'TextBoxParam2
        '
        Me.TextBoxParam2.Enabled = False
        Me.TextBoxParam2.Location = New System.Drawing.Point(126, 407)
        Me.TextBoxParam2.Name = "TextBoxParam2"
        Me.TextBoxParam2.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxParam2.TabIndex = 41
        Me.ToolTip1.SetToolTip(Me.TextBoxParam2, "Optional second parameter rule.")
        '
        'CheckBoxScale
        '
        Me.CheckBoxScale.AutoSize = True
        Me.CheckBoxScale.Checked = True
        Me.CheckBoxScale.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxScale.Location = New System.Drawing.Point(302, 76)
        Me.CheckBoxScale.Name = "CheckBoxScale"
        Me.CheckBoxScale.Size = New System.Drawing.Size(136, 17)
        Me.CheckBoxScale.TabIndex = 41
        Me.CheckBoxScale.TabStop = False
        Me.CheckBoxScale.Text = "Scale from Base Scale:"
        Me.ToolTip1.SetToolTip(Me.CheckBoxScale, "Change the offset values when placed on views with different view scales.")
        Me.CheckBoxScale.UseVisualStyleBackColor = True
        '
        'CheckBoxSameSideLimit
        '
        Me.CheckBoxSameSideLimit.AutoSize = True
        Me.CheckBoxSameSideLimit.Location = New System.Drawing.Point(336, 19)
        Me.CheckBoxSameSideLimit.Name = "CheckBoxSameSideLimit"
        Me.CheckBoxSameSideLimit.Size = New System.Drawing.Size(148, 17)
        Me.CheckBoxSameSideLimit.TabIndex = 43
        Me.CheckBoxSameSideLimit.TabStop = False
        Me.CheckBoxSameSideLimit.Text = "Limit to Same Side in Plan"
        Me.ToolTip1.SetToolTip(Me.CheckBoxSameSideLimit, "If the element is rotated more than 45 degrees, place tag on the edge" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "of the element that is neares" &
                "t the originally specified placement.")
        Me.CheckBoxSameSideLimit.UseVisualStyleBackColor = True
        '
        'TextBoxBaseScale
        '
        Me.TextBoxBaseScale.Location = New System.Drawing.Point(438, 74)
        Me.TextBoxBaseScale.Name = "TextBoxBaseScale"
        Me.TextBoxBaseScale.Size = New System.Drawing.Size(46, 20)
        Me.TextBoxBaseScale.TabIndex = 44
        Me.ToolTip1.SetToolTip(Me.TextBoxBaseScale, "Base Scale: The scale of the view the settings were created from.")
        '
        'ButtonApplyTags
        '
        Me.ButtonApplyTags.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonApplyTags.Location = New System.Drawing.Point(136, 465)
        Me.ButtonApplyTags.Name = "ButtonApplyTags"
        Me.ButtonApplyTags.Size = New System.Drawing.Size(308, 23)
        Me.ButtonApplyTags.TabIndex = 10
        Me.ButtonApplyTags.Text = "Apply Selected Tags"
        Me.ButtonApplyTags.UseVisualStyleBackColor = True
        '
        'ComboBoxCategory
        '
        Me.ComboBoxCategory.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ComboBoxCategory.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ComboBoxCategory.FormattingEnabled = True
        Me.ComboBoxCategory.Location = New System.Drawing.Point(148, 22)
        Me.ComboBoxCategory.Name = "ComboBoxCategory"
        Me.ComboBoxCategory.Size = New System.Drawing.Size(321, 21)
        Me.ComboBoxCategory.Sorted = True
        Me.ComboBoxCategory.TabIndex = 11
        '
        'ComboBoxTagType
        '
        Me.ComboBoxTagType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ComboBoxTagType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ComboBoxTagType.FormattingEnabled = True
        Me.ComboBoxTagType.Location = New System.Drawing.Point(148, 49)
        Me.ComboBoxTagType.Name = "ComboBoxTagType"
        Me.ComboBoxTagType.Size = New System.Drawing.Size(321, 21)
        Me.ComboBoxTagType.Sorted = True
        Me.ComboBoxTagType.TabIndex = 12
        '
        'ComboBoxOffsetFrom
        '
        Me.ComboBoxOffsetFrom.FormattingEnabled = True
        Me.ComboBoxOffsetFrom.Items.AddRange(New Object() {"Family Insertion", "Bounding Box: Top Left", "Bounding Box: Top Center", "Bounding Box: Top Right", "Bounding Box: Middle Left", "Bounding Box: Middle Center", "Bounding Box: Middle Right", "Bounding Box: Bottom Left", "Bounding Box: Bottom Center", "Bounding Box: Bottom Right"})
        Me.ComboBoxOffsetFrom.Location = New System.Drawing.Point(119, 47)
        Me.ComboBoxOffsetFrom.Name = "ComboBoxOffsetFrom"
        Me.ComboBoxOffsetFrom.Size = New System.Drawing.Size(171, 21)
        Me.ComboBoxOffsetFrom.TabIndex = 13
        Me.ComboBoxOffsetFrom.Text = "Family Insertion"
        '
        'ComboBoxUnits
        '
        Me.ComboBoxUnits.FormattingEnabled = True
        Me.ComboBoxUnits.Items.AddRange(New Object() {"ft", "inches", "m", "mm"})
        Me.ComboBoxUnits.Location = New System.Drawing.Point(370, 47)
        Me.ComboBoxUnits.Name = "ComboBoxUnits"
        Me.ComboBoxUnits.Size = New System.Drawing.Size(96, 21)
        Me.ComboBoxUnits.TabIndex = 14
        Me.ComboBoxUnits.Text = "ft"
        '
        'ButtonSelectSample
        '
        Me.ButtonSelectSample.Location = New System.Drawing.Point(439, 103)
        Me.ButtonSelectSample.Name = "ButtonSelectSample"
        Me.ButtonSelectSample.Size = New System.Drawing.Size(43, 23)
        Me.ButtonSelectSample.TabIndex = 15
        Me.ButtonSelectSample.Text = "Select Sample Offset"
        Me.ButtonSelectSample.UseVisualStyleBackColor = True
        Me.ButtonSelectSample.Visible = False
        '
        'TextBoxOffsetX
        '
        Me.TextBoxOffsetX.Location = New System.Drawing.Point(86, 74)
        Me.TextBoxOffsetX.Name = "TextBoxOffsetX"
        Me.TextBoxOffsetX.Size = New System.Drawing.Size(56, 20)
        Me.TextBoxOffsetX.TabIndex = 15
        '
        'ComboBoxOffsetXOperation
        '
        Me.ComboBoxOffsetXOperation.FormattingEnabled = True
        Me.ComboBoxOffsetXOperation.Items.AddRange(New Object() {"Plus", "Minus", "Times", "Divided By"})
        Me.ComboBoxOffsetXOperation.Location = New System.Drawing.Point(62, 104)
        Me.ComboBoxOffsetXOperation.Name = "ComboBoxOffsetXOperation"
        Me.ComboBoxOffsetXOperation.Size = New System.Drawing.Size(95, 21)
        Me.ComboBoxOffsetXOperation.TabIndex = 17
        Me.ComboBoxOffsetXOperation.Text = "Plus"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(34, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(52, 13)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Category:"
        '
        'TextBoxOffsetY
        '
        Me.TextBoxOffsetY.Location = New System.Drawing.Point(212, 74)
        Me.TextBoxOffsetY.Name = "TextBoxOffsetY"
        Me.TextBoxOffsetY.Size = New System.Drawing.Size(56, 20)
        Me.TextBoxOffsetY.TabIndex = 16
        '
        'ComboBoxOffsetYOperation
        '
        Me.ComboBoxOffsetYOperation.FormattingEnabled = True
        Me.ComboBoxOffsetYOperation.Items.AddRange(New Object() {"Plus", "Minus", "Times", "Divided By"})
        Me.ComboBoxOffsetYOperation.Location = New System.Drawing.Point(62, 131)
        Me.ComboBoxOffsetYOperation.Name = "ComboBoxOffsetYOperation"
        Me.ComboBoxOffsetYOperation.Size = New System.Drawing.Size(95, 21)
        Me.ComboBoxOffsetYOperation.TabIndex = 20
        Me.ComboBoxOffsetYOperation.Text = "Plus"
        '
        'CheckBoxRelativeRotation
        '
        Me.CheckBoxRelativeRotation.AutoSize = True
        Me.CheckBoxRelativeRotation.Checked = True
        Me.CheckBoxRelativeRotation.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxRelativeRotation.Location = New System.Drawing.Point(34, 19)
        Me.CheckBoxRelativeRotation.Name = "CheckBoxRelativeRotation"
        Me.CheckBoxRelativeRotation.Size = New System.Drawing.Size(161, 17)
        Me.CheckBoxRelativeRotation.TabIndex = 23
        Me.CheckBoxRelativeRotation.TabStop = False
        Me.CheckBoxRelativeRotation.Text = "Relative to Element Rotation"
        Me.CheckBoxRelativeRotation.UseVisualStyleBackColor = True
        '
        'ButtonSaveToPreset
        '
        Me.ButtonSaveToPreset.Location = New System.Drawing.Point(294, 433)
        Me.ButtonSaveToPreset.Name = "ButtonSaveToPreset"
        Me.ButtonSaveToPreset.Size = New System.Drawing.Size(206, 23)
        Me.ButtonSaveToPreset.TabIndex = 24
        Me.ButtonSaveToPreset.Text = "Save/Add Settings to a Preset"
        Me.ButtonSaveToPreset.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(34, 52)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(90, 13)
        Me.Label5.TabIndex = 25
        Me.Label5.Text = "Tag Family/Type:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(31, 50)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 13)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "Offset From:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(327, 50)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(34, 13)
        Me.Label7.TabIndex = 27
        Me.Label7.Text = "Units:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(174, 107)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(58, 13)
        Me.Label10.TabIndex = 30
        Me.Label10.Text = "Parameter:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(158, 77)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(48, 13)
        Me.Label11.TabIndex = 31
        Me.Label11.Text = "Offset Y:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.LabelThisTagNotLoaded)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.ComboBoxOrientation)
        Me.GroupBox2.Controls.Add(Me.RadioButtonFreeEnd)
        Me.GroupBox2.Controls.Add(Me.RadioButtonAttachedEnd)
        Me.GroupBox2.Controls.Add(Me.CheckBoxLeader)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.ComboBoxCategory)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.ComboBoxTagType)
        Me.GroupBox2.Controls.Add(Me.ButtonSelectSample)
        Me.GroupBox2.Location = New System.Drawing.Point(18, 19)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(490, 139)
        Me.GroupBox2.TabIndex = 32
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Tag Selection"
        '
        'LabelThisTagNotLoaded
        '
        Me.LabelThisTagNotLoaded.AutoSize = True
        Me.LabelThisTagNotLoaded.ForeColor = System.Drawing.Color.Red
        Me.LabelThisTagNotLoaded.Location = New System.Drawing.Point(321, 79)
        Me.LabelThisTagNotLoaded.Name = "LabelThisTagNotLoaded"
        Me.LabelThisTagNotLoaded.Size = New System.Drawing.Size(142, 13)
        Me.LabelThisTagNotLoaded.TabIndex = 53
        Me.LabelThisTagNotLoaded.Text = "(!) Tag not Loaded in Project"
        Me.LabelThisTagNotLoaded.Visible = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(34, 76)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(61, 13)
        Me.Label13.TabIndex = 30
        Me.Label13.Text = "Orientation:"
        '
        'ComboBoxOrientation
        '
        Me.ComboBoxOrientation.FormattingEnabled = True
        Me.ComboBoxOrientation.Items.AddRange(New Object() {"Horizontal", "Vertical"})
        Me.ComboBoxOrientation.Location = New System.Drawing.Point(148, 76)
        Me.ComboBoxOrientation.Name = "ComboBoxOrientation"
        Me.ComboBoxOrientation.Size = New System.Drawing.Size(146, 21)
        Me.ComboBoxOrientation.TabIndex = 29
        Me.ComboBoxOrientation.Text = "Horizontal"
        '
        'RadioButtonFreeEnd
        '
        Me.RadioButtonFreeEnd.AutoSize = True
        Me.RadioButtonFreeEnd.Enabled = False
        Me.RadioButtonFreeEnd.Location = New System.Drawing.Point(309, 106)
        Me.RadioButtonFreeEnd.Name = "RadioButtonFreeEnd"
        Me.RadioButtonFreeEnd.Size = New System.Drawing.Size(68, 17)
        Me.RadioButtonFreeEnd.TabIndex = 28
        Me.RadioButtonFreeEnd.Text = "Free End"
        Me.RadioButtonFreeEnd.UseVisualStyleBackColor = True
        '
        'RadioButtonAttachedEnd
        '
        Me.RadioButtonAttachedEnd.AutoSize = True
        Me.RadioButtonAttachedEnd.Checked = True
        Me.RadioButtonAttachedEnd.Enabled = False
        Me.RadioButtonAttachedEnd.Location = New System.Drawing.Point(147, 106)
        Me.RadioButtonAttachedEnd.Name = "RadioButtonAttachedEnd"
        Me.RadioButtonAttachedEnd.Size = New System.Drawing.Size(90, 17)
        Me.RadioButtonAttachedEnd.TabIndex = 27
        Me.RadioButtonAttachedEnd.TabStop = True
        Me.RadioButtonAttachedEnd.Text = "Attached End"
        Me.RadioButtonAttachedEnd.UseVisualStyleBackColor = True
        '
        'CheckBoxLeader
        '
        Me.CheckBoxLeader.AutoSize = True
        Me.CheckBoxLeader.Location = New System.Drawing.Point(37, 106)
        Me.CheckBoxLeader.Name = "CheckBoxLeader"
        Me.CheckBoxLeader.Size = New System.Drawing.Size(59, 17)
        Me.CheckBoxLeader.TabIndex = 26
        Me.CheckBoxLeader.TabStop = False
        Me.CheckBoxLeader.Text = "Leader"
        Me.CheckBoxLeader.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.TextBoxBaseScale)
        Me.GroupBox3.Controls.Add(Me.CheckBoxSameSideLimit)
        Me.GroupBox3.Controls.Add(Me.CheckBoxScale)
        Me.GroupBox3.Controls.Add(Me.CheckBoxParametersAreDistanceType)
        Me.GroupBox3.Controls.Add(Me.TextBoxFactorY)
        Me.GroupBox3.Controls.Add(Me.TextBoxFactorX)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.CheckBox180degreeLimit)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.ComboBoxOffsetFrom)
        Me.GroupBox3.Controls.Add(Me.ComboBoxUnits)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.CheckBoxRelativeRotation)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.ComboBoxOffsetXOperation)
        Me.GroupBox3.Controls.Add(Me.TextBoxOffsetX)
        Me.GroupBox3.Controls.Add(Me.TextBoxOffsetYParameter)
        Me.GroupBox3.Controls.Add(Me.TextBoxOffsetXParameter)
        Me.GroupBox3.Controls.Add(Me.ComboBoxOffsetYOperation)
        Me.GroupBox3.Controls.Add(Me.TextBoxOffsetY)
        Me.GroupBox3.Location = New System.Drawing.Point(21, 164)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(490, 182)
        Me.GroupBox3.TabIndex = 33
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Offset Settings"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(367, 134)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(17, 24)
        Me.Label17.TabIndex = 37
        Me.Label17.Text = "*"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(367, 107)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(17, 24)
        Me.Label16.TabIndex = 36
        Me.Label16.Text = "*"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(3, 134)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(48, 13)
        Me.Label15.TabIndex = 35
        Me.Label15.Text = "Offset Y:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(2, 107)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(48, 13)
        Me.Label14.TabIndex = 34
        Me.Label14.Text = "Offset X:"
        '
        'CheckBox180degreeLimit
        '
        Me.CheckBox180degreeLimit.AutoSize = True
        Me.CheckBox180degreeLimit.Location = New System.Drawing.Point(206, 19)
        Me.CheckBox180degreeLimit.Name = "CheckBox180degreeLimit"
        Me.CheckBox180degreeLimit.Size = New System.Drawing.Size(121, 17)
        Me.CheckBox180degreeLimit.TabIndex = 33
        Me.CheckBox180degreeLimit.TabStop = False
        Me.CheckBox180degreeLimit.Text = "Limit to 180 degrees"
        Me.CheckBox180degreeLimit.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(174, 134)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(58, 13)
        Me.Label9.TabIndex = 32
        Me.Label9.Text = "Parameter:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(32, 77)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 13)
        Me.Label8.TabIndex = 28
        Me.Label8.Text = "Offset X:"
        '
        'Label12
        '
        Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(12, 527)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(150, 13)
        Me.Label12.TabIndex = 34
        Me.Label12.Text = "© 2010-2018 Sample Author"
        '
        'CheckBoxOnlyTagIf
        '
        Me.CheckBoxOnlyTagIf.AutoSize = True
        Me.CheckBoxOnlyTagIf.Location = New System.Drawing.Point(29, 360)
        Me.CheckBoxOnlyTagIf.Name = "CheckBoxOnlyTagIf"
        Me.CheckBoxOnlyTagIf.Size = New System.Drawing.Size(116, 17)
        Me.CheckBoxOnlyTagIf.TabIndex = 23
        Me.CheckBoxOnlyTagIf.Text = "Only tag element if:"
        Me.CheckBoxOnlyTagIf.UseVisualStyleBackColor = True
        '
        'LabelParam1
        '
        Me.LabelParam1.AutoSize = True
        Me.LabelParam1.Enabled = False
        Me.LabelParam1.Location = New System.Drawing.Point(62, 383)
        Me.LabelParam1.Name = "LabelParam1"
        Me.LabelParam1.Size = New System.Drawing.Size(58, 13)
        Me.LabelParam1.TabIndex = 36
        Me.LabelParam1.Text = "Parameter:"
        '
        'TextBoxParam1
        '
        Me.TextBoxParam1.Enabled = False
        Me.TextBoxParam1.Location = New System.Drawing.Point(126, 380)
        Me.TextBoxParam1.Name = "TextBoxParam1"
        Me.TextBoxParam1.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxParam1.TabIndex = 37
        '
        'ComboBoxCompareOperator1
        '
        Me.ComboBoxCompareOperator1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ComboBoxCompareOperator1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ComboBoxCompareOperator1.Enabled = False
        Me.ComboBoxCompareOperator1.FormattingEnabled = True
        Me.ComboBoxCompareOperator1.Items.AddRange(New Object() {"equals", "does not equal", "is greater than", "is greater than or equal to", "is less than", "is less than or equal to", "contains", "does not contain", "begins with", "does not begin with", "ends with", "does not end with"})
        Me.ComboBoxCompareOperator1.Location = New System.Drawing.Point(242, 380)
        Me.ComboBoxCompareOperator1.Name = "ComboBoxCompareOperator1"
        Me.ComboBoxCompareOperator1.Size = New System.Drawing.Size(126, 21)
        Me.ComboBoxCompareOperator1.TabIndex = 38
        Me.ComboBoxCompareOperator1.Text = "equals"
        '
        'TextBoxValueToCheck1
        '
        Me.TextBoxValueToCheck1.Enabled = False
        Me.TextBoxValueToCheck1.Location = New System.Drawing.Point(383, 380)
        Me.TextBoxValueToCheck1.Name = "TextBoxValueToCheck1"
        Me.TextBoxValueToCheck1.Size = New System.Drawing.Size(117, 20)
        Me.TextBoxValueToCheck1.TabIndex = 39
        '
        'TextBoxValueToCheck2
        '
        Me.TextBoxValueToCheck2.Enabled = False
        Me.TextBoxValueToCheck2.Location = New System.Drawing.Point(383, 407)
        Me.TextBoxValueToCheck2.Name = "TextBoxValueToCheck2"
        Me.TextBoxValueToCheck2.Size = New System.Drawing.Size(117, 20)
        Me.TextBoxValueToCheck2.TabIndex = 43
        '
        'ComboBoxCompareOperator2
        '
        Me.ComboBoxCompareOperator2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ComboBoxCompareOperator2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ComboBoxCompareOperator2.Enabled = False
        Me.ComboBoxCompareOperator2.FormattingEnabled = True
        Me.ComboBoxCompareOperator2.Items.AddRange(New Object() {"equals", "does not equal", "is greater than", "is greater than or equal to", "is less than", "is less than or equal to", "contains", "does not contain", "begins with", "does not begin with", "ends with", "does not end with"})
        Me.ComboBoxCompareOperator2.Location = New System.Drawing.Point(242, 407)
        Me.ComboBoxCompareOperator2.Name = "ComboBoxCompareOperator2"
        Me.ComboBoxCompareOperator2.Size = New System.Drawing.Size(126, 21)
        Me.ComboBoxCompareOperator2.TabIndex = 42
        Me.ComboBoxCompareOperator2.Text = "equals"
        '
        'LabelParam2
        '
        Me.LabelParam2.AutoSize = True
        Me.LabelParam2.Enabled = False
        Me.LabelParam2.Location = New System.Drawing.Point(62, 410)
        Me.LabelParam2.Name = "LabelParam2"
        Me.LabelParam2.Size = New System.Drawing.Size(58, 13)
        Me.LabelParam2.TabIndex = 40
        Me.LabelParam2.Text = "Parameter:"
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.GroupBox6)
        Me.GroupBox4.Controls.Add(Me.LabelCustomActive)
        Me.GroupBox4.Controls.Add(Me.LinkLabelElecFixtTagger)
        Me.GroupBox4.Controls.Add(Me.LinkLabelTagLightFixture)
        Me.GroupBox4.Controls.Add(Me.GroupBox2)
        Me.GroupBox4.Controls.Add(Me.TextBoxValueToCheck2)
        Me.GroupBox4.Controls.Add(Me.GroupBox3)
        Me.GroupBox4.Controls.Add(Me.ComboBoxCompareOperator2)
        Me.GroupBox4.Controls.Add(Me.CheckBoxOnlyTagIf)
        Me.GroupBox4.Controls.Add(Me.TextBoxParam2)
        Me.GroupBox4.Controls.Add(Me.ButtonSaveToPreset)
        Me.GroupBox4.Controls.Add(Me.LabelParam2)
        Me.GroupBox4.Controls.Add(Me.LabelParam1)
        Me.GroupBox4.Controls.Add(Me.TextBoxValueToCheck1)
        Me.GroupBox4.Controls.Add(Me.TextBoxParam1)
        Me.GroupBox4.Controls.Add(Me.ComboBoxCompareOperator1)
        Me.GroupBox4.Location = New System.Drawing.Point(586, 9)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(527, 496)
        Me.GroupBox4.TabIndex = 44
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Current Tag Settings"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.RadioButtonOR)
        Me.GroupBox6.Controls.Add(Me.RadioButtonAND)
        Me.GroupBox6.Location = New System.Drawing.Point(6, 392)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(56, 49)
        Me.GroupBox6.TabIndex = 55
        Me.GroupBox6.TabStop = False
        '
        'RadioButtonOR
        '
        Me.RadioButtonOR.AutoSize = True
        Me.RadioButtonOR.Location = New System.Drawing.Point(6, 26)
        Me.RadioButtonOR.Name = "RadioButtonOR"
        Me.RadioButtonOR.Size = New System.Drawing.Size(41, 17)
        Me.RadioButtonOR.TabIndex = 1
        Me.RadioButtonOR.Text = "OR"
        Me.RadioButtonOR.UseVisualStyleBackColor = True
        '
        'RadioButtonAND
        '
        Me.RadioButtonAND.AutoSize = True
        Me.RadioButtonAND.Checked = True
        Me.RadioButtonAND.Location = New System.Drawing.Point(6, 10)
        Me.RadioButtonAND.Name = "RadioButtonAND"
        Me.RadioButtonAND.Size = New System.Drawing.Size(48, 17)
        Me.RadioButtonAND.TabIndex = 0
        Me.RadioButtonAND.TabStop = True
        Me.RadioButtonAND.Text = "AND"
        Me.RadioButtonAND.UseVisualStyleBackColor = True
        '
        'LabelCustomActive
        '
        Me.LabelCustomActive.AutoSize = True
        Me.LabelCustomActive.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCustomActive.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelCustomActive.Location = New System.Drawing.Point(201, 0)
        Me.LabelCustomActive.Name = "LabelCustomActive"
        Me.LabelCustomActive.Size = New System.Drawing.Size(152, 13)
        Me.LabelCustomActive.TabIndex = 54
        Me.LabelCustomActive.Text = "| Custom Settings Active |"
        Me.LabelCustomActive.Visible = False
        '
        'LinkLabelElecFixtTagger
        '
        Me.LinkLabelElecFixtTagger.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabelElecFixtTagger.AutoSize = True
        Me.LinkLabelElecFixtTagger.Location = New System.Drawing.Point(291, 476)
        Me.LinkLabelElecFixtTagger.Name = "LinkLabelElecFixtTagger"
        Me.LinkLabelElecFixtTagger.Size = New System.Drawing.Size(166, 13)
        Me.LinkLabelElecFixtTagger.TabIndex = 45
        Me.LinkLabelElecFixtTagger.TabStop = True
        Me.LinkLabelElecFixtTagger.Text = "Open Original Elec Fixture Tagger"
        Me.LinkLabelElecFixtTagger.Visible = False
        '
        'LinkLabelTagLightFixture
        '
        Me.LinkLabelTagLightFixture.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabelTagLightFixture.AutoSize = True
        Me.LinkLabelTagLightFixture.Location = New System.Drawing.Point(58, 476)
        Me.LinkLabelTagLightFixture.Name = "LinkLabelTagLightFixture"
        Me.LinkLabelTagLightFixture.Size = New System.Drawing.Size(168, 13)
        Me.LinkLabelTagLightFixture.TabIndex = 44
        Me.LinkLabelTagLightFixture.TabStop = True
        Me.LinkLabelTagLightFixture.Text = "Open Original Light Fixture Tagger"
        Me.LinkLabelTagLightFixture.Visible = False
        '
        'CancelButton
        '
        Me.CancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CancelButton.Location = New System.Drawing.Point(465, 485)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(76, 23)
        Me.CancelButton.TabIndex = 47
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        Me.CancelButton.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(41, 494)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(418, 14)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 46
        Me.ProgressBar1.Visible = False
        '
        'DeleteTemplateButton
        '
        Me.DeleteTemplateButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DeleteTemplateButton.Location = New System.Drawing.Point(116, 359)
        Me.DeleteTemplateButton.Name = "DeleteTemplateButton"
        Me.DeleteTemplateButton.Size = New System.Drawing.Size(83, 23)
        Me.DeleteTemplateButton.TabIndex = 52
        Me.DeleteTemplateButton.Text = "Delete"
        Me.DeleteTemplateButton.UseVisualStyleBackColor = True
        '
        'RenameButton
        '
        Me.RenameButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RenameButton.Location = New System.Drawing.Point(205, 360)
        Me.RenameButton.Name = "RenameButton"
        Me.RenameButton.Size = New System.Drawing.Size(83, 23)
        Me.RenameButton.TabIndex = 51
        Me.RenameButton.Text = "Rename"
        Me.RenameButton.UseVisualStyleBackColor = True
        '
        'DeleteFromSourceButton
        '
        Me.DeleteFromSourceButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DeleteFromSourceButton.Location = New System.Drawing.Point(411, 359)
        Me.DeleteFromSourceButton.Name = "DeleteFromSourceButton"
        Me.DeleteFromSourceButton.Size = New System.Drawing.Size(130, 23)
        Me.DeleteFromSourceButton.TabIndex = 50
        Me.DeleteFromSourceButton.Text = "Delete From Preset"
        Me.DeleteFromSourceButton.UseVisualStyleBackColor = True
        '
        'LabelTagWarning
        '
        Me.LabelTagWarning.AutoSize = True
        Me.LabelTagWarning.ForeColor = System.Drawing.Color.Red
        Me.LabelTagWarning.Location = New System.Drawing.Point(321, 327)
        Me.LabelTagWarning.Name = "LabelTagWarning"
        Me.LabelTagWarning.Size = New System.Drawing.Size(199, 13)
        Me.LabelTagWarning.TabIndex = 5
        Me.LabelTagWarning.Text = "One or More Tags Not Loaded in Project"
        Me.LabelTagWarning.Visible = False
        '
        'ElementTagger
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1126, 549)
        Me.Controls.Add(Me.LabelTagWarning)
        Me.Controls.Add(Me.DeleteTemplateButton)
        Me.Controls.Add(Me.RenameButton)
        Me.Controls.Add(Me.DeleteFromSourceButton)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.ButtonApplyTags)
        Me.Controls.Add(Me.ButtonCheckAll)
        Me.Controls.Add(Me.ButtonCheckNone)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TemplateBrowseButton)
        Me.Controls.Add(Me.CurrentTemplateFileBox)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CheckedListBoxTags)
        Me.Controls.Add(Me.ListBoxPresets)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(1142, 588)
        Me.Name = "ElementTagger"
        Me.Text = "Element Tagger"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
