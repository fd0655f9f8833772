' Stand-in for Aspose.Cells (paid): License, Workbook, Worksheet, Cells, Range and Cell, the members
' the RDS questionnaire form uses, reading the workbook through NPOI.
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util

''' <summary>Aspose's license: this stand-in is not paid software, so there is nothing to unlock.</summary>
Public Class License
    Public Sub SetLicense(ByVal licenseName As String)
    End Sub
End Class

Public Class Workbook
    Private ReadOnly sheets As New List(Of Worksheet)

    Public ReadOnly Property Worksheets As IList(Of Worksheet)
        Get
            Return sheets.AsReadOnly()
        End Get
    End Property

    ''' <summary>Reads an Excel file (.xls or .xlsx); its sheets take the place of any before.</summary>
    Public Sub Open(ByVal fileName As String)
        Dim wb As IWorkbook
        Using fs As New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
            wb = WorkbookFactory.Create(fs)
        End Using
        sheets.Clear()
        For i As Integer = 0 To wb.NumberOfSheets - 1
            sheets.Add(New Worksheet(wb.GetSheetAt(i), Not (wb.IsSheetHidden(i) OrElse wb.IsSheetVeryHidden(i))))
        Next
    End Sub
End Class

Public Class Worksheet
    Private ReadOnly sheet As ISheet
    Private ReadOnly visible As Boolean

    Friend Sub New(ByVal sh As ISheet, ByVal isVisible As Boolean)
        sheet = sh
        visible = isVisible
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return sheet.SheetName
        End Get
    End Property

    Public ReadOnly Property IsVisible As Boolean
        Get
            Return visible
        End Get
    End Property

    Public ReadOnly Property Cells As Cells
        Get
            Return New Cells(sheet)
        End Get
    End Property
End Class

Public Class Cells
    Private ReadOnly sheet As ISheet

    Friend Sub New(ByVal sh As ISheet)
        sheet = sh
    End Sub

    ''' <summary>The block from one corner cell to the other, both given by name ("A2").</summary>
    Public Function CreateRange(ByVal upperLeftCell As String, ByVal lowerRightCell As String) As Range
        Dim first As New CellReference(upperLeftCell), last As New CellReference(lowerRightCell)
        Return New Range(sheet, first.Row, first.Col, last.Row - first.Row + 1)
    End Function
End Class

Public Class Range
    Private ReadOnly sheet As ISheet
    Private ReadOnly firstRow, firstColumn As Integer
    Public ReadOnly RowCount As Integer

    Friend Sub New(ByVal sh As ISheet, ByVal nRow As Integer, ByVal nColumn As Integer, ByVal nRows As Integer)
        sheet = sh
        firstRow = nRow
        firstColumn = nColumn
        RowCount = nRows
    End Sub

    ''' <summary>The cell at these offsets from the range's upper left corner.</summary>
    Default Public ReadOnly Property Item(ByVal rowOffset As Integer, ByVal columnOffset As Integer) As Cell
        Get
            Dim row As IRow = sheet.GetRow(firstRow + rowOffset)
            Return New Cell(If(row Is Nothing, Nothing, row.GetCell(firstColumn + columnOffset)))
        End Get
    End Property
End Class

Public Class Cell
    Private ReadOnly c As ICell

    Friend Sub New(ByVal npoiCell As ICell)
        c = npoiCell
    End Sub

    ''' <summary>The cell's value: a String, Double or Boolean (a formula gives its result), Nothing when empty.</summary>
    Public ReadOnly Property Value As Object
        Get
            If c Is Nothing Then Return Nothing
            Dim t As CellType = If(c.CellType = CellType.Formula, c.CachedFormulaResultType, c.CellType)
            Select Case t
                Case CellType.String : Return c.StringCellValue
                Case CellType.Numeric : Return c.NumericCellValue
                Case CellType.Boolean : Return c.BooleanCellValue
                Case Else : Return Nothing
            End Select
        End Get
    End Property
End Class
