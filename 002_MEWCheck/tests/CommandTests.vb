Imports Autodesk.Revit.DB
Imports Autodesk.Revit.UI
Imports Microsoft.Office.Interop.Excel
Imports MEW_Check.Example
Imports Xunit

' The dialogs are modal and Excel's stand-in keeps one list: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the command end to end on SampleModel through Host. It checks the recoloured elements,
''' the drawn marks, the new line styles and the Excel summary.
''' </summary>
Public Class CommandTests
    ''' <summary>
    ''' The eleven summary columns in order; Row reads exactly columns 1 to 11 to compare against
    ''' this.
    ''' </summary>
    Private Shared ReadOnly Header As Object() = {"Submission Drawing No.", "View Type", "View Name", "Total Manual Editing Object(s)", "by Curve", "by Dimension", "by TextNote", "by FilledRegion", "by AnnotationSymbol", "by CAD", "by Image"}
    ''' <summary>
    ''' Eleven Nothing values, which is what Row returns for a row the command never wrote; used to
    ''' check where the summary ends.
    ''' </summary>
    Private Shared ReadOnly NoRow As Object() = Enumerable.Repeat(Of Object)(Nothing, 11).ToArray()

    <Fact>
    Public Sub AllSheetRecoloursMarksAndReportsEachSheetedView()
        Dim Doc As Document = SampleModel.Build()
        Dim Sheet As Worksheet = ScanAll(Doc, "AllSheetButton")

        Dim Plan As View = ViewNamed(Doc, "Level 1")
        ' The only ViewSheet is A101, whose own text note is also recoloured.
        Dim Drafting As ViewSheet = Elements(Of ViewSheet)(Doc).Single()
        ' First is the plan's detail curve from SampleModel, since Build adds it before the
        ' command draws any.
        Assert.Equal("255,0,128", Overridden(Plan, Elements(Of DetailCurve)(Doc).First()))
        Assert.Equal("195,20,168", Overridden(Plan, Elements(Of TextNote)(Doc).First()))
        Assert.Equal("165,30,188", Overridden(Plan, Elements(Of FilledRegion)(Doc).Single()))
        Assert.Equal("135,40,208", Overridden(Plan, Elements(Of AnnotationSymbol)(Doc).Single()))
        Assert.Equal("105,50,228", Overridden(Plan, Elements(Of ImportInstance)(Doc).Single()))
        ' Last is the note SampleModel puts on the sheet itself.
        Assert.Equal("195,20,168", Overridden(Drafting, Elements(Of TextNote)(Doc).Last()))

        ' Dual units "2400" gives the minimum 5, "SEE NOTE" 8, the overridden segment of 4 gives 2.
        Assert.Equal({5.0, 8.0, 2.0}, Drawn(Doc, "AEC_0001-Dimension_MEW_Highlight").Cast(Of Arc)().Select(Function(a) a.Radius))
        ' Dimensions and images are not recoloured. Instead they are marked with curves in a new
        ' line style that carries the kind's colour.
        Assert.Equal("225,10,148", RGB(LineStyle(Doc, "AEC_0001-Dimension_MEW_Highlight").LineColor))
        ' Four lines, the edges of the image's box.
        Assert.Equal(4, Drawn(Doc, "AEC_0001-Image_MEW_Highlight").OfType(Of Autodesk.Revit.DB.Line)().Count())
        Assert.Equal("75,60,248", RGB(LineStyle(Doc, "AEC_0001-Image_MEW_Highlight").LineColor))

        Assert.Equal("Manual Editing Summary", Sheet.Name)
        Assert.Equal(Header, Row(Sheet, 1))
        ' The sheet's row counts only its own text note, for a total of 1.
        Assert.Equal(New Object() {"A101 - Ground Floor", "DrawingSheet", "Ground Floor", 1, 0, 0, 1, 0, 0, 0, 0}, Row(Sheet, 2))
        ' Level 1's total is the sum of its columns, 1 + 3 + 1 + 1 + 1 + 1 + 1 = 9. Dimensions
        ' count as elements, so the chain counts once.
        Assert.Equal(New Object() {"A101 - Ground Floor", "FloorPlan", "Level 1", 9, 1, 3, 1, 1, 1, 1, 1}, Row(Sheet, 3))
        ' Under AllSheet there is no row for Level 2, the schedule or the template.
        Assert.Equal(NoRow, Row(Sheet, 4))
    End Sub

    <Fact>
    Public Sub AllScansEveryViewButSchedulesAndTemplates()
        Dim Doc As Document = SampleModel.Build()
        Dim Sheet As Worksheet = ScanAll(Doc, "AllViewButton")

        ' The one model line, the only CurveElement without an owner view.
        Dim ModelLine As CurveElement = Elements(Of CurveElement)(Doc).Single(Function(c) Not c.ViewSpecific)
        ' Level 2, on no sheet, is recoloured too, though the summary below still has no row for
        ' it.
        Assert.Equal("255,0,128", Overridden(ViewNamed(Doc, "Level 2"), ModelLine))
        Assert.Equal("none", Overridden(ViewNamed(Doc, "Door Schedule"), ModelLine))
        Assert.Equal("none", Overridden(ViewNamed(Doc, "Plan Template"), ModelLine))

        Assert.Equal(New Object() {"A101 - Ground Floor", "DrawingSheet", "Ground Floor", 1, 0, 0, 1, 0, 0, 0, 0}, Row(Sheet, 2))
        ' When scanned view by view, Level 1's first column holds its own name instead of the
        ' sheet's.
        Assert.Equal(New Object() {"Level 1", "FloorPlan", "Level 1", 9, 1, 3, 1, 1, 1, 1, 1}, Row(Sheet, 3))
        Assert.Equal(NoRow, Row(Sheet, 4))
    End Sub

    <Fact>
    Public Sub APickedDimensionColourColoursTheNewLineStyle()
        Dim Doc As Document = SampleModel.Build()
        Dim Command As New CheckManualEditingWorks_20200213
        Dim Picked As System.Drawing.Color = System.Drawing.Color.FromArgb(12, 34, 56)
        Run(Command, Doc, Sub()
                              Command.TabControl1.SelectedTab = Command.TabPage2
                              ' Registered before the click because the colour dialog is modal.
                              ' The Idle handler sets the colour and presses OK while the dialog
                              ' waits.
                              PressWhenShown("Color", "OK", Sub(Dialog) Command.ColorDialog1.Color = Picked)
                              Command.bDimension.PerformClick()
                              Command.TabControl1.SelectedTab = Command.TabPage1
                              Command.AllSheetButton.PerformClick()
                          End Sub)

        Assert.Equal(Picked.ToArgb(), Command.PictureBox2.BackColor.ToArgb())
        ' The new line style takes the picked colour instead of the default 225,10,148.
        Assert.Equal("12,34,56", RGB(LineStyle(Doc, "AEC_0001-Dimension_MEW_Highlight").LineColor))
    End Sub

    <Fact>
    Public Sub CancelChangesNothing()
        Dim Doc As Document = SampleModel.Build()
        Dim Count As Integer = Elements(Of Element)(Doc).Count
        ' Cancel still returns Succeeded but starts no Excel, so ScanAll gives Nothing.
        Assert.Null(ScanAll(Doc, "CancelButton"))

        Assert.Equal(Count, Elements(Of Element)(Doc).Count)
        ' No view holds an override for any element.
        Assert.All(Elements(Of View)(Doc), Sub(V) Assert.All(Elements(Of Element)(Doc), Sub(E) Assert.Equal("none", Overridden(V, E))))
    End Sub

    <Fact>
    Public Sub LineStyleNamesAndLookups()
        Dim Doc As New Document
        Dim Command As New CheckManualEditingWorks_20200213
        ' Execute runs and is cancelled first, so the command has met this document before its
        ' helpers are called directly.
        Run(Command, Doc, Sub() Command.CancelButton.PerformClick())
        Command.ExistingMax()
        ' With no AEC_ line styles, the first prefix is AEC_1000.
        Assert.Equal("AEC_1000-Note", Command.UniqueName("-Note"))

        Dim Edit As New Transaction(Doc, "line styles")
        ' oCreateNewLineType adds subcategories, which the document allows only inside an open
        ' transaction.
        Edit.Start()
        Dim Lines As Category = Doc.Settings.Categories.Item(BuiltInCategory.OST_Lines)
        Doc.Settings.Categories.NewSubcategory(Lines, "AEC_1003-Old")
        ' No number follows AEC_ here, so this style plays no part in the next prefix.
        Doc.Settings.Categories.NewSubcategory(Lines, "AEC_X-Notes")
        Dim Names As List(Of String) = Nothing, Name As String = Nothing, Purple As Category = Nothing
        Command.oCreateNewLineType(Doc, Names, Name, Purple, New Color(128, 0, 128))
        Assert.Equal("Purple Line", Name)
        ' The same name again gets a suffix; the name and the new category come back through the
        ' ByRef arguments.
        Command.oCreateNewLineType(Doc, Names, Name, Purple, New Color(128, 0, 128))
        Assert.Equal("Purple Line 1", Name)
        Edit.Commit()

        Command.ExistingMax()
        ' The next prefix is one above the highest found: 1003 + 1 = 1004.
        Assert.Equal("AEC_1004-Note", Command.UniqueName("-Note"))
        ' Lookup by style name returns the id of its projection graphics style, and Nothing for a
        ' name that matches no style.
        Assert.Equal(Purple.GetGraphicsStyle(GraphicsStyleType.Projection).Id, Command.oGetLinestylesID(Doc, Nothing, "Purple Line 1"))
        Assert.Null(Command.oGetLinestylesID(Doc, Nothing, "Missing"))
    End Sub

    <Fact>
    Public Sub F1ShowTakesThePickedColourOnOKOnly()
        Dim Command As New CheckManualEditingWorks_20200213
        Dim Picked As System.Drawing.Color = System.Drawing.Color.FromArgb(200, 100, 0)
        Dim Title As String = Nothing
        Dim Kept As New Button With {.Text = "Curve"}
        PressWhenShown("Form1", "OK", Sub(Shown)
                                          Title = CType(Shown, Form1).GroupBox1.Text
                                          CType(Shown, Form1).PictureBox1.BackColor = Picked
                                      End Sub)
        Command.F1Show(Kept)
        Assert.Equal("Curve", Title)
        Assert.Equal(Picked.ToArgb(), Kept.BackColor.ToArgb())
        Assert.Equal(System.Drawing.Color.White, Kept.ForeColor)

        Dim Dropped As New Button With {.Text = "Image"}
        Dim Before As System.Drawing.Color = Dropped.BackColor
        PressWhenShown("Form1", "Cancel", Sub(Shown) CType(Shown, Form1).PictureBox1.BackColor = Picked)
        Command.F1Show(Dropped)
        Assert.Equal(Before, Dropped.BackColor)
    End Sub
