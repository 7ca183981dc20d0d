' Builds a month-by-month sales comparison for up to five consecutive years, starting at the year
' given to the constructor. The results appear as two grids, one with a row per branch and one
' with a row per product group, plus a column chart of the monthly totals. The Load handler runs
' two stored procedures for each year over one open connection and collects the distinct row
' names. It then lays out a header row of month labels and a totals row, and sums each returned
' row's NetPrice into the cell found by matching its name and its TransDate month. After that it
' turns every amount into currency text and feeds the chart from the branch grid's totals row. The
' export handler reads those finished grids back, strips the currency symbol so Excel stores
' numbers, and writes two sheets and a chart to a workbook the user saves. The currency symbol
' fetched during Load is shared state that both the grid text and the export's number formats rely
' on.
Imports System.Data.SqlClient
Imports System.Reflection
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
''' <summary>
''' Between calls the class keeps only the requested year range and the currency symbol. Once Load
''' has run, all report data lives in the two grids, and that is what the export handler reads.
''' </summary>
Public Class ReportYearComparison

    ''' <summary>
    ''' The first year of the comparison, used unchanged as year1 in Load.
    ''' </summary>
    Dim yearFrom As Integer
    ''' <summary>
    ''' The last requested year. Load uses it only as an upper bound when deciding which of year2 to
    ''' year5 to include, so a span longer than five years is cut to its first five.
    ''' </summary>
    Dim yearTo As Integer
    ''' <summary>
    ''' The prefix written into every money cell and stripped again wherever cell text is read back
    ''' as a number. This initial value is in force only until Load reads GetCurrencySymbol, and the
    ''' export reuses whatever Load stored.
    ''' </summary>
    Dim currencySymbol As String = "£"

    ''' <summary>
    ''' Only records the range. No data is read until the form's Load event runs, so the form has to
    ''' be shown for the grids to be filled.
    ''' </summary>
    Public Sub New(ByVal yf As Integer, ByVal yt As Integer)
        ' This call is required by the designer.
        InitializeComponent()

        yearFrom = yf
        yearTo = yt
    End Sub

    ''' <summary>
    ''' Does all of the report work in one pass, in a fixed order: queries, distinct names, branch
    ''' grid, product-group grid, then chart. Each later stage reads the text the earlier stage left
    ''' in the grid cells, so the stages cannot be reordered. Any exception jumps to the Catch,
    ''' which shows a message and closes the form.
    ''' </summary>
    Private Sub ReportYearComparison_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' Derives up to five consecutive years from the range. For example, yearFrom 2019 and
            ' yearTo 2021 give year2 = 2020 and year3 = 2021. The test 2021 > 2021 then fails, so
            ' year4 and year5 stay 0.
            Dim year1 As Integer = yearFrom
            Dim year2 As Integer = 0
            If yearTo > year1 Then
                year2 = year1 + 1
            End If
            Dim year3 As Integer = 0
            ' Each later year is set only when the previous one was set (> 0) and yearTo is still
            ' beyond it. So year2 to year5 form an unbroken run followed by zeros, which lets the
            ' later query and header blocks nest on these values.
            If yearTo > year2 And year2 > 0 Then
                year3 = year2 + 1
            End If
            Dim year4 As Integer = 0
            If yearTo > year3 And year3 > 0 Then
                year4 = year3 + 1
            End If
            Dim year5 As Integer = 0
            If yearTo > year4 And year4 > 0 Then
                year5 = year4 + 1
            End If

            ' One adapter and one command are reused for every query; only CommandText and the
            ' @Year parameter change between calls.
            Dim da As New SqlDataAdapter

            ' The dt1 tables hold per-branch rows and the dt2 tables hold per-product-group rows,
            ' one table per year slot. Tables for unused years stay empty, so the later loops skip
            ' them through their Rows.Count checks.
            Dim dt1Y1 As New DataTable
            Dim dt1Y2 As New DataTable
            Dim dt1Y3 As New DataTable
            Dim dt1Y4 As New DataTable
            Dim dt1Y5 As New DataTable
            Dim dt2Y1 As New DataTable
            Dim dt2Y2 As New DataTable
            Dim dt2Y3 As New DataTable
            Dim dt2Y4 As New DataTable
            Dim dt2Y5 As New DataTable

            da.SelectCommand = New SqlCommand
            da.SelectCommand.Connection = New SqlConnection(My.Settings.IClarityReportsConnectionString)
            ' Allows each stored procedure up to 300 seconds before the command times out.
            da.SelectCommand.CommandTimeout = 300
            da.SelectCommand.CommandType = CommandType.StoredProcedure
            ' The connection is opened once by hand so that every Fill below uses the already open
            ' connection and leaves it open. It is closed only after the currency query.
            da.SelectCommand.Connection.Open()

            ' Both procedures for a year run with the same @Year value. The first must return
            ' BranchName, TransDate and NetPrice, and the second ProductGroup, TransDate and
            ' NetPrice, because the grid-filling loops read those columns by name.
            da.SelectCommand.Parameters.AddWithValue("@Year", year1)
            da.SelectCommand.CommandText = "ReportYearComparison1"
            da.Fill(dt1Y1)
            da.SelectCommand.CommandText = "ReportYearComparison2"
            da.Fill(dt2Y1)

            If year2 > 0 Then
                ' The list is cleared before each further year so that AddWithValue does not leave
                ' two @Year parameters on the command.
                da.SelectCommand.Parameters.Clear()
                da.SelectCommand.Parameters.AddWithValue("@Year", year2)
                da.SelectCommand.CommandText = "ReportYearComparison1"
                da.Fill(dt1Y2)
                da.SelectCommand.CommandText = "ReportYearComparison2"
                da.Fill(dt2Y2)

                If year3 > 0 Then
                    da.SelectCommand.Parameters.Clear()
                    da.SelectCommand.Parameters.AddWithValue("@Year", year3)
                    da.SelectCommand.CommandText = "ReportYearComparison1"
                    da.Fill(dt1Y3)
                    da.SelectCommand.CommandText = "ReportYearComparison2"
                    da.Fill(dt2Y3)

                    If year4 > 0 Then
                        da.SelectCommand.Parameters.Clear()
                        da.SelectCommand.Parameters.AddWithValue("@Year", year4)
                        da.SelectCommand.CommandText = "ReportYearComparison1"
                        da.Fill(dt1Y4)
                        da.SelectCommand.CommandText = "ReportYearComparison2"
                        da.Fill(dt2Y4)

                        If year5 > 0 Then
                            da.SelectCommand.Parameters.Clear()
                            da.SelectCommand.Parameters.AddWithValue("@Year", year5)
                            da.SelectCommand.CommandText = "ReportYearComparison1"
                            da.Fill(dt1Y5)
                            da.SelectCommand.CommandText = "ReportYearComparison2"
                            da.Fill(dt2Y5)
                        End If
                    End If
                End If
            End If

            ' Cleared so that the currency query is sent without the @Year parameter left over
            ' from the last year.
            da.SelectCommand.Parameters.Clear()
            da.SelectCommand.CommandText = "GetCurrencySymbol"
            Dim dtSymbol As New DataTable
            da.Fill(dtSymbol)
            da.SelectCommand.Connection.Close()
            ' Takes the first column of the first returned row. An empty result throws here and
            ' lands in the Catch, which closes the form.
            currencySymbol = dtSymbol.Rows(0)(0).ToString
            dtSymbol.Dispose()
            da.Dispose()

            ' Collects branch names in first-seen order, year by year, with repeats dropped by
            ' Contains; this order becomes the grid's row order. Contains is a linear scan of the
            ' ArrayList, so each check walks the names gathered so far.
            Dim branches As New ArrayList
            If dt1Y1.Rows.Count > 0 Then
                For Each dr As DataRow In dt1Y1.Rows
                    If Not branches.Contains(dr("BranchName").ToString) Then
                        branches.Add(dr("BranchName").ToString)
                    End If
                Next
            End If
            If dt1Y2.Rows.Count > 0 Then
                For Each dr As DataRow In dt1Y2.Rows
                    If Not branches.Contains(dr("BranchName").ToString) Then
                        branches.Add(dr("BranchName").ToString)
                    End If
                Next
            End If
            If dt1Y3.Rows.Count > 0 Then
                For Each dr As DataRow In dt1Y3.Rows
                    If Not branches.Contains(dr("BranchName").ToString) Then
                        branches.Add(dr("BranchName").ToString)
                    End If
                Next
            End If
            If dt1Y4.Rows.Count > 0 Then
                For Each dr As DataRow In dt1Y4.Rows
                    If Not branches.Contains(dr("BranchName").ToString) Then
                        branches.Add(dr("BranchName").ToString)
                    End If
                Next
            End If
            If dt1Y5.Rows.Count > 0 Then
                For Each dr As DataRow In dt1Y5.Rows
                    If Not branches.Contains(dr("BranchName").ToString) Then
                        branches.Add(dr("BranchName").ToString)
                    End If
                Next
            End If

            ' The same de-duplication, applied to product groups from the second result of each
            ' year.
            Dim productGroups As New ArrayList
            If dt2Y1.Rows.Count > 0 Then
                For Each dr As DataRow In dt2Y1.Rows
                    If Not productGroups.Contains(dr("ProductGroup").ToString) Then
                        productGroups.Add(dr("ProductGroup").ToString)
                    End If
                Next
            End If
            If dt2Y2.Rows.Count > 0 Then
                For Each dr As DataRow In dt2Y2.Rows
                    If Not productGroups.Contains(dr("ProductGroup").ToString) Then
                        productGroups.Add(dr("ProductGroup").ToString)
                    End If
                Next
            End If
            If dt2Y3.Rows.Count > 0 Then
                For Each dr As DataRow In dt2Y3.Rows
                    If Not productGroups.Contains(dr("ProductGroup").ToString) Then
                        productGroups.Add(dr("ProductGroup").ToString)
                    End If
                Next
            End If
            If dt2Y4.Rows.Count > 0 Then
                For Each dr As DataRow In dt2Y4.Rows
                    If Not productGroups.Contains(dr("ProductGroup").ToString) Then
                        productGroups.Add(dr("ProductGroup").ToString)
                    End If
                Next
            End If
            If dt2Y5.Rows.Count > 0 Then
                For Each dr As DataRow In dt2Y5.Rows
                    If Not productGroups.Contains(dr("ProductGroup").ToString) Then
                        productGroups.Add(dr("ProductGroup").ToString)
                    End If
                Next
            End If

            '********************** REPORT 1 - BRANCHES **********************
            Dim col As Integer = 0
            ' Column count: one name column plus twelve month columns for year1, then twelve more
            ' for each further year in use. Two years give 25 columns and five years give 61, the
            ' highest index being 60, the last DEC header.
            Dim colTotal As Integer = 13
            If year2 > 0 Then
                colTotal += 12
            End If
            If year3 > 0 Then
                colTotal += 12
            End If
            If year4 > 0 Then
                colTotal += 12
            End If
            If year5 > 0 Then
                colTotal += 12
            End If
            ' Columns get blank headers. The visible header is data row 0 instead, so it can be
            ' coloured and exported like any other row.
            For col = 1 To colTotal
                dgvReport1.Columns.Add("col" & col, "")
            Next

            ' Row 0 holds the month labels, rows 1 to branches.Count hold the names in list order,
            ' and one more row at the end is kept for column totals, hence the + 2. With three
            ' branches there are rows 0 to 4, and the totals go in row 4.
            dgvReport1.Rows.Add(branches.Count + 2)
            ' col is reused here as a row counter, starting just below the header.
            col = 1
            For Each b As String In branches
                dgvReport1.Rows(col).Cells(0).Value = b
                col += 1
            Next

            ' Labels are text such as "JAN 2020". The filling loops below parse them back with
            ' CDate to find the column for a transaction, so changing this text also changes how
            ' rows are matched to columns.
            dgvReport1.Rows(0).Cells(1).Value = "JAN " & year1
            dgvReport1.Rows(0).Cells(2).Value = "FEB " & year1
            dgvReport1.Rows(0).Cells(3).Value = "MAR " & year1
            dgvReport1.Rows(0).Cells(4).Value = "APR " & year1
            dgvReport1.Rows(0).Cells(5).Value = "MAY " & year1
            dgvReport1.Rows(0).Cells(6).Value = "JUN " & year1
            dgvReport1.Rows(0).Cells(7).Value = "JUL " & year1
            dgvReport1.Rows(0).Cells(8).Value = "AUG " & year1
            dgvReport1.Rows(0).Cells(9).Value = "SEP " & year1
            dgvReport1.Rows(0).Cells(10).Value = "OCT " & year1
            dgvReport1.Rows(0).Cells(11).Value = "NOV " & year1
            dgvReport1.Rows(0).Cells(12).Value = "DEC " & year1

            ' Nested like the queries, since year3 and later are non-zero only when the year
            ' before them is.
            If year2 > 0 Then
                dgvReport1.Rows(0).Cells(13).Value = "JAN " & year2
                dgvReport1.Rows(0).Cells(14).Value = "FEB " & year2
                dgvReport1.Rows(0).Cells(15).Value = "MAR " & year2
                dgvReport1.Rows(0).Cells(16).Value = "APR " & year2
                dgvReport1.Rows(0).Cells(17).Value = "MAY " & year2
                dgvReport1.Rows(0).Cells(18).Value = "JUN " & year2
                dgvReport1.Rows(0).Cells(19).Value = "JUL " & year2
                dgvReport1.Rows(0).Cells(20).Value = "AUG " & year2
                dgvReport1.Rows(0).Cells(21).Value = "SEP " & year2
                dgvReport1.Rows(0).Cells(22).Value = "OCT " & year2
                dgvReport1.Rows(0).Cells(23).Value = "NOV " & year2
                dgvReport1.Rows(0).Cells(24).Value = "DEC " & year2

                If year3 > 0 Then
                    dgvReport1.Rows(0).Cells(25).Value = "JAN " & year3
                    dgvReport1.Rows(0).Cells(26).Value = "FEB " & year3
                    dgvReport1.Rows(0).Cells(27).Value = "MAR " & year3
                    dgvReport1.Rows(0).Cells(28).Value = "APR " & year3
                    dgvReport1.Rows(0).Cells(29).Value = "MAY " & year3
                    dgvReport1.Rows(0).Cells(30).Value = "JUN " & year3
                    dgvReport1.Rows(0).Cells(31).Value = "JUL " & year3
                    dgvReport1.Rows(0).Cells(32).Value = "AUG " & year3
                    dgvReport1.Rows(0).Cells(33).Value = "SEP " & year3
                    dgvReport1.Rows(0).Cells(34).Value = "OCT " & year3
                    dgvReport1.Rows(0).Cells(35).Value = "NOV " & year3
                    dgvReport1.Rows(0).Cells(36).Value = "DEC " & year3

                    If year4 > 0 Then
                        dgvReport1.Rows(0).Cells(37).Value = "JAN " & year4
                        dgvReport1.Rows(0).Cells(38).Value = "FEB " & year4
                        dgvReport1.Rows(0).Cells(39).Value = "MAR " & year4
                        dgvReport1.Rows(0).Cells(40).Value = "APR " & year4
                        dgvReport1.Rows(0).Cells(41).Value = "MAY " & year4
                        dgvReport1.Rows(0).Cells(42).Value = "JUN " & year4
                        dgvReport1.Rows(0).Cells(43).Value = "JUL " & year4
                        dgvReport1.Rows(0).Cells(44).Value = "AUG " & year4
                        dgvReport1.Rows(0).Cells(45).Value = "SEP " & year4
                        dgvReport1.Rows(0).Cells(46).Value = "OCT " & year4
                        dgvReport1.Rows(0).Cells(47).Value = "NOV " & year4
                        dgvReport1.Rows(0).Cells(48).Value = "DEC " & year4

                        If year5 > 0 Then
                            dgvReport1.Rows(0).Cells(49).Value = "JAN " & year5
                            dgvReport1.Rows(0).Cells(50).Value = "FEB " & year5
                            dgvReport1.Rows(0).Cells(51).Value = "MAR " & year5
                            dgvReport1.Rows(0).Cells(52).Value = "APR " & year5
                            dgvReport1.Rows(0).Cells(53).Value = "MAY " & year5
                            dgvReport1.Rows(0).Cells(54).Value = "JUN " & year5
                            dgvReport1.Rows(0).Cells(55).Value = "JUL " & year5
                            dgvReport1.Rows(0).Cells(56).Value = "AUG " & year5
                            dgvReport1.Rows(0).Cells(57).Value = "SEP " & year5
                            dgvReport1.Rows(0).Cells(58).Value = "OCT " & year5
                            dgvReport1.Rows(0).Cells(59).Value = "NOV " & year5
                            dgvReport1.Rows(0).Cells(60).Value = "DEC " & year5
                        End If
                    End If
                End If
            End If

            ' Adds each year1 branch row into its cell. r is the grid row whose name equals
            ' BranchName, and c is the header column whose label, read as a date, has the same
            ' month and year as TransDate. Several rows for the same branch and month are summed:
            ' NetPrice values of 100 and 50 for one branch in the same month leave 150 in that
            ' cell.
            If dt1Y1.Rows.Count > 0 Then
                Dim c As Integer = 0
                Dim r As Integer = 0
                For Each dr As DataRow In dt1Y1.Rows
                    ' Searches top-down. The header row never matches because its column-0 cell is
                    ' never given a value.
                    For Each row As DataGridViewRow In dgvReport1.Rows
                        If Not IsNothing(row.Cells(0).Value) Then
                            If row.Cells(0).Value.ToString = dr("BranchName").ToString Then
                                r = row.Index
                                Exit For
                            End If
                        End If
                    Next
                    ' Header cells and TransDate are compared as "MMM-yyyy" strings, so the day
                    ' and time in TransDate are ignored. Column 0 has no header value and is
                    ' passed over by the IsNothing check.
                    For Each column As DataGridViewColumn In dgvReport1.Columns
                        If Not IsNothing(dgvReport1.Rows(0).Cells(column.Index).Value) Then
                            If CDate(dgvReport1.Rows(0).Cells(column.Index).Value).ToString("MMM-yyyy") = CDate(dr("TransDate")).ToString("MMM-yyyy") Then
                                c = column.Index
                                Exit For
                            End If
                        End If
                    Next
                    ' The first amount in a cell replaces the empty value, and later amounts are
                    ' added with CDec so the running figure stays a Decimal.
                    If IsNumeric(dgvReport1.Rows(r).Cells(c).Value) Then
                        dgvReport1.Rows(r).Cells(c).Value = CDec(dgvReport1.Rows(r).Cells(c).Value) + CDec(dr("NetPrice"))
                    Else
                        dgvReport1.Rows(r).Cells(c).Value = CDec(dr("NetPrice"))
                    End If
                Next
            End If

            ' The same accumulation for year2. The column search scans all headers, so a row lands
            ' in this year's twelve columns only because its TransDate year matches the year in
            ' those header labels.
            If dt1Y2.Rows.Count > 0 Then
                Dim c As Integer = 0
                Dim r As Integer = 0
                For Each dr As DataRow In dt1Y2.Rows
                    For Each row As DataGridViewRow In dgvReport1.Rows
                        If Not IsNothing(row.Cells(0).Value) Then
                            If row.Cells(0).Value.ToString = dr("BranchName").ToString Then
                                r = row.Index
                                Exit For
                            End If
                        End If
                    Next
                    For Each column As DataGridViewColumn In dgvReport1.Columns
                        If Not IsNothing(dgvReport1.Rows(0).Cells(column.Index).Value) Then
                            If CDate(dgvReport1.Rows(0).Cells(column.Index).Value).ToString("MMM-yyyy") = CDate(dr("TransDate")).ToString("MMM-yyyy") Then
                                c = column.Index
                                Exit For
                            End If
                        End If
                    Next
                    If IsNumeric(dgvReport1.Rows(r).Cells(c).Value) Then
                        dgvReport1.Rows(r).Cells(c).Value = CDec(dgvReport1.Rows(r).Cells(c).Value) + CDec(dr("NetPrice"))
                    Else
                        dgvReport1.Rows(r).Cells(c).Value = CDec(dr("NetPrice"))
                    End If
                Next
            End If

            ' The same accumulation for year3; when year3 is unused its table is empty and this
            ' block does nothing.
            If dt1Y3.Rows.Count > 0 Then
                Dim c As Integer = 0
                Dim r As Integer = 0
                For Each dr As DataRow In dt1Y3.Rows
                    For Each row As DataGridViewRow In dgvReport1.Rows
                        If Not IsNothing(row.Cells(0).Value) Then
                            If row.Cells(0).Value.ToString = dr("BranchName").ToString Then
                                r = row.Index
                                Exit For
                            End If
                        End If
                    Next
                    For Each column As DataGridViewColumn In dgvReport1.Columns
                        If Not IsNothing(dgvReport1.Rows(0).Cells(column.Index).Value) Then
                            If CDate(dgvReport1.Rows(0).Cells(column.Index).Value).ToString("MMM-yyyy") = CDate(dr("TransDate")).ToString("MMM-yyyy") Then
                                c = column.Index
                                Exit For
                            End If
                        End If
                    Next
                    If IsNumeric(dgvReport1.Rows(r).Cells(c).Value) Then
                        dgvReport1.Rows(r).Cells(c).Value = CDec(dgvReport1.Rows(r).Cells(c).Value) + CDec(dr("NetPrice"))
                    Else
                        dgvReport1.Rows(r).Cells(c).Value = CDec(dr("NetPrice"))
                    End If
                Next
            End If

            ' The same accumulation for year4, skipped when its table is empty.
            If dt1Y4.Rows.Count > 0 Then
                Dim c As Integer = 0
                Dim r As Integer = 0
                For Each dr As DataRow In dt1Y4.Rows
                    For Each row As DataGridViewRow In dgvReport1.Rows
                        If Not IsNothing(row.Cells(0).Value) Then
                            If row.Cells(0).Value.ToString = dr("BranchName").ToString Then
                                r = row.Index
                                Exit For
                            End If
                        End If
                    Next
                    For Each column As DataGridViewColumn In dgvReport1.Columns
                        If Not IsNothing(dgvReport1.Rows(0).Cells(column.Index).Value) Then
                            If CDate(dgvReport1.Rows(0).Cells(column.Index).Value).ToString("MMM-yyyy") = CDate(dr("TransDate")).ToString("MMM-yyyy") Then
                                c = column.Index
                                Exit For
                            End If
                        End If
                    Next
                    If IsNumeric(dgvReport1.Rows(r).Cells(c).Value) Then
                        dgvReport1.Rows(r).Cells(c).Value = CDec(dgvReport1.Rows(r).Cells(c).Value) + CDec(dr("NetPrice"))
                    Else
                        dgvReport1.Rows(r).Cells(c).Value = CDec(dr("NetPrice"))
                    End If
                Next
            End If

            ' The same accumulation for year5, skipped when its table is empty.
            If dt1Y5.Rows.Count > 0 Then
                Dim c As Integer = 0
                Dim r As Integer = 0
                For Each dr As DataRow In dt1Y5.Rows
                    For Each row As DataGridViewRow In dgvReport1.Rows
                        If Not IsNothing(row.Cells(0).Value) Then
                            If row.Cells(0).Value.ToString = dr("BranchName").ToString Then
                                r = row.Index
                                Exit For
                            End If
                        End If
                    Next
                    For Each column As DataGridViewColumn In dgvReport1.Columns
                        If Not IsNothing(dgvReport1.Rows(0).Cells(column.Index).Value) Then
                            If CDate(dgvReport1.Rows(0).Cells(column.Index).Value).ToString("MMM-yyyy") = CDate(dr("TransDate")).ToString("MMM-yyyy") Then
                                c = column.Index
                                Exit For
                            End If
                        End If
                    Next
                    If IsNumeric(dgvReport1.Rows(r).Cells(c).Value) Then
                        dgvReport1.Rows(r).Cells(c).Value = CDec(dgvReport1.Rows(r).Cells(c).Value) + CDec(dr("NetPrice"))
                    Else
                        dgvReport1.Rows(r).Cells(c).Value = CDec(dr("NetPrice"))
                    End If
                Next
            End If

            ' Turns every cell below the header into text. Numbers become the symbol plus
            ' FormatNumber to two decimals, so 1200.5 with "£" becomes "£1,200.50". Empty or
            ' non-numeric cells become the symbol plus "0.00", and that includes the totals row.
            ' colTotal is reused as the column index because the column count is already fixed.
            For Each row As DataGridViewRow In dgvReport1.Rows
                If row.Index > 0 Then
                    For colTotal = 1 To dgvReport1.ColumnCount - 1
                        If Not IsNothing(row.Cells(colTotal).Value) Then
                            If IsNumeric(row.Cells(colTotal).Value) Then
                                row.Cells(colTotal).Value = currencySymbol & FormatNumber(row.Cells(colTotal).Value, 2)
                            Else
                                row.Cells(colTotal).Value = currencySymbol & "0.00"
                            End If
                        Else
                            row.Cells(colTotal).Value = currencySymbol & "0.00"
                        End If
                    Next
                End If
            Next

            ' Column totals: for each month column, walk rows 1 onward and add the numeric part of
            ' each cell once the symbol is removed. The totals row comes last, so its cell is
            ' written with the sum of the rows above it, and vTotal is reset for the next column.
            ' For example, "£1,200.50" and "£300.00" give "£1,500.50". The step relies on the loop
            ' above having put text in every cell, since Value.ToString would throw on an empty
            ' one.
            Dim vTotal As Decimal = 0 'total
            For Each column As DataGridViewColumn In dgvReport1.Columns
                If column.Index > 0 Then
                    For Each r As DataGridViewRow In dgvReport1.Rows
                        If r.Index > 0 Then
                            If r.Index = dgvReport1.RowCount - 1 Then
                                r.Cells(column.Index).Value = currencySymbol & FormatNumber(vTotal, 2)
                            End If
                            ' IsNumeric and CDec accept the group separators that FormatNumber
                            ' inserted, as both follow the same current culture.
                            If IsNumeric(r.Cells(column.Index).Value.ToString.Replace(currencySymbol, "")) Then
                                vTotal += CDec(r.Cells(column.Index).Value.ToString.Replace(currencySymbol, ""))
                            End If
                        End If
                    Next
                    vTotal = 0
                End If
            Next

            ' Colours the whole header row pink and the whole totals row light blue, including the
            ' name column.
            For Each column As DataGridViewColumn In dgvReport1.Columns
                dgvReport1.Rows(0).Cells(column.Index).Style.BackColor = Color.LightPink
                dgvReport1.Rows(dgvReport1.RowCount - 1).Cells(column.Index).Style.BackColor = Color.LightBlue
            Next

            ' Colours only the name cells of the branch rows; the header and totals rows keep the
            ' colours set above.
            For Each row As DataGridViewRow In dgvReport1.Rows
                If row.Index > 0 And row.Index < dgvReport1.RowCount - 1 Then
                    row.Cells(0).Style.BackColor = Color.LightGreen
                End If
            Next

            ' Right-aligns every column except the name column, so the currency text lines up.
            For Each row As DataGridViewRow In dgvReport1.Rows
                For Each column As DataGridViewColumn In dgvReport1.Columns
                    If column.Index > 0 Then
                        dgvReport1.Rows(row.Index).Cells(column.Index).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    End If
                Next
            Next

            '********************** REPORT 2 - PRODUCT GROUPS **********************
            colTotal = 13
            If year2 > 0 Then
                colTotal += 12
            End If
            If year3 > 0 Then
                colTotal += 12
            End If
            If year4 > 0 Then
                colTotal += 12
            End If
            If year5 > 0 Then
                colTotal += 12
            End If

            ' The column count is the same as Report 1's, so both grids share one layout for a
            ' given year range.
            For col = 1 To colTotal
                dgvReport2.Columns.Add("col" & col, "")
            Next

            ' Adds a header row, one row per product group in first-seen order, and a final totals
            ' row.
            dgvReport2.Rows.Add(productGroups.Count + 2)
            col = 1
            For Each b As String In productGroups
                dgvReport2.Rows(col).Cells(0).Value = b
                col += 1
            Next

            ' These are the same month labels as in Report 1, and the matching loops below parse
            ' them back with CDate in the same way.
            dgvReport2.Rows(0).Cells(1).Value = "JAN " & year1
            dgvReport2.Rows(0).Cells(2).Value = "FEB " & year1
            dgvReport2.Rows(0).Cells(3).Value = "MAR " & year1
            dgvReport2.Rows(0).Cells(4).Value = "APR " & year1
            dgvReport2.Rows(0).Cells(5).Value = "MAY " & year1
            dgvReport2.Rows(0).Cells(6).Value = "JUN " & year1
            dgvReport2.Rows(0).Cells(7).Value = "JUL " & year1
            dgvReport2.Rows(0).Cells(8).Value = "AUG " & year1
            dgvReport2.Rows(0).Cells(9).Value = "SEP " & year1
            dgvReport2.Rows(0).Cells(10).Value = "OCT " & year1
            dgvReport2.Rows(0).Cells(11).Value = "NOV " & year1
            dgvReport2.Rows(0).Cells(12).Value = "DEC " & year1

            If year2 > 0 Then
                dgvReport2.Rows(0).Cells(13).Value = "JAN " & year2
                dgvReport2.Rows(0).Cells(14).Value = "FEB " & year2
                dgvReport2.Rows(0).Cells(15).Value = "MAR " & year2
                dgvReport2.Rows(0).Cells(16).Value = "APR " & year2
                dgvReport2.Rows(0).Cells(17).Value = "MAY " & year2
                dgvReport2.Rows(0).Cells(18).Value = "JUN " & year2
                dgvReport2.Rows(0).Cells(19).Value = "JUL " & year2
                dgvReport2.Rows(0).Cells(20).Value = "AUG " & year2
                dgvReport2.Rows(0).Cells(21).Value = "SEP " & year2
                dgvReport2.Rows(0).Cells(22).Value = "OCT " & year2
                dgvReport2.Rows(0).Cells(23).Value = "NOV " & year2
                dgvReport2.Rows(0).Cells(24).Value = "DEC " & year2

                If year3 > 0 Then
                    dgvReport2.Rows(0).Cells(25).Value = "JAN " & year3
                    dgvReport2.Rows(0).Cells(26).Value = "FEB " & year3
                    dgvReport2.Rows(0).Cells(27).Value = "MAR " & year3
                    dgvReport2.Rows(0).Cells(28).Value = "APR " & year3
                    dgvReport2.Rows(0).Cells(29).Value = "MAY " & year3
                    dgvReport2.Rows(0).Cells(30).Value = "JUN " & year3
                    dgvReport2.Rows(0).Cells(31).Value = "JUL " & year3
                    dgvReport2.Rows(0).Cells(32).Value = "AUG " & year3
                    dgvReport2.Rows(0).Cells(33).Value = "SEP " & year3
                    dgvReport2.Rows(0).Cells(34).Value = "OCT " & year3
                    dgvReport2.Rows(0).Cells(35).Value = "NOV " & year3
                    dgvReport2.Rows(0).Cells(36).Value = "DEC " & year3

                    If year4 > 0 Then
                        dgvReport2.Rows(0).Cells(37).Value = "JAN " & year4
                        dgvReport2.Rows(0).Cells(38).Value = "FEB " & year4
                        dgvReport2.Rows(0).Cells(39).Value = "MAR " & year4
                        dgvReport2.Rows(0).Cells(40).Value = "APR " & year4
                        dgvReport2.Rows(0).Cells(41).Value = "MAY " & year4
                        dgvReport2.Rows(0).Cells(42).Value = "JUN " & year4
                        dgvReport2.Rows(0).Cells(43).Value = "JUL " & year4
                        dgvReport2.Rows(0).Cells(44).Value = "AUG " & year4
                        dgvReport2.Rows(0).Cells(45).Value = "SEP " & year4
                        dgvReport2.Rows(0).Cells(46).Value = "OCT " & year4
                        dgvReport2.Rows(0).Cells(47).Value = "NOV " & year4
                        dgvReport2.Rows(0).Cells(48).Value = "DEC " & year4

                        If year5 > 0 Then
                            dgvReport2.Rows(0).Cells(49).Value = "JAN " & year5
                            dgvReport2.Rows(0).Cells(50).Value = "FEB " & year5
                            dgvReport2.Rows(0).Cells(51).Value = "MAR " & year5
                            dgvReport2.Rows(0).Cells(52).Value = "APR " & year5
                            dgvReport2.Rows(0).Cells(53).Value = "MAY " & year5
                            dgvReport2.Rows(0).Cells(54).Value = "JUN " & year5
                            dgvReport2.Rows(0).Cells(55).Value = "JUL " & year5
                            dgvReport2.Rows(0).Cells(56).Value = "AUG " & year5
                            dgvReport2.Rows(0).Cells(57).Value = "SEP " & year5
                            dgvReport2.Rows(0).Cells(58).Value = "OCT " & year5
                            dgvReport2.Rows(0).Cells(59).Value = "NOV " & year5
                            dgvReport2.Rows(0).Cells(60).Value = "DEC " & year5
                        End If
                    End If
                End If
            End If

            ' Sums each year1 product-group row into the cell for its ProductGroup and TransDate
            ' month; several rows for the same group and month are added together.
            If dt2Y1.Rows.Count > 0 Then
                Dim c As Integer = 0
                Dim r As Integer = 0
                For Each dr As DataRow In dt2Y1.Rows
                    For Each row As DataGridViewRow In dgvReport2.Rows
                        If Not IsNothing(row.Cells(0).Value) Then
                            If row.Cells(0).Value.ToString = dr("ProductGroup").ToString Then
                                r = row.Index
                                Exit For
                            End If
                        End If
                    Next
                    For Each column As DataGridViewColumn In dgvReport2.Columns
                        If Not IsNothing(dgvReport2.Rows(0).Cells(column.Index).Value) Then
                            If CDate(dgvReport2.Rows(0).Cells(column.Index).Value).ToString("MMM-yyyy") = CDate(dr("TransDate")).ToString("MMM-yyyy") Then
                                c = column.Index
                                Exit For
                            End If
                        End If
                    Next
                    If IsNumeric(dgvReport2.Rows(r).Cells(c).Value) Then
                        dgvReport2.Rows(r).Cells(c).Value = CDec(dgvReport2.Rows(r).Cells(c).Value) + CDec(dr("NetPrice"))
                    Else
                        dgvReport2.Rows(r).Cells(c).Value = CDec(dr("NetPrice"))
                    End If
                Next
            End If

            ' The same accumulation for year2 rows; the header text, not the block, decides which
            ' twelve columns they fall in.
            If dt2Y2.Rows.Count > 0 Then
                Dim c As Integer = 0
                Dim r As Integer = 0
                For Each dr As DataRow In dt2Y2.Rows
                    For Each row As DataGridViewRow In dgvReport2.Rows
                        If Not IsNothing(row.Cells(0).Value) Then
                            If row.Cells(0).Value.ToString = dr("ProductGroup").ToString Then
                                r = row.Index
                                Exit For
                            End If
                        End If
                    Next
                    For Each column As DataGridViewColumn In dgvReport2.Columns
                        If Not IsNothing(dgvReport2.Rows(0).Cells(column.Index).Value) Then
                            If CDate(dgvReport2.Rows(0).Cells(column.Index).Value).ToString("MMM-yyyy") = CDate(dr("TransDate")).ToString("MMM-yyyy") Then
                                c = column.Index
                                Exit For
                            End If
                        End If
                    Next
                    If IsNumeric(dgvReport2.Rows(r).Cells(c).Value) Then
                        dgvReport2.Rows(r).Cells(c).Value = CDec(dgvReport2.Rows(r).Cells(c).Value) + CDec(dr("NetPrice"))
                    Else
                        dgvReport2.Rows(r).Cells(c).Value = CDec(dr("NetPrice"))
                    End If
                Next
            End If

            ' The same accumulation for year3, doing nothing when that year is unused.
            If dt2Y3.Rows.Count > 0 Then
                Dim c As Integer = 0
                Dim r As Integer = 0
                For Each dr As DataRow In dt2Y3.Rows
                    For Each row As DataGridViewRow In dgvReport2.Rows
                        If Not IsNothing(row.Cells(0).Value) Then
                            If row.Cells(0).Value.ToString = dr("ProductGroup").ToString Then
                                r = row.Index
                                Exit For
                            End If
                        End If
                    Next
                    For Each column As DataGridViewColumn In dgvReport2.Columns
                        If Not IsNothing(dgvReport2.Rows(0).Cells(column.Index).Value) Then
                            If CDate(dgvReport2.Rows(0).Cells(column.Index).Value).ToString("MMM-yyyy") = CDate(dr("TransDate")).ToString("MMM-yyyy") Then
                                c = column.Index
                                Exit For
                            End If
                        End If
                    Next
                    If IsNumeric(dgvReport2.Rows(r).Cells(c).Value) Then
                        dgvReport2.Rows(r).Cells(c).Value = CDec(dgvReport2.Rows(r).Cells(c).Value) + CDec(dr("NetPrice"))
                    Else
                        dgvReport2.Rows(r).Cells(c).Value = CDec(dr("NetPrice"))
                    End If
                Next
            End If

            ' The same accumulation for year4, doing nothing when that year is unused.
            If dt2Y4.Rows.Count > 0 Then
                Dim c As Integer = 0
                Dim r As Integer = 0
                For Each dr As DataRow In dt2Y4.Rows
                    For Each row As DataGridViewRow In dgvReport2.Rows
                        If Not IsNothing(row.Cells(0).Value) Then
                            If row.Cells(0).Value.ToString = dr("ProductGroup").ToString Then
                                r = row.Index
                                Exit For
                            End If
                        End If
                    Next
                    For Each column As DataGridViewColumn In dgvReport2.Columns
                        If Not IsNothing(dgvReport2.Rows(0).Cells(column.Index).Value) Then
                            If CDate(dgvReport2.Rows(0).Cells(column.Index).Value).ToString("MMM-yyyy") = CDate(dr("TransDate")).ToString("MMM-yyyy") Then
                                c = column.Index
                                Exit For
                            End If
                        End If
                    Next
                    If IsNumeric(dgvReport2.Rows(r).Cells(c).Value) Then
                        dgvReport2.Rows(r).Cells(c).Value = CDec(dgvReport2.Rows(r).Cells(c).Value) + CDec(dr("NetPrice"))
                    Else
                        dgvReport2.Rows(r).Cells(c).Value = CDec(dr("NetPrice"))
                    End If
                Next
            End If

            ' The same accumulation for year5, doing nothing when that year is unused.
            If dt2Y5.Rows.Count > 0 Then
                Dim c As Integer = 0
                Dim r As Integer = 0
                For Each dr As DataRow In dt2Y5.Rows
                    For Each row As DataGridViewRow In dgvReport2.Rows
                        If Not IsNothing(row.Cells(0).Value) Then
                            If row.Cells(0).Value.ToString = dr("ProductGroup").ToString Then
                                r = row.Index
                                Exit For
                            End If
                        End If
                    Next
                    For Each column As DataGridViewColumn In dgvReport2.Columns
                        If Not IsNothing(dgvReport2.Rows(0).Cells(column.Index).Value) Then
                            If CDate(dgvReport2.Rows(0).Cells(column.Index).Value).ToString("MMM-yyyy") = CDate(dr("TransDate")).ToString("MMM-yyyy") Then
                                c = column.Index
                                Exit For
                            End If
                        End If
                    Next
                    If IsNumeric(dgvReport2.Rows(r).Cells(c).Value) Then
                        dgvReport2.Rows(r).Cells(c).Value = CDec(dgvReport2.Rows(r).Cells(c).Value) + CDec(dr("NetPrice"))
                    Else
                        dgvReport2.Rows(r).Cells(c).Value = CDec(dr("NetPrice"))
                    End If
                Next
            End If

            ' Currency formatting as for Report 1. It has to run before the totals loop, which
            ' reads every cell below the header as text.
            For Each row As DataGridViewRow In dgvReport2.Rows
                If row.Index > 0 Then
                    For colTotal = 1 To dgvReport2.ColumnCount - 1
                        If Not IsNothing(row.Cells(colTotal).Value) Then
                            If IsNumeric(row.Cells(colTotal).Value) Then
                                row.Cells(colTotal).Value = currencySymbol & FormatNumber(row.Cells(colTotal).Value, 2)
                            Else
                                row.Cells(colTotal).Value = currencySymbol & "0.00"
                            End If
                        Else
                            row.Cells(colTotal).Value = currencySymbol & "0.00"
                        End If
                    Next
                End If
            Next

            ' Column totals for product groups, with the same order as Report 1: the last row's
            ' cell is written with the sum of the rows above, then vTotal is reset for each
            ' column.
            vTotal = 0 'total
            For Each column As DataGridViewColumn In dgvReport2.Columns
                If column.Index > 0 Then
                    For Each r As DataGridViewRow In dgvReport2.Rows
                        If r.Index > 0 Then
                            If r.Index = dgvReport2.RowCount - 1 Then
                                r.Cells(column.Index).Value = currencySymbol & FormatNumber(vTotal, 2)
                            End If
                            If IsNumeric(r.Cells(column.Index).Value.ToString.Replace(currencySymbol, "")) Then
                                vTotal += CDec(r.Cells(column.Index).Value.ToString.Replace(currencySymbol, ""))
                            End If
                        End If
                    Next
                    vTotal = 0
                End If
            Next

            ' Colours the header row pink and the totals row light blue across every column.
            For Each column As DataGridViewColumn In dgvReport2.Columns
                dgvReport2.Rows(0).Cells(column.Index).Style.BackColor = Color.LightPink
                dgvReport2.Rows(dgvReport2.RowCount - 1).Cells(column.Index).Style.BackColor = Color.LightBlue
            Next

            ' Colours only the product-group name cells, between the header and totals rows.
            For Each row As DataGridViewRow In dgvReport2.Rows
                If row.Index > 0 And row.Index < dgvReport2.RowCount - 1 Then
                    row.Cells(0).Style.BackColor = Color.LightGreen
                End If
            Next

            ' Right-aligns every column except the name column.
            For Each row As DataGridViewRow In dgvReport2.Rows
                For Each column As DataGridViewColumn In dgvReport2.Columns
                    If column.Index > 0 Then
                        dgvReport2.Rows(row.Index).Cells(column.Index).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    End If
                Next
            Next

            '********************** GRAPH STUFF **********************
            Dim monthLabels As New ArrayList
            Dim monthTotals As New ArrayList
            For Each column As DataGridViewColumn In dgvReport1.Columns
                If column.Index > 0 Then
                    If Not IsNothing(dgvReport1.Rows(0).Cells(column.Index).Value) Then
                        monthLabels.Add(dgvReport1.Rows(0).Cells(column.Index).Value.ToString)
                        ' The symbol is stripped but the group separators stay, so each total is
                        ' stored as text such as "1,500.50".
                        monthTotals.Add(dgvReport1.Rows(dgvReport1.RowCount - 1).Cells(column.Index).Value.ToString.Replace(currencySymbol, ""))
                    End If
                End If
            Next

            With chtReport1
                ' Clearing the series first leaves just the single "Sales" series added below.
                ' ChartAreas(0) has to exist on the chart for the axis settings to apply.
                .Series.Clear()
                ' An interval of 1 gives every month its own X-axis label rather than letting the
                ' chart skip some.
                .ChartAreas(0).AxisX.Interval = 1
                .ChartAreas(0).AxisX.MajorGrid.Enabled = False
                With .Series.Add("Sales")
                    .ChartType = DataVisualization.Charting.SeriesChartType.Column
                    ' X values are kept as the label strings, so the points appear in header
                    ' order.
                    .XValueType = DataVisualization.Charting.ChartValueType.String
                    .IsValueShownAsLabel = True
                    .Points.Clear()
                    ' col is reused as the point index. monthLabels and monthTotals were filled in
                    ' the same loop, so index i in both refers to the same month.
                    For col = 0 To monthLabels.Count - 1
                        .Points.AddXY(monthLabels(col), monthTotals(col))
                    Next
                End With
            End With

            ' The DataTables are no longer needed once their values have been copied into the
            ' grids.
            dt1Y1.Dispose()
            dt1Y2.Dispose()
            dt1Y3.Dispose()
            dt1Y4.Dispose()
            dt1Y5.Dispose()
            dt2Y1.Dispose()
            dt2Y2.Dispose()
            dt2Y3.Dispose()
            dt2Y4.Dispose()
            dt2Y5.Dispose()

        Catch ex As Exception
            ' Any failure during loading ends here, including an empty currency result or a header
            ' label CDate cannot read. The form is closed rather than shown half built.
            MessageBox.Show("An unexpected error occurred when attempting to load a report. Please try again, or if the error persists, contact " & distributor & " for assistance." _
                            & vbLf & vbLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new Excel workbook from the grids as displayed, so it depends on
    ''' ReportYearComparison_Load having filled them.
    ''' </summary>
    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        ' Declared outside the Try so that the Catch can close and release whatever had been
        ' created before the failure. Both start as Nothing.
        Dim excelapp As Excel.Application
        Dim excelWorkbook As Excel.Workbook
        Try
            ' Missing.Value stands in for an omitted optional COM argument, so Workbooks.Add
            ' creates a workbook from the default template.
            Dim missing As Object = System.Reflection.Missing.Value
            excelapp = New Excel.Application
            excelWorkbook = excelapp.Workbooks.Add(missing)

            ' Two checks so that a workbook starting with a single sheet still ends with three.
            ' The lookups below depend on sheets named Sheet1, Sheet2 and Sheet3 being present.
            If excelWorkbook.Sheets.Count < 3 Then
                excelWorkbook.Sheets.Add()
            End If
            If excelWorkbook.Sheets.Count < 3 Then
                excelWorkbook.Sheets.Add()
            End If

            Dim shtBranches As Excel.Worksheet = excelWorkbook.Sheets("Sheet1")
            Dim shtProductGroups As Excel.Worksheet = excelWorkbook.Sheets("Sheet2")
            Dim shtChart As Excel.Worksheet = excelWorkbook.Sheets("Sheet3")
            ' After the lookups the sheets are renamed, so the default names are not used again.
            shtBranches.Name = "Branches"
            shtProductGroups.Name = "Product Groups"
            shtChart.Name = "Sales Chart"

            Dim r As Integer = 0
            Dim c As Integer = 0
            ' Copies the branch grid cell by cell, in the order it is displayed. Grid cells with
            ' no value are left blank in Excel.
            For r = 0 To dgvReport1.RowCount - 1
                For c = 0 To dgvReport1.ColumnCount - 1
                    If Not IsNothing(dgvReport1(c, r).Value) Then
                        ' The grid indexer is (column, row) and 0-based, while Excel Cells is
                        ' (row, column) and 1-based. The symbol is stripped so that Excel can
                        ' store the value as a number, and put back by the number format. The header
                        ' row and the name column are left without a number format.
                        shtBranches.Cells(r + 1, c + 1) = dgvReport1(c, r).Value.ToString.Replace(currencySymbol, "")
                        If c > 0 And r > 0 Then
                            ' Positive amounts show the symbol with a trailing space from "_)",
                            ' and negative amounts show in red within parentheses.
                            shtBranches.Cells(r + 1, c + 1).NumberFormat = currencySymbol & "#,##0.00_);[Red](" & currencySymbol & "#,##0.00)"
                        End If
                    End If
                Next
            Next

            ' When the loops end, r equals RowCount and c equals ColumnCount, which in Excel's
            ' 1-based numbering are the last used row and column. For example, a grid of 5 rows
            ' and 37 columns leaves r = 5 and c = 37, so Excel row 5 is the totals row. They are
            ' kept for the chart range because r and c are reused below.
            Dim rTotal As Integer = r
            Dim cTotal As Integer = c
            With shtBranches
                ' AutoFit runs on the columns spanned by the header row. Every used column is then
                ' given 5 more units of width.
                .Range(.Cells(1, 1), .Cells(1, c)).EntireColumn.AutoFit()
                For Each col As Excel.Range In .UsedRange.Columns
                    col.ColumnWidth = col.ColumnWidth + 5
                Next
                .Range(.Cells(1, 1), .Cells(1, c)).Interior.Color = Color.LightPink
                ' Row r is the totals row, given the value r holds when the loop ends.
                .Range(.Cells(r, 1), .Cells(r, c)).Interior.Color = Color.LightBlue
            End With

            ' Colours only the name cells that hold text, starting below the header. The totals
            ' row has no name, so it is passed over.
            For r = 1 To dgvReport1.RowCount - 1
                If Not IsNothing(dgvReport1(0, r).Value) Then
                    shtBranches.Cells(r + 1, 1).Interior.Color = Color.LightGreen
                End If
            Next

            ' The same copy for the product-group grid. These loops reset r and c, so the ranges
            ' below use this grid's own size.
            For r = 0 To dgvReport2.RowCount - 1
                For c = 0 To dgvReport2.ColumnCount - 1
                    If Not IsNothing(dgvReport2(c, r).Value) Then
                        shtProductGroups.Cells(r + 1, c + 1) = dgvReport2(c, r).Value.ToString.Replace(currencySymbol, "")
                        If c > 0 And r > 0 Then
                            shtProductGroups.Cells(r + 1, c + 1).NumberFormat = currencySymbol & "#,##0.00_);[Red](" & currencySymbol & "#,##0.00)"
                        End If
                    End If
                Next
            Next

            With shtProductGroups
                .Range(.Cells(1, 1), .Cells(1, c)).EntireColumn.AutoFit()
                For Each col As Excel.Range In .UsedRange.Columns
                    col.ColumnWidth = col.ColumnWidth + 5
                Next
                .Range(.Cells(1, 1), .Cells(1, c)).Interior.Color = Color.LightPink
                .Range(.Cells(r, 1), .Cells(r, c)).Interior.Color = Color.LightBlue
            End With

            For r = 1 To dgvReport2.RowCount - 1
                If Not IsNothing(dgvReport2(0, r).Value) Then
                    shtProductGroups.Cells(r + 1, 1).Interior.Color = Color.LightGreen
                End If
            Next

            ' Spans from the header row to the last name row, across all columns, so the chart
            ' leaves out the totals row. With rTotal = 5 the range covers rows 1 to 4. The range
            ' includes the name column and header row along with the amounts.
            Dim chartRange = shtBranches.Range(shtBranches.Cells(1, 1), shtBranches.Cells(rTotal - 1, cTotal))
            ' Places the chart at the top-left corner of column 2, row 2 on the chart sheet, 800
            ' by 600 points in size.
            Dim xlChart As Excel.Chart = CType(shtChart.ChartObjects, Excel.ChartObjects).Add(shtChart.Columns(2).Left, shtChart.Rows(2).Top, 800, 600).Chart
            xlChart.ChartType = Excel.XlChartType.xlColumnClustered
            xlChart.SetSourceData(chartRange)
            xlChart.HasTitle = True
            xlChart.ChartTitle.Text = "Monthly Sales"
            xlChart.Legend.Position = Excel.XlLegendPosition.xlLegendPositionRight
            xlChart.Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).HasTitle = True
            xlChart.Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).AxisTitle.Text = "Month"
            xlChart.Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).HasTitle = True
            xlChart.Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).AxisTitle.Text = "Sales"
            ' The value-axis labels use the same currency symbol, with no decimals.
            xlChart.Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).TickLabels.NumberFormat = currencySymbol & "#,##0"
            ' Shows each column's value as a label on the chart.
            xlChart.ApplyDataLabels(Excel.XlDataLabelsType.xlDataLabelsShowValue)

            ' Offers the form's caption as the default file name.
            sfdReport.FileName = Me.Text
            Dim saved As Boolean = False
            ' Cancelling the dialog still leads to the workbook being closed unsaved and Excel
            ' quitting below. Only a saved file is opened afterwards.
            If sfdReport.ShowDialog = Windows.Forms.DialogResult.OK Then
                excelWorkbook.SaveAs(sfdReport.FileName)
                saved = True
            End If
            excelWorkbook.Close(False)
            excelapp.Quit()

            ' Each COM reference held here is released explicitly so that the Excel process can
            ' exit after Quit.
            releaseObject(excelapp)
            releaseObject(excelWorkbook)
            releaseObject(shtBranches)
            releaseObject(shtProductGroups)
            releaseObject(shtChart)

            If saved Then
                ' Opens the saved workbook with the program the system associates with its file
                ' type.
                System.Diagnostics.Process.Start(sfdReport.FileName)
            End If
        Catch ex As Exception
            ' An export that stops part way still closes its workbook unsaved and quits Excel.
            If excelWorkbook IsNot Nothing Then excelWorkbook.Close(False)
            If excelapp IsNot Nothing Then excelapp.Quit()
            releaseObject(excelapp) : releaseObject(excelWorkbook)
            MessageBox.Show("An unexpected error occurred when attempting to export the report. Please try again, or if the error persists, contact " & distributor & " for assistance." _
                            & vbLf & vbLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Releases one Excel COM reference and clears the caller's variable. Any failure is swallowed so
    ''' that the remaining releases in btnExport_Click still run, and GC.Collect runs after every call.
    ''' </summary>
    Private Sub releaseObject(ByRef obj As Object)
        Try
            ' Decrements the runtime callable wrapper's reference count for this COM object.
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally
            GC.Collect()
        End Try
    End Sub

    ''' <summary>
    ''' Closes the form; nothing is kept, as the report exists only in this form's grids.
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
