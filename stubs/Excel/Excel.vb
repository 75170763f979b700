' Stand-in for Excel's interop assembly: Excel is a host program that no registry serves and
' that does not run here. Workbooks, sheets and cell values are kept in memory; only what the
' add-in, its example and its tests call.

Namespace Global.Microsoft.Office.Interop.Excel

    Public Class Application
        Public Property Visible As Boolean
        Public ReadOnly Property Workbooks As New Workbooks

        ''' <summary>
        ''' The active sheet of the newest workbook, which Add made the active one.
        ''' </summary>
        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return Workbooks.Items.Last().ActiveSheet
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The class that New makes. Every application started stays in Launched, as Excel's window
    ''' stays open after the command that started it returns.
    ''' </summary>
    Public Class ApplicationClass
        Inherits Application
        Public Shared ReadOnly Launched As New List(Of ApplicationClass)

        Public Sub New()
            Launched.Add(Me)
        End Sub
    End Class

    Public Class Workbooks
        Friend ReadOnly Items As New List(Of Workbook)

        Public Function Add() As Workbook
            Items.Add(New Workbook)
            Return Items.Last()
        End Function
    End Class

    ''' <summary>
    ''' A new workbook has three sheets, Sheet1 to Sheet3, the first one active.
    ''' </summary>
    Public Class Workbook
        Public ReadOnly Property Sheets As New Sheets
        Friend ActiveSheet As Worksheet

        Friend Sub New()
            For Number As Integer = 1 To 3
                Sheets.Items.Add(New Worksheet(Me) With {.Name = "Sheet" & Number})
            Next
            ActiveSheet = Sheets(1)
        End Sub
    End Class

    Public Class Sheets
        Friend ReadOnly Items As New List(Of Worksheet)

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Worksheet
            Get
                Return Items(index - 1)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Private ReadOnly Book As Workbook
        Private ReadOnly CellsAt As New Dictionary(Of Tuple(Of Integer, Integer), Range)
        Public Property Name As String

        Friend Sub New(book As Workbook)
            Me.Book = book
        End Sub

        Public ReadOnly Property Cells(row As Integer, column As Integer) As Range
            Get
                Dim At As Tuple(Of Integer, Integer) = Tuple.Create(row, column)
                If Not CellsAt.ContainsKey(At) Then CellsAt(At) = New Range
                Return CellsAt(At)
            End Get
        End Property

        ''' <summary>
        ''' Removes the sheet from its workbook; when it was active, the next one becomes active.
        ''' </summary>
        Public Sub Delete()
            Dim Index As Integer = Book.Sheets.Items.IndexOf(Me)
            Book.Sheets.Items.Remove(Me)
            If Book.ActiveSheet Is Me Then Book.ActiveSheet = Book.Sheets.Items(Math.Min(Index, Book.Sheets.Count - 1))
        End Sub
    End Class

    Public Class Range
        Public Property Value As Object
    End Class
End Namespace
