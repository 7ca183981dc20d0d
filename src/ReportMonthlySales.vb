' Shows one month's sales as a grid with a row per day and a pair of columns per branch, and lets
' the user save that grid to an Excel file. The constructor stores the month and year, and the
' Load handler passes them to two stored procedures. Load then builds the columns and rows and
' places each day's sales and clinic counts. It fills weekly, per-row, monthly and year-to-date
' totals in that order, because later passes read the text written by earlier ones. Amounts are
' kept as text with the currency symbol in front and are parsed back by stripping it. The export
' handler copies the visible columns into a new worksheet and frees the Excel objects through
' releaseObject.
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports System.Reflection
Imports ConfigurationLibrary_vb

''' <summary>
''' The grid layout is fixed in code: row 1 holds the headers, day N of the month sits in row N + 2,
''' and each branch takes a narrow spacer column followed by a wide value column.
''' </summary>
Public Class ReportMonthlySales

    ''' <summary>
    ''' Report month, expected 1 to 12; the New Date calls throw on any other value, and the Load
    ''' handler's Catch then shows an error and closes the form.
    ''' </summary>
    Dim month As Integer
    Dim year As Integer

    ''' <summary>
    ''' Only stores the period; nothing is queried until the form loads.
    ''' </summary>
    Public Sub New(m As Integer, y As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.month = m
        Me.year = y

    End Sub

    Private Sub ReportMonthlySales_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            ' One adapter and one connection run both procedures with the same @Month and @Year
            ' parameters, changing only the command text between the two fills.
            Dim sqlda As New SqlDataAdapter
            Dim dt As New DataTable
            Dim dt2 As New DataTable
            Dim currencySymbol As String = ""
            Dim branches As New ArrayList

            sqlda.SelectCommand = New SqlCommand
            sqlda.SelectCommand.Connection = New SqlConnection(My.Settings.IClarityReportsConnectionString)
            sqlda.SelectCommand.CommandType = CommandType.StoredProcedure
            sqlda.SelectCommand.Parameters.AddWithValue("@Month", month)
            sqlda.SelectCommand.Parameters.AddWithValue("@Year", year)
            ' The connection is opened explicitly so it stays open across both fills; Fill leaves
            ' a connection it did not open in the state it found it.
            sqlda.SelectCommand.Connection.Open()

            sqlda.SelectCommand.CommandText = "ReportMonthlySales1"
            sqlda.Fill(dt)

            sqlda.SelectCommand.CommandText = "ReportMonthlySales2"
            sqlda.Fill(dt2)

            sqlda.SelectCommand.Connection.Close()
            sqlda.Dispose()

            'First get the distinct branches so we know how many columns to construct
            If dt.Rows.Count > 0 Then
                ' Branch names keep their first-seen order, which sets the left-to-right order of
                ' the branch columns.
                For Each row As DataRow In dt.Rows
                    If Not branches.Contains(row("BranchName").ToString) Then
                        branches.Add(row("BranchName").ToString)
                    End If
                Next
            End If

            ' A width of 120 is what the month-total pass uses to pick value columns; column 1 is
            ' also 120 wide but is excluded there by its index.
            dgvReport.Columns.Add("col1", "")
            dgvReport.Columns.Add("col2", "")
            dgvReport.Columns(0).Width = 20
            dgvReport.Columns(1).Width = 120

            'Start with the branch columns
            Dim col As Integer = 3
            Dim b As String
            ' col is the value column of each pair, and col - 1 is the spacer before it. With two
            ' branches, branch values land in columns 3 and 5 and col ends at 7.
            For Each b In branches
                dgvReport.Columns.Add("col" & col, "")
                dgvReport.Columns.Add("col" & col + 1, "")
                dgvReport.Columns(col - 1).Width = 20
                dgvReport.Columns(col).Width = 120
                dgvReport.Columns(col - 1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                dgvReport.Columns(col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                col += 2
            Next

            'Build out the weekly totals columns
            For i = 1 To 3
                ' Three more pairs hold Group Totals, Clinics and Sales per Clinic; with two
                ' branches these are columns 7, 9 and 11.
                dgvReport.Columns.Add("col" & col, "")
                dgvReport.Columns.Add("col" & col + 1, "")
                dgvReport.Columns(col - 1).Width = 20
                dgvReport.Columns(col).Width = 120
                dgvReport.Columns(col - 1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                dgvReport.Columns(col).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                col += 2
            Next

            'Build out the year-to-date column
            dgvReport.Columns.Add("col" & col, "")
            ' The column just added is at index col - 1, the trailing spacer, for example column
            ' 12 with two branches.
            dgvReport.Columns(col - 1).Width = 20

            'Add the weekly total rows
            dgvReport.Rows.Add(40)
            ' The year 2000 only serves to produce the month's name.
            dgvReport.Rows(1).Cells(1).Value = New Date(2000, month, 1).ToString("MMMM")
            dgvReport.Rows(1).Cells(1).Style.BackColor = Color.LightBlue
            col = 3
            'Add the column headers
            For Each b In branches
                'Label the branch headers
                dgvReport.Rows(1).Cells(col).Value = b
                dgvReport.Rows(1).Cells(col).Style.BackColor = Color.LightBlue
                col += 2
            Next

            ' col is now the first column after the branch pairs, which makes it the Group Totals
            ' column.
            Dim salestotals As Integer = col

            dgvReport.Rows(1).Cells(col).Value = "Group Totals"
            dgvReport.Rows(1).Cells(col).Style.BackColor = Color.LightPink

            Dim clinictotals As Integer = col + 2
            dgvReport.Rows(1).Cells(col + 2).Value = "Clinics"
            dgvReport.Rows(1).Cells(col + 2).Style.BackColor = Color.LightPink

            Dim salesper As Integer = col + 4
            dgvReport.Rows(1).Cells(col + 4).Value = "Sales per Clinic"
            dgvReport.Rows(1).Cells(col + 4).Style.BackColor = Color.LightPink

            ' Days in the month, for example 29 for February 2024 and 28 for February 2023.
            Dim nbrdays As Integer = 31
            If month = 9 Or month = 4 Or month = 6 Or month = 11 Then nbrdays = 30
            If month = 2 Then
                If Date.IsLeapYear(year) Then
                    nbrdays = 29
                Else
                    nbrdays = 28
                End If
            End If

            ' Day N goes to row N + 2, so day 1 is row 3 and day 31 is row 33. Sundays get WEEK
            ' and no day number, which makes them the weekly subtotal rows and keeps them out of
            ' every date match, since matching reads only rows that have a day number.
            For col = 1 To nbrdays
                ' The day's date; each date match below compares with the date of a row's day.
                Dim d As Date = New Date(year, month, col)
                If d.DayOfWeek = DayOfWeek.Sunday Then
                    dgvReport.Rows(col + 2).Cells(1).Value = "WEEK"
                    dgvReport.Rows(col + 2).Cells(1).Style.BackColor = Color.LightGray
                Else
                    ' A three-letter name taken from the DayOfWeek enum, such as Mon; the day
                    ' number is stored as text, and CInt turns it back into a date below.
                    dgvReport.Rows(col + 2).Cells(1).Value = d.DayOfWeek.ToString.Substring(0, 3)
                    dgvReport.Rows(col + 2).Cells(2).Value = CStr(col)
                End If
            Next

            Dim prevbrch As String = ""
            Dim branchColumn As Integer = 0
            ' The last day's row, so Month Total and YTD sit below the whole month.
            Dim maxrow As Integer = nbrdays + 2
            For Each row As DataRow In dt.Rows
                ' The branch column is looked up again only when the branch name changes, by
                ' matching the header text in row 1.
                If prevbrch <> row("BranchName").ToString Then
                    prevbrch = row("BranchName").ToString
                    For Each gridcol As DataGridViewColumn In dgvReport.Columns
                        If Not IsNothing(dgvReport.Rows(1).Cells(gridcol.Index).Value) Then
                            If dgvReport.Rows(1).Cells(gridcol.Index).Value.ToString = prevbrch Then
                                branchColumn = gridcol.Index
                                Exit For
                            End If
                        End If
                    Next
                End If

                ' Day rows before the matching day that are still empty get a zero amount. A
                ' second record for the same branch and day overwrites the first.
                For Each gridrow As DataGridViewRow In dgvReport.Rows
                    If Not IsNothing(gridrow.Cells(2).Value) Then
                        If CDate(row("TransDate")) = New Date(year, month, CInt(gridrow.Cells(2).Value)) Then
                            ' The symbol from the first record placed is used for every amount
                            ' written afterwards.
                            If currencySymbol = "" Then
                                currencySymbol = row("CurrencySymbol").ToString
                            End If
                            gridrow.Cells(branchColumn).Value = currencySymbol & FormatNumber(row("NetPrice").ToString, 2)
                            Exit For
                        Else
                            If IsNothing(gridrow.Cells(branchColumn).Value) Then gridrow.Cells(branchColumn).Value = row("CurrencySymbol").ToString & "0.00"
                        End If
                    End If
                Next
            Next

            'Add the grand totals
            branchColumn = 0
            Dim grandtotal As Decimal = 0
            ' Each WEEK row receives the running sum of the day cells above it, and the sum then
            ' resets. The first Sunday shows the days before it, and each later Sunday shows the
            ' six days since the previous one. Days after the month's last Sunday are not written
            ' to any WEEK row.
            For Each b In branches
                For Each gridcol As DataGridViewColumn In dgvReport.Columns
                    If Not IsNothing(dgvReport.Rows(1).Cells(gridcol.Index).Value) Then
                        If dgvReport.Rows(1).Cells(gridcol.Index).Value.ToString = b Then
                            branchColumn = gridcol.Index
                            Exit For
                        End If
                    End If
                Next
                grandtotal = 0
                For Each gridrow As DataGridViewRow In dgvReport.Rows
                    If Not IsNothing(gridrow.Cells(1).Value) Then
                        If gridrow.Cells(1).Value.ToString = "WEEK" Then
                            gridrow.Cells(branchColumn).Value = currencySymbol & FormatNumber(grandtotal, 2)
                            gridrow.Cells(branchColumn).Style.BackColor = Color.LightGray
                            grandtotal = 0
                        Else
                            ' Header cells and empty cells fail the IsNumeric test and add
                            ' nothing.
                            If Not IsNothing(gridrow.Cells(branchColumn).Value) AndAlso IsNumeric(gridrow.Cells(branchColumn).Value.ToString.Replace(currencySymbol, "")) Then grandtotal += CDec(gridrow.Cells(branchColumn).Value.ToString.Replace(currencySymbol, ""))
                        End If
                    End If
                Next
            Next
            grandtotal = 0
            ' Month Total and YTD sit two and three rows below the last day of the month.
            dgvReport.Rows(maxrow + 2).Cells(1).Value = "Month Total"
            dgvReport.Rows(maxrow + 3).Cells(1).Value = "YTD"
            dgvReport.Rows(maxrow + 2).Cells(1).Style.BackColor = Color.LightBlue
            dgvReport.Rows(maxrow + 3).Cells(1).Style.BackColor = Color.LightBlue
            'Add the group totals for each row
            For Each gridrow As DataGridViewRow In dgvReport.Rows
                ' Skips rows 0 to 2 and the blank row just above Month Total, which is the row two
                ' above YTD. Each row's sum covers columns 3 up to Group Totals; the spacers in
                ' that range are empty and add nothing.
                If gridrow.Index > 2 And Not dgvReport.Rows(gridrow.Index + 2).Cells(1).Value = "YTD" Then
                    For col = 3 To salestotals - 1
                        If Not IsNothing(gridrow.Cells(col).Value) AndAlso IsNumeric(gridrow.Cells(col).Value.ToString.Replace(currencySymbol, "")) Then grandtotal += CDec(gridrow.Cells(col).Value.ToString.Replace(currencySymbol, ""))
                    Next
                    ' Once the For loop completes, col equals salestotals, so the sum lands in the
                    ' Group Totals column. Month Total and YTD get 0.00 here because their branch
                    ' cells are still empty, and later passes overwrite them.
                    gridrow.Cells(col).Value = currencySymbol & FormatNumber(grandtotal, 2)
                    If gridrow.Cells(1).Value = "WEEK" Then gridrow.Cells(col).Style.BackColor = Color.LightGray
                    grandtotal = 0
                    ' Stopping at YTD keeps the lookup two rows ahead from running past the last
                    ' row.
                    If gridrow.Cells(1).Value = "YTD" Then
                        Exit For
                    End If
                End If
            Next

            ' Each clinic record walks the day rows, and only records flagged ThisMonth = 1 are
            ' matched by date. Day rows still empty when reached get 0.0, and WEEK rows are shaded
            ' in the Clinics column.
            If dt2.Rows.Count > 0 Then
                For Each row As DataRow In dt2.Rows
                    For Each gridrow As DataGridViewRow In dgvReport.Rows
                        If gridrow.Index > 2 Then
                            If Not IsNothing(gridrow.Cells(2).Value) Then
                                If IsNumeric(gridrow.Cells(2).Value) And row("ThisMonth") = 1 Then
                                    If CDate(row("ClinicDate")) = New Date(year, month, CInt(gridrow.Cells(2).Value)) Then
                                        gridrow.Cells(clinictotals).Value = FormatNumber(row("ClinicCount"), 1)
                                        Exit For
                                    End If
                                End If
                                If IsNothing(gridrow.Cells(clinictotals).Value) Then gridrow.Cells(clinictotals).Value = "0.0"
                            End If
                            If gridrow.Cells(1).Value = "WEEK" Then gridrow.Cells(clinictotals).Style.BackColor = Color.LightGray
                        End If
                    Next
                Next
            End If

            'Add the weekly clinic counts
            grandtotal = 0
            ' Weekly clinic subtotals use the same running-sum pattern as the branch amounts, with
            ' one decimal and no currency symbol.
            For Each gridrow As DataGridViewRow In dgvReport.Rows
                If gridrow.Index > 2 Then
                    If Not IsNothing(gridrow.Cells(1).Value) Then
                        If gridrow.Cells(1).Value.ToString = "WEEK" Then
                            gridrow.Cells(clinictotals).Value = FormatNumber(grandtotal, 1)
                            grandtotal = 0
                        Else
                            If Not IsNothing(gridrow.Cells(clinictotals).Value) AndAlso IsNumeric(gridrow.Cells(clinictotals).Value.ToString.Replace(currencySymbol, "")) Then grandtotal += CDec(gridrow.Cells(clinictotals).Value.ToString.Replace(currencySymbol, ""))
                        End If
                    End If
                End If
            Next

            'Add the month totals
            grandtotal = 0
            ' Month totals go to every wide column after index 2: the branch values, Group Totals,
            ' Clinics and Sales per Clinic. WEEK rows are skipped so that weekly subtotals are not
            ' counted twice.
            For Each gridcol As DataGridViewColumn In dgvReport.Columns
                If gridcol.Index > 2 And gridcol.Width = 120 Then
                    For Each gridrow As DataGridViewRow In dgvReport.Rows
                        If Not IsNothing(gridrow.Cells(1).Value) AndAlso gridrow.Cells(1).Value.ToString = "WEEK" Then Continue For
                        If Not IsNothing(gridrow.Cells(gridcol.Index).Value) AndAlso IsNumeric(gridrow.Cells(gridcol.Index).Value.ToString.Replace(currencySymbol, "")) Then grandtotal += CDec(gridrow.Cells(gridcol.Index).Value.ToString.Replace(currencySymbol, ""))
                    Next
                    ' Sales per Clinic gets a 0.00 total here, and the last pass replaces it when
                    ' the clinic count is not zero.
                    If dgvReport.Rows(1).Cells(gridcol.Index).Value = "Clinics" Then
                        dgvReport.Rows(maxrow + 2).Cells(gridcol.Index).Value = FormatNumber(grandtotal, 1)
                    Else
                        dgvReport.Rows(maxrow + 2).Cells(gridcol.Index).Value = currencySymbol & FormatNumber(grandtotal, 2)
                    End If
                    grandtotal = 0
                End If
            Next

            'Add the year-to-date totals
            grandtotal = 0
            prevbrch = ""
            ' Year-to-date figures are read from the query tables, not from the grid, so they
            ' include every record returned rather than only the days shown.
            For Each gridcol As DataGridViewColumn In dgvReport.Columns
                If gridcol.Index > 2 And Not IsNothing(dgvReport.Rows(1).Cells(gridcol.Index).Value) Then
                    If dgvReport.Rows(1).Cells(gridcol.Index).Value = "Clinics" Then
                        Dim totalclinics As Decimal = 0
                        For Each row As DataRow In dt2.Rows
                            ' Adds clinic counts until it reaches the first record whose month is
                            ' after the report month or whose year is after the report year, so
                            ' dt2 is expected in date order; ThisMonth is not checked here.
                            If DatePart("m", CDate(row("ClinicDate"))) > month Or DatePart("yyyy", CDate(row("ClinicDate"))) > year Then Exit For
                            totalclinics += CDec(row("ClinicCount"))
                        Next
                        dgvReport.Rows(maxrow + 3).Cells(gridcol.Index).Value = FormatNumber(totalclinics, 1)
                    Else
                        prevbrch = dgvReport.Rows(1).Cells(gridcol.Index).Value.ToString
                        For Each row As DataRow In dt.Rows
                            ' A branch column sums that branch's NetPrice over every dt row, and
                            ' Group Totals sums all rows. The Sales per Clinic header matches no
                            ' branch, so it gets 0.00 until the next pass.
                            If prevbrch = row("BranchName").ToString Or dgvReport.Rows(1).Cells(gridcol.Index).Value = "Group Totals" Then
                                grandtotal += CDec(row("NetPrice"))
                            End If
                        Next
                        dgvReport.Rows(maxrow + 3).Cells(gridcol.Index).Value = currencySymbol & FormatNumber(grandtotal, 2)
                        grandtotal = 0
                    End If
                End If
            Next

            ' For each row from row 3 on, including WEEK, Month Total and YTD, Sales per Clinic is
            ' Group Totals divided by Clinics, when both parse as numbers and the count is not
            ' zero. For example, 1,200.00 with 4.0 clinics gives 300.00.
            For Each gridrow As DataGridViewRow In dgvReport.Rows
                If gridrow.Index > 2 Then
                    If (Not IsNothing(gridrow.Cells(salestotals).Value) And Not IsNothing(gridrow.Cells(clinictotals).Value)) AndAlso
                    (IsNumeric(gridrow.Cells(salestotals).Value.ToString.Replace(currencySymbol, "")) And IsNumeric(gridrow.Cells(clinictotals).Value.ToString)) AndAlso CDec(gridrow.Cells(clinictotals).Value) <> 0 Then
                        gridrow.Cells(salesper).Value = currencySymbol & FormatNumber(CDec(gridrow.Cells(salestotals).Value.ToString.Replace(currencySymbol, "")) / CDec(gridrow.Cells(clinictotals).Value), 2)
                    End If
                    If gridrow.Cells(1).Value = "WEEK" Then gridrow.Cells(salesper).Style.BackColor = Color.LightGray
                End If
            Next

            dt.Dispose()
            dt2.Dispose()

        Catch ex As Exception
            ' Any failure while loading shows the message and closes the form.
            MessageBox.Show("An unexpected error occurred when attempting to load a report. Please try again, or if the error persists, contact " & distributor & " for assistance." & vbLf & vbLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Export runs only when the grid has rows. The workbook is closed without saving whether or
    ''' not the user saved a copy, and Excel is quit before the saved file is opened.
    ''' </summary>
    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        Dim ap As Excel.Application
        Dim wb As Excel.Workbook
        Dim ws As Excel.Worksheet
        Try
            If dgvReport.Rows.Count > 0 Then
                ' Missing.Value passes an omitted optional argument to COM, which gives a default
                ' new workbook.
                Dim missing As Object = System.Reflection.Missing.Value

                ap = New Excel.Application
                wb = ap.Workbooks.Add(missing)
                ws = wb.Sheets("Sheet1")

                Dim col As Integer
                Dim row As Integer
                Dim lastHiddenColumn As Integer = 0
                ' Excel cells are 1-based: grid column c goes to worksheet column c + 1, header
                ' text goes in row 1, and grid row r goes in worksheet row r + 2. Hidden columns
                ' are left blank, and only the last of them is remembered.
                For col = 0 To dgvReport.ColumnCount - 1
                    If dgvReport.Columns(col).Visible Then
                        ws.Cells(1, col + 1).HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
                        ws.Cells(1, col + 1) = dgvReport.Columns(col).HeaderText
                    Else
                        lastHiddenColumn = col + 1
                    End If
                Next
                For row = 0 To dgvReport.RowCount - 1
                    For col = 0 To dgvReport.ColumnCount - 1
                        If dgvReport.Columns(col).Visible Then
                            ' Only a cell whose own style says MiddleLeft is left aligned. The
                            ' column default styles set in Load are not read here, so all other
                            ' cells go right.
                            If dgvReport(col, row).Style.Alignment = DataGridViewContentAlignment.MiddleLeft Then
                                ws.Cells(row + 2, col + 1).HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
                            Else
                                ws.Cells(row + 2, col + 1).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
                            End If
                            If Not IsNothing(dgvReport(col, row).Value) Then ws.Cells(row + 2, col + 1) = dgvReport(col, row).Value.ToString
                        End If
                    Next
                Next
                ' Removes only the last hidden column, after writing, so the columns to its right
                ' shift left by one.
                If lastHiddenColumn > 0 Then ws.Range(ws.Cells(1, lastHiddenColumn), ws.Cells(1, lastHiddenColumn)).EntireColumn.Delete()

                ' The completed For loop leaves col equal to ColumnCount, so AutoFit covers
                ' worksheet columns 1 to ColumnCount, for example 1 to 13 for the two-branch
                ' layout.
                ws.Range(ws.Cells(1, 1), ws.Cells(1, col)).EntireColumn.AutoFit()

                ' The dialog suggests the form's title as the file name; cancelling skips both
                ' saving and opening.
                sfdReport.FileName = Me.Text
                Dim doOpen As Boolean = False
                If sfdReport.ShowDialog = DialogResult.OK Then
                    ws.SaveAs(sfdReport.FileName)
                    doOpen = True
                End If

                wb.Close(False)
                ap.Quit()

                releaseObject(ap)
                releaseObject(wb)
                releaseObject(ws)

                ' Opens the saved file with the program the shell associates with it, after Excel
                ' has been quit.
                If doOpen Then System.Diagnostics.Process.Start(sfdReport.FileName)
            Else
                MessageBox.Show("This report has no data to export.", "No Rows to Export", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            ' An export that stops part way still closes its workbook unsaved and quits Excel.
            If wb IsNot Nothing Then wb.Close(False)
            If ap IsNot Nothing Then ap.Quit()
            ' ws may be Nothing here; releaseObject's own Catch absorbs the failed release.
            releaseObject(ap) : releaseObject(wb) : releaseObject(ws)
            MessageBox.Show("An unexpected error occurred when attempting to export the report. Please try again, or if the error persists, contact " & distributor & " for assistance." & vbLf & vbLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Drops the wrapper's reference to a COM object and clears the caller's variable through
    ''' ByRef, even when the release throws. A garbage collection is forced after every call,
    ''' including failed ones.
    ''' </summary>
    Private Sub releaseObject(ByRef obj As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally
            GC.Collect()
        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
