Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices
Public Class Viewer
    'The Viewer form allows reports to be viewed on screen, where they can be exported to Excel
    'The Viewer form has two main buttons:
    '-The "Close Report" button in the bottom right corner of the form closes the report (on button press)
    '-The "Export to Excel" button in the bottom left corner exports the report to a spreadsheet in Excel format (.xlsx)
    '   and saves it, opening it in Excel for immediate viewing once saved
    Dim reportTable As New DataTable, colourTable As New DataTable,
        relationshipsTable As New DataTable,
        t As Integer, l As Integer, h As Integer, w As Integer, reportString As String = ""

    Public Sub New(ByVal reportName As String, ByRef rptTable As DataTable, ByRef colTable As DataTable,
                   ByRef relTable As DataTable, ByVal meLeft As Integer, ByVal meTop As Integer,
                   ByVal rptString As String, ByVal meHeight As Integer, ByVal meWidth As Integer)
        'New() subroutine initialises form and sub-form variables, receiving tables relating to the report being held by the form

        InitializeComponent()
        ' The title is also the default file name offered when exporting.
        Me.Text = reportName
        ' Copies are taken so that disposing them in this form never disposes the caller's tables.
        reportTable = rptTable.Copy
        colourTable = colTable.Copy
        relationshipsTable = relTable.Copy
        ' Position and size are only applied in Load, so that they override the default start
        ' location.
        t = meTop
        l = meLeft
        reportString = rptString
        h = meHeight
        w = meWidth
    End Sub

    Private Sub Viewer_Load(sender As Object, e As EventArgs) Handles Me.Load
        'Viewer_Load() subroutine
        'At load, report and colour tables inside the sub-form contain data relating to the report being viewed
        'The report table contains data to be entered into the report
        'The colour table contains data regarding the colour and alignment of columns within the report table

        'The DataGridView with the name "dgvReport" is populated with columns and rows
        '   using data held inside the reportTable and colourTable

        Try
            'No columns are loaded yet - load left and top of report
            Me.Left = l
            Me.Top = t
            'Use given height if available
            If h > 0 Then
                Me.Height = h
            End If
            'Use given width if available
            If w > 0 Then
                Me.Width = w
            End If
            ' A highlightIndex of -1 means there is no Highlight column, so no ItemArray index can
            ' match and no row is highlighted.
            Dim indexer As Integer = 0, highlightIndex As Integer = -1
            'Load the columns into the DataGridView called 'dgvReport' (within the sub-form), as defined by the reportTable data
            For Each column As DataColumn In reportTable.Columns
                ' The header text is the bare column name, which the double-click lookup compares
                ' against relationship ColumnName values.
                dgvReport.Columns.Add("col" & column.ColumnName, column.ColumnName)
                'Add column colour
                dgvReport.Columns(dgvReport.Columns.Count - 1).DefaultCellStyle.BackColor = GetColumnColour(column.ColumnName)
                'Add column alignment
                If GetAlignment(column.ColumnName) Then
                    ' Only columns that GetAlignment reports as left are left aligned; columns
                    ' with no colourTable entry are right aligned.
                    dgvReport.Columns(dgvReport.Columns.Count - 1).DefaultCellStyle.Alignment =
                        DataGridViewContentAlignment.MiddleLeft
                Else
                    dgvReport.Columns(dgvReport.Columns.Count - 1).DefaultCellStyle.Alignment =
                        DataGridViewContentAlignment.MiddleRight
                End If
                'If column is listed as OrderBy, don't show it in the viewer
                If column.ColumnName = "OrderBy" Then dgvReport.Columns(dgvReport.Columns.Count - 1).Visible = False
                'If column is listed as Highlight, don't show it in the viewer
                If column.ColumnName = "Highlight" Then
                    dgvReport.Columns(dgvReport.Columns.Count - 1).Visible = False
                    ' Grid columns are added in reportTable order, so this index also addresses
                    ' the Highlight value in each row's ItemArray.
                    highlightIndex = indexer
                End If
                'Track index being added
                indexer += 1
            Next
            'Add rows to loaded columns
            'Each row in the reportTable corresponds to a new row in the dgvReport object
            'The ItemArray of each reportTable row contains the values to be entered into each column of the row
            'For a table with three columns, the ItemArray will always contain 3 values, which correspond to that row's cell values
            If reportTable.Rows.Count > 0 Then
                ' The row style's back colour takes precedence over the column colour. Only the
                ' exact string "1" in the Highlight column turns it on.
                Dim highlight As Boolean = False
                For Each row As DataRow In reportTable.Rows
                    Dim newRow As New List(Of String)
                    ' The flag is reset for every row so one highlighted row does not carry over
                    ' to the next.
                    highlight = False
                    'Create new List object to house cell values for new row
                    'All values are String values - no conversion necessary
                    'Loop through ItemArray (cell values within row)
                    indexer = 0
                    ' ItemArray is in column order, matching the grid columns added above.
                    For Each item In row.ItemArray
                        'Add to new row
                        newRow.Add(item.ToString)
                        'If row is to be highlighted, add highlight
                        If indexer = highlightIndex And item.ToString = "1" Then highlight = True
                        'Track index being added
                        indexer += 1
                    Next
                    'Add new row to viewer using List object
                    dgvReport.Rows.Add(newRow.ToArray)
                    'Highlight relevant rows
                    If highlight Then dgvReport.Rows(dgvReport.RowCount - 1).DefaultCellStyle.BackColor =
                        Color.FromArgb(255, 255, 192)
                Next
            End If
            'Autosize columns to fit all text
            dgvReport.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
            'Dispose of tables
            reportTable.Dispose()
            ' colourTable is only read while columns are built, so it can go now.
            ' relationshipsTable is kept for double-clicks and disposed when the form closes.
            colourTable.Dispose()
        Catch ex As Exception
            MessageBox.Show("An unexpected error occurred when attempting to load a report. " &
                            "Please try again, or if the error persists, contact " & distributor &
                            " for assistance." & vbLf & vbLf & ex.Message, "Error",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Any load error closes the form rather than showing a partly filled grid.
            Me.Close()
        End Try

    End Sub

    Private Sub Viewer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'If viewer form is closed, dispose of the remaining unused table
        relationshipsTable.Dispose()
    End Sub

    ''' <summary>
    ''' The first row whose ColumnName matches wins, and white is returned when none does. Red,
    ''' Green and Blue must each be 0 to 255, otherwise FromArgb throws and Load's error handler
    ''' closes the form.
    ''' </summary>
    Private Function GetColumnColour(ByVal columnName As String) As Color
        'GetColumnColour() function
        'This function retrieves the background colour of the given column
        'Column colours are retrieved from the colourTable data held within the sub-form, and define the background highlight
        '   of cells within a column as specified by the colourTable data
        'OUT - Colour enumerator object representing background colour of given column

        'Set colour to white (in case of error)
        Dim colour As Color = Color.FromArgb(255, 255, 255)
        'Check if column has an entry in cell colour override table
        'Loop through rows in colourTable. When column header has a colour override entry in table, access and use that entry's RGB values
        For Each row As DataRow In colourTable.Rows
            'If target column has a matching entry in colourTable
            If row("ColumnName").ToString = columnName Then
                'If a column match is found within colourTable, set to specified colour
                colour = Color.FromArgb(row("Red"), row("Green"), row("Blue"))
                Exit For
            End If
        Next

        Return colour
    End Function

    ''' <summary>
    ''' The And here is not short-circuited, so LeftAlign is converted with CBool on every row, not
    ''' just on the matching one. A matching row with LeftAlign False does not stop the search.
    ''' </summary>
    Private Function GetAlignment(ByVal columnName As String) As Boolean
        'GetAlignment() function
        'This function defines whether a given column is to be left or right aligned
        'Column alignments are retrieved from the colourTable data held within the sub-form.
        'IN - The name of the desired column
        'OUT - True if the desired column is to be left aligned, False if it is not

        Dim leftAlign As Boolean = False
        'Check if column has an entry in LeftAlign force table
        'Loop through rows in colourTable. When column header has a LeftAlign entry in table (True),
        '   access and use that entry's LeftAlign values
        For Each row As DataRow In colourTable.Rows
            'If target column has a matching entry in colourTable
            If row("ColumnName").ToString = columnName And CBool(row("LeftAlign")) Then
                'If a column match is found within colourTable, set to left aligned
                leftAlign = True
                Exit For
            End If
        Next

        Return leftAlign
    End Function

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        'btnExport_Click() subroutine
        'This is triggered when the Export To Excel button is pressed on the bottom left of the reports form
        'The contents of the report in the viewer are exported to Excel, and saved as a .xlsx file of the user's choice
        'Once exported, Excel opens to show the newly created spreadsheet, which presents the data in the same way
        '   as the viewer, with the same colours and column widths

        'Variables used to assist with Excel spreadsheet creation
        Dim objApp As Excel.Application, objBook As Excel.Workbook, objSheet As Excel.Worksheet, missing As Object
        Dim i As Integer, j As Integer

        Try
            ' Rows.Count has no placeholder new row because AllowUserToAddRows is False.
            If dgvReport.Rows.Count > 0 Then
                'Set missing variable for early binding functions
                missing = Type.Missing

                'Create instance of Excel with new workbook
                objApp = New Excel.Application
                objBook = objApp.Workbooks.Add(missing)
                objSheet = objBook.Sheets("Sheet1")

                'Set headings on spreadsheet (sets columns)
                'If column is hidden/invisible, don't add for export
                For j = 0 To dgvReport.ColumnCount - 1
                    If dgvReport.Columns(j).Visible Then
                        ' Excel column j + 1 mirrors grid column j, so hidden columns leave an
                        ' empty Excel column at their position.
                        objSheet.Cells(1, j + 1).HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
                        objSheet.Cells(1, j + 1) = dgvReport.Columns(j).HeaderText
                        objSheet.Cells(1, j + 1).Interior.Color = Color.LightGray
                    End If
                Next
                'Set rows/data on spreadsheet
                'If a column is hidden/invisible, don't add for export
                For i = 0 To dgvReport.RowCount - 1
                    ' When this loop finishes, j equals ColumnCount. For example, with 5 columns j
                    ' is 5 afterwards, which sets the autofit range after the deletion.
                    For j = 0 To dgvReport.ColumnCount - 1
                        'Only add data for columns that are visible
                        If dgvReport.Columns(j).Visible Then
                            'Change cell alignment to match off-screen report alignment
                            If dgvReport.Item(j, i).InheritedStyle.Alignment = DataGridViewContentAlignment.MiddleLeft Then
                                ' Grid row i goes to Excel row i + 2 because row 1 holds the
                                ' headings. For example, grid row 0 lands on Excel row 2.
                                objSheet.Cells(i + 2, j + 1).HorizontalAlignment = Excel.XlHAlign.xlHAlignLeft
                            Else
                                ' Any alignment other than MiddleLeft is exported as right
                                ' aligned.
                                objSheet.Cells(i + 2, j + 1).HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
                            End If
                            'Populate cell value
                            objSheet.Cells(i + 2, j + 1) = dgvReport.Item(j, i).Value.ToString()
                            'Set cell colour to match off-screen report
                            objSheet.Cells(i + 2, j + 1).Interior.Color = dgvReport.Columns(j).DefaultCellStyle.BackColor
                        End If
                    Next
                Next
                'Delete invisible columns from export
                ' The deletion runs after all cells are written, because removing a column shifts
                ' every later column left by one and would break the j + 1 mapping used above. For
                ' the same reason the last hidden column goes first.
                For Each hidden In dgvReport.Columns.Cast(Of DataGridViewColumn).Where(Function(c) Not c.Visible).Reverse()
                    objSheet.Range(objSheet.Cells(1, hidden.Index + 1), objSheet.Cells(1, hidden.Index + 1)).
                        EntireColumn.Delete()
                Next
                'Resize columns to size with text
                objSheet.Range(objSheet.Cells(1, 1), objSheet.Cells(1, j)).EntireColumn.AutoFit()

                'Define default save file name
                sfdReport.FileName = Me.Text
                ' Only the column colour is written to each cell, so row highlights are not
                ' exported.
                Dim saveToXlsx As Boolean = False

                'Pop up a Save As dialog to choose the save file location
                'If the user chooses Cancel, the xlsx won't be saved, and the unsaved spreadsheet won't be created
                If sfdReport.ShowDialog() = DialogResult.OK Then
                    'Save xlsx
                    objSheet.SaveAs(sfdReport.FileName)
                    ' The workbook is opened in Excel only if it was saved, and only after the
                    ' Excel instance used to build it has quit.
                    saveToXlsx = True
                End If

                'Close Excel and all objects used
                objBook.Close(False)
                ' Quit comes before the releases, so the instance is shut down while its objects
                ' are still referenced here.
                objApp.Quit()
                releaseObject(objApp)
                releaseObject(objBook)
                releaseObject(objSheet)

                'Open spreadsheet in Excel if it was saved
                If saveToXlsx Then Process.Start(sfdReport.FileName)
            Else
                ' This is shown only when the grid has no rows; no Excel instance is created in
                ' that case.
                MessageBox.Show("This report has no data to export.", "No Rows to Export", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            ' An export that stops part way still closes its workbook unsaved and quits Excel.
            If objBook IsNot Nothing Then objBook.Close(False)
            If objApp IsNot Nothing Then objApp.Quit()
            releaseObject(objApp) : releaseObject(objBook) : releaseObject(objSheet)
            MessageBox.Show("An unexpected error occurred when attempting to export the report. " &
                            "Please try again, or if the error persists, contact " & distributor & " for assistance." &
                            vbLf & vbLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub releaseObject(ByRef obj As Object)
        'releaseObject() subroutine
        'Releases Excel objects when they are no longer needed
        Try
            ' ReleaseComObject drops this wrapper's reference to the COM object.
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            ' Setting obj to Nothing clears the caller's variable, so a failed export releases
            ' only what is still held.
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally
            ' This runs after every release, whether or not the release succeeded.
            GC.Collect()
        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Header cells have a RowIndex of -1 and row header cells a ColumnIndex of -1, so
    ''' double-clicks on headers are ignored.
    ''' </summary>
    Private Sub dgvReport_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvReport.CellDoubleClick
        'dgvReport.CellDoubleClick event
        'This defines what happens when a cell in the report is double clicked
        'Double clicking on a cell with relationship data acts as a portal to another report
        'The report's columns are compared to the relationship table, from which the child report's ID is obtained
        'The child report ID is passed, with the parent report string, to the Reports form, where the child report is loaded
        '   in the same way an ordinary (top-level) report is loaded

        Try
            'If a relationship cell is double clicked (index row and column filled for relationship cell)
            If e.RowIndex > -1 And e.ColumnIndex > -1 Then
                ' A value of 0 means no link. Because If newParams treats any non-zero value as
                ' True, a ChildReportID of 0 can never open a child report.
                Dim newParams As Integer = 0
                'Get column name of cell being double clicked
                'Check if column has an entry in Relationships table
                If relationshipsTable.Rows.Count > 0 Then
                    'Loop through rows in relationshipsTable. When column header has a relationship, access and use that entry's attributes
                    For Each row As DataRow In relationshipsTable.Rows
                        'If target column has a matching entry in relationshipsTable
                        If row("ColumnName").ToString = dgvReport.Columns(e.ColumnIndex).HeaderText Then
                            'If a column match is found within relationshipsTable, set params as specified
                            newParams = row("ChildReportID")
                            ' The first relationship that matches the column header wins.
                            Exit For
                        End If
                    Next
                End If
                'Add params to child report load
                If newParams Then
                    'Cause the parent report string to be altered so that the child report is loaded next time a change is detected
                    Reports.lblParams.Text = "#" & newParams _
                        & reportString
                    'Set lblParams to null value so that identical (but empty) strings won't be passed to each other
                    Reports.lblParams.Text = ""
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("An unexpected error occurred when attempting to load a child report. " &
                            "Please try again, or if the error persists, contact " & distributor & " for assistance." &
                            vbLf & vbLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

End Class