End Class

''' <summary>
''' Checks which dimensions and image edges the command marks, on small documents made for each
''' rule.
''' </summary>
Public Class RuleTests

    ' Each dimension's text sits at its own X, so the circles' centres tell which were marked.
    <Fact>
    Public Sub WhichDimensionsAreMarkedAndTheirCircleRadius()
        Dim Doc As New Document
        Dim Plan As View = Doc.Add(New View With {.Name = "Plan"})
        ' Each type has its own format rather than the project default, at the given unit and
        ' accuracy; Angle also sets the angle spec.
        Dim Length = Function(Unit As ForgeTypeId, Accuracy As Double) Doc.Add(New DimensionType With {.UnitsFormatOptions = New FormatOptions(Unit) With {.Accuracy = Accuracy}})
        Dim Angle = Function(Accuracy As Double) Doc.Add(New DimensionType With {.SpecType = SpecTypeId.Angle, .UnitsFormatOptions = New FormatOptions(UnitTypeId.Degrees) With {.Accuracy = Accuracy}})
        Dim DualUnits As DimensionType = Doc.Add(New DimensionType With {.AlternateUnits = AlternateUnits.Right})
        Dim Types As DimensionType() = {DualUnits, Length(UnitTypeId.Millimeters, 5), Length(UnitTypeId.Millimeters, 1), Length(UnitTypeId.Meters, 0.01), Angle(0.1), Angle(0.01), Doc.Add(New DimensionType),
            Doc.Add(New DimensionType With {.SpecType = SpecTypeId.Slope, .AlternateUnits = AlternateUnits.Right})}
        ' Dimension X is the type's index plus one. X 1 is dual units, 2 millimetres at 5, 3
        ' millimetres at 1, 4 metres at 0.01, 5 degrees at 0.1, 6 degrees at 0.01, 7 the default
        ' type and 8 a dual-units slope.
        For X As Integer = 1 To Types.Length
            AddDimension(Doc, Plan, Types(X - 1), "123456789", New XYZ(X, 0, 0))
        Next
        ' X 9 uses dual units but is moved out of the Dimensions category.
        AddDimension(Doc, Plan, DualUnits, "123456789", New XYZ(9, 0, 0)).Category = Doc.Settings.Categories.Item(CType(-2000263, BuiltInCategory))
        AddDimension(Doc, Plan, DualUnits, "1", New XYZ(10, 0, 0))
        AddDimension(Doc, Plan, DualUnits, "123456789", New XYZ(11, 0, 0)).ValueOverride = "ABCDEFG"
        Dim Sheet = ScanAll(Doc, "AllViewButton")

        Dim Circles = Drawn(Doc, "AEC_0001-Dimension_MEW_Highlight").Cast(Of Arc)().Select(Function(a) a.Center.X & ":" & a.Radius)
        ' Marked are X 1, 2, 4, 5, 10 and 11. Left unmarked are millimetres at 1, degrees at 0.01,
        ' the default type, the slope and the dimension moved to another category. Radii match the
        ' shown text's length, raised to 5 where shorter: 9 for 123456789, 5 for 1 and 7 for
        ' ABCDEFG.
        Assert.Equal({"1:9", "2:9", "4:9", "5:9", "10:5", "11:7"}, Circles)
        ' Index 5 is the by Dimension column: six marked dimensions.
        Assert.Equal(6, Row(Sheet, 2)(5))
    End Sub

    <Fact>
    Public Sub ImageEdgesOfLengthOneOrLessAreNotDrawn()
        Dim Doc As New Document
        Dim Plan As View = Doc.Add(New View With {.Name = "Plan"})
        AddImage(Doc, Plan, New XYZ(0, 0, 2), New XYZ(1, 3, 5))
        Dim Sheet = ScanAll(Doc, "AllViewButton")

        Dim Edges = Drawn(Doc, "AEC_0001-Image_MEW_Highlight").Cast(Of Autodesk.Revit.DB.Line)().Select(Function(l) Point(l.GetEndPoint(0)) & "-" & Point(l.GetEndPoint(1)))
        Assert.Equal({"1,3,5-1,0,5", "0,0,5-0,3,5"}, Edges)
        ' Index 10 is by Image: the image counts once, though only two of its edges were drawn.
        Assert.Equal(1, Row(Sheet, 2)(10))
    End Sub

    Private Shared Function Point(P As XYZ) As String
        Return P.X & "," & P.Y & "," & P.Z
    End Function
End Class
