''' <summary>
''' Runs reports from the main window as a user would and checks the windows they open: the grid
''' viewer, its chart twin, a child report opened by a double-click, a CSV export, and three report
''' windows of their own. RunSalesByBranch and RunWindow set the main window's filters, press Run
''' and return the window that opened. Cells flattens grid rows into pipe-joined strings for
''' comparison. The Run helpers are Friend, so other test classes can reach them. Expected values
''' come from the practice rows that Database.Load restores.
''' </summary>
Public Class ReportTests
    ''' <summary>
    ''' Runs Sales by Branch for Bath and Bristol from 1 January 2026, which leaves out 2025's sales.
    ''' </summary>
    Friend Shared Function RunSalesByBranch(Optional fromYear As Integer = 2026) As Viewer
        Dim main = MainWindow.Show()
        ChooseReport(main, "Sales", "Sales by Branch")
        main.chkBranchIDs.Checked = True
        Tick(main.dgvBranchIDs, "Bath", "Bristol")
        main.chkDateFrom.Checked = True
        main.dtpDateFrom.Value = New Date(fromYear, 1, 1)
        main.btnRun.PerformClick()
        Settle()
        ' Single fails the test if the run opened no Viewer or more than one.
        Return Opened(Of Viewer).Single
    End Function

    ''' <summary>
    ''' With no column given, hidden columns are left out, which drops OrderBy and Highlight from
    ''' report rows; with a column index, only that cell's text is returned.
    ''' </summary>
    Friend Shared Function Cells(grid As DataGridView, Optional column As Integer = -1) As String()
        Return grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) If(column < 0, String.Join("|", r.Cells.Cast(Of DataGridViewCell).
            Where(Function(c) c.OwningColumn.Visible).Select(Function(c) c.Value)), CStr(r.Cells(column).Value))).ToArray
    End Function

    Private Shared Function RunWindow(report As String, Optional month As Integer = 0, Optional year As String = Nothing,
                                      Optional yearFrom As String = Nothing, Optional yearTo As String = Nothing) As Form
        Dim main = MainWindow.Show()
        ChooseReport(main, If(report = "Patients on Recurring Fees", "Patients", "Sales"), report)
        main.chkMonth.Checked = month > 0
        ' cmbMonth takes month - 1, so month 3 selects index 2, March; the default 0 gives -1,
        ' clearing the selection while the month box is unchecked.
        main.cmbMonth.SelectedIndex = month - 1
        main.chkYear.Checked = year IsNot Nothing
        main.txtYear.Text = year
        main.chkYearFrom.Checked = yearFrom IsNot Nothing
        main.txtYearFrom.Text = yearFrom
        main.chkYearTo.Checked = yearTo IsNot Nothing
        main.txtYearTo.Text = yearTo
        main.btnRun.PerformClick()
        Settle()
        ' The report window is found by a caption equal to the report name; Single fails if there
        ' is none or more than one.
        Return Application.OpenForms.Cast(Of Form).Single(Function(f) f.Text = report)
    End Function

    Friend Shared Function RunMonthlySales() As ReportMonthlySales
        Return CType(RunWindow("Monthly Sales", month:=3, year:="2026"), ReportMonthlySales)
    End Function

    Friend Shared Function RunRecurringFees() As ReportRecurringFees
        Return CType(RunWindow("Patients on Recurring Fees", year:="2026"), ReportRecurringFees)
    End Function

    Friend Shared Function RunYearComparison() As ReportYearComparison
        Return CType(RunWindow("Sales Year Comparison", yearFrom:="2025", yearTo:="2026"), ReportYearComparison)
    End Function

    <Fact>
    Public Sub GridReportOpensTheViewerColouredAlignedWithOrderByAndHighlightHiddenAndHighlightedRows()
        Database.Load()
        Dim messages = Ui.Run(Sub()
                                  Dim grid = RunSalesByBranch().dgvReport
                                  Assert.Equal({"BranchName|Sales|Lines", "Bath|500.00|6", "Bristol|130.00|4"},
                                               {String.Join("|", grid.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Select(Function(c) c.HeaderText))}.Concat(Cells(grid)))
                                  ' OrderBy and Highlight stay in the grid as hidden columns.
                                  Assert.Equal({"OrderBy", "Highlight"}, grid.Columns.Cast(Of DataGridViewColumn).Where(Function(c) Not c.Visible).Select(Function(c) c.HeaderText))
                                  Assert.Equal({Color.FromArgb(226, 239, 218), Color.FromArgb(221, 235, 247), Color.FromArgb(255, 242, 204)},
                                               grid.Columns.Cast(Of DataGridViewColumn).Take(3).Select(Function(c) c.DefaultCellStyle.BackColor))
                                  ' Text is aligned left and numbers right.
                                  Assert.Equal({"MiddleLeft", "MiddleRight", "MiddleRight"},
                                               grid.Columns.Cast(Of DataGridViewColumn).Take(3).Select(Function(c) c.DefaultCellStyle.Alignment.ToString))
                                  ' Bath's row takes the highlight colour and Bristol's keeps
                                  ' none.
                                  Assert.Equal({Color.FromArgb(255, 255, 192), Color.Empty}, grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.DefaultCellStyle.BackColor))
                              End Sub)
        Assert.Empty(messages)
    End Sub

    <Fact>
    Public Sub ReportWithATwinAlsoOpensTheTwinWithTheSameParameters()
        Database.Load()
        Ui.Run(Sub()
                   RunSalesByBranch()
                   ' The twin is named after the report plus " Chart", and its 500 and 130 totals
                   ' match the grid, so it ran with the same branch and date filters.
                   Dim twin = Opened(Of ChartViewer).Single
                   Assert.Equal("Sales by Branch Chart", twin.Text)
                   Dim sales = twin.chtReport.Series.Single(Function(s) s.Name = "Sales")
                   Assert.Equal({"Bath 500", "Bristol 130"}, sales.Points.Select(Function(p) p.AxisLabel & " " & p.YValues(0)))
               End Sub)
    End Sub

    <Fact>
    Public Sub DoubleClickingARelatedColumnRunsTheChildReportWithTheParentsParameters()
        Database.Load()
        Ui.Run(Sub()
                   Dim parent = RunSalesByBranch()
                   ' OnCellDoubleClick is protected, so reflection calls it; column 0, row 1 is
                   ' Bristol's BranchName cell.
                   GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                       Invoke(parent.dgvReport, {New DataGridViewCellEventArgs(0, 1)})
                   Settle()
                   Dim child = Opened(Of Viewer).Single(Function(v) v.Text = "Sales Lines")
                   ' The child lists both Bath and Bristol, 6 and 4 rows, matching the parent's
                   ' Lines column, so it ran with the parent's filters rather than the clicked
                   ' branch alone.
                   Assert.Equal({"Bath", "Bristol", "Bath", "Bath", "Bath", "Bristol", "Bath", "Bristol", "Bristol", "Bath"}, Cells(child.dgvReport, 1))
               End Sub)
    End Sub

    <Fact>
    Public Sub CsvReportWritesItsFileInTheCsvPathWithoutOrderByAndHighlightQuotingValuesWithCommas()
        Database.Load()
        ' A branch name containing a comma checks that such a value is written inside double
        ' quotes.
        Database.Execute("UPDATE Branch SET BranchName = 'Bath, Avon' WHERE BranchID = 1")
        ' The file name is the report name without .csv plus an upper-case month and two-digit
        ' year taken from the chosen From date.
        Dim file = "/tmp/ManagementReports.Tests/CSV/Sales Export_MAR26.csv"
        ' Deleting first ensures the read below sees a file written by this run.
        IO.File.Delete(file)
        Dim messages = Ui.Run(Sub()
                                  Dim main = MainWindow.Show()
                                  ChooseReport(main, "Sales", "Sales Export.csv")
                                  main.chkDateFrom.Checked = True
                                  main.dtpDateFrom.Value = New Date(2026, 3, 31)
                                  main.btnRun.PerformClick()
                              End Sub)
        Assert.Equal({"CSV files generated in /tmp/ManagementReports.Tests/CSV\"}, messages)
        ' The header leaves out OrderBy and Highlight.
        Assert.Equal({"BranchName,ProductGroup,Sales", """Bath, Avon"",Care Plans,15.00", """Bath, Avon"",Spectacles,270.00", "Bristol,Care Plans,35.00",
                      "Bristol,Spectacles,80.00"}, IO.File.ReadAllLines(file))
    End Sub

    <Fact>
    Public Sub MonthlySalesShowsDailySalesWeeklyMonthAndYearToDateTotalsClinicsAndSalesPerClinic()
        Database.Load()
        Ui.Run(Sub()
                   Dim grid = RunMonthlySales().dgvReport
                   ' Row 1 names the month and every column group; a blank cell follows each
                   ' value, so the fields alternate between value and blank.
                   Assert.Equal("|March||Bath||Bristol||Group Totals||Clinics||Sales per Clinic|", Cells(grid)(1))
                   ' Sales per clinic divides the group total by clinics: 230 / 1.5 = 153.33.
                   Assert.Equal("|Mon|2|£150.00||£80.00||£230.00||1.5||£153.33|", Cells(grid)(4))
                   ' A WEEK row totals the days above it: £280.00 over 2.5 clinics gives £112.00.
                   Assert.Equal("|WEEK||£165.00||£115.00||£280.00||2.5||£112.00|", Cells(grid)(10))
                   ' A day with no clinics shows 0.0 and an empty sales-per-clinic cell instead of
                   ' a division by zero.
                   Assert.Equal("|Thu|12|£0.00||£0.00||£0.00||0.0|||", Cells(grid)(14))
                   Assert.Equal("|Month Total||£285.00||£115.00||£400.00||2.5||£160.00|", Cells(grid)(35))
                   ' YTD adds the earlier months' sales of the year: £630.00 over 3.5 clinics is
                   ' £180.00.
                   Assert.Equal("|YTD||£500.00||£130.00||£630.00||3.5||£180.00|", Cells(grid)(36))
               End Sub)
    End Sub

    <Fact>
    Public Sub RecurringFeesCountsPatientsPerProductMonthAndBranchWithTotals()
        Database.Load()
        Ui.Run(Sub()
                   Dim grid = RunRecurringFees().dgvReport
                   ' Only the first ten fields are kept: the branch column plus three for each of
                   ' the first three months.
                   Dim firstQuarter = Cells(grid).Select(Function(r) String.Join("|", r.Split("|"c).Take(10))).ToArray
                   ' The unnamed last row sums the branches, so March's 1 and 2 patients give 3.
                   Assert.Equal({"|Jan-2026|||Feb-2026|||Mar-2026||",
                                 "|Eye Care Plan|Hearing Care Plan|Total Patients|Eye Care Plan|Hearing Care Plan|Total Patients|Eye Care Plan|Hearing Care Plan|Total Patients",
                                 "Bath|0|0|0|1|0|1|1|0|1",
                                 "Bristol|0|0|0|1|0|1|1|1|2",
                                 "|0|0|0|2|0|2|2|1|3"}, firstQuarter)
               End Sub)
    End Sub

    <Fact>
    Public Sub YearComparisonShowsSalesPerBranchAndProductGroupByMonthAndChartsTheMonthlyTotals()
        Database.Load()
        Ui.Run(Sub()
                   Dim window = RunYearComparison()
                   Dim branches = Cells(window.dgvReport1)
                   ' The name column is followed by one column for each month of both years, 24 in
                   ' all; column 3 is March 2025 and column 15 is March 2026.
                   Assert.Equal(25, branches(0).Split("|"c).Length)
                   Assert.Equal({"", "MAR 2025", "JUL 2025", "JAN 2026", "MAR 2026"}, {0, 3, 7, 13, 15}.Select(Function(c) branches(0).Split("|"c)(c)))
                   Assert.Equal({"Bath", "£90.00", "£0.00", "£200.00", "£285.00"}, {0, 3, 7, 13, 15}.Select(Function(c) branches(1).Split("|"c)(c)))
                   Assert.Equal({"Bristol", "£0.00", "£60.00", "£0.00", "£115.00"}, {0, 3, 7, 13, 15}.Select(Function(c) branches(2).Split("|"c)(c)))
                   ' The fourth row is the monthly total across branches.
                   Assert.Equal({"", "£90.00", "£60.00", "£200.00", "£400.00"}, {0, 3, 7, 13, 15}.Select(Function(c) branches(3).Split("|"c)(c)))
                   ' The second grid splits sales by product group, and in March 2026 Spectacles
                   ' and Care Plans add up to the £400.00 total.
                   Assert.Equal({"Spectacles|£350.00", "Care Plans|£50.00"}, Cells(window.dgvReport2).Skip(1).Take(2).Select(Function(r) r.Split("|"c)(0) & "|" & r.Split("|"c)(15)))
                   Dim sales = window.chtReport1.Series.Single
                   Assert.Equal("Sales", sales.Name)
                   Assert.Equal(DataVisualization.Charting.SeriesChartType.Column, sales.ChartType)
                   Assert.Equal(24, sales.Points.Count)
                   ' The chart plots the monthly totals, one point per month starting from January
                   ' 2025, so point 2 is March 2025 and point 14 is March 2026.
                   Assert.Equal({"MAR 2025 90", "MAR 2026 400"}, {2, 14}.Select(Function(i) sales.Points(i).AxisLabel & " " & sales.Points(i).YValues(0)))
               End Sub)
    End Sub
End Class
