' Stand-in for Revit's API (the model): Revit is a host program that no registry serves and that
' does not run here. Only what the add-in, its example and its tests call, working for real on a
' model held in memory; elements are made with plain constructors and Document.Add.

Namespace Global.Autodesk.Revit.DB

    Public Enum BuiltInCategory
        OST_RasterImages = -2000560
        OST_Dimensions = -2000260
        OST_IOSModelGroups = -2000095
        OST_Lines = -2000051
    End Enum

    Public Enum ViewType
        FloorPlan
        DraftingView
        DrawingSheet
        Schedule
    End Enum

    Public Enum GraphicsStyleType
        Projection
        Cut
    End Enum

    Public Enum AlternateUnits
        None = 0
        Right = 1
    End Enum

    Public Class ElementId
        Public ReadOnly Property IntegerValue As Integer

        Public Sub New(id As Integer)
            IntegerValue = id
        End Sub

        Public Sub New(category As BuiltInCategory)
            IntegerValue = category
        End Sub

        Public Overrides Function Equals(obj As Object) As Boolean
            Return TypeOf obj Is ElementId AndAlso CType(obj, ElementId).IntegerValue = IntegerValue
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return IntegerValue
        End Function
    End Class

    ''' <summary>
    ''' Elements in the order inserted, each once.
    ''' </summary>
    Public Class ElementSet
        Implements IEnumerable
        Private ReadOnly Items As New List(Of Element)

        Public Function Insert(element As Element) As Boolean
            If Items.Contains(element) Then Return False
            Items.Add(element)
            Return True
        End Function

        Public Sub Clear()
            Items.Clear()
        End Sub

        Public ReadOnly Property Size As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Public Function ForwardIterator() As IEnumerator
            Return GetEnumerator()
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' The model: its elements in the order they were made, and whether a transaction is open.
    ''' </summary>
    Public Class Document
        Friend ReadOnly Elements As New List(Of Element)
        Private LastId As Integer = 0
        Friend TransactionOpen As Boolean
        Public ReadOnly Property Create As Creation.Document
        Public ReadOnly Property Settings As Settings

        Public Sub New()
            Create = New Creation.Document(Me)
            Settings = New Settings(Me)
        End Sub

        Public ReadOnly Property IsModifiable As Boolean
            Get
                Return TransactionOpen
            End Get
        End Property

        ''' <summary>
        ''' Puts a new element into the model under a new id, as Revit does when one is made.
        ''' </summary>
        Public Function Add(Of T As Element)(element As T) As T
            element.Id = NewId()
            element.Document = Me
            Elements.Add(element)
            Return element
        End Function

        Public Function GetElement(id As ElementId) As Element
            Return Elements.Find(Function(e) e.Id.Equals(id))
        End Function

        Friend Function NewId() As ElementId
            LastId += 1
            Return New ElementId(LastId)
        End Function

        Friend Sub CheckModifiable()
            If Not TransactionOpen Then Throw New InvalidOperationException("The document can only be changed inside an open transaction.")
        End Sub
    End Class

    Public Class Transaction
        Private ReadOnly Doc As Document

        ''' <summary>
        ''' The name is ignored here; in Revit it names the transaction in the undo list.
        ''' </summary>
        Public Sub New(document As Document, name As String)
            Doc = document
        End Sub

        Public Sub Start()
            If Doc.TransactionOpen Then Throw New InvalidOperationException("A transaction is already open.")
            Doc.TransactionOpen = True
        End Sub

        Public Sub Commit()
            If Not Doc.TransactionOpen Then Throw New InvalidOperationException("No transaction is open.")
            Doc.TransactionOpen = False
        End Sub
    End Class

    ''' <summary>
    ''' A step inside an open transaction; its changes stay with that transaction.
    ''' </summary>
    Public Class SubTransaction
        Implements IDisposable
        Private ReadOnly Doc As Document

        Public Sub New(document As Document)
            Doc = document
        End Sub

        Public Sub Start()
            Doc.CheckModifiable()
        End Sub

        Public Sub Commit()
            Doc.CheckModifiable()
        End Sub

        ''' <summary>
        ''' Disposing does nothing here, so an uncommitted step keeps its changes. In Revit,
        ''' disposing a started, uncommitted sub-transaction rolls it back.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class Settings
        Public ReadOnly Property Categories As Categories

        Friend Sub New(doc As Document)
            Categories = New Categories(doc)
        End Sub
    End Class

    ''' <summary>
    ''' One Category object per built-in category, made when first asked for.
    ''' </summary>
    Public Class Categories
        Private ReadOnly Doc As Document
        Private ReadOnly BuiltIn As New Dictionary(Of BuiltInCategory, Category)

        Friend Sub New(doc As Document)
            Me.Doc = doc
        End Sub

        Default Public ReadOnly Property Item(category As BuiltInCategory) As Category
            Get
                If Not BuiltIn.ContainsKey(category) Then
                    ' Names come from the enum, so OST_RasterImages gives RasterImages, whereas
                    ' Revit uses display names such as Raster Images.
                    BuiltIn(category) = New Category(New ElementId(category), category.ToString().Replace("OST_", ""))
                End If
                Return BuiltIn(category)
            End Get
        End Property

        ''' <summary>
        ''' A named subcategory, with its own projection style element named like it.
        ''' </summary>
        Public Function NewSubcategory(parentCategory As Category, name As String) As Category
            Doc.CheckModifiable()
            If parentCategory.SubCategories.Contains(name) Then Throw New ArgumentException("The name """ & name & """ is already in use.")
            Dim SubCategory As New Category(Doc.NewId(), name)
            SubCategory.ProjectionStyle = Doc.Add(New GraphicsStyle With {.Name = name})
            parentCategory.SubCategories.Items.Add(SubCategory)
            Return SubCategory
        End Function
    End Class

    Public Class Category
        Public ReadOnly Property Id As ElementId
        Public ReadOnly Property Name As String
        Public Property LineColor As Color
        Public ReadOnly Property SubCategories As New CategoryNameMap
        Friend ProjectionStyle As GraphicsStyle

        Friend Sub New(id As ElementId, name As String)
            Me.Id = id
            Me.Name = name
        End Sub

        Public Function GetGraphicsStyle(graphicsStyleType As GraphicsStyleType) As GraphicsStyle
            Return If(graphicsStyleType = GraphicsStyleType.Projection, ProjectionStyle, Nothing)
        End Function
    End Class

    Public Class CategoryNameMap
        Implements IEnumerable(Of Category)
        Friend ReadOnly Items As New List(Of Category)

        Public Function Contains(name As String) As Boolean
            Return Items.Exists(Function(c) c.Name = name)
        End Function

        Default Public ReadOnly Property Item(name As String) As Category
            Get
                Return Items.Find(Function(c) c.Name = name)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of Category) Implements IEnumerable(Of Category).GetEnumerator
            Return Items.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class Color
        Public ReadOnly Property Red As Byte
        Public ReadOnly Property Green As Byte
        Public ReadOnly Property Blue As Byte

        Public Sub New(red As Byte, green As Byte, blue As Byte)
            Me.Red = red
            Me.Green = green
            Me.Blue = blue
        End Sub
    End Class

    Public Class OverrideGraphicSettings
        ''' <summary>
        ''' When unset, this is Nothing here; Revit instead returns an invalid colour, whose IsValid
        ''' is False.
        ''' </summary>
        Public ReadOnly Property ProjectionLineColor As Color

        Public Function SetProjectionLineColor(color As Color) As OverrideGraphicSettings
            _ProjectionLineColor = color
            Return Me
        End Function
    End Class

    ''' <summary>
    ''' Any element of the model. OwnerViewId names the view that owns a view-specific element;
    ''' model elements have none.
    ''' </summary>
    Public Class Element
        Public Property Id As ElementId
        Public Property Document As Document
        Public Property Name As String = ""
        Public Property Category As Category
        Public Property OwnerViewId As ElementId
        Private Box As BoundingBoxXYZ

        Public ReadOnly Property ViewSpecific As Boolean
            Get
                Return OwnerViewId IsNot Nothing
            End Get
        End Property

        ''' <summary>
        ''' The element's box, the same in every view.
        ''' </summary>
        Public Property BoundingBox(view As View) As BoundingBoxXYZ
            Get
                Return Box
            End Get
            Set(value As BoundingBoxXYZ)
                Box = value
            End Set
        End Property
    End Class

    Public Class ElementType
        Inherits Element
    End Class

    Public Class GraphicsStyle
        Inherits Element
    End Class

    Public Class View
        Inherits Element
        Public Property IsTemplate As Boolean
        Public Property ViewType As ViewType = ViewType.FloorPlan
        Public Property ViewDirection As New XYZ(0, 0, 1)
        Private ReadOnly ElementOverrides As New Dictionary(Of ElementId, OverrideGraphicSettings)

        Public Sub SetElementOverrides(elementId As ElementId, overrideGraphicSettings As OverrideGraphicSettings)
            Document.CheckModifiable()
            ElementOverrides(elementId) = overrideGraphicSettings
        End Sub

        Public Function GetElementOverrides(elementId As ElementId) As OverrideGraphicSettings
            Return If(ElementOverrides.ContainsKey(elementId), ElementOverrides(elementId), New OverrideGraphicSettings)
        End Function
    End Class

    Public Class ViewSheet
        Inherits View
        Public Property SheetNumber As String

        Public Sub New()
            ViewType = ViewType.DrawingSheet
        End Sub
    End Class

    Public Class ViewSchedule
        Inherits View

        Public Sub New()
            ViewType = ViewType.Schedule
        End Sub
    End Class

    ''' <summary>
    ''' Places a view on the sheet that owns the viewport.
    ''' </summary>
    Public Class Viewport
        Inherits Element
        Public Property ViewId As ElementId

        Public ReadOnly Property SheetId As ElementId
            Get
                Return OwnerViewId
            End Get
        End Property
    End Class

    Public Class CurveElement
        Inherits Element
        Public Property GeometryCurve As Curve
        Public Property LineStyle As Element
    End Class

    Public Class DetailCurve
        Inherits CurveElement
    End Class

    Public Class TextNote
        Inherits Element
    End Class

    Public Class FilledRegion
        Inherits Element

        ''' <summary>
        ''' The projection styles of the line styles (the subcategories of Lines).
        ''' </summary>
        Public Shared Function GetValidLineStyleIdsForFilledRegion(document As Document) As List(Of ElementId)
            Dim Ids As New List(Of ElementId)
            For Each LineStyle As Category In document.Settings.Categories.Item(BuiltInCategory.OST_Lines).SubCategories
                Ids.Add(LineStyle.GetGraphicsStyle(GraphicsStyleType.Projection).Id)
            Next
            Return Ids
        End Function
    End Class

    Public Class FamilyInstance
        Inherits Element
    End Class

    Public Class AnnotationSymbol
        Inherits FamilyInstance
    End Class

    Public Class ImportInstance
        Inherits Element
    End Class

    ''' <summary>
    ''' A dimension owned by its view. A dimension of one segment has no Segments.
    ''' </summary>
    Public Class Dimension
        Inherits Element
        Public Property DimensionType As DimensionType
        Public ReadOnly Property Segments As New List(Of DimensionSegment)
        Public Property ValueOverride As String
        Public Property ValueString As String
        Public Property TextPosition As XYZ

        Public ReadOnly Property NumberOfSegments As Integer
            Get
                Return Segments.Count
            End Get
        End Property

        Public ReadOnly Property View As View
            Get
                Return Document.GetElement(OwnerViewId)
            End Get
        End Property
    End Class

    Public Class DimensionSegment
        Public Property Value As Double
        Public Property ValueOverride As String
        Public Property TextPosition As XYZ
    End Class

    Public Class DimensionType
        Inherits ElementType
        Public Property AlternateUnits As AlternateUnits
        Public Property UnitsFormatOptions As New FormatOptions
        Public Property SpecType As ForgeTypeId = SpecTypeId.Length

        Public Function GetUnitsFormatOptions() As FormatOptions
            Return UnitsFormatOptions
        End Function

        Public Function GetSpecTypeId() As ForgeTypeId
            Return SpecType
        End Function
    End Class

    ''' <summary>
    ''' A type's own unit format, or UseDefault for the project's.
    ''' </summary>
    Public Class FormatOptions
        Private ReadOnly Unit As ForgeTypeId
        Public Property UseDefault As Boolean = True
        Public Property Accuracy As Double

        Public Sub New()
        End Sub

        Public Sub New(unitTypeId As ForgeTypeId)
            Unit = unitTypeId
            UseDefault = False
        End Sub

        Public Function GetUnitTypeId() As ForgeTypeId
            Return Unit
        End Function
    End Class

    Public Class ForgeTypeId
        Public ReadOnly Property TypeId As String

        Public Sub New(typeId As String)
            Me.TypeId = typeId
        End Sub

        Public Shared Operator =(a As ForgeTypeId, b As ForgeTypeId) As Boolean
            Return String.Equals(a?.TypeId, b?.TypeId)
        End Operator

        Public Shared Operator <>(a As ForgeTypeId, b As ForgeTypeId) As Boolean
            Return Not a = b
        End Operator
    End Class

    Public Class SpecTypeId
        Public Shared ReadOnly Property Length As New ForgeTypeId("length")
        Public Shared ReadOnly Property Angle As New ForgeTypeId("angle")
        Public Shared ReadOnly Property Slope As New ForgeTypeId("slope")
    End Class

    Public Class UnitTypeId
        Public Shared ReadOnly Property Millimeters As New ForgeTypeId("millimeters")
        Public Shared ReadOnly Property Meters As New ForgeTypeId("meters")
        Public Shared ReadOnly Property Degrees As New ForgeTypeId("degrees")
    End Class

    Public Class XYZ
        Public ReadOnly Property X As Double
        Public ReadOnly Property Y As Double
        Public ReadOnly Property Z As Double

        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub

        Public Function DistanceTo(source As XYZ) As Double
            Return Math.Sqrt((X - source.X) ^ 2 + (Y - source.Y) ^ 2 + (Z - source.Z) ^ 2)
        End Function

        Friend Function CrossProduct(source As XYZ) As XYZ
            Return New XYZ(Y * source.Z - Z * source.Y, Z * source.X - X * source.Z, X * source.Y - Y * source.X)
        End Function

        Friend Function Normalize() As XYZ
            Dim Length As Double = DistanceTo(New XYZ(0, 0, 0))
            Return New XYZ(X / Length, Y / Length, Z / Length)
        End Function
    End Class

    Public Class BoundingBoxXYZ
        Public Property Min As XYZ
        Public Property Max As XYZ
    End Class

    ''' <summary>
    ''' XVec, YVec and the normal are unit vectors at right angles, in that right-handed order.
    ''' </summary>
    Public Class Plane
        Public ReadOnly Property Origin As XYZ
        Public ReadOnly Property XVec As XYZ
        Public ReadOnly Property YVec As XYZ

        Private Sub New(normal As XYZ, origin As XYZ)
            Dim UnitNormal As XYZ = normal.Normalize()
            Me.Origin = origin
            Dim Helper As XYZ = If(Math.Abs(UnitNormal.Z) < 0.9, New XYZ(0, 0, 1), New XYZ(1, 0, 0))
            YVec = UnitNormal.CrossProduct(Helper).Normalize()
            XVec = YVec.CrossProduct(UnitNormal)
        End Sub

        Public Shared Function CreateByNormalAndOrigin(normal As XYZ, origin As XYZ) As Plane
            Return New Plane(normal, origin)
        End Function
    End Class

    Public MustInherit Class Curve
    End Class

    Public Class Arc
        Inherits Curve
        Public ReadOnly Property Center As XYZ
        Public ReadOnly Property Radius As Double

        ''' <summary>
        ''' Only the centre and radius are kept here. The angles and axes that Revit builds the arc
        ''' from are ignored, so these arcs carry no span or plane.
        ''' </summary>
        Public Shared Function Create(center As XYZ, radius As Double, startAngle As Double, endAngle As Double, xAxis As XYZ, yAxis As XYZ) As Arc
            Return New Arc With {._Center = center, ._Radius = radius}
        End Function
    End Class

    Public Class Line
        Inherits Curve
        Private ReadOnly Ends(1) As XYZ

        ''' <summary>
        ''' There is no length check here, whereas Revit's CreateBound throws when the two points
        ''' are too close together to make a line.
        ''' </summary>
        Public Shared Function CreateBound(endpoint1 As XYZ, endpoint2 As XYZ) As Line
            Dim Bound As New Line
            Bound.Ends(0) = endpoint1
            Bound.Ends(1) = endpoint2
            Return Bound
        End Function

        Public Function GetEndPoint(index As Integer) As XYZ
            Return Ends(index)
        End Function
    End Class
End Namespace

Namespace Global.Autodesk.Revit.DB.Creation

    Public Class Document
        Private ReadOnly Doc As DB.Document

        Friend Sub New(doc As DB.Document)
            Me.Doc = doc
        End Sub

        ''' <summary>
        ''' A line of the Lines category, drawn in and owned by the view.
        ''' </summary>
        Public Function NewDetailCurve(view As View, geometryCurve As Curve) As DetailCurve
            ' Only the open transaction is checked here; Revit also refuses views that cannot hold
            ' detail curves, such as schedules.
            Doc.CheckModifiable()
            Return Doc.Add(New DetailCurve With {.GeometryCurve = geometryCurve, .OwnerViewId = view.Id, .Category = Doc.Settings.Categories.Item(BuiltInCategory.OST_Lines)})
        End Function
    End Class
End Namespace
