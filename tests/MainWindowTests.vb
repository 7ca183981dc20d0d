''' <summary>
''' Drives the main window with Database.Load data inside Ui.Run and checks what it lists on start,
''' which parameter panels and labels each report shows, and the messages Run gives. Start-up is
''' expected to fill the category combo, the report grid and seven selection lists and to create the
''' CSV folder. Choosing a category or a report changes which grid rows and panels are visible. Run
''' is expected to refuse, with a message, when a report's parameters are incomplete or out of range
''' or when no report is chosen.
''' </summary>
Public Class MainWindowTests
    ''' <summary>
    ''' The start-up test deletes this folder first, so finding it afterwards shows that opening the
    ''' main window creates it.
    ''' </summary>
    Private Const CsvFolder As String = "/tmp/ManagementReports.Tests/CSV"

    <Fact>
    Public Sub StartListsCategoriesFirstCategorysReportsSelectionListsAndMakesCsvFolder()
        Database.Load()
        If Directory.Exists(CsvFolder) Then Directory.Delete(CsvFolder, True)
        Ui.Run(Sub()
                   Dim main = MainWindow.Show()
                   Assert.Equal({"Patients", "Sales", "Tests", "Zero Reports"},
                                main.cmbReportCategory.Items.Cast(Of DataRowView).Select(Function(r) CStr(r("CategoryName"))))
                   ' The first category is selected on start, and only its one report row is
                   ' visible in the grid.
                   Assert.Equal("Patients", main.cmbReportCategory.Text)
                   Dim recurring = main.dgvReports.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Visible)
                   ' Cell 3 of a report row holds a 30 by 30 image.
                   Assert.Equal(New Size(30, 30), CType(recurring.Cells(3).Value, Image).Size)
                   Dim lists = {main.dgvBranchIDs, main.dgvPatientSources, main.dgvAppointmentTypes, main.dgvAnalysisCodes,
                                main.dgvAdjustmentReasons, main.dgvPromotions, main.dgvUserAccounts}
                   ' Column 1 of each selection grid holds the display name, listed in grid order.
                   Assert.Equal({"Bath|Bristol|Chippenham", "Referral|Walk-in", "Eye Test|Hearing Test", "Frames|Lenses",
                                 "Discount|Write-off", "Spring Offer|Two for One", "Alice Admin|Bob Optom"},
                                lists.Select(Function(l) String.Join("|", l.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value)))))
                   Assert.True(Directory.Exists(CsvFolder))
               End Sub)
    End Sub

    <Fact>
    Public Sub ChoosingACategoryShowsOnlyItsReports()
        Database.Load()
        Ui.Run(Sub()
                   Dim main = MainWindow.Show()
                   ChooseCategory(main, "Sales")
                   Assert.Equal({"Monthly Sales", "Sales Year Comparison", "Sales by Branch", "Sales Lines", "Sales Export.csv",
                                 "Sales by Branch Chart", "Sales by Product Group"}, VisibleReports(main))
                   ' Choosing a category makes its first visible report, Monthly Sales, the
                   ' current row; cell 4 holds the report name.
                   Assert.Equal("Monthly Sales", CStr(main.dgvReports.CurrentRow.Cells(4).Value))
                   ChooseCategory(main, "Patients")
                   Assert.Equal({"Patients on Recurring Fees"}, VisibleReports(main))
               End Sub)
    End Sub

    <Fact>
    Public Sub SelectingAReportShowsTheParameterPanelsItsRowsNameWithTheirLabels()
        Database.Load()
        Ui.Run(Sub()
                   Dim main = MainWindow.Show()
                   Dim panels = {main.pnlBranches, main.pnlDateFrom, main.pnlDateTo, main.pnlPatientSources, main.pnlAppointmentTypes,
                                 main.pnlDDSO, main.pnlPeriodType, main.pnlDay, main.pnlWeek, main.pnlMonth, main.pnlYear, main.pnlYearFrom,
                                 main.pnlYearTo, main.pnlAnalysisCodes, main.pnlAdjustmentReasons, main.pnlPromotions, main.pnlMode,
                                 main.pnlProductDesc, main.pnlUserAccounts}
                   ' Panel names lose their three-letter pnl prefix, e.g. pnlDateFrom becomes
                   ' DateFrom, and are listed in the order of the panels array.
                   Dim shown = Function() String.Join(" ", panels.Where(Function(p) p.Visible).Select(Function(p) p.Name.Substring(3)))

                   ChooseReport(main, "Tests", "Check Everything")
                   Assert.Equal("Branches DateFrom PeriodType Month Year YearFrom YearTo Mode", shown())
                   ' The same date check box is relabelled for each report: As at here, Date for
                   ' Check Sources, Booked from for Check Bookings and Date from for Check Days.
                   Assert.Equal("As at", main.chkDateFrom.Text)
                   ChooseReport(main, "Tests", "Check Sources")
                   Assert.Equal("DateFrom PatientSources AppointmentTypes", shown())
                   Assert.Equal("Date", main.chkDateFrom.Text)
                   ChooseReport(main, "Tests", "Check Bookings")
                   Assert.Equal("DateFrom DateTo Day Week", shown())
                   ' The Day and Week labels change too: Clinic from and Clinic to for bookings,
                   ' against Day and Week starting for days.
                   Assert.Equal({"Booked from", "Booked to", "Clinic from", "Clinic to"},
                                {main.chkDateFrom.Text, main.chkDateTo.Text, main.chkDay.Text, main.chkWeek.Text})
                   ChooseReport(main, "Tests", "Check Days")
                   Assert.Equal("DateFrom DateTo DDSO Day Week AnalysisCodes AdjustmentReasons Promotions ProductDesc UserAccounts", shown())
                   Assert.Equal({"Date from", "Date to", "Day", "Week starting"},
                                {main.chkDateFrom.Text, main.chkDateTo.Text, main.chkDay.Text, main.chkWeek.Text})
               End Sub)
    End Sub

    <Fact>
    Public Sub EachRunCheckShowsItsMessageAndRunsNothing()
        Database.Load()
        Dim messages = Ui.Run(Sub()
                                  Dim main = MainWindow.Show()
                                  ChooseReport(main, "Tests", "Check Everything")
                                  main.btnRun.PerformClick()
                                  ' Ticks Bath in the branch list, then ticks each check box and
                                  ' gives it a value, leaving the year range reversed, from 2026
                                  ' to 2020.
                                  Tick(main.dgvBranchIDs, "Bath")
                                  main.chkPeriodType.Checked = True
                                  main.cmbPeriodType.SelectedIndex = 0
                                  main.chkDateFrom.Checked = True
                                  main.chkMode.Checked = True
                                  main.cmbMode.SelectedIndex = 0
                                  main.chkMonth.Checked = True
                                  main.cmbMonth.SelectedIndex = 0
                                  main.chkYear.Checked = True
                                  main.txtYear.Text = "2026"
                                  main.chkYearFrom.Checked = True
                                  main.txtYearFrom.Text = "2026"
                                  main.chkYearTo.Checked = True
                                  main.txtYearTo.Text = "2020"
                                  main.btnRun.PerformClick()
                                  ' 2020 to 2025 is in order but spans six calendar years, which
                                  ' the next run refuses as longer than five years.
                                  main.txtYearFrom.Text = "2020"
                                  main.txtYearTo.Text = "2025"
                                  main.btnRun.PerformClick()

                                  ChooseReport(main, "Tests", "Check Sources")
                                  main.btnRun.PerformClick()
                                  Tick(main.dgvPatientSources, "Referral")
                                  main.btnRun.PerformClick()

                                  ' After switching to Zero Reports, Run is expected to refuse
                                  ' because no report is selected, and the main window stays open.
                                  ChooseCategory(main, "Zero Reports")
                                  main.btnRun.PerformClick()
                                  Assert.True(main.Visible)
                              End Sub)
        ' The messages come in this order: ten from Check Everything, ending with the reversed and
        ' over-long year ranges, then four from Check Sources, then the no-report message last.
        Assert.Equal({"This report requires a single branch to be selected.",
                      "This report requires a period length to be selected.",
                      "This report requires an as at date to be selected.",
                      "This report requires a mode to be selected.",
                      "This report requires a month to be selected.",
                      "This report requires a year to be selected.",
                      "This report requires a from year to be selected.",
                      "This report requires a to year to be selected.",
                      "The to year cannot be before the from year.",
                      "The total report period cannot exceed 5 years.",
                      "This report requires a single appointment source to be selected.",
                      "This report requires a date to be selected.",
                      "This report requires a single appointment type to be selected.",
                      "This report requires a date to be selected.",
                      "Please select a report first."}, messages)
    End Sub
End Class
