' Stands in for Microsoft Excel, which the program drives through Microsoft.Office.Interop.Excel:
' there is no COM and no Excel here. It holds only the members that the program's four Export To
' Excel handlers call, and does their work through EPPlus 4.5.3.3 (LGPL), so SaveAs writes a real
' .xlsx file.
Namespace Microsoft.Office.Interop.Excel

    Public Enum XlHAlign
        xlHAlignLeft = -4131
        xlHAlignRight = -4152
    End Enum

    Public Enum XlChartType
        xlColumnClustered = 51
    End Enum

    Public Enum XlLegendPosition
        xlLegendPositionRight = -4152
    End Enum

    Public Enum XlAxisType
        xlCategory = 1
        xlValue = 2
    End Enum

    Public Enum XlAxisGroup
        xlPrimary = 1
    End Enum

    Public Enum XlDataLabelsType
        xlDataLabelsShowValue = 2
    End Enum

    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks

        ''' <summary>
        ''' Does nothing, since no Excel process is started; in Excel, Quit closes the application.
        ''' </summary>
        Public Sub Quit()
        End Sub
    End Class

    Public Class Workbooks
        ''' <summary>
        ''' The template argument is ignored and the book is always blank, whereas Excel opens a
        ''' named template file or makes a book of the given sheet type.
        ''' </summary>
        Public Function Add(Optional template As Object = Nothing) As Workbook
            Return New Workbook
        End Function
    End Class

    ''' <summary>
    ''' A new workbook holds one sheet, Sheet1.
    ''' </summary>
    Public Class Workbook
        Friend ReadOnly Package As New ExcelPackage

        Public Sub New()
            Sheets = New Sheets(Me)
            Sheets.Add()
        End Sub

        Public ReadOnly Property Sheets As Sheets

        Public Sub SaveAs(fileName As Object)
            Package.SaveAs(New IO.FileInfo(CStr(fileName)))
        End Sub

        ''' <summary>
        ''' Closes without saving; the callers pass False for saveChanges.
        ''' </summary>
        Public Sub Close(Optional saveChanges As Object = Nothing)
            ' saveChanges is ignored, whereas Excel's Close(True) saves the book first.
            Package.Dispose()
        End Sub
    End Class

    Public Class Sheets
        Private ReadOnly book As Workbook

        Friend Sub New(book As Workbook)
            Me.book = book
        End Sub

        Default Public ReadOnly Property Item(name As Object) As Object
            Get
                ' The index is always turned into text and looked up as a sheet name, so Sheets(1)
                ' seeks a sheet named 1, unlike Excel, where Sheets(1) is the first sheet.
                Return New Worksheet(book, book.Package.Workbook.Worksheets(CStr(name)))
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return book.Package.Workbook.Worksheets.Count
            End Get
        End Property

        ''' <summary>
        ''' Names the new sheet as Excel does: Sheet2, Sheet3, ...
        ''' </summary>
        Public Function Add() As Object
            Return New Worksheet(book, book.Package.Workbook.Worksheets.Add("Sheet" & (Count + 1)))
        End Function
    End Class

    Public Class Worksheet
        Friend ReadOnly Book As Workbook
        Friend ReadOnly Sheet As ExcelWorksheet

        Friend Sub New(book As Workbook, sheet As ExcelWorksheet)
            Me.Book = book
            Me.Sheet = sheet
        End Sub

        Public Property Name As String
            Get
                Return Sheet.Name
            End Get
            Set(value As String)
                Sheet.Name = value
            End Set
        End Property

        ''' <summary>
        ''' Every cell of the sheet: Cells(row, column) is one of them.
        ''' </summary>
        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, ExcelPackage.MaxRows, ExcelPackage.MaxColumns)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return Cells.Columns
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Me, 1, 1, ExcelPackage.MaxRows, ExcelPackage.MaxColumns, RangePart.Rows)
            End Get
        End Property

        ''' <summary>
        ''' The block from the top left of cell1 to the bottom right of cell2.
        ''' </summary>
        Public ReadOnly Property Range(cell1 As Object, Optional cell2 As Object = Nothing) As Range
            Get
                Dim first As Range = cell1, last As Range = If(cell2, cell1)
                Return New Range(Me, first.FirstRow, first.FirstColumn, last.LastRow, last.LastColumn)
            End Get
        End Property

        Public ReadOnly Property UsedRange As Range
            Get
                Dim used = If(Sheet.Dimension, New ExcelAddressBase(1, 1, 1, 1))
                Return New Range(Me, used.Start.Row, used.Start.Column, used.End.Row, used.End.Column)
            End Get
        End Property

        Public Sub SaveAs(fileName As Object)
            Book.SaveAs(fileName)
        End Sub

        Public Function ChartObjects() As ChartObjects
            Return New ChartObjects(Me)
        End Function
    End Class

    Friend Enum RangePart
        Cells
        Columns
        Rows
    End Enum

    ''' <summary>
    ''' A block of cells. Its part says what Item(index) and For Each give: single cells, or its
    ''' whole columns or rows, as Excel's Cells, Columns and Rows do.
    ''' </summary>
    Public Class Range
        Implements IEnumerable

        Friend ReadOnly Owner As Worksheet
        Friend ReadOnly FirstRow, FirstColumn, LastRow, LastColumn As Integer
        Private ReadOnly part As RangePart

        Friend Sub New(owner As Worksheet, firstRow As Integer, firstColumn As Integer, lastRow As Integer, lastColumn As Integer,
                       Optional part As RangePart = RangePart.Cells)
            Me.Owner = owner
            Me.FirstRow = firstRow
            Me.FirstColumn = firstColumn
            Me.LastRow = lastRow
            Me.LastColumn = lastColumn
            Me.part = part
        End Sub

        Private ReadOnly Property Block As ExcelRange
            Get
                Return Owner.Sheet.Cells(FirstRow, FirstColumn, LastRow, LastColumn)
            End Get
        End Property

        ''' <summary>
        ''' A text that reads as a number is stored as that number, and an empty text empties the cell,
        ''' as Excel does with typed text.
        ''' </summary>
        Default Public Property Item(rowIndex As Object, Optional columnIndex As Object = Nothing) As Object
            Get
                Select Case part
                    Case RangePart.Columns
                        Dim column = FirstColumn + CInt(rowIndex) - 1
                        Return New Range(Owner, FirstRow, column, LastRow, column)
                    Case RangePart.Rows
                        Dim row = FirstRow + CInt(rowIndex) - 1
                        Return New Range(Owner, row, FirstColumn, row, LastColumn)
                    Case Else
                        Dim row = FirstRow + CInt(rowIndex) - 1, column = FirstColumn + CInt(columnIndex) - 1
                        Return New Range(Owner, row, column, row, column)
                End Select
            End Get
            Set(value As Object)
                Dim number As Double
                If TypeOf value Is String AndAlso Double.TryParse(CStr(value), Globalization.NumberStyles.Number,
                                                                 Globalization.CultureInfo.CurrentCulture, number) Then
                    value = number
                ElseIf TypeOf value Is String AndAlso CStr(value) = "" Then
                    value = Nothing
                End If
                CType(Item(rowIndex, columnIndex), Range).Block.Value = value
            End Set
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim count = If(part = RangePart.Rows, LastRow - FirstRow, LastColumn - FirstColumn) + 1
            Return Enumerable.Range(1, count).Select(Function(i) Item(i)).GetEnumerator()
        End Function

        Public WriteOnly Property HorizontalAlignment As Object
            Set(value As Object)
                ' Every value but xlHAlignLeft becomes right alignment here, whereas Excel also
                ' centres, fills and justifies.
                Block.Style.HorizontalAlignment = If(CType(value, XlHAlign) = XlHAlign.xlHAlignLeft,
                                                     ExcelHorizontalAlignment.Left, ExcelHorizontalAlignment.Right)
            End Set
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Block)
            End Get
        End Property

        Public WriteOnly Property NumberFormat As Object
            Set(value As Object)
                Block.Style.Numberformat.Format = CStr(value)
            End Set
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(Owner, 1, FirstColumn, ExcelPackage.MaxRows, LastColumn)
            End Get
        End Property

        Public ReadOnly Property EntireRow As Range
            Get
                Return New Range(Owner, FirstRow, 1, LastRow, ExcelPackage.MaxColumns)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Owner, FirstRow, FirstColumn, LastRow, LastColumn, RangePart.Columns)
            End Get
        End Property

        ''' <summary>
        ''' Deletes the range's columns; the handlers only delete entire columns.
        ''' </summary>
        Public Sub Delete()
            ' Only columns are removed, even for a range of rows or of single cells, unlike Excel,
            ' which deletes the rows or shifts the cells.
            Owner.Sheet.DeleteColumn(FirstColumn, LastColumn - FirstColumn + 1)
        End Sub

        Public Sub AutoFit()
            For column = FirstColumn To LastColumn
                Owner.Sheet.Column(column).AutoFit()
            Next
        End Sub

        Public Property ColumnWidth As Double
            Get
                Return Owner.Sheet.Column(FirstColumn).Width
            End Get
            Set(value As Double)
                For column = FirstColumn To LastColumn
                    Owner.Sheet.Column(column).Width = value
                Next
            End Set
        End Property

        ''' <summary>
        ''' Points from the sheet's left edge; a column of width w characters is 7w + 5 pixels.
        ''' </summary>
        Public ReadOnly Property Left As Double
            Get
                Return Enumerable.Range(1, FirstColumn - 1).Sum(Function(c) Owner.Sheet.Column(c).Width * 7 + 5) * 0.75
            End Get
        End Property

        Public ReadOnly Property Top As Double
            Get
                Return Enumerable.Range(1, FirstRow - 1).Sum(Function(r) Owner.Sheet.Row(r).Height)
            End Get
        End Property
    End Class

    Public Class Interior
        Private ReadOnly block As ExcelRange

        Friend Sub New(block As ExcelRange)
            Me.block = block
        End Sub

        ''' <summary>
        ''' Takes a System.Drawing.Color, or an OLE colour number as Excel does.
        ''' </summary>
        Public WriteOnly Property Color As Object
            Set(value As Object)
                block.Style.Fill.PatternType = ExcelFillStyle.Solid
                block.Style.Fill.BackgroundColor.SetColor(If(TypeOf value Is Global.System.Drawing.Color,
                                                             CType(value, Global.System.Drawing.Color), ColorTranslator.FromOle(CInt(value))))
            End Set
        End Property
    End Class

    Public Class ChartObjects
        Private ReadOnly owner As Worksheet

        Friend Sub New(owner As Worksheet)
            Me.owner = owner
        End Sub

        ''' <summary>
        ''' Left, top, width and height are in points.
        ''' </summary>
        Public Function Add(left As Double, top As Double, width As Double, height As Double) As ChartObject
            Return New ChartObject(New Chart(owner, {left, top, width, height}))
        End Function
    End Class

    Public Class ChartObject
        Friend Sub New(chart As Chart)
            Me.Chart = chart
        End Sub

        Public ReadOnly Property Chart As Chart
    End Class

    ''' <summary>
    ''' An EPPlus chart, made anew in the given type when ChartType is set.
    ''' </summary>
    Public Class Chart
        Private ReadOnly owner As Worksheet
        Private ReadOnly place As Double()
        Private drawn As ExcelChart

        Friend Sub New(owner As Worksheet, place As Double())
            Me.owner = owner
            Me.place = place
            ChartType = XlChartType.xlColumnClustered
        End Sub

        Public WriteOnly Property ChartType As XlChartType
            Set(value As XlChartType)
                ' Removing the old chart drops any series SetSourceData gave it and any title or
                ' axis settings, unlike Excel, where changing ChartType keeps them, so ChartType
                ' must be set before the data.
                If drawn IsNot Nothing Then owner.Sheet.Drawings.Remove(drawn)
                drawn = owner.Sheet.Drawings.AddChart("Chart " & (owner.Sheet.Drawings.Count + 1),
                                                      CType([Enum].Parse(GetType(eChartType), value.ToString.Substring(2)), eChartType))
                Dim pixels = place.Select(Function(points) CInt(points * 96 / 72)).ToArray
                drawn.SetPosition(pixels(1), pixels(0))
                drawn.SetSize(pixels(2), pixels(3))
            End Set
        End Property

        ''' <summary>
        ''' As in Excel, the first row and column of the source give the labels, and the series run
        ''' along the rows when the source is wider than it is tall, else down the columns.
        ''' </summary>
        Public Sub SetSourceData(source As Range)
            Dim byRows = source.LastColumn - source.FirstColumn > source.LastRow - source.FirstRow
            Dim firsts = If(byRows, {source.FirstRow, source.FirstColumn}, {source.FirstColumn, source.FirstRow})
            Dim lasts = If(byRows, {source.LastRow, source.LastColumn}, {source.LastColumn, source.LastRow})
            Dim cells = Function(line As Integer, fromPlace As Integer, toPlace As Integer) If(byRows,
                source.Owner.Sheet.Cells(line, fromPlace, line, toPlace), source.Owner.Sheet.Cells(fromPlace, line, toPlace, line))
            For line = firsts(0) + 1 To lasts(0)
                Dim serie = drawn.Series.Add(cells(line, firsts(1) + 1, lasts(1)), cells(firsts(0), firsts(1) + 1, lasts(1)))
                serie.HeaderAddress = cells(line, firsts(1), firsts(1))
            Next
        End Sub

        Public WriteOnly Property HasTitle As Boolean
            Set(value As Boolean)
                ' False leaves the title in place, unlike Excel, where HasTitle = False removes
                ' it.
                If value Then drawn.Title.Text = ""
            End Set
        End Property

        Public ReadOnly Property ChartTitle As ExcelChartTitle
            Get
                Return drawn.Title
            End Get
        End Property

        Public ReadOnly Property Legend As Legend
            Get
                Return New Legend(drawn.Legend)
            End Get
        End Property

        Public Function Axes(type As XlAxisType, Optional group As XlAxisGroup = XlAxisGroup.xlPrimary) As Axis
            ' group is ignored, so xlSecondary gives the primary axes here, unlike Excel.
            Return New Axis(If(type = XlAxisType.xlCategory, drawn.XAxis, drawn.YAxis))
        End Function

        Public Sub ApplyDataLabels(type As XlDataLabelsType)
            ' type is ignored and only values are shown, whereas Excel's other XlDataLabelsType
            ' values show other label contents such as percentages.
            CObj(drawn).DataLabel.ShowValue = True
        End Sub
    End Class

    Public Class Legend
        Private ReadOnly drawn As ExcelChartLegend

        Friend Sub New(drawn As ExcelChartLegend)
            Me.drawn = drawn
        End Sub

        Public WriteOnly Property Position As XlLegendPosition
            Set(value As XlLegendPosition)
                drawn.Position = CType([Enum].Parse(GetType(eLegendPosition), value.ToString.Replace("xlLegendPosition", "")), eLegendPosition)
            End Set
        End Property
    End Class

    Public Class Axis
        Private ReadOnly drawn As ExcelChartAxis

        Friend Sub New(drawn As ExcelChartAxis)
            Me.drawn = drawn
        End Sub

        Public WriteOnly Property HasTitle As Boolean
            Set(value As Boolean)
                ' As with the chart title, False does nothing here, whereas Excel hides the axis
                ' title.
                If value Then drawn.Title.Text = ""
            End Set
        End Property

        Public ReadOnly Property AxisTitle As ExcelChartTitle
            Get
                Return drawn.Title
            End Get
        End Property

        Public ReadOnly Property TickLabels As TickLabels
            Get
                Return New TickLabels(drawn)
            End Get
        End Property
    End Class

    Public Class TickLabels
        Private ReadOnly drawn As ExcelChartAxis

        Friend Sub New(drawn As ExcelChartAxis)
            Me.drawn = drawn
        End Sub

        Public WriteOnly Property NumberFormat As String
            Set(value As String)
                drawn.Format = value
            End Set
        End Property
    End Class
End Namespace
