' Stand-in for Revit's API (element collection and filters): Revit is a host program that no
' registry serves and that does not run here. The filters are applied for real.

Namespace Global.Autodesk.Revit.DB

    ''' <summary>
    ''' The elements of a document, or those seen in one view, that pass every filter given.
    ''' A view sees the elements it owns and, unless it is a sheet, the model elements.
    ''' </summary>
    Public Class FilteredElementCollector
        Implements IEnumerable(Of Element)
        Private ReadOnly Doc As Document
        Private ReadOnly View As View
        Private ReadOnly Filters As New List(Of Func(Of Element, Boolean))

        Public Sub New(document As Document)
            Doc = document
        End Sub

        Public Sub New(document As Document, viewId As ElementId)
            Doc = document
            View = document.GetElement(viewId)
        End Sub

        Public Function WherePasses(filter As ElementFilter) As FilteredElementCollector
            Filters.Add(AddressOf filter.PassesFilter)
            Return Me
        End Function

        Public Function WhereElementIsNotElementType() As FilteredElementCollector
            Filters.Add(Function(e) Not TypeOf e Is ElementType)
            Return Me
        End Function

        Private Function Seen(element As Element) As Boolean
            If View Is Nothing Then Return True
            If element.ViewSpecific Then Return element.OwnerViewId.Equals(View.Id)
            Return Not TypeOf View Is ViewSheet
        End Function

        Public Function GetEnumerator() As IEnumerator(Of Element) Implements IEnumerable(Of Element).GetEnumerator
            Return Doc.Elements.Where(Function(e) Seen(e) AndAlso Filters.All(Function(f) f(e))).GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public MustInherit Class ElementFilter
        Public MustOverride Function PassesFilter(element As Element) As Boolean
    End Class

    ''' <summary>
    ''' Passes instances of the class and of its subclasses.
    ''' </summary>
    Public Class ElementClassFilter
        Inherits ElementFilter
        Private ReadOnly Type As Type

        Public Sub New(type As Type)
            Me.Type = type
        End Sub

        Public Overrides Function PassesFilter(element As Element) As Boolean
            Return Type.IsInstanceOfType(element)
        End Function
    End Class

    Public Class ElementCategoryFilter
        Inherits ElementFilter
        Private ReadOnly Category As BuiltInCategory

        Public Sub New(category As BuiltInCategory)
            Me.Category = category
        End Sub

        Public Overrides Function PassesFilter(element As Element) As Boolean
            Return element.Category IsNot Nothing AndAlso element.Category.Id.IntegerValue = Category
        End Function
    End Class

    Public Class LogicalOrFilter
        Inherits ElementFilter
        Private ReadOnly Filters As List(Of ElementFilter)

        Public Sub New(filters As IList(Of ElementFilter))
            Me.Filters = filters.ToList()
        End Sub

        Public Sub New(filter1 As ElementFilter, filter2 As ElementFilter)
            Filters = New List(Of ElementFilter) From {filter1, filter2}
        End Sub

        Public Overrides Function PassesFilter(element As Element) As Boolean
            Return Filters.Any(Function(f) f.PassesFilter(element))
        End Function
    End Class

    Public Class LogicalAndFilter
        Inherits ElementFilter
        Private ReadOnly Filter1, Filter2 As ElementFilter

        Public Sub New(filter1 As ElementFilter, filter2 As ElementFilter)
            Me.Filter1 = filter1
            Me.Filter2 = filter2
        End Sub

        Public Overrides Function PassesFilter(element As Element) As Boolean
            Return Filter1.PassesFilter(element) AndAlso Filter2.PassesFilter(element)
        End Function
    End Class

    Public Class ElementParameterFilter
        Inherits ElementFilter
        Private ReadOnly Rule As FilterRule

        Public Sub New(rule As FilterRule)
            Me.Rule = rule
        End Sub

        Public Overrides Function PassesFilter(element As Element) As Boolean
            Return Rule.ElementPasses(element)
        End Function
    End Class

    ''' <summary>
    ''' A not-equals rule on a parameter. Stand-in elements carry no parameters, and an element that
    ''' lacks the parameter passes a not-equals rule.
    ''' </summary>
    Public Class FilterRule
        Public Function ElementPasses(element As Element) As Boolean
            Return True
        End Function
    End Class

    Public Class ParameterFilterRuleFactory
        Public Shared Function CreateNotEqualsRule(parameter As ElementId, value As ElementId) As FilterRule
            Return New FilterRule
        End Function
    End Class
End Namespace
