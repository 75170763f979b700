Imports Autodesk.Revit.DB

''' <summary>
''' A small model as one open in Revit would be: sheet A101 shows the plan "Level 1" through a
''' viewport and has a text note of its own; "Level 2" is on no sheet; a schedule and a view
''' template, which the scan skips. The plan holds one of each kind that the check looks for.
''' </summary>
Public Module SampleModel

    ''' <summary>
    ''' Elements go straight in through Doc.Add without a transaction, getting ids 1, 2, 3 and so on
    ''' in the order below. The document comes back with no transaction open.
    ''' </summary>
    Public Function Build() As Document
        Dim Doc As New Document
        Dim Lines As Category = Doc.Settings.Categories.Item(BuiltInCategory.OST_Lines)

        Dim Sheet As ViewSheet = Doc.Add(New ViewSheet With {.SheetNumber = "A101", .Name = "Ground Floor"})
        Dim Plan As View = Doc.Add(New View With {.Name = "Level 1"})
        ' A viewport owned by the sheet is what puts Level 1 on A101; Level 2 gets none, so only
        ' an all-view scan reaches it.
        Doc.Add(New Viewport With {.ViewId = Plan.Id, .OwnerViewId = Sheet.Id})
        Doc.Add(New View With {.Name = "Level 2"})
        Doc.Add(New ViewSchedule With {.Name = "Door Schedule"})
        Doc.Add(New View With {.Name = "Plan Template", .IsTemplate = True})

        Doc.Add(New DetailCurve With {.OwnerViewId = Plan.Id, .Category = Lines, .GeometryCurve = Line.CreateBound(New XYZ(0, 0, 0), New XYZ(10, 0, 0))})
        ' With no OwnerViewId this is a model line, not view-specific, and an all-view scan
        ' recolours it in every scanned view.
        Doc.Add(New CurveElement With {.Category = Lines, .GeometryCurve = Line.CreateBound(New XYZ(0, 20, 0), New XYZ(10, 20, 0))})

        Dim Standard As DimensionType = Doc.Add(New DimensionType With {.Name = "Standard"})
        ' Dual units alone get this dimension marked, though its value 2400 is plain.
        Dim DualUnits As DimensionType = Doc.Add(New DimensionType With {.Name = "Dual Units", .AlternateUnits = AlternateUnits.Right})
        AddDimension(Doc, Plan, DualUnits, "2400", New XYZ(5, 5, 0))
        ' A value override on a standard type is marked; the tests expect a circle of radius 8,
        ' the length of SEE NOTE.
        AddDimension(Doc, Plan, Standard, "3600", New XYZ(5, 10, 0)).ValueOverride = "SEE NOTE"
        ' This dimension has two segments and no text of its own. Only the segment overridden with
        ' EQ is marked, while the plain segment of 6 is not.
        Dim Chain As Dimension = AddDimension(Doc, Plan, Standard, "", New XYZ(5, 15, 0))
        Chain.Segments.Add(New DimensionSegment With {.Value = 4, .ValueOverride = "EQ", .TextPosition = New XYZ(3, 15, 0)})
        Chain.Segments.Add(New DimensionSegment With {.Value = 6, .TextPosition = New XYZ(8, 15, 0)})

        Doc.Add(New TextNote With {.OwnerViewId = Plan.Id})
        Doc.Add(New FilledRegion With {.OwnerViewId = Plan.Id})
        Doc.Add(New AnnotationSymbol With {.OwnerViewId = Plan.Id})
        Doc.Add(New ImportInstance With {.OwnerViewId = Plan.Id})
        ' The image spans 10 by 8 in the plan, large enough for the command to draw all four of
        ' its edges.
        AddImage(Doc, Plan, New XYZ(20, 0, 0), New XYZ(30, 8, 0))

        ' The sheet's own note makes the sheet a reported view with one text note.
        Doc.Add(New TextNote With {.OwnerViewId = Sheet.Id})
        Return Doc
    End Function

    ''' <summary>
    ''' Callers may change the Category afterwards, as the rule tests do to check which dimensions
    ''' count.
    ''' </summary>
    Public Function AddDimension(Doc As Document, View As View, Type As DimensionType, ValueString As String, TextPosition As XYZ) As Dimension
        Return Doc.Add(New Dimension With {.OwnerViewId = View.Id, .Category = Doc.Settings.Categories.Item(BuiltInCategory.OST_Dimensions), .DimensionType = Type, .ValueString = ValueString, .TextPosition = TextPosition})
    End Function

    Public Function AddImage(Doc As Document, View As View, Min As XYZ, Max As XYZ) As Element
        Dim Image As Element = Doc.Add(New Element With {.OwnerViewId = View.Id, .Category = Doc.Settings.Categories.Item(BuiltInCategory.OST_RasterImages)})
        Image.BoundingBox(View) = New BoundingBoxXYZ With {.Min = Min, .Max = Max}
        Return Image
    End Function
End Module
