Imports OfficeOpenXml

Public Class ExportTests
    ''' <summary>
    ''' Every export in these tests that writes a workbook ends with a message starting with this
    ''' text.
    ''' </summary>
    Private Const ExportEnd As String = "An unexpected error occurred when attempting to export the report."

    ''' <summary>
    ''' Opens a report window, clicks its Export To Excel button and saves the workbook in a new file
    ''' as a user does in the Save As dialog. Returns the export's messages; the saved workbook is read
    ''' back into workbook.
    ''' </summary>
    Private Shared Function Export(open As Func(Of Form), ByRef workbook As ExcelPackage) As List(Of String)
        ' Each call uses a new GUID-named file in the temp folder, so a workbook is read back only
        ' if this export saved it.
        Dim file = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".xlsx")
        ' The second handler receives each dialog the click opens: any dialog other than Save As,
        ' such as a message box, is closed at once, and Save As is filled in and saved.
        Dim messages = Ui.Run(Sub() CType(open().Controls("btnExport"), Button).PerformClick(),
                              Sub(dialog)
                                  If dialog.Text <> "Save As" Then
                                      dialog.Close()
                                      Return
                                  End If
                                  ' The file-name box is the only combo box of exactly type
                                  ' ComboBox with the editable DropDown style; Single fails if the
                                  ' dialog's layout gives none or several.
                                  dialog.Controls.OfType(Of ComboBox).Single(Function(c) c.GetType Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                                  Dim save = dialog.Controls.OfType(Of Button).Single(Function(b) b.Text = "Save")
                                  ' The click is posted with BeginInvoke, so it runs after this
                                  ' handler returns, from the dialog's own message loop.
                                  dialog.BeginInvoke(Sub() save.PerformClick())
                              End Sub)
        ' If there is no file, the export refused or failed before saving, and workbook stays as
        ' the caller passed it, which is Nothing in these tests.
        If IO.File.Exists(file) Then workbook = New ExcelPackage(New FileInfo(file))
        Return messages
    End Function

    Private Shared Function Row(sheet As ExcelWorksheet, number As Integer, columns As Integer) As String
        ' Cells 1 to columns of one row are joined by bars, so an empty cell shows as nothing
        ' between them, e.g. "Bath|500|6|" when the fourth column is empty.
        Return String.Join("|", Enumerable.Range(1, columns).Select(Function(c) sheet.Cells(number, c).Value))
    End Function

    Private Shared Function Fill(sheet As ExcelWorksheet, address As String) As String
        Return sheet.Cells(address).Style.Fill.BackgroundColor.Rgb
    End Function

    <Fact>
    Public Sub ViewerExportWritesTheVisibleColumnsHeadingsAndCellsInTheirColumnColours()
        Database.Load()
        Dim workbook As ExcelPackage = Nothing
        Dim messages = Export(Function() ReportTests.RunSalesByBranch(), workbook)
        ' The Save As title comes first among the messages, ahead of the export's closing message.
        Assert.Equal("Save As", messages(0))
        Assert.StartsWith(ExportEnd, messages(1))
        Dim sheet = workbook.Workbook.Worksheets("Sheet1")
        ' Reading four columns shows that the fourth is empty, so only three columns are written,
        ' with their headings in row 1.
        Assert.Equal({"BranchName|Sales|Lines|", "Bath|500|6|", "Bristol|130|4|"}, {1, 2, 3}.Select(Function(r) Row(sheet, r, 4)))
        Assert.Equal({"FFD3D3D3", "FFE2EFDA", "FFDDEBF7", "FFFFF2CC"}, {"A1", "A2", "B3", "C2"}.Select(Function(a) Fill(sheet, a)))
        Assert.Equal({"Left", "Left", "Right"}, {"B1", "A2", "B2"}.Select(Function(a) sheet.Cells(a).Style.HorizontalAlignment.ToString))
    End Sub

    <Fact>
    Public Sub ViewerExportOfAnEmptyReportSaysThereIsNoData()
        Database.Load()
        Dim workbook As ExcelPackage = Nothing
        ' The year 2030 gives no rows, so the export stops with a single message, no Save As
        ' appears and no file is read back.
        Dim messages = Export(Function() ReportTests.RunSalesByBranch(2030), workbook)
        Assert.Equal({"This report has no data to export."}, messages)
        Assert.Null(workbook)
    End Sub

    <Fact>
    Public Sub MonthlySalesExportWritesItsGrid()
        Database.Load()
        Dim workbook As ExcelPackage = Nothing
        Dim messages = Export(AddressOf ReportTests.RunMonthlySales, workbook)
        Assert.StartsWith(ExportEnd, messages.Last)
        Dim sheet = workbook.Workbook.Worksheets("Sheet1")
        ' Rows 3, 6 and 37 are read across 13 columns, with values in every other column; the
        ' derived figures agree: £230.00 over 1.5 clinics is £153.33 and £400.00 over 2.5 is
        ' £160.00.
        Assert.Equal({"|March||Bath||Bristol||Group Totals||Clinics||Sales per Clinic|",
                      "|Mon|2|£150.00||£80.00||£230.00||1.5||£153.33|",
                      "|Month Total||£285.00||£115.00||£400.00||2.5||£160.00|"}, {3, 6, 37}.Select(Function(r) Row(sheet, r, 13)))
    End Sub

    <Fact>
    Public Sub RecurringFeesExportWritesItsGridWithItsColours()
        Database.Load()
        Dim workbook As ExcelPackage = Nothing
        Dim messages = Export(AddressOf ReportTests.RunRecurringFees, workbook)
        Assert.StartsWith(ExportEnd, messages.Last)
        Dim sheet = workbook.Workbook.Worksheets("Sheet1")
        ' Each month heads three columns, and row 5 totals rows 3 and 4, e.g. Mar-2026 gives 1+1=2
        ' eye, 0+1=1 hearing and 1+2=3 patients.
        Assert.Equal({"|Jan-2026|||Feb-2026|||Mar-2026||", "|Eye Care Plan|Hearing Care Plan|Total Patients|Eye Care Plan|Hearing Care Plan|Total Patients|Eye Care Plan|Hearing Care Plan|Total Patients",
                      "Bath|0|0|0|1|0|1|1|0|1", "Bristol|0|0|0|1|0|1|1|1|2", "|0|0|0|2|0|2|2|1|3"}, {1, 2, 3, 4, 5}.Select(Function(r) Row(sheet, r, 10)))
        Assert.Equal({"FF90EE90", "FFFFB6C1", "FF90EE90", "FFADD8E6"}, {"B1", "C2", "A3", "D5"}.Select(Function(a) Fill(sheet, a)))
    End Sub

    <Fact>
    Public Sub YearComparisonExportWritesBranchesProductGroupsAndTheSalesChart()
        Database.Load()
        Dim workbook As ExcelPackage = Nothing
        Dim messages = Export(AddressOf ReportTests.RunYearComparison, workbook)
        Assert.StartsWith(ExportEnd, messages.Last)
        Dim sheets = workbook.Workbook.Worksheets
        Assert.Equal({"Branches", "Product Groups", "Sales Chart"}, sheets.Select(Function(s) s.Name))
        ' Only columns A to D are read here, while the chart takes its data from columns B to Y of
        ' the same sheet.
        Assert.Equal({"|JAN 2025|FEB 2025|MAR 2025", "Bath|0|0|90", "Bristol|0|0|0", "|0|0|90"}, {1, 2, 3, 4}.Select(Function(r) Row(sheets("Branches"), r, 4)))
        Assert.Equal("£#,##0.00_);[Red](£#,##0.00)", sheets("Branches").Cells("D2").Style.Numberformat.Format)
        Assert.Equal({"Spectacles|350", "Care Plans|50"}, {2, 3}.Select(Function(r) sheets("Product Groups").Cells(r, 1).Value & "|" & sheets("Product Groups").Cells(r, 16).Value))
        Dim chart = CType(sheets("Sales Chart").Drawings.Single, Drawing.Chart.ExcelChart)
        Assert.Equal({"Monthly Sales", "ColumnClustered", "Month", "Sales", "Right"},
                     {chart.Title.Text, chart.ChartType.ToString, chart.XAxis.Title.Text, chart.YAxis.Title.Text, chart.Legend.Position.ToString})
        ' There is one series per branch row, rows 2 and 3 over B to Y, each plotted against the
        ' month headings in row 1.
        Assert.Equal({"'Branches'!$B$2:$Y$2 'Branches'!$B$1:$Y$1", "'Branches'!$B$3:$Y$3 'Branches'!$B$1:$Y$1"},
                     chart.Series.Cast(Of Drawing.Chart.ExcelChartSerie).Select(Function(s) s.Series & " " & s.XSeries))
    End Sub
End Class
