Imports Autodesk.Revit.DB
Imports Autodesk.Revit.UI
Imports Microsoft.Office.Interop.Excel

''' <summary>
''' Plays Revit's part and no more: opens the sample model, creates the command and calls Execute,
''' as Revit does for the command that MEW_Check.addin names. The dialog opens for the user; a
''' button's name as argument (AllSheetButton, AllViewButton, CancelButton) presses it instead.
''' Then prints what the user would see in Revit and Excel.
''' </summary>
Module Program

    Sub Main(args As String())
        Dim Doc As Document = SampleModel.Build()
        ' Ids rise by one with each element added, so any element with an id above this one was
        ' made by the command. The detail curve listing below relies on that.
        Dim LastId As Integer = New FilteredElementCollector(Doc).Max(Function(e) e.Id.IntegerValue)
        Dim Command As New MEW_Check.CheckManualEditingWorks_20200213
        ' With an argument, the named button is clicked as soon as the form shows. Find searches
        ' nested controls, and a name that matches none makes the index fail.
        If args.Length > 0 Then AddHandler Command.Shown, Sub() CType(Command.Controls.Find(args(0), True)(0), Button).PerformClick()

        ' Only the UI document's Document is filled in, set to the sample model.
        Dim Data As New ExternalCommandData With {.Application = New UIApplication With {.ActiveUIDocument = New UIDocument With {.Document = Doc}}}
        Console.WriteLine("Result: " & Command.Execute(Data, "", New ElementSet).ToString())

        Console.WriteLine("Element overrides:")
        For Each V As View In New FilteredElementCollector(Doc).OfType(Of View)()
            For Each E As Element In New FilteredElementCollector(Doc)
                ' A view with no override for the element gives settings without a colour, so only
                ' marked elements print.
                Dim Colour As Color = V.GetElementOverrides(E.Id).ProjectionLineColor
                If Colour IsNot Nothing Then Console.WriteLine("  " & V.Name & ": " & E.GetType().Name & " " & E.Id.IntegerValue & " " & RGB(Colour))
            Next
        Next

        Console.WriteLine("Detail curves drawn:")
        For Each Drawn As DetailCurve In New FilteredElementCollector(Doc).OfType(Of DetailCurve)().Where(Function(e) e.Id.IntegerValue > LastId)
            Dim Shape As String
            ' The command draws circles around dimension text and edges around images; every curve
            ' that is not an Arc is read as a Line.
            If TypeOf Drawn.GeometryCurve Is Arc Then
                Shape = "arc radius " & CType(Drawn.GeometryCurve, Arc).Radius
            Else
                Dim Bound As Line = Drawn.GeometryCurve
                Shape = "line " & XYZText(Bound.GetEndPoint(0)) & " to " & XYZText(Bound.GetEndPoint(1))
            End If
            Console.WriteLine("  " & Doc.GetElement(Drawn.OwnerViewId).Name & ": " & Shape & ", " & Drawn.LineStyle.Name)
        Next

        Console.WriteLine("Line styles:")
        ' The list includes the line styles the command added for its marks, with their colours.
        For Each Style As Category In Doc.Settings.Categories.Item(BuiltInCategory.OST_Lines).SubCategories
            Console.WriteLine("  " & Style.Name & " " & RGB(Style.LineColor))
        Next

        ' Launched only grows when an Excel application is created, so zero means the command
        ' wrote no summary, as after Cancel.
        If ApplicationClass.Launched.Count = 0 Then
            Console.WriteLine("Excel: not started")
            Return
        End If
        Dim Sheet As Worksheet = ApplicationClass.Launched.Last().ActiveSheet
        Console.WriteLine("Excel sheet """ & Sheet.Name & """:")
        Dim Row As Integer = 1
        ' Rows are printed until column 1 is empty: the header first, then one row per reported
        ' view, each across the 11 summary columns.
        Do While Sheet.Cells(Row, 1).Value IsNot Nothing
            Console.WriteLine("  " & String.Join(" | ", Enumerable.Range(1, 11).Select(Function(Column) Sheet.Cells(Row, Column).Value)))
            Row += 1
        Loop
    End Sub

    Private Function RGB(Colour As Color) As String
        Return "(" & Colour.Red & ", " & Colour.Green & ", " & Colour.Blue & ")"
    End Function

    Private Function XYZText(Point As XYZ) As String
        Return "(" & Point.X & ", " & Point.Y & ", " & Point.Z & ")"
    End Function
End Module
