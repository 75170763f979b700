' Runs as a Revit external command that shows a modal form for picking seven highlight colours and
' then scans either every view, or every sheet and viewport, for annotation drawn or edited by
' hand. Execute opens one transaction, shows the form, and commits after the form closes, so every
' change made by the button handlers lands inside that transaction. A scan button first reads the
' colour swatches into OverrideColor and collects the views. ProcessView then walks each view's
' annotation elements and recolours them, or draws highlight circles and rectangles in dedicated
' line styles. Per-view counts go row by row into an Excel workbook that is launched on the first
' row that needs it.
Imports Autodesk.Revit.DB
Imports Autodesk.Revit.UI
Imports Autodesk.Revit.Attributes
Imports Utility_MEW.Utility
Imports Microsoft.Office.Interop

''' <summary>
''' Manual transaction mode lets Execute open and commit its own Transaction. The handlers, and the
''' sub-transactions in CreateNewLineType, need that transaction to be open while the form is shown.
''' </summary>
<Transaction(TransactionMode.Manual)>
<Regeneration(RegenerationOption.Manual)>
<Journaling(JournalingMode.NoCommandData)>
Public Class CheckManualEditingWorks_20200213
    Implements IExternalCommand

    ''' <summary>
    ''' Elements to scan, replaced by GetAllView or GetAllViewport on each scan click.
    ''' </summary>
    Public ViewSet As New ElementSet
    ''' <summary>
    ''' Annotation elements of the view being processed, rebuilt by GetSelection for each view.
    ''' </summary>
    Public Selection As New ElementSet

    ''' <summary>
    ''' Stored by Execute so the scan handlers, which only receive sender and event arguments, can
    ''' reach the application.
    ''' </summary>
    Public CommandData As ExternalCommandData
    ''' <summary>
    ''' Active document, set in Execute before the form appears; every method that creates elements
    ''' or line styles works on it.
    ''' </summary>
    Dim doc As Document
    Dim SelElementSet As ICollection(Of ElementId) = New List(Of ElementId)
    ''' <summary>
    ''' Seven Revit colours built from the swatches by UpdateOverrideColor. It stays Nothing until a
    ''' scan button runs it, so ProcessView must only run after UpdateOverrideColor. Index 0 is
    ''' curves, 1 the dimension circle style, 2 text notes, 3 filled regions, 4 annotation symbols,
    ''' 5 CAD imports and 6 the image rectangle style.
    ''' </summary>
    Dim OverrideColor() As Autodesk.Revit.DB.Color
    ''' <summary>
    ''' Highest number found after "AEC_" in existing line style names, raised by ExistingMax and
    ''' incremented by UniqueName. It is never reset, so it carries over between scans within one
    ''' run of the command.
    ''' </summary>
    Private ExistingMaxNumber As Integer = 0

    ''' <summary>
    ''' Everything happens while the modal form is open. The transaction starts first, the handlers
    ''' edit the model inside it, and Commit runs once ShowDialog returns, whichever way the form
    ''' was closed. The result is always Succeeded and message is never set.
    ''' </summary>
    Public Function Execute(ByVal commandData As ExternalCommandData, ByRef message As String, ByVal elements As ElementSet) As Result Implements IExternalCommand.Execute
        Me.CommandData = commandData
        doc = commandData.Application.ActiveUIDocument.Document

        Dim trans As Transaction = New Transaction(commandData.Application.ActiveUIDocument.Document, "Check Manual Editing Works")

        trans.Start()

        ' Default swatch colours, stepping from pink to blue; Button1_Click applies the same seven
        ' values to the buttons. The user can change any swatch through the colour buttons before
        ' scanning.
        PictureBox1.BackColor = System.Drawing.Color.FromArgb(255, 0, 128)
        PictureBox2.BackColor = System.Drawing.Color.FromArgb(225, 10, 148)
        PictureBox3.BackColor = System.Drawing.Color.FromArgb(195, 20, 168)
        PictureBox4.BackColor = System.Drawing.Color.FromArgb(165, 30, 188)
        PictureBox5.BackColor = System.Drawing.Color.FromArgb(135, 40, 208)
        PictureBox6.BackColor = System.Drawing.Color.FromArgb(105, 50, 228)
        PictureBox7.BackColor = System.Drawing.Color.FromArgb(75, 60, 248)

        ' Blocks until the form closes. Any scan run before that is kept, because the commit below
        ' follows in every case.
        Me.ShowDialog()

        trans.Commit()
        Return Result.Succeeded
    End Function

    ''' <summary>
    ''' Closing the form only ends ShowDialog; whatever a scan already drew or overrode is still
    ''' committed by Execute afterwards.
    ''' </summary>
    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Colours must be read before ProcessView indexes OverrideColor. This variant scans sheets and
    ''' the viewports placed on them.
    ''' </summary>
    Private Sub AllSheetButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllSheetButton.Click
        UpdateOverrideColor()
        ViewSet = GetAllViewport(CommandData, doc)
        ProcessView(ViewSet)
    End Sub

    ''' <summary>
    ''' Scans every view element, including templates and schedules, which ProcessView then skips.
    ''' </summary>
    Private Sub AllViewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllViewButton.Click
        UpdateOverrideColor()
        ViewSet = GetAllView(CommandData, doc)
        ProcessView(ViewSet)
    End Sub

    ''' <summary>
    ''' For each element in ViewSet, resolves the view to inspect and a label for the report, then
    ''' collects that view's annotation with GetSelection and handles each element by type. Curves,
    ''' text notes, filled regions, symbols and CAD imports get a projection-line colour override in
    ''' that view. Dimensions with overridden or non-standard values get a circle drawn round their
    ''' text, and raster images get a rectangle traced round their bounding box. Each view where
    ''' anything was counted gets one Excel row.
    ''' </summary>
    Private Sub ProcessView(ViewSet As ElementSet)
        ' Stays Nothing until SendToExcel starts Excel for the first reported view. It is passed
        ' ByRef, so later rows reuse the same instance.
        Dim xlApp As Microsoft.Office.Interop.Excel.Application = Nothing
        ' Row 1 holds the headers that SendToExcel writes, so the counter is raised before each
        ' write and the first data row is 2.
        Dim Rowcount As Integer = 1

        ' Looks up an existing "AEC_0001-Dimension_MEW_Highlight" style under Lines, since
        ' UniqueNameFxNo always yields the 0001 number. If the style is found it is reused as it
        ' is, and its colour is not changed to the current swatch. If not, it stays Nothing until
        ' the first circle needs it.
        Dim DimensionLineType = GetLineType(GetLineCategory, UniqueNameFxNo("-Dimension_MEW_Highlight"))
        Dim ImageLineType = GetLineType(GetLineCategory, UniqueNameFxNo("-Image_MEW_Highlight"))

        ProgressBar1.Maximum = ViewSet.Size
        ' Only updates ExistingMaxNumber; nothing later in this method reads it, because names
        ' here come from UniqueNameFxNo.
        ExistingMax()

        For Each e As Autodesk.Revit.DB.Element In ViewSet
            Dim V As View = Nothing
            Dim ViewUniqueName As String = ""
            ProgressBar1.Increment(1)

            ' Order matters: ViewSheet derives from View, so it must be tested before the general
            ' View branch, or sheets would be labelled by their name alone. A viewport reports the
            ' view placed on it but is labelled with its sheet.
            If TypeOf e Is Viewport Then
                Dim VP As Autodesk.Revit.DB.Viewport
                VP = CType(e, Autodesk.Revit.DB.Viewport)
                ' If this lookup fails, V stays Nothing and the viewport is skipped below.
                Try
                    V = doc.GetElement(VP.ViewId)
                Catch ex As Exception

                End Try
                ' If the sheet cannot be read, the label stays empty but the view is still
                ' processed.
                Try
                    Dim Sheet As Autodesk.Revit.DB.ViewSheet = doc.GetElement(VP.SheetId)

                    ViewUniqueName = Sheet.SheetNumber & " - " & Sheet.Name
                Catch ex As Exception

                End Try

            ElseIf TypeOf e Is ViewSheet Then
                Dim Vs As Autodesk.Revit.DB.ViewSheet
                Vs = CType(e, Autodesk.Revit.DB.ViewSheet)
                Try
                    ' In the sheet scan each sheet is itself processed as a view, so annotation
                    ' drawn directly on the sheet is counted under the sheet's label.
                    V = Vs
                    ViewUniqueName = Vs.SheetNumber & " - " & Vs.Name
                Catch ex As Exception

                End Try
            ElseIf TypeOf e Is Autodesk.Revit.DB.View Then
                ' Sheets never reach this branch; a plain view is labelled by its own name, which
                ' also fills the View Name column.
                V = CType(e, Autodesk.Revit.DB.View)
                ViewUniqueName = V.Name
            End If

            ' Schedules and view templates are skipped and produce no row.
            If V IsNot Nothing Then
                If Not TypeOf V Is ViewSchedule Then
                    If V.IsTemplate = False Then
                        Selection.Clear()

                        Selection = GetSelection(doc, V.Id)
                        ' Seven counters per view; they feed both the Excel row and the decision
                        ' whether to write one.
                        Dim CurveCount As Integer = 0
                        Dim DimensionCount As Integer = 0
                        Dim TextNoteCount As Integer = 0
                        Dim FilledRegionCount As Integer = 0
                        Dim AnnotationSymbolCount As Integer = 0
                        Dim CADCount As Integer = 0
                        Dim ImageCount As Integer = 0

                        If Selection.Size > 0 Then
                            For Each E2 As Autodesk.Revit.DB.Element In Selection
                                ' Every curve element is recoloured with colour 0, but only
                                ' view-specific ones such as detail lines are counted. Model
                                ' curves visible in the view are recoloured without adding to the
                                ' report.
                                If TypeOf E2 Is CurveElement Then
                                    If E2.ViewSpecific Then
                                        Highlight(doc, V, E2, OverrideColor(0))
                                        CurveCount += 1
                                    Else
                                        Highlight(doc, V, E2, OverrideColor(0))
                                    End If

                                ElseIf TypeOf E2 Is Dimension Then
                                    Dim DE2 As Dimension = CType(E2, Dimension)
                                    Dim DT As DimensionType = DE2.DimensionType
                                    ' Dimensions in any of these three categories are neither
                                    ' marked nor counted.
                                    If Not (DE2.Category.Id.IntegerValue = -2000264 Or DE2.Category.Id.IntegerValue = -2000263 Or DE2.Category.Id.IntegerValue = -2000265) Then
                                        ' A dimension type is non-standard when it has an
                                        ' alternate-units setting above zero, or when it uses its
                                        ' own unit format rather than the project default and that
                                        ' format falls outside the accepted ones. Lengths must be
                                        ' millimetres with accuracy at most 1, and angles in
                                        ' degrees must have accuracy at most 0.01. For example,
                                        ' millimetres at accuracy 5, or any length in feet, is
                                        ' non-standard, while degrees at 0.01 is standard. Angles
                                        ' in other units and all other spec types stay standard.
                                        Dim NonStandardType As Boolean = DT.AlternateUnits > 0

                                        If Not NonStandardType Then
                                            Dim FO As FormatOptions = DT.GetUnitsFormatOptions
                                            If Not FO.UseDefault Then
                                                If DT.GetSpecTypeId = Autodesk.Revit.DB.SpecTypeId.Length Then
                                                    If FO.GetUnitTypeId = UnitTypeId.Millimeters Then
                                                        ' Accuracy is the rounding step, so 1 mm passes
                                                        ' while 5 mm or 10 mm marks the type.
                                                        If FO.Accuracy > 1 Then
                                                            NonStandardType = True
                                                        End If
                                                    Else
                                                        NonStandardType = True
                                                    End If
                                                ElseIf DT.GetSpecTypeId = SpecTypeId.Angle Then
                                                    If FO.GetUnitTypeId = UnitTypeId.Degrees Then
                                                        NonStandardType = FO.Accuracy > 0.01
                                                    End If
                                                End If
                                            End If
                                        End If

                                        ' Dimensions with several segments are checked segment by
                                        ' segment; each marked segment gets its own circle and
                                        ' adds one to the count.
                                        If DE2.NumberOfSegments > 0 Then
                                            For Each DS As DimensionSegment In DE2.Segments
                                                If DS.ValueOverride IsNot Nothing Or NonStandardType Then
                                                    ' The radius is half the segment's measured value in
                                                    ' internal length units, so a segment measuring 3.0
                                                    ' gets a circle of radius 1.5 centred on that
                                                    ' segment's text.
                                                    Dim R As Double = DS.Value / 2

                                                    ' A plane built from the view direction keeps the
                                                    ' circle flat in the view; its X and Y vectors give
                                                    ' the arc's axes for a full turn from 0 to 2π.
                                                    Dim IP As Plane = Plane.CreateByNormalAndOrigin(DE2.View.ViewDirection, DS.TextPosition)
                                                    Dim ArcDP As Arc = Arc.Create(DS.TextPosition, R, 0, 2 * Math.PI, IP.XVec, IP.YVec)
                                                    Dim NDP As DetailCurve = doc.Create.NewDetailCurve(DE2.View, ArcDP)

                                                    ' The highlight style is created only when the first
                                                    ' circle needs it. It is passed ByRef so
                                                    ' DimensionLineType keeps the new category for the rest
                                                    ' of the scan. It must exist before LineStyle is set on
                                                    ' the next line.
                                                    If DimensionLineType Is Nothing Then
                                                        CreateNewLineType(DimensionLineType, UniqueNameFxNo("-Dimension_MEW_Highlight"), OverrideColor(1))
                                                    End If

                                                    NDP.LineStyle = DimensionLineType.GetGraphicsStyle(GraphicsStyleType.Projection)
                                                    DimensionCount += 1
                                                End If
                                            Next
                                        Else
                                            ' Single-segment dimensions take the radius from the
                                            ' length of the displayed text rather than from the
                                            ' value. A non-standard dimension is circled whether
                                            ' or not its value is overridden.
                                            If NonStandardType Then
                                                Dim R As Double = 0
                                                If DE2.ValueOverride IsNot Nothing Then
                                                    ' The radius is the override text's character count,
                                                    ' with a minimum of 5: an override of "ABC" gives 5,
                                                    ' and "1200mm typ" gives 10.
                                                    R = DE2.ValueOverride.Length

                                                    If R < 5 Then
                                                        R = 5
                                                    End If
                                                Else
                                                    ' Slope dimensions get radius 0, so they get no
                                                    ' circle and no count.
                                                    If DT.GetSpecTypeId = SpecTypeId.Slope Then
                                                        R = 0
                                                    Else
                                                        ' For example, a ValueString of "2400" has 4
                                                        ' characters and is raised to 5. An empty string
                                                        ' leaves 0, and the check below then draws nothing.
                                                        R = DE2.ValueString.Length
                                                    End If

                                                    If R < 5 And R > 0 Then
                                                        R = 5
                                                    End If
                                                End If

                                                If R > 0 Then
                                                    Dim IP As Plane = Plane.CreateByNormalAndOrigin(DE2.View.ViewDirection, DE2.TextPosition)
                                                    Dim ArcDP As Arc = Arc.Create(DE2.TextPosition, R, 0, 2 * Math.PI, IP.XVec, IP.YVec)
                                                    Dim NDP As DetailCurve = doc.Create.NewDetailCurve(DE2.View, ArcDP)

                                                    If DimensionLineType Is Nothing Then
                                                        CreateNewLineType(DimensionLineType, UniqueNameFxNo("-Dimension_MEW_Highlight"), OverrideColor(1))
                                                    End If

                                                    NDP.LineStyle = DimensionLineType.GetGraphicsStyle(GraphicsStyleType.Projection)
                                                    DimensionCount += 1
                                                End If

                                            Else
                                                ' A dimension of standard type is only marked when
                                                ' its value text was typed over; the radius follows
                                                ' the same character-count rule with a minimum of 5.
                                                If DE2.ValueOverride IsNot Nothing Then
                                                    Dim R As Double = DE2.ValueOverride.Length
                                                    If R < 5 Then
                                                        R = 5
                                                    End If
                                                    Dim IP As Plane = Plane.CreateByNormalAndOrigin(DE2.View.ViewDirection, DE2.TextPosition)
                                                    Dim ArcDP As Arc = Arc.Create(DE2.TextPosition, R, 0, 2 * Math.PI, IP.XVec, IP.YVec)
                                                    Dim NDP As DetailCurve = doc.Create.NewDetailCurve(DE2.View, ArcDP)

                                                    If DimensionLineType Is Nothing Then
                                                        CreateNewLineType(DimensionLineType, UniqueNameFxNo("-Dimension_MEW_Highlight"), OverrideColor(1))
                                                    End If

                                                    NDP.LineStyle = DimensionLineType.GetGraphicsStyle(GraphicsStyleType.Projection)
                                                    DimensionCount += 1
                                                End If
                                            End If
                                        End If
                                    End If
                                ElseIf TypeOf E2 Is TextNote Then
                                    ' Text notes, filled regions, annotation symbols and CAD
                                    ' imports are only recoloured in this view, each with its own
                                    ' colour index; nothing is drawn for them.
                                    Dim OverrideGraphicSettings As New Autodesk.Revit.DB.OverrideGraphicSettings
                                    OverrideGraphicSettings.SetProjectionLineColor(OverrideColor(2))
                                    V.SetElementOverrides(E2.Id, OverrideGraphicSettings)
                                    TextNoteCount += 1
                                ElseIf TypeOf E2 Is FilledRegion Then
                                    Dim OverrideGraphicSettings As New Autodesk.Revit.DB.OverrideGraphicSettings
                                    OverrideGraphicSettings.SetProjectionLineColor(OverrideColor(3))
                                    V.SetElementOverrides(E2.Id, OverrideGraphicSettings)
                                    FilledRegionCount += 1
                                ElseIf TypeOf E2 Is AnnotationSymbol Then
                                    ' AnnotationSymbol elements arrive here through GetSelection's
                                    ' FamilyInstance filter, because AnnotationSymbol is a
                                    ' FamilyInstance.
                                    Dim OverrideGraphicSettings As New Autodesk.Revit.DB.OverrideGraphicSettings
                                    OverrideGraphicSettings.SetProjectionLineColor(OverrideColor(4))
                                    V.SetElementOverrides(E2.Id, OverrideGraphicSettings)
                                    AnnotationSymbolCount += 1
                                ElseIf TypeOf E2 Is ImportInstance Then
                                    Dim OverrideGraphicSettings As New Autodesk.Revit.DB.OverrideGraphicSettings
                                    OverrideGraphicSettings.SetProjectionLineColor(OverrideColor(5))
                                    V.SetElementOverrides(E2.Id, OverrideGraphicSettings)
                                    CADCount += 1
                                ElseIf E2.Category.Id.IntegerValue = BuiltInCategory.OST_RasterImages Then
                                    'Rectangle
                                    If ImageLineType Is Nothing Then
                                        ' Raster images are matched by category rather than by
                                        ' class test, and they are outlined instead of recoloured.
                                        ' The image style is created for the first image and then
                                        ' kept for the rest of the scan.
                                        CreateNewLineType(ImageLineType, UniqueNameFxNo("-Image_MEW_Highlight"), OverrideColor(6))
                                    End If

                                    ' Corners of the image's bounding box in this view, all placed
                                    ' at the box's top Z so the rectangle lies in one plane. P1
                                    ' and P2 share the maximum X, and P3 and P4 share the minimum
                                    ' X.
                                    Dim MaxEdge As XYZ = E2.BoundingBox(V).Max
                                    Dim MinEdge As XYZ = E2.BoundingBox(V).Min
                                    Dim P1 As New XYZ(MaxEdge.X, MaxEdge.Y, MaxEdge.Z)
                                    Dim P2 As New XYZ(MaxEdge.X, MinEdge.Y, MaxEdge.Z)
                                    Dim P3 As New XYZ(MinEdge.X, MaxEdge.Y, MaxEdge.Z)
                                    Dim P4 As New XYZ(MinEdge.X, MinEdge.Y, MaxEdge.Z)


                                    ' Each side is drawn only if it is longer than 1 internal
                                    ' unit, so a thin image gets only its long sides and a tiny
                                    ' one gets no outline at all. The image is still counted once
                                    ' either way.
                                    If P1.DistanceTo(P2) > 1 Then
                                        Dim newDC As DetailCurve = doc.Create.NewDetailCurve(V, Autodesk.Revit.DB.Line.CreateBound(P1, P2))
                                        newDC.LineStyle = ImageLineType.GetGraphicsStyle(GraphicsStyleType.Projection)
                                    End If
                                    If P2.DistanceTo(P4) > 1 Then
                                        Dim newDC As DetailCurve = doc.Create.NewDetailCurve(V, Autodesk.Revit.DB.Line.CreateBound(P2, P4))
                                        newDC.LineStyle = ImageLineType.GetGraphicsStyle(GraphicsStyleType.Projection)
                                    End If
                                    If P4.DistanceTo(P3) > 1 Then
                                        Dim newDC As DetailCurve = doc.Create.NewDetailCurve(V, Autodesk.Revit.DB.Line.CreateBound(P4, P3))
                                        newDC.LineStyle = ImageLineType.GetGraphicsStyle(GraphicsStyleType.Projection)
                                    End If
                                    If P3.DistanceTo(P1) > 1 Then
                                        Dim newDC As DetailCurve = doc.Create.NewDetailCurve(V, Autodesk.Revit.DB.Line.CreateBound(P3, P1))
                                        newDC.LineStyle = ImageLineType.GetGraphicsStyle(GraphicsStyleType.Projection)
                                    End If

                                    ImageCount += 1
                                End If
                            Next
                            Selection.ForwardIterator.Reset()

                            ' A view with nothing counted writes no row, so model curves and
                            ' excluded dimensions alone never produce one.
                            If CurveCount + DimensionCount + TextNoteCount + FilledRegionCount + AnnotationSymbolCount + CADCount + ImageCount > 0 Then
                                Rowcount += 1
                                ' False means Excel could not be obtained. The scan then stops at
                                ' this view, and the transaction still commits when the form
                                ' closes.
                                If Not SendToExcel(xlApp, Rowcount, ViewUniqueName, V.ViewType.ToString, V.Name, CurveCount, DimensionCount, TextNoteCount, FilledRegionCount, AnnotationSymbolCount, CADCount, ImageCount) Then
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Runs the same scan as ProcessView except for the highlight styles. Both style variables
    ''' start as Nothing, so each run creates new styles named by UniqueName, which continues
    ''' numbering past the highest existing "AEC_" style, starting at 1000. ProcessView instead
    ''' reuses the fixed 0001 names.
    ''' </summary>
    Private Sub ProcessViewBackup20230117(ViewSet As ElementSet)
        Dim xlApp As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim Rowcount As Integer = 1

        Dim DimensionLineType, ImageLineType As Category

        ProgressBar1.Maximum = ViewSet.Size
        ' Here ExistingMax matters, because it seeds the counter that UniqueName increments.
        ExistingMax()

        For Each e As Autodesk.Revit.DB.Element In ViewSet
            Dim V As View = Nothing
            Dim ViewUniqueName As String = ""
            ProgressBar1.Increment(1)

            If TypeOf e Is Viewport Then
                Dim VP As Autodesk.Revit.DB.Viewport
                VP = CType(e, Autodesk.Revit.DB.Viewport)
                Try
                    V = doc.GetElement(VP.ViewId)
                Catch ex As Exception

                End Try
                Try
                    Dim Sheet As Autodesk.Revit.DB.ViewSheet = doc.GetElement(VP.SheetId)

                    ViewUniqueName = Sheet.SheetNumber & " - " & Sheet.Name
                Catch ex As Exception

                End Try

            ElseIf TypeOf e Is ViewSheet Then
                Dim Vs As Autodesk.Revit.DB.ViewSheet
                Vs = CType(e, Autodesk.Revit.DB.ViewSheet)
                Try
                    V = Vs
                    ViewUniqueName = Vs.SheetNumber & " - " & Vs.Name
                Catch ex As Exception

                End Try
            ElseIf TypeOf e Is Autodesk.Revit.DB.View Then
                V = CType(e, Autodesk.Revit.DB.View)
                ViewUniqueName = V.Name
            End If

            If V IsNot Nothing Then
                If Not TypeOf V Is ViewSchedule Then
                    If V.IsTemplate = False Then
                        Selection.Clear()

                        Selection = GetSelection(doc, V.Id)
                        Dim CurveCount As Integer = 0
                        Dim DimensionCount As Integer = 0
                        Dim TextNoteCount As Integer = 0
                        Dim FilledRegionCount As Integer = 0
                        Dim AnnotationSymbolCount As Integer = 0
                        Dim CADCount As Integer = 0
                        Dim ImageCount As Integer = 0

                        If Selection.Size > 0 Then
                            For Each E2 As Autodesk.Revit.DB.Element In Selection
                                If TypeOf E2 Is CurveElement Then
                                    If E2.ViewSpecific Then
                                        Highlight(doc, V, E2, OverrideColor(0))
                                        CurveCount += 1
                                    Else
                                        Highlight(doc, V, E2, OverrideColor(0))
                                    End If

                                ElseIf TypeOf E2 Is Dimension Then
                                    Dim DE2 As Dimension = CType(E2, Dimension)
                                    Dim DT As DimensionType = DE2.DimensionType
                                    If Not (DE2.Category.Id.IntegerValue = -2000264 Or DE2.Category.Id.IntegerValue = -2000263 Or DE2.Category.Id.IntegerValue = -2000265) Then
                                        Dim NonStandardType As Boolean = DT.AlternateUnits > 0

                                        If Not NonStandardType Then 'check the Alternate unit exist or not
                                            Dim FO As FormatOptions = DT.GetUnitsFormatOptions
                                            If Not FO.UseDefault Then
                                                If DT.GetSpecTypeId = Autodesk.Revit.DB.SpecTypeId.Length Then
                                                    If FO.GetUnitTypeId = UnitTypeId.Millimeters Then
                                                        If FO.Accuracy > 1 Then
                                                            NonStandardType = True
                                                        End If
                                                    Else
                                                        NonStandardType = True
                                                    End If
                                                ElseIf DT.GetSpecTypeId = SpecTypeId.Angle Then
                                                    If FO.GetUnitTypeId = UnitTypeId.Degrees Then
                                                        NonStandardType = FO.Accuracy > 0.01
                                                    End If
                                                End If
                                            End If
                                        End If

                                        If DE2.NumberOfSegments > 0 Then
                                            For Each DS As DimensionSegment In DE2.Segments
                                                If DS.ValueOverride IsNot Nothing Or NonStandardType Then
                                                    Dim R As Double = DS.Value / 2

                                                    Dim IP As Plane = Plane.CreateByNormalAndOrigin(DE2.View.ViewDirection, DS.TextPosition)
                                                    Dim ArcDP As Arc = Arc.Create(DS.TextPosition, R, 0, 2 * Math.PI, IP.XVec, IP.YVec)
                                                    Dim NDP As DetailCurve = doc.Create.NewDetailCurve(DE2.View, ArcDP)

                                                    If DimensionLineType Is Nothing Then
                                                        ' Each call takes the next number. If AEC_1002 is
                                                        ' the highest existing style, this creates
                                                        ' "AEC_1003-Dimension_MEW_Highlight". The new style
                                                        ' is kept in DimensionLineType, so one scan uses one
                                                        ' number per style.
                                                        CreateNewLineType(DimensionLineType, UniqueName("-Dimension_MEW_Highlight"), OverrideColor(1))
                                                    End If

                                                    NDP.LineStyle = DimensionLineType.GetGraphicsStyle(GraphicsStyleType.Projection)
                                                    DimensionCount += 1
                                                End If
                                            Next
                                        Else
                                            If NonStandardType Then
                                                Dim R As Double = 0
                                                If DE2.ValueOverride IsNot Nothing Then
                                                    R = DE2.ValueOverride.Length

                                                    If R < 5 Then
                                                        R = 5
                                                    End If
                                                Else
                                                    If DT.GetSpecTypeId = SpecTypeId.Slope Then
                                                        R = 0
                                                    Else
                                                        R = DE2.ValueString.Length
                                                    End If

                                                    If R < 5 And R > 0 Then
                                                        R = 5
                                                    End If
                                                End If

                                                If R > 0 Then
                                                    Dim IP As Plane = Plane.CreateByNormalAndOrigin(DE2.View.ViewDirection, DE2.TextPosition)
                                                    Dim ArcDP As Arc = Arc.Create(DE2.TextPosition, R, 0, 2 * Math.PI, IP.XVec, IP.YVec)
                                                    Dim NDP As DetailCurve = doc.Create.NewDetailCurve(DE2.View, ArcDP)

                                                    If DimensionLineType Is Nothing Then
                                                        CreateNewLineType(DimensionLineType, UniqueName("-Dimension_MEW_Highlight"), OverrideColor(1))
                                                    End If

                                                    NDP.LineStyle = DimensionLineType.GetGraphicsStyle(GraphicsStyleType.Projection)
                                                    DimensionCount += 1
                                                End If

                                            Else
                                                If DE2.ValueOverride IsNot Nothing Then
                                                    Dim R As Double = DE2.ValueOverride.Length
                                                    If R < 5 Then
                                                        R = 5
                                                    End If
                                                    Dim IP As Plane = Plane.CreateByNormalAndOrigin(DE2.View.ViewDirection, DE2.TextPosition)
                                                    Dim ArcDP As Arc = Arc.Create(DE2.TextPosition, R, 0, 2 * Math.PI, IP.XVec, IP.YVec)
                                                    Dim NDP As DetailCurve = doc.Create.NewDetailCurve(DE2.View, ArcDP)

                                                    If DimensionLineType Is Nothing Then
                                                        CreateNewLineType(DimensionLineType, UniqueName("-Dimension_MEW_Highlight"), OverrideColor(1))
                                                    End If

                                                    NDP.LineStyle = DimensionLineType.GetGraphicsStyle(GraphicsStyleType.Projection)
                                                    DimensionCount += 1
                                                End If
                                            End If
                                        End If
                                    End If
                                ElseIf TypeOf E2 Is TextNote Then
                                    Dim OverrideGraphicSettings As New Autodesk.Revit.DB.OverrideGraphicSettings
                                    OverrideGraphicSettings.SetProjectionLineColor(OverrideColor(2))
                                    V.SetElementOverrides(E2.Id, OverrideGraphicSettings)
                                    TextNoteCount += 1
                                ElseIf TypeOf E2 Is FilledRegion Then
                                    Dim OverrideGraphicSettings As New Autodesk.Revit.DB.OverrideGraphicSettings
                                    OverrideGraphicSettings.SetProjectionLineColor(OverrideColor(3))
                                    V.SetElementOverrides(E2.Id, OverrideGraphicSettings)
                                    FilledRegionCount += 1
                                ElseIf TypeOf E2 Is AnnotationSymbol Then
                                    Dim OverrideGraphicSettings As New Autodesk.Revit.DB.OverrideGraphicSettings
                                    OverrideGraphicSettings.SetProjectionLineColor(OverrideColor(4))
                                    V.SetElementOverrides(E2.Id, OverrideGraphicSettings)
                                    AnnotationSymbolCount += 1
                                ElseIf TypeOf E2 Is ImportInstance Then
                                    Dim OverrideGraphicSettings As New Autodesk.Revit.DB.OverrideGraphicSettings
                                    OverrideGraphicSettings.SetProjectionLineColor(OverrideColor(5))
                                    V.SetElementOverrides(E2.Id, OverrideGraphicSettings)
                                    CADCount += 1
                                ElseIf E2.Category.Id.IntegerValue = BuiltInCategory.OST_RasterImages Then
                                    'Rectangle
                                    If ImageLineType Is Nothing Then
                                        ' The image style draws from the same counter, so if
                                        ' dimensions were styled earlier in this scan it gets the
                                        ' number after theirs.
                                        CreateNewLineType(ImageLineType, UniqueName("-Image_MEW_Highlight"), OverrideColor(6))
                                    End If

                                    Dim MaxEdge As XYZ = E2.BoundingBox(V).Max
                                    Dim MinEdge As XYZ = E2.BoundingBox(V).Min
                                    Dim P1 As New XYZ(MaxEdge.X, MaxEdge.Y, MaxEdge.Z)
                                    Dim P2 As New XYZ(MaxEdge.X, MinEdge.Y, MaxEdge.Z)
                                    Dim P3 As New XYZ(MinEdge.X, MaxEdge.Y, MaxEdge.Z)
                                    Dim P4 As New XYZ(MinEdge.X, MinEdge.Y, MaxEdge.Z)


                                    If P1.DistanceTo(P2) > 1 Then
                                        Dim newDC As DetailCurve = doc.Create.NewDetailCurve(V, Autodesk.Revit.DB.Line.CreateBound(P1, P2))
                                        newDC.LineStyle = ImageLineType.GetGraphicsStyle(GraphicsStyleType.Projection)
                                    End If
                                    If P2.DistanceTo(P4) > 1 Then
                                        Dim newDC As DetailCurve = doc.Create.NewDetailCurve(V, Autodesk.Revit.DB.Line.CreateBound(P2, P4))
                                        newDC.LineStyle = ImageLineType.GetGraphicsStyle(GraphicsStyleType.Projection)
                                    End If
                                    If P4.DistanceTo(P3) > 1 Then
                                        Dim newDC As DetailCurve = doc.Create.NewDetailCurve(V, Autodesk.Revit.DB.Line.CreateBound(P4, P3))
                                        newDC.LineStyle = ImageLineType.GetGraphicsStyle(GraphicsStyleType.Projection)
                                    End If
                                    If P3.DistanceTo(P1) > 1 Then
                                        Dim newDC As DetailCurve = doc.Create.NewDetailCurve(V, Autodesk.Revit.DB.Line.CreateBound(P3, P1))
                                        newDC.LineStyle = ImageLineType.GetGraphicsStyle(GraphicsStyleType.Projection)
                                    End If

                                    ImageCount += 1
                                End If
                            Next
                            Selection.ForwardIterator.Reset()

                            If CurveCount + DimensionCount + TextNoteCount + FilledRegionCount + AnnotationSymbolCount + CADCount + ImageCount > 0 Then
                                Rowcount += 1
                                If Not SendToExcel(xlApp, Rowcount, ViewUniqueName, V.ViewType.ToString, V.Name, CurveCount, DimensionCount, TextNoteCount, FilledRegionCount, AnnotationSymbolCount, CADCount, ImageCount) Then
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Collects every viewport and every sheet in the document. Both kinds reach ProcessView, so a
    ''' sheet's own annotation and each placed view's annotation are reported as separate rows, all
    ''' labelled with the sheet number and name.
    ''' </summary>
    Private Function GetAllViewport(commandData As ExternalCommandData, doc As Document) As ElementSet
        Dim MyCollection As FilteredElementCollector = New FilteredElementCollector(doc)
        Dim ECViewport As New ElementClassFilter(GetType(Viewport))
        Dim ECSheet As New ElementClassFilter(GetType(ViewSheet))
        Dim EOF1 As New LogicalOrFilter(ECViewport, ECSheet)

        MyCollection.WherePasses(EOF1).WhereElementIsNotElementType()
        Dim AllElementSet As New ElementSet

        ' An empty collector yields an empty set, and ProcessView then writes nothing.
        If MyCollection.Count > 0 Then
            For Each E1 As Element In MyCollection
                AllElementSet.Insert(E1)
            Next
        End If

        Return AllElementSet

    End Function

    ''' <summary>
    ''' Gathers every View instance in the document, excluding element types. Templates and
    ''' schedules are included here and removed later by ProcessView's checks.
    ''' </summary>
    Private Function GetAllView(commandData As ExternalCommandData, doc As Document) As ElementSet
        Dim MyCollection As FilteredElementCollector = New FilteredElementCollector(doc)
        Dim ECView As New ElementClassFilter(GetType(Autodesk.Revit.DB.View))

        MyCollection.WherePasses(ECView).WhereElementIsNotElementType()
        Dim AllElementSet As New ElementSet

        If MyCollection.Count > 0 Then
            For Each E1 As Element In MyCollection
                AllElementSet.Insert(E1)
            Next
        End If
        Return AllElementSet
    End Function

    Public Function oUniqueName(ByVal testName As String, Exist As List(Of String)) As String
        Dim Exists As Boolean = False
        'Checks whether a new name conflicts with any names already in use by the project
        Dim newName = testName
        Dim count As Integer = 0 'Not conflicting

        Do
            Exists = False

            For Each n1 As String In Exist
                If testName = n1 Then
                    Exists = True
                    Exit For
                End If
            Next

            If Exists Then
                count = count + 1
                testName = newName & " " & count
            Else
                Exit Do
            End If
        Loop

        Return testName
    End Function

    ''' <summary>
    ''' Reserves the next number from ExistingMaxNumber and pads it to at least four digits. After
    ''' ExistingMax leaves 999, the first call returns "AEC_1000" followed by EndNote and the next
    ''' returns "AEC_1001". Without a prior ExistingMax call the field starts at 0, so numbering
    ''' starts at 0001.
    ''' </summary>
    Public Function UniqueName(ByVal EndNote As String) As String
        ExistingMaxNumber += 1

        Return "AEC_" & ExistingMaxNumber.ToString("0000") & EndNote
    End Function

    ''' <summary>
    ''' The local variable hides the field, so this returns "AEC_0001" followed by EndNote on every
    ''' call and never touches ExistingMaxNumber. As a result, ProcessView looks up and creates the
    ''' same style names on every scan.
    ''' </summary>
    Public Function UniqueNameFxNo(ByVal EndNote As String) As String
        Dim ExistingMaxNumber As Integer = 1

        Return "AEC_" & ExistingMaxNumber.ToString("0000") & EndNote
    End Function

    ''' <summary>
    ''' Reads every line style name and keeps those starting with "AEC_". For each, it takes the
    ''' text before the first hyphen, drops the four-character prefix, and keeps the largest numeric
    ''' remainder; for "AEC_1003-Image_MEW_Highlight" that remainder is 1003. The result never drops
    ''' below 999, so the next number UniqueName hands out is at least 1000.
    ''' </summary>
    Public Sub ExistingMax()
        Dim LineStyleNames As List(Of String) = GetListOfLinestylesName(doc)

        For Each s In LineStyleNames
            If s.StartsWith("AEC_") Then
                Dim ValuePart1 As String = s.Split("-")(0)
                ' A name such as "AEC_-x" has nothing after the prefix and is skipped.
                If (ValuePart1.Length > 4) Then
                    Dim ValuePart2 As String = ValuePart1.Remove(0, 4)
                    ' AndAlso stops CInt from running on text that is not numeric, such as the
                    ' remainder of "AEC_abc".
                    If IsNumeric(ValuePart2) AndAlso CInt(ValuePart2) > ExistingMaxNumber Then
                        ExistingMaxNumber = CInt(ValuePart2)
                    End If
                End If
            End If
        Next

        ' Raising the value to 999 means styles numbered below 1000, such as the fixed 0001 ones,
        ' never affect the next number.
        If (ExistingMaxNumber < 1000) Then
            ExistingMaxNumber = 999
        End If
    End Sub

    ''' <summary>
    ''' Returns the named subcategory of LineCat, or Nothing when no subcategory has that name.
    ''' ProcessView treats Nothing as a signal to create the style on first use.
    ''' </summary>
    Public Function GetLineType(LineCat As Category, LTName As String) As Category
        If LineCat.SubCategories.Contains(LTName) Then
            Return LineCat.SubCategories.Item(LTName)
        Else
            Return Nothing 'Error
        End If
    End Function

    ''' <summary>
    ''' The built-in Lines category, whose subcategories are the document's line styles.
    ''' </summary>
    Public Function GetLineCategory() As Category
        Dim nls_categories As Categories = doc.Settings.Categories
        Dim nls_catLines As Category = nls_categories.Item(BuiltInCategory.OST_Lines)
        Return nls_catLines
    End Function

    ''' <summary>
    ''' Adds a line style named EndNote under Lines, gives it the given colour, and hands it back
    ''' through nlscat. It runs in its own sub-transaction, so an outer transaction must already be
    ''' open, as Execute ensures. The shown callers call it only after GetLineType returned Nothing
    ''' for that name.
    ''' </summary>
    Public Sub CreateNewLineType(ByRef nlscat As Category, EndNote As String, OverrideColor As Autodesk.Revit.DB.Color)
        Using pSub1Trans As New SubTransaction(doc)
            pSub1Trans.Start()
            Dim nls_categories As Categories = doc.Settings.Categories
            Dim nls_catLines As Category = nls_categories.Item(BuiltInCategory.OST_Lines)
            nlscat = nls_categories.NewSubcategory(nls_catLines, EndNote)
            nlscat.LineColor = OverrideColor
            pSub1Trans.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Refreshes the list of line style names, picks a free "Purple Line" name with oUniqueName,
    ''' and creates that style in the given colour. The name list, the chosen name and the new
    ''' category are all returned through the ByRef parameters. Like CreateNewLineType, it needs an
    ''' open outer transaction.
    ''' </summary>
    Public Sub oCreateNewLineType(Doc As Document, ByRef NamedUsedinLineStyles As List(Of String), ByRef uniname As String, ByRef nlscat As Category, OverrideColor As Autodesk.Revit.DB.Color)

        Using pSub1Trans As New SubTransaction(Doc)
            pSub1Trans.Start()
            NamedUsedinLineStyles = GetListOfLinestylesName(Doc)

            Dim nls_categories As Categories = Doc.Settings.Categories
            Dim nls_catLines As Category = nls_categories.Item(BuiltInCategory.OST_Lines)

            uniname = oUniqueName("Purple Line", NamedUsedinLineStyles)

            nlscat = nls_categories.NewSubcategory(nls_catLines, uniname)
            nlscat.LineColor = OverrideColor
            pSub1Trans.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Returns the names of all subcategories of Lines; ExistingMax and oCreateNewLineType scan
    ''' this list.
    ''' </summary>
    Public Function GetListOfLinestylesName(doc As Document) As List(Of String)
        Dim LSNames As New List(Of String)

        'Line styles are categories in the Categories map with a parent category = Lines, (OST_Lines)
        Dim categories As Categories = doc.Settings.Categories
        Dim LineCategory As Category = categories.Item(BuiltInCategory.OST_Lines)
        Dim LineSubCategories As CategoryNameMap = LineCategory.SubCategories

        For Each ls As Category In LineSubCategories
            LSNames.Add(ls.Name)
        Next

        Return LSNames
    End Function

    ''' <summary>
    ''' Searches the line styles that are valid for filled regions and returns the id of the first
    ''' whose element name equals Name. Returns Nothing when none matches.
    ''' </summary>
    Public Function oGetLinestylesID(doc As Document, ffr As FilledRegion, Name As String) As ElementId
        ' finds the LineStyles that can be applied to our filled region
        Dim Linestylesids As List(Of ElementId) = FilledRegion.GetValidLineStyleIdsForFilledRegion(doc)

        For Each ID As ElementId In Linestylesids
            Dim Element As Element = doc.GetElement(ID)

            If Element.Name = Name Then
                Return ID
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Collects the elements in the given view that match any of several classes or categories:
    ''' dimensions, text notes, filled regions, model groups, Lines-category curves, family
    ''' instances, CAD imports and raster images. Each element must also pass a parameter filter,
    ''' and element types are excluded. Groups, and family instances that are not annotation
    ''' symbols, are collected, but ProcessView has no branch for them.
    ''' </summary>
    Shared Function GetSelection(doc As Document, ViewID As ElementId) As ElementSet
        ' Passing the view id limits the collector to elements visible in that view.
        Dim MyCollection As FilteredElementCollector = New FilteredElementCollector(doc, ViewID)
        Dim GEFList As New List(Of ElementFilter)

        Dim ECDimension As New ElementClassFilter(GetType(Dimension))
        Dim ECTextNote As New ElementClassFilter(GetType(TextNote))
        Dim ECFilledRegion As New ElementClassFilter(GetType(FilledRegion))

        Dim ECModelGroups As New ElementCategoryFilter(BuiltInCategory.OST_IOSModelGroups)
        Dim ECLines As New ElementCategoryFilter(BuiltInCategory.OST_Lines)

        Dim ECfamilyInstance As New ElementClassFilter(GetType(FamilyInstance))
        Dim ECImportInstance As New ElementClassFilter(GetType(ImportInstance))

        Dim ECRasterImages As New ElementCategoryFilter(BuiltInCategory.OST_RasterImages)

        GEFList.Add(ECDimension)
        GEFList.Add(ECTextNote)
        GEFList.Add(ECFilledRegion)
        GEFList.Add(ECModelGroups)
        GEFList.Add(ECLines)
        GEFList.Add(ECfamilyInstance)
        GEFList.Add(ECImportInstance)
        GEFList.Add(ECRasterImages)

        Dim EOF4 As New LogicalOrFilter(GEFList)
        ' Builds a not-equals rule that uses the same id as both the parameter and the compared
        ' value. The AND filter then requires every element to pass this rule as well as the OR of
        ' the class and category filters.
        Dim FPF As New ElementParameterFilter(ParameterFilterRuleFactory.CreateNotEqualsRule(New ElementId(CType(-2000280, BuiltInCategory)), New ElementId(CType(-2000280, BuiltInCategory))))
        Dim LEF4 As New LogicalAndFilter(EOF4, FPF)

        MyCollection.WherePasses(LEF4).WhereElementIsNotElementType()
        Dim SelectElementSet As New ElementSet

        ' Copies the results into an ElementSet, which is what ProcessView iterates. A view with
        ' no matches gives an empty set, and ProcessView then writes no row.
        If MyCollection.Count > 0 Then
            For Each E1 As Element In MyCollection
                SelectElementSet.Insert(E1)
            Next
        End If

        Return SelectElementSet
    End Function

    ''' <summary>
    ''' On the first call excel is Nothing, so this launches Excel, renames the active sheet and
    ''' writes the header row. The new instance goes back through the ByRef argument, so later calls
    ''' only write data. Returns False only when LaunchExcel gives Nothing. Each call writes one row
    ''' at Row: the label, view type and view name, then the total of the seven counts, then each
    ''' count in columns 5 to 11.
    ''' </summary>
    Public Function SendToExcel(ByRef excel As Microsoft.Office.Interop.Excel.Application, Row As Integer, SheetName As String, Viewtype As String, ViewName As String, FailedObjectbyCurve As Integer, FailedObjectbyDimension As Integer, FailedObjectbyTextNote As Integer, FailedObjectbyFilledRegion As Integer, FailedObjectbyAnnotationSymbol As Integer, FailedObjectbyCAD As Integer, FailedObjectbyImage As Integer) As Boolean
        Dim ws As Microsoft.Office.Interop.Excel.Worksheet 'Declare an instance of Excel Worksheet

        If excel Is Nothing Then
            excel = LaunchExcel()

            If excel Is Nothing Then
                Return False
            End If

            ws = excel.ActiveSheet()
            ws.Name = "Manual Editing Summary"

            ws.Cells(1, 1).Value = "Submission Drawing No."
            ws.Cells(1, 2).Value = "View Type"
            ws.Cells(1, 3).Value = "View Name"
            ws.Cells(1, 4).Value = "Total Manual Editing Object(s)"
            ws.Cells(1, 5).Value = "by Curve"
            ws.Cells(1, 6).Value = "by Dimension"
            ws.Cells(1, 7).Value = "by TextNote"
            ws.Cells(1, 8).Value = "by FilledRegion"
            ws.Cells(1, 9).Value = "by AnnotationSymbol"
            ws.Cells(1, 10).Value = "by CAD"
            ws.Cells(1, 11).Value = "by Image"
        Else
            ws = excel.ActiveSheet()
        End If

        ws.Cells(Row, 1).Value = SheetName
        ws.Cells(Row, 2).Value = Viewtype
        ws.Cells(Row, 3).Value = ViewName
        ' Column 4 is the sum of the counts; for example, counts of 2, 1, 0, 0, 0, 0 and 3 give 6.
        ws.Cells(Row, 4).Value = FailedObjectbyCurve + FailedObjectbyDimension + FailedObjectbyTextNote + FailedObjectbyFilledRegion + FailedObjectbyAnnotationSymbol + FailedObjectbyCAD + FailedObjectbyImage
        ws.Cells(Row, 5).Value = FailedObjectbyCurve
        ws.Cells(Row, 6).Value = FailedObjectbyDimension
        ws.Cells(Row, 7).Value = FailedObjectbyTextNote
        ws.Cells(Row, 8).Value = FailedObjectbyFilledRegion
        ws.Cells(Row, 9).Value = FailedObjectbyAnnotationSymbol
        ws.Cells(Row, 10).Value = FailedObjectbyCAD
        ws.Cells(Row, 11).Value = FailedObjectbyImage

        Return True
    End Function

    ''' <summary>
    ''' Starts a new, visible Excel instance with one new workbook. It deletes the first sheet
    ''' repeatedly until only one remains, and SendToExcel's ActiveSheet is that remaining sheet.
    ''' The instance is left open for the user.
    ''' </summary>
    Public Function LaunchExcel() As Microsoft.Office.Interop.Excel.Application
        Dim xlBook As Microsoft.Office.Interop.Excel.Workbook
        Dim xlApp As Microsoft.Office.Interop.Excel.Application
        Dim xlSheet As Microsoft.Office.Interop.Excel.Worksheet

        xlApp = New Microsoft.Office.Interop.Excel.ApplicationClass

        If xlApp Is Nothing Then
            Return Nothing
        End If

        xlApp.Visible = True

        '// Create a new workbook.
        xlBook = xlApp.Workbooks.Add()

        '// Remove extra WorkSheets
        Do Until xlBook.Sheets.Count <= 1
            xlSheet = CType(xlBook.Sheets(1), Microsoft.Office.Interop.Excel.Worksheet)
            xlSheet.Delete()
        Loop

        Return xlApp
    End Function

    ''' <summary>
    ''' Recolours E's projection lines in view V only; the element itself and its appearance in
    ''' other views are unaffected. Any earlier override on E in V is replaced by this settings
    ''' object.
    ''' </summary>
    Public Sub Highlight(doc As Document, V As View, E As Element, C As Autodesk.Revit.DB.Color)
        Dim OverrideGraphicSettings As New Autodesk.Revit.DB.OverrideGraphicSettings
        OverrideGraphicSettings.SetProjectionLineColor(C)
        V.SetElementOverrides(E.Id, OverrideGraphicSettings)
    End Sub

    ''' <summary>
    ''' Each colour button updates one swatch. Swatches are read only when a scan button calls
    ''' UpdateOverrideColor, so a change affects the next scan. The curve swatch feeds index 0.
    ''' </summary>
    Private Sub Curve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bCurve.Click
        If ColorDialog1.ShowDialog = DialogResult.OK Then
            PictureBox1.BackColor = ColorDialog1.Color
        End If
    End Sub

    ''' <summary>
    ''' The dimension swatch feeds index 1, which colours the dimension style only when that style
    ''' is newly created.
    ''' </summary>
    Private Sub Dimension_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bDimension.Click
        If ColorDialog1.ShowDialog = DialogResult.OK Then
            PictureBox2.BackColor = ColorDialog1.Color
        End If
    End Sub

    ''' <summary>
    ''' The text note swatch feeds index 2.
    ''' </summary>
    Private Sub TextNote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bTextNote.Click
        If ColorDialog1.ShowDialog = DialogResult.OK Then
            PictureBox3.BackColor = ColorDialog1.Color
        End If
    End Sub

    ''' <summary>
    ''' The filled region swatch feeds index 3.
    ''' </summary>
    Private Sub FilledRegion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bFilledRegion.Click
        If ColorDialog1.ShowDialog = DialogResult.OK Then
            PictureBox4.BackColor = ColorDialog1.Color
        End If
    End Sub

    ''' <summary>
    ''' The annotation symbol swatch feeds index 4.
    ''' </summary>
    Private Sub AnnotationSymbol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bAnnotationSymbol.Click
        If ColorDialog1.ShowDialog = DialogResult.OK Then
            PictureBox5.BackColor = ColorDialog1.Color
        End If
    End Sub

    ''' <summary>
    ''' The CAD import swatch feeds index 5.
    ''' </summary>
    Private Sub CAD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bCAD.Click
        If ColorDialog1.ShowDialog = DialogResult.OK Then
            PictureBox6.BackColor = ColorDialog1.Color
        End If
    End Sub

    ''' <summary>
    ''' The image swatch feeds index 6, which is used only when the image outline style is created.
    ''' </summary>
    Private Sub Image_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bImage.Click
        If ColorDialog1.ShowDialog = DialogResult.OK Then
            PictureBox7.BackColor = ColorDialog1.Color
        End If
    End Sub

    ''' <summary>
    ''' Shows a Form1 dialog titled with the button's text. When the dialog's OK is set, the button
    ''' takes the dialog's first swatch colour as its background, with white text. This colours the
    ''' button, not the PictureBoxes that UpdateOverrideColor reads.
    ''' </summary>
    Public Sub F1Show(bButton As Button)
        Dim a As Form1 = New Form1
        a.GroupBox1.Text = bButton.Text
        a.ShowDialog()

        If a.OK Then
            bButton.BackColor = a.PictureBox1.BackColor
            bButton.ForeColor = System.Drawing.Color.White
        End If
    End Sub

    ''' <summary>
    ''' Gives the buttons the same seven default colours that Execute gives the swatches, with black
    ''' text. It has no Handles clause, so nothing in this class wires it to a control.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        bCurve.BackColor = System.Drawing.Color.FromArgb(255, 0, 128)
        bCurve.ForeColor = System.Drawing.Color.Black

        bDimension.BackColor = System.Drawing.Color.FromArgb(225, 10, 148)
        bDimension.ForeColor = System.Drawing.Color.Black

        bTextNote.BackColor = System.Drawing.Color.FromArgb(195, 20, 168)
        bTextNote.ForeColor = System.Drawing.Color.Black

        bFilledRegion.BackColor = System.Drawing.Color.FromArgb(165, 30, 188)
        bFilledRegion.ForeColor = System.Drawing.Color.Black

        bAnnotationSymbol.BackColor = System.Drawing.Color.FromArgb(135, 40, 208)
        bAnnotationSymbol.ForeColor = System.Drawing.Color.Black

        bCAD.BackColor = System.Drawing.Color.FromArgb(105, 50, 228)
        bCAD.ForeColor = System.Drawing.Color.Black

        bImage.BackColor = System.Drawing.Color.FromArgb(75, 60, 248)
        bImage.ForeColor = System.Drawing.Color.Black
    End Sub

    ''' <summary>
    ''' Converts the seven swatch colours into Revit colours in a fixed order, from PictureBox1 at
    ''' index 0 through PictureBox7 at index 6, dropping alpha. ProcessView's colour indexes depend
    ''' on this order, and the array is rebuilt on every scan click.
    ''' </summary>
    Public Sub UpdateOverrideColor()
        Dim OC As New List(Of Autodesk.Revit.DB.Color)

        OC.Add(New Autodesk.Revit.DB.Color(PictureBox1.BackColor.R, PictureBox1.BackColor.G, PictureBox1.BackColor.B))
        OC.Add(New Autodesk.Revit.DB.Color(PictureBox2.BackColor.R, PictureBox2.BackColor.G, PictureBox2.BackColor.B))
        OC.Add(New Autodesk.Revit.DB.Color(PictureBox3.BackColor.R, PictureBox3.BackColor.G, PictureBox3.BackColor.B))
        OC.Add(New Autodesk.Revit.DB.Color(PictureBox4.BackColor.R, PictureBox4.BackColor.G, PictureBox4.BackColor.B))
        OC.Add(New Autodesk.Revit.DB.Color(PictureBox5.BackColor.R, PictureBox5.BackColor.G, PictureBox5.BackColor.B))
        OC.Add(New Autodesk.Revit.DB.Color(PictureBox6.BackColor.R, PictureBox6.BackColor.G, PictureBox6.BackColor.B))
        OC.Add(New Autodesk.Revit.DB.Color(PictureBox7.BackColor.R, PictureBox7.BackColor.G, PictureBox7.BackColor.B))

        OverrideColor = OC.ToArray
    End Sub

    Private Sub CheckManualEditingWorks_20200213_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub TabPage1_Click(sender As Object, e As EventArgs) Handles TabPage1.Click

    End Sub
End Class
