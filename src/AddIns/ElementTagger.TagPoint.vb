Imports System.IO
Imports Autodesk.Revit.Attributes
Imports Autodesk.Revit.DB
Imports Autodesk.Revit.UI

Partial Public Class ElementTagger
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the plan point for a tag, or Nothing when no base point can be found. It starts from
    ''' the element's location and, for bounding-box modes, picks an anchor on the element's rotated
    ''' geometry box. It then adds the scaled X/Y offsets and, optionally, turns the result to
    ''' follow the element's rotation.
    ''' </summary>
    Private Function GetPointForTagInsertion(ByVal CurrentElementViewPair As ElementViewPair, ByVal CurrentTagCreationProperty As TagCreationProperty) As XYZ

        Dim Pt As XYZ
        Dim tPt As XYZ

        ' A point-based element uses its insertion point directly; anything else falls through to
        ' the curve handling below.
        Dim LC As LocationPoint = TryCast(CurrentElementViewPair.Elem.Location, LocationPoint)

        Dim CurCurveRotation As Double
        If LC Is Nothing Then
            Dim CurveLoc As LocationCurve = TryCast(CurrentElementViewPair.Elem.Location, LocationCurve)
            ' An element with neither a point nor a curve location leaves at once, so the function
            ' returns Nothing.
            If CurveLoc Is Nothing Then Exit Function
            Dim LineloCurve As Curve = CurveLoc.Curve
            If LineloCurve.IsBound Then
                ' A bound curve (such as a pipe or duct segment) is anchored at its start point.
                tPt = New XYZ(CurveLoc.Curve.GetEndPoint(0).X, CurveLoc.Curve.GetEndPoint(0).Y, CurveLoc.Curve.GetEndPoint(0).Z)
                If Not CurveLoc.Curve.GetEndPoint(1) Is Nothing Then
                    ' Direction from start to end in radians; for example, start (0,0) and end
                    ' (1,1) give π/4.
                    CurCurveRotation = Math.Atan2(CurveLoc.Curve.GetEndPoint(1).Y - CurveLoc.Curve.GetEndPoint(0).Y, CurveLoc.Curve.GetEndPoint(1).X - CurveLoc.Curve.GetEndPoint(0).X)
                End If
            Else
                Dim ArcLocObj As Autodesk.Revit.DB.Arc = TryCast(CurveLoc.Curve, Arc)
                If Not ArcLocObj Is Nothing Then
                    ' An unbound arc (a full circle) has no end points, so its centre is used
                    ' instead.
                    tPt = New XYZ(ArcLocObj.Center.X, ArcLocObj.Center.Y, ArcLocObj.Center.Z)
                End If
            End If
        Else
            tPt = New XYZ(LC.Point.X, LC.Point.Y, LC.Point.Z)
        End If

        If tPt Is Nothing Then
            Try
                ' Fabrication parts fall back to their Origin when no location point was found
                ' above; any failure here leaves tPt as Nothing.
                Dim CurrentFabPart As Autodesk.Revit.DB.FabricationPart = TryCast(CurrentElementViewPair.Elem, Autodesk.Revit.DB.FabricationPart)
                If Not CurrentFabPart Is Nothing Then
                    tPt = CurrentFabPart.Origin
                End If
            Catch ex As Exception
                Dim strmessage As String
                strmessage = ""
            End Try
        End If

        Dim BoundingBoxRotation As Double

        ' Facing and hand orientations start at zero; they stay zero for anything that is not a
        ' family instance, and so does BoundingBoxRotation.
        Dim FI As XYZ = New XYZ
        Dim HO As XYZ = New XYZ

        Dim MyOptions As Options = MyDoc.Application.Create.NewGeometryOptions()

        Dim CurrentFamilyInstance As Autodesk.Revit.DB.FamilyInstance = TryCast(CurrentElementViewPair.Elem, Autodesk.Revit.DB.FamilyInstance)

        Dim BB2 As BoundingBoxXYZ
        Dim tfBB2 As Transform

        Dim IsVerticalElement As Boolean

        Try
            Dim elemGeom As GeometryElement
            If Not CurrentFamilyInstance Is Nothing Then

                FI = CurrentFamilyInstance.FacingOrientation
                HO = CurrentFamilyInstance.HandOrientation
                '''''''''If the following is true, then the instance is roughly vertical, we don't want the rotation getting into the bounding box.
                If (Math.Abs(FI.X) < 0.0001 And Math.Abs(FI.Y) < 0.0001) Then
                    ' The facing vector has almost no plan component, so the hand vector is turned
                    ' −90° in plan, (x,y) → (y,−x); for example, (1,0) becomes (0,−1).
                    HO = New XYZ(HO.Y, -HO.X, HO.Z)
                    FI = New XYZ(HO.Y, -HO.X, HO.Z)
                    IsVerticalElement = True

                    '''''''''In some cases, the rotation of the instance views as flipped because of a negative scale, so we need to account for this and flip if so.
                    If CurrentFamilyInstance.CanFlipWorkPlane Then
                        If CurrentFamilyInstance.IsWorkPlaneFlipped Then
                            ' A flipped work plane negates the plan direction, turning the
                            ' rotation by 180°.
                            HO = New XYZ(-HO.X, -HO.Y, HO.Z)
                            FI = New XYZ(-HO.X, -HO.Y, HO.Z)
                        End If
                    End If

                    Try
                        If CurrentFamilyInstance.FacingFlipped Then
                            ' FacingFlipped can throw for some instances; that exception is
                            ' swallowed and the orientation kept.
                            HO = New XYZ(-HO.X, -HO.Y, HO.Z)
                            FI = New XYZ(-HO.X, -HO.Y, HO.Z)
                        End If
                    Catch ex As Exception
                        Dim strMessage As String = ""
                    End Try
                End If

                ' Plan rotation of the instance in radians, between −π and π, measured from the
                ' hand vector; later steps compare it to ±π/4, ±π/2 and ±3π/4.
                BoundingBoxRotation = Math.Atan2(HO.Y, HO.X)

            End If

            Dim tBoundingBoxRotation As Double = BoundingBoxRotation
            Dim tBBXform As Transform
            ' A transform is built only for a non-zero rotation; otherwise tBBXform stays Nothing
            ' and the unrotated geometry box is used.
            If Not BoundingBoxRotation = 0 Then
                ' Turning the geometry by the negative rotation about the base point lines the box
                ' up with the element's own axes, so the box fits the element more closely.
                tBBXform = Transform.CreateRotationAtPoint(XYZ.BasisZ, -BoundingBoxRotation, tPt)
            End If

            ' Any exception in this block leaves BB2 as Nothing, and the bounding-box modes below
            ' then keep the location point.
            MyOptions.ComputeReferences = True
            elemGeom = CurrentElementViewPair.Elem.Geometry(MyOptions)
            If Not elemGeom Is Nothing Then

                If Not tBBXform Is Nothing Then
                    Dim TransformGeom As GeometryElement = elemGeom.GetTransformed(tBBXform)
                    BB2 = TransformGeom.GetBoundingBox()
                    ' The box lies in the turned frame; its Transform turns its points back into
                    ' the model.
                    BB2.Transform = tBBXform.Inverse
                Else
                    BB2 = elemGeom.GetBoundingBox()
                End If
            End If
        Catch ex As Exception
            Dim strMessage As String
            strMessage = ""
        End Try

        Pt = tPt
        Dim TLC As XYZ = New XYZ
        Dim BLC As XYZ = New XYZ
        Dim TC As XYZ = New XYZ
        Dim BC As XYZ = New XYZ
        Dim TRC As XYZ = New XYZ
        Dim BRC As XYZ = New XYZ
        Dim MidLC As XYZ = New XYZ
        Dim MidC As XYZ = New XYZ
        Dim MidRC As XYZ = New XYZ
        Dim LeftPt As XYZ = New XYZ
        Dim MiddlePt As XYZ = New XYZ
        Dim RightPt As XYZ = New XYZ

        If Not BB2 Is Nothing Then
            ' The nine anchors all have Z = 0, so the tag point lies in the plan plane, and are
            ' taken into the model through the box's Transform. When BB2 is Nothing they all stay
            ' at the origin.
            TLC = BB2.Transform.OfPoint(New XYZ(BB2.Min.X, BB2.Max.Y, 0))
            TC = BB2.Transform.OfPoint(New XYZ((BB2.Min.X + BB2.Max.X) / 2, BB2.Max.Y, 0))
            TRC = BB2.Transform.OfPoint(New XYZ(BB2.Max.X, BB2.Max.Y, 0))
            MidLC = BB2.Transform.OfPoint(New XYZ(BB2.Min.X, (BB2.Min.Y + BB2.Max.Y) / 2, 0))
            MidC = BB2.Transform.OfPoint(New XYZ((BB2.Min.X + BB2.Max.X) / 2, (BB2.Min.Y + BB2.Max.Y) / 2, 0))
            MidRC = BB2.Transform.OfPoint(New XYZ(BB2.Max.X, (BB2.Min.Y + BB2.Max.Y) / 2, 0))
            BLC = BB2.Transform.OfPoint(New XYZ(BB2.Min.X, BB2.Min.Y, 0))
            BC = BB2.Transform.OfPoint(New XYZ((BB2.Min.X + BB2.Max.X) / 2, BB2.Min.Y, 0))
            BRC = BB2.Transform.OfPoint(New XYZ(BB2.Max.X, BB2.Min.Y, 0))
        End If

        Dim tBB As BoundingBoxXYZ
        ' The element's box in the given view; its centre becomes MiddlePt, the pivot for the
        ' extra 180° turn further down.
        tBB = CurrentElementViewPair.Elem.BoundingBox(CurrentElementViewPair.View)

        If Not tBB Is Nothing Then
            MiddlePt = New XYZ((tBB.Max.X + tBB.Min.X) / 2, (tBB.Max.Y + tBB.Min.Y) / 2, 0)
        End If

        ' Each bounding-box mode sets the anchor Pt and two side points. LeftPt and RightPt
        ' replace Pt under the same-side rule for elements turned about +90° or −90°.
        If CurrentTagCreationProperty.OffsetFrom = "Bounding Box: Top Left" Then
            If Not BB2 Is Nothing Then
                Pt = TLC
                RightPt = TRC
                LeftPt = BLC
            End If
        ElseIf CurrentTagCreationProperty.OffsetFrom = "Bounding Box: Top Center" Then
            If Not BB2 Is Nothing Then
                Pt = TC
                RightPt = MidRC
                LeftPt = MidLC
            End If
        ElseIf CurrentTagCreationProperty.OffsetFrom = "Bounding Box: Top Right" Then
            If Not BB2 Is Nothing Then
                Pt = TRC
                RightPt = BRC
                LeftPt = TLC
            End If
        ElseIf CurrentTagCreationProperty.OffsetFrom = "Bounding Box: Middle Left" Then
            If Not BB2 Is Nothing Then
                Pt = MidLC
                RightPt = TC
                LeftPt = BC
            End If
        ElseIf CurrentTagCreationProperty.OffsetFrom = "Bounding Box: Middle Center" Then
            If Not BB2 Is Nothing Then
                ' For the centre anchor all three points are the same, so the same-side swap
                ' changes only the offsets.
                Pt = MidC
                RightPt = MidC
                LeftPt = MidC
            End If
        ElseIf CurrentTagCreationProperty.OffsetFrom = "Bounding Box: Middle Right" Then
            If Not BB2 Is Nothing Then
                Pt = MidRC
                RightPt = BC
                LeftPt = TC
            End If
        ElseIf CurrentTagCreationProperty.OffsetFrom = "Bounding Box: Bottom Left" Then
            If Not BB2 Is Nothing Then
                Pt = BLC
                RightPt = TLC
                LeftPt = BRC
            End If
        ElseIf CurrentTagCreationProperty.OffsetFrom = "Bounding Box: Bottom Center" Then
            If Not BB2 Is Nothing Then
                Pt = BC
                RightPt = MidLC
                LeftPt = MidRC
            End If
        ElseIf CurrentTagCreationProperty.OffsetFrom = "Bounding Box: Bottom Right" Then
            If Not BB2 Is Nothing Then
                Pt = BRC
                RightPt = BLC
                LeftPt = TRC
            End If
        Else
            ' Any other OffsetFrom text uses the location point and clears the side points, so the
            ' same-side rule then only changes the offset signs.
            Pt = tPt
            RightPt = Nothing
            LeftPt = Nothing
        End If


        Dim CurrGeneralTools As GeneralTools = New GeneralTools
        Dim OffsetPoint As XYZ = New XYZ
        ' Empty offset and factor strings become "0" and "1" before the implicit string-to-Double
        ' conversion; non-numeric text throws and is caught below, setting ParamX to 0.
        If CurrentTagCreationProperty.OffsetX = "" Then CurrentTagCreationProperty.OffsetX = "0"
        If CurrentTagCreationProperty.XFactor = "" Then CurrentTagCreationProperty.XFactor = "1"
        Dim ParamX As Double
        Try
            ParamX = CurrentTagCreationProperty.OffsetX
            Try
                If CurrentTagCreationProperty.UseScaleFactor Then
                    Dim BaseScaleFactor As Double = CurrentTagCreationProperty.BaseScaleFactor
                    Dim ViewScaleFactor As Double
                    ' A zero base scale would divide by zero, so the offset is then left unscaled.
                    If BaseScaleFactor = 0 Then
                        ViewScaleFactor = 1
                    Else
                        ' Example: a 1:100 view (Scale 100) with base scale 50 gives factor 2, so
                        ' an offset of 10 becomes 20.
                        ViewScaleFactor = CurrentElementViewPair.View.Scale / BaseScaleFactor
                    End If
                    ParamX = ParamX * ViewScaleFactor
                End If
            Catch ex As Exception
                Dim strMessage As String = ""
            End Try
            Dim XDistance As Double
            Dim XParameterValue As String
            ' XDistance combines ParamX, converted to feet, with an optional element parameter, and
            ' becomes the X offset of the tag point. An unknown operand leaves it at 0, and a
            ' failed lookup leaves the converted offset alone.
            If CurrentTagCreationProperty.OffsetXParameter = "" Then
                XDistance = ConvertSelectedUnitsToFeet(CurrentTagCreationProperty.OffsetUnits, ParamX)
            Else
                Try
                    XParameterValue = CurrGeneralTools.GetParameterOrPropertyValue(CurrentElementViewPair.Elem, CurrentTagCreationProperty.OffsetXParameter, MyDoc, "Either", MyDoc)
                    If CurrentTagCreationProperty.ParametersAreDistanceType Then
                        ' A distance parameter is turned from project units to feet before it is
                        ' combined.
                        XParameterValue = CurrGeneralTools.ConvertProjectUnitsToFeet(XParameterValue, MyDoc)
                    End If
                    If CurrentTagCreationProperty.OffsetXOperand = "Plus" Then
                        XDistance = ConvertSelectedUnitsToFeet(CurrentTagCreationProperty.OffsetUnits, ParamX) + (XParameterValue * CurrentTagCreationProperty.XFactor)
                    ElseIf CurrentTagCreationProperty.OffsetXOperand = "Minus" Then
                        XDistance = ConvertSelectedUnitsToFeet(CurrentTagCreationProperty.OffsetUnits, ParamX) - (XParameterValue * CurrentTagCreationProperty.XFactor)
                    ElseIf CurrentTagCreationProperty.OffsetXOperand = "Times" Then
                        XDistance = ConvertSelectedUnitsToFeet(CurrentTagCreationProperty.OffsetUnits, ParamX) * XParameterValue * CurrentTagCreationProperty.XFactor
                    ElseIf CurrentTagCreationProperty.OffsetXOperand = "Divided By" Then
                        XDistance = ConvertSelectedUnitsToFeet(CurrentTagCreationProperty.OffsetUnits, ParamX) / XParameterValue * CurrentTagCreationProperty.XFactor
                    End If
                Catch ex As Exception
                    XDistance = ConvertSelectedUnitsToFeet(CurrentTagCreationProperty.OffsetUnits, ParamX)
                End Try
            End If
            ParamX = XDistance

        Catch ex As Exception
            ' A failed conversion here sets the offset to zero; the rest of the point calculation
            ' still runs.
            ParamX = 0
        End Try

        ' There is no base point from the location, the fabrication origin or the chosen anchor,
        ' so there is nothing to offset.
        If Pt Is Nothing Then
            GetPointForTagInsertion = Nothing
            Exit Function
        End If

        ' The Y offset follows the same steps as X, with OffsetY, Yfactor and OffsetYParameter.
        If CurrentTagCreationProperty.OffsetY = "" Then CurrentTagCreationProperty.OffsetY = "0"
        If CurrentTagCreationProperty.Yfactor = "" Then CurrentTagCreationProperty.Yfactor = "1"
        Dim ParamY As Double
        Try
            ParamY = CurrentTagCreationProperty.OffsetY
            Try
                If CurrentTagCreationProperty.UseScaleFactor Then
                    Dim BaseScaleFactor As Double = CurrentTagCreationProperty.BaseScaleFactor
                    Dim ViewScaleFactor As Double
                    If BaseScaleFactor = 0 Then
                        ViewScaleFactor = 1
                    Else
                        ' The same view-scale factor as for X, so both offsets scale alike.
                        ViewScaleFactor = CurrentElementViewPair.View.Scale / BaseScaleFactor
                    End If
                    ParamY = ParamY * ViewScaleFactor
                End If
            Catch ex As Exception
                Dim strMessage As String = ""
            End Try
            Dim YDistance As Double
            Dim YParameterValue As String
            If CurrentTagCreationProperty.OffsetYParameter = "" Then
                YDistance = ConvertSelectedUnitsToFeet(CurrentTagCreationProperty.OffsetUnits, ParamY)
            Else
                Try
                    YParameterValue = CurrGeneralTools.GetParameterOrPropertyValue(CurrentElementViewPair.Elem, CurrentTagCreationProperty.OffsetYParameter, MyDoc, "Either", MyDoc)
                    If CurrentTagCreationProperty.ParametersAreDistanceType Then
                        YParameterValue = CurrGeneralTools.ConvertProjectUnitsToFeet(YParameterValue, MyDoc)
                    End If
                    If CurrentTagCreationProperty.OffsetYOperand = "Plus" Then
                        YDistance = ConvertSelectedUnitsToFeet(CurrentTagCreationProperty.OffsetUnits, ParamY) + (YParameterValue * CurrentTagCreationProperty.Yfactor)
                    ElseIf CurrentTagCreationProperty.OffsetYOperand = "Minus" Then
                        YDistance = ConvertSelectedUnitsToFeet(CurrentTagCreationProperty.OffsetUnits, ParamY) - (YParameterValue * CurrentTagCreationProperty.Yfactor)
                    ElseIf CurrentTagCreationProperty.OffsetYOperand = "Times" Then
                        YDistance = ConvertSelectedUnitsToFeet(CurrentTagCreationProperty.OffsetUnits, ParamY) * YParameterValue * CurrentTagCreationProperty.Yfactor
                    ElseIf CurrentTagCreationProperty.OffsetYOperand = "Divided By" Then
                        YDistance = ConvertSelectedUnitsToFeet(CurrentTagCreationProperty.OffsetUnits, ParamY) / YParameterValue * CurrentTagCreationProperty.Yfactor
                    End If
                Catch ex As Exception
                    ' If the Y parameter lookup or arithmetic fails, YDistance takes the converted
                    ' offset alone, as for X.
                    YDistance = ConvertSelectedUnitsToFeet(CurrentTagCreationProperty.OffsetUnits, ParamY)
                End Try
            End If
            ParamY = YDistance

        Catch ex As Exception
            ParamY = 0
        End Try
        '''''' if the following is true, then the tag can be expected to be just to the left of vertical elements and to the top of horizontal elements for pipes and ducts
        If CurrentTagCreationProperty.RotationSameSideLimit And (BoundingBoxRotation > Math.PI / 4) And (BoundingBoxRotation < Math.PI * 3 / 4) Then
            ' For rotations between 45° and 135°, the anchor moves to LeftPt and the offsets turn
            ' by −90°, (x,y) → (y,−x); an offset of (1,0) becomes (0,−1).
            If Not LeftPt Is Nothing Then
                Pt = LeftPt
                Dim tParamX = ParamX
                ParamX = ParamY
                ParamY = -tParamX
            Else
                ' Without side points only the X offset is negated.
                ParamX = -ParamX
                ParamY = ParamY
            End If
        ElseIf CurrentTagCreationProperty.RotationSameSideLimit And (BoundingBoxRotation < -Math.PI / 4) And (BoundingBoxRotation > -Math.PI * 3 / 4) Then
            ' For rotations between −45° and −135°, the anchor moves to RightPt and the offsets
            ' turn by +90°, (x,y) → (−y,x).
            If Not RightPt Is Nothing Then
                Pt = RightPt
                Dim tParamX = ParamX
                ParamX = -ParamY
                ParamY = tParamX
            Else
                ParamX = ParamX
                ParamY = -ParamY
            End If
        End If
        ' The tag point: the anchor plus the offsets, with Z = 0.
        OffsetPoint = New XYZ((Pt.X + ParamX), (Pt.Y + ParamY), 0)

        If CurrentTagCreationProperty.RelativeToRotation Then
            Dim extraRotation As Double = 0
            If CurrentTagCreationProperty.Rotation180DegreeLimit Or CurrentTagCreationProperty.RotationSameSideLimit Then
                ' Beyond ±90°, an extra half turn keeps the tag from reading upside down. Under
                ' the same-side rule the 90°–135° bands are skipped, because the swap above
                ' already handled them.
                If BoundingBoxRotation > Math.PI / 2 Then
                    If CurrentTagCreationProperty.RotationSameSideLimit And (BoundingBoxRotation < Math.PI * 3 / 4) Then
                    Else
                        ' Example: a rotation of 2.5 rad is above 3π/4 (about 2.356), so even with
                        ' the same-side rule the point gets an extra −π turn.
                        extraRotation = -Math.PI
                    End If
                ElseIf BoundingBoxRotation < -Math.PI / 2 Then
                    If CurrentTagCreationProperty.RotationSameSideLimit And (BoundingBoxRotation > -Math.PI * 3 / 4) Then
                    Else
                        extraRotation = Math.PI
                    End If
                End If
            End If
            ' Turning about the anchor by the element's rotation makes the offsets follow the
            ' element's axes rather than the view's.
            Dim CurTransform = Transform.CreateRotationAtPoint(XYZ.BasisZ, BoundingBoxRotation, Pt)
            OffsetPoint = CurTransform.OfPoint(OffsetPoint)
            If Not extraRotation = 0 Then
                ' The half turn pivots on the centre of the view bounding box (the origin if there
                ' was none), moving the point to the opposite side of the element.
                CurTransform = Transform.CreateRotationAtPoint(XYZ.BasisZ, extraRotation, MiddlePt)
                OffsetPoint = CurTransform.OfPoint(OffsetPoint)
            End If
        End If

        GetPointForTagInsertion = OffsetPoint

    End Function

    ''' <summary>
    ''' Searches every open document for a category whose name equals the text, or for a subcategory
    ''' written as "Parent: Sub". The first match wins, and the result is Nothing when none is
    ''' found.
    ''' </summary>
    Private Function GetCategoryFromString(ByVal CurrentCategory As String) As Autodesk.Revit.DB.Category
        GetCategoryFromString = Nothing
        Dim cat As Autodesk.Revit.DB.Category
        For Each d As Document In MyApp.Application.Documents
            For Each cat In d.Settings.Categories
                Try
                    ' A top-level name match is checked before the subcategories, so a category is
                    ' found before any subcategory of the same text.
                    If cat.Name = CurrentCategory Then
                        GetCategoryFromString = cat
                        Exit Function
                    Else
                        For Each MySubCat As Autodesk.Revit.DB.Category In cat.SubCategories
                            Try
                                If cat.Name & ": " & MySubCat.Name = CurrentCategory Then
                                    GetCategoryFromString = MySubCat
                                    Exit Function
                                End If
                            Catch ex As Exception
                                Dim strmessage As String
                                strmessage = ""
                            End Try

                        Next
                    End If
                Catch ex As Exception
                    ' An exception while reading one category skips it, and the search goes on.
                    Dim strMessage As String = ""
                End Try
            Next
        Next
    End Function

    Private Sub CheckBoxOnlyTagIf_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxOnlyTagIf.CheckedChanged
        ' All eight condition controls follow the checkbox, so the parameter-comparison fields can
        ' be edited only while the condition is on.
        LabelParam1.Enabled = CheckBoxOnlyTagIf.Checked
        TextBoxParam1.Enabled = CheckBoxOnlyTagIf.Checked
        ComboBoxCompareOperator1.Enabled = CheckBoxOnlyTagIf.Checked
        TextBoxValueToCheck1.Enabled = CheckBoxOnlyTagIf.Checked
        LabelParam2.Enabled = CheckBoxOnlyTagIf.Checked
        TextBoxParam2.Enabled = CheckBoxOnlyTagIf.Checked
        ComboBoxCompareOperator2.Enabled = CheckBoxOnlyTagIf.Checked
        TextBoxValueToCheck2.Enabled = CheckBoxOnlyTagIf.Checked
        StartedCustomEdit()
    End Sub

    Private Sub CheckBoxRelativeRotation_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxRelativeRotation.CheckedChanged
        ' The 180-degree and same-side options apply only when the tag follows rotation, so they
        ' are enabled only with that option.
        CheckBox180degreeLimit.Enabled = CheckBoxRelativeRotation.Checked
        CheckBoxSameSideLimit.Enabled = CheckBoxRelativeRotation.Checked
        StartedCustomEdit()
    End Sub

    ''' <summary>
    ''' Turns a length in the chosen units into feet.
    ''' Examples: 304.8 mm gives 1 ft, 1 m gives about 3.2808 ft, and 6 inches gives 0.5 ft. Unknown
    ''' unit text is treated as feet.
    ''' </summary>
    Private Function ConvertSelectedUnitsToFeet(ByVal SelectedUnits As String, ByVal LengthInput As Double) As Double
        If SelectedUnits = "mm" Then
            ConvertSelectedUnitsToFeet = LengthInput / (12 * 25.4)
        ElseIf SelectedUnits = "cm" Then
            ConvertSelectedUnitsToFeet = LengthInput / (12 * 2.54)
        ElseIf SelectedUnits = "dm" Then
            ConvertSelectedUnitsToFeet = LengthInput / (12 * 0.254)
        ElseIf SelectedUnits = "m" Then
            ConvertSelectedUnitsToFeet = LengthInput / (12 * 0.0254)
        ElseIf SelectedUnits = "ft" Then
            ConvertSelectedUnitsToFeet = LengthInput
        ElseIf SelectedUnits = "inches" Then
            ConvertSelectedUnitsToFeet = LengthInput / (12)
        Else
            ConvertSelectedUnitsToFeet = LengthInput
        End If

    End Function

    Private Sub ButtonSelectSample_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSelectSample.Click

    End Sub

    Private Sub TemplateBrowseButton_Click(sender As System.Object, e As System.EventArgs) Handles TemplateBrowseButton.Click

        ' Creates the tools folder if it is missing, so the dialog always has an existing starting
        ' folder.
        My.Computer.FileSystem.CreateDirectory(RFToolsFilesPath)

        Dim open As OpenFileDialog = New OpenFileDialog()
        open.InitialDirectory = RFToolsFilesPath
        open.AddExtension = True
        open.Title = "Open or Create"
        ' CheckFileExists is False, so the user may type a new name; the file is then created
        ' below from the embedded template resource.
        open.CheckFileExists = False
        open.Filter = "Template files|*.txt|All files (*.*)|*.*"
        Dim MyResult As DialogResult
        MyResult = open.ShowDialog

        If MyResult = DialogResult.OK Then
            Try

                ' The old path is read before the box is overwritten, so it can be stored as the
                ' previous template.
                Dim PreviousTemplatePath As String = CurrentTemplateFileBox.Text

                Dim SettingsFilePath As String = RFToolsFilesPath & "RFSettings.ini"

                MyTemplatesFilePath = open.FileName

                If Not File.Exists(MyTemplatesFilePath) Then
                    Try
                        File.WriteAllBytes(MyTemplatesFilePath, My.Resources.ElementTaggerTemplates)
                    Catch
                        MsgBox("Unable to find or create templates file: " & MyTemplatesFilePath, , "Missing File")
                    End Try
                End If
                FileRoutines.WriteorCreateValueAndIni(SettingsFilePath, "ElementTaggerTemplatePreviousPath", PreviousTemplatePath)
                ' Clearing the flag stops the SelectedIndexChanged handler from running on this
                ' Text change and saving the paths a second time.
                DoneInitializing = False
                CurrentTemplateFileBox.Text = MyTemplatesFilePath
                DoneInitializing = True
                FileRoutines.WriteorCreateValueAndIni(SettingsFilePath, "ElementTaggerTemplatePath", MyTemplatesFilePath)
                ' The drop-down then offers only the new file and the one it replaced.
                CurrentTemplateFileBox.Items.Clear()
                CurrentTemplateFileBox.Items.Add(MyTemplatesFilePath)
                CurrentTemplateFileBox.Items.Add(PreviousTemplatePath)
                ReadTemplatesToListBoxes()
            Catch ex As Exception
                ' Any failure while switching files is reported with the full exception text, and
                ' the method returns without reloading.
                MsgBox("Cannot load File: " & open.FileName & vbCrLf & "Error: " & ex.ToString)
                Exit Sub
            End Try
        End If
    End Sub

    Private Sub CurrentTemplateFileBox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CurrentTemplateFileBox.SelectedIndexChanged
        ' Skips changes made by code while the flag is cleared.
        If Not DoneInitializing Then Exit Sub
        ' The old path is saved as the previous template and the new path as the current one, and
        ' the presets are then reloaded from the new file.
        Dim PreviousTemplatePath As String = MyTemplatesFilePath
        Dim SettingsFilePath As String = RFToolsFilesPath & "RFSettings.ini"
        MyTemplatesFilePath = CurrentTemplateFileBox.Text
        FileRoutines.WriteorCreateValueAndIni(SettingsFilePath, "ElementTaggerTemplatePreviousPath", PreviousTemplatePath)
        FileRoutines.WriteorCreateValueAndIni(SettingsFilePath, "ElementTaggerTemplatePath", MyTemplatesFilePath)
        ReadTemplatesToListBoxes()
    End Sub

    Private Sub ReadTemplatesToListBoxes()

        ' Presets are read from the path shown in the box, not from MyTemplatesFilePath, so the
        ' box must already hold the new path.
        ReadElementTaggerPresetsFromTextFile(CurrentTemplateFileBox.Text)


        DoneInitializing = False
        ' Needs at least one selected preset, or SelectedItems(0) throws. The flag is cleared
        ' while the controls are filled from that preset.
        SetListBoxesFromPresets(ListBoxPresets.SelectedItems(0).ToString)
        DoneInitializing = True
        RefreshTagListFromSelectedPreset()
    End Sub

    Function FolderFromFileName(ByVal FileFullPath As String) As String
        Dim iLastSlash As Integer
        ' Returns the path up to and including the last backslash. A path without one gives index
        ' −1 + 1 = 0, so the result is an empty string.
        iLastSlash = FileFullPath.LastIndexOfAny("\")
        iLastSlash = iLastSlash + 1
        FolderFromFileName = FileFullPath.Substring(0, iLastSlash)
    End Function

    Public Function NameOnlyFromFullPath(ByVal FileFullPath As String) As String
        Dim iLastSlash As Integer
        ' Returns the text after the last backslash; for "C:\a\b.txt" this is "b.txt", and a path
        ' without a backslash is returned whole.
        iLastSlash = FileFullPath.LastIndexOfAny("\")
        iLastSlash = iLastSlash + 1
        NameOnlyFromFullPath = FileFullPath.Substring(iLastSlash, Len(FileFullPath) - iLastSlash)
    End Function

End Class
