''' <summary>
''' Runs Sales chart reports through the main window and compares what each ChartViewer draws,
''' flattened to text.
''' </summary>
Public Class ChartTests
    Private Shared Function RunChart(report As String) As ChartViewer
        Dim main = MainWindow.Show()
        ChooseReport(main, "Sales", report)
        main.btnRun.PerformClick()
        Settle()
        ' The viewer is found among the open windows by a title equal to the report name; Single
        ' fails if none or more than one matches.
        Return Opened(Of ChartViewer).Single(Function(c) c.Text = report)
    End Function

    Private Shared Function Drawn(chart As ChartViewer) As String()
        ' Each series becomes its name, chart type and ARGB colour in hex, then each point's axis
        ' label and first Y value, e.g. "Sales Pie FF70AD47: Care Plans 80, Spectacles 700".
        Return chart.chtReport.Series.Select(Function(s) s.Name & " " & s.ChartType.ToString & " " & s.Color.ToArgb.ToString("X") & ": " &
                                                 String.Join(", ", s.Points.Select(Function(p) p.AxisLabel & " " & p.YValues(0)))).ToArray
    End Function

    <Fact>
    Public Sub PieAndColumnReportsChartEachDataColumnAgainstThePivotColumnInItsColourAndType()
        Database.Load()
        Ui.Run(Sub()
                   Assert.Equal({"Sales Pie FF70AD47: Care Plans 80, Spectacles 700"}, Drawn(RunChart("Sales by Product Group")))
                   Assert.Equal({"Sales Column FF5B9BD5: Bath 590, Bristol 190", "AverageSale Column FFED7D31: Bath 84.29, Bristol 38"},
                                Drawn(RunChart("Sales by Branch Chart")))
               End Sub)
    End Sub
End Class
