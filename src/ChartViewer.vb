''' <summary>
''' Windows form that draws a copied report DataTable as a chart, taking each column's role and
''' colour from a second copied table whose rows are matched by their "ColumnName" value. The
''' constructor stores the tables, the form bounds and a report type ID; the Load handler then
''' positions the form, builds one series per data column and sets the chart type. Each point's X
''' value comes from the first pivot column in the same row. Any exception during loading shows a
''' message and closes the form.
''' </summary>
Public Class ChartViewer

#Region " Members "
    Private reportTable As New DataTable
    Private colourTable As New DataTable

    Private reportTypeID As Integer
    Private t, l, h, w As Integer
#End Region

#Region " Constructors "
    Public Sub New(ByVal reportName As String, ByRef rptTable As DataTable, ByRef colTable As DataTable, ByVal meLeft As Integer, ByVal meTop As Integer, ByVal meHeight As Integer, ByVal meWidth As Integer, ByVal rptTypeID As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        Me.Text = reportName
        ' Copies are kept so that the Dispose calls at the end of Load act only on this form's
        ' tables and not on the caller's.
        reportTable = rptTable.Copy
        colourTable = colTable.Copy
        t = meTop
        l = meLeft
        h = meHeight
        w = meWidth
        reportTypeID = rptTypeID
    End Sub
#End Region

#Region " Form Events "
    Private Sub ChartViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Left = l
            Me.Top = t

            ' A height or width of zero or less leaves the size set in the designer.
            If h > 0 Then Me.Height = h
            If w > 0 Then Me.Width = w

            chtReport.Series.Clear()

            Dim pivotColName = ""
            For Each col As DataColumn In reportTable.Columns
                ' Columns are read in table order, so a data column that comes before any pivot
                ' column reads row(""), which fails and ends in the Catch block.
                If IsColumnPivot(col.ColumnName) = True Then
                    'pivot column (use along X axis)
                    If pivotColName = "" Then pivotColName = col.ColumnName

                Else
                    'data column (use along Y axis)
                    Dim sr As New DataVisualization.Charting.Series(col.ColumnName)
                    For Each row As DataRow In reportTable.Rows
                        sr.Points.AddXY(row(pivotColName).ToString, row(col.ColumnName).ToString)
                    Next

                    sr.Color = GetColumnColour(col.ColumnName)
                    sr.BorderDashStyle = DataVisualization.Charting.ChartDashStyle.Solid
                    sr.BorderColor = Color.Black
                    sr.IsValueShownAsLabel = True

                    chtReport.Series.Add(sr)
                End If
            Next

            'need to assign the chart types after the series have been added
            Select Case reportTypeID
                ' Report type IDs other than 2 and 3 leave each series with the chart type it had
                ' when it was created.
                Case 2
                    'pie
                    For Each s In chtReport.Series
                        s.ChartType = DataVisualization.Charting.SeriesChartType.Pie
                    Next

                Case 3
                    'columns
                    For Each s In chtReport.Series
                        s.ChartType = DataVisualization.Charting.SeriesChartType.Column
                    Next

            End Select

            reportTable.Dispose()
            colourTable.Dispose()

        Catch ex As Exception
            MessageBox.Show("An unexpected error occurred when attempting to load a report. Please try again, or if the error persists, contact " & distributor & " for assistance." & ControlChars.Lf & ControlChars.Lf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        End Try
    End Sub

    Private Function GetColumnColour(ByVal columnName As String) As Color
        ' White is returned when no colour row names the column.
        Dim c As Color = Drawing.Color.FromArgb(255, 255, 255)

        For Each row As DataRow In colourTable.Rows
            If row("ColumnName").ToString = columnName Then
                c = Drawing.Color.FromArgb(CInt(row("Red")), CInt(row("Green")), CInt(row("Blue")))
                Exit For
            End If
        Next

        Return c
    End Function

    Private Function IsColumnPivot(ByVal columnName As String) As Boolean
        Dim isPivot As Boolean = False

        For Each row As DataRow In colourTable.Rows
            If row("ColumnName").ToString = columnName Then
                ' The first matching row decides. A column with no matching row is treated as a
                ' data column.
                isPivot = CBool(row("YAxis"))
                Exit For
            End If
        Next

        Return isPivot
    End Function
#End Region

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
