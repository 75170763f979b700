Imports Autodesk.Revit.DB
Imports Autodesk.Revit.UI
Imports Xunit

''' <summary>
''' Calls the command as Revit does and drives its dialogs as a user would.
''' </summary>
Friend Module Host

    ''' <summary>
    ''' Calls Execute on Doc; Steps runs once the dialog is shown, and must close it.
    ''' </summary>
    Function Run(Command As CheckManualEditingWorks_20200213, Doc As Document, Steps As Action) As Result
        AddHandler Command.Shown, Sub() Steps()
        Dim Data As New ExternalCommandData With {.Application = New UIApplication With {.ActiveUIDocument = New UIDocument With {.Document = Doc}}}
        Return Command.Execute(Data, "", New ElementSet)
    End Function

    ''' <summary>
    ''' Presses the dialog's button of that name; returns the Excel sheet written, if any.
    ''' </summary>
    Function ScanAll(Doc As Document, Button As String) As Microsoft.Office.Interop.Excel.Worksheet
        Dim Command As New CheckManualEditingWorks_20200213
        Dim Launched As Integer = Microsoft.Office.Interop.Excel.ApplicationClass.Launched.Count
        Assert.Equal(Result.Succeeded, Run(Command, Doc, Sub() CType(Command.Controls.Find(Button, True)(0), Button).PerformClick()))
        Assert.False(Doc.IsModifiable)
        Return If(Microsoft.Office.Interop.Excel.ApplicationClass.Launched.Count > Launched, Microsoft.Office.Interop.Excel.ApplicationClass.Launched.Last().ActiveSheet, Nothing)
    End Function

    ''' <summary>
    ''' Once the next modal window titled Title shows, does Before to it and presses its button.
    ''' </summary>
    Sub PressWhenShown(Title As String, ButtonText As String, Optional Before As Action(Of Form) = Nothing)
        Dim Press As EventHandler = Nothing
        Press = Sub()
                    Dim Shown As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Text = Title)
                    If Shown Is Nothing Then Return
                    RemoveHandler Application.Idle, Press
                    Before?.Invoke(Shown)
                    Shown.Controls.OfType(Of Button)().First(Function(b) b.Text = ButtonText).PerformClick()
                End Sub
        AddHandler Application.Idle, Press
    End Sub

    Function Elements(Of T As Element)(Doc As Document) As List(Of T)
        Return New FilteredElementCollector(Doc).OfType(Of T)().ToList()
    End Function

    Function ViewNamed(Doc As Document, Name As String) As View
        Return Elements(Of View)(Doc).Single(Function(v) v.Name = Name)
    End Function

    ''' <summary>
    ''' The curves that the command drew in the line style of that name.
    ''' </summary>
    Function Drawn(Doc As Document, StyleName As String) As List(Of Curve)
        Return Elements(Of DetailCurve)(Doc).Where(Function(c) c.LineStyle IsNot Nothing AndAlso c.LineStyle.Name = StyleName).Select(Function(c) c.GeometryCurve).ToList()
    End Function

    Function LineStyle(Doc As Document, Name As String) As Category
        Return Doc.Settings.Categories.Item(BuiltInCategory.OST_Lines).SubCategories.Item(Name)
    End Function

    Function RGB(Colour As Color) As String
        Return If(Colour Is Nothing, "none", Colour.Red & "," & Colour.Green & "," & Colour.Blue)
    End Function

    Function Overridden(View As View, E As Element) As String
        Return RGB(View.GetElementOverrides(E.Id).ProjectionLineColor)
    End Function

    Function Row(Sheet As Microsoft.Office.Interop.Excel.Worksheet, Number As Integer) As Object()
        Return Enumerable.Range(1, 11).Select(Function(Column) Sheet.Cells(Number, Column).Value).ToArray()
    End Function
End Module
