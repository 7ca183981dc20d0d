' Builds a yearly grid of recurring-fee counts by branch, product and month from the
' ReportRecurringFees stored procedure, and can export that grid to an Excel workbook. The
' constructor stores the year, and the Load handler queries with it. Load then lays out two header
' rows, the branch rows and a totals row, and tallies each result row into its cell. Row and
' column totals are derived from the filled cells afterwards. The export handler reads the
' finished grid back cell by cell, so it relies on the layout Load produced, and it frees the
' Excel COM objects through releaseObject.
Imports System.Data.SqlClient
Imports Excel = Microsoft.Office.Interop.Excel

Public Class ReportRecurringFees

#Region " Variables "
    Private year As Integer
#End Region

#Region " Form Events "
    Public Sub New(y As Integer)
        InitializeComponent()
        year = y

    End Sub

    Private Sub ReportRecurringFees_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim da As New SqlDataAdapter
            Dim dt As New DataTable()

            da.SelectCommand = New SqlCommand
            da.SelectCommand.Connection = New SqlConnection(My.Settings.CydeToReportsConnectionString)
            da.SelectCommand.CommandTimeout = 300
            da.SelectCommand.CommandType = CommandType.StoredProcedure
            da.SelectCommand.Parameters.AddWithValue("@Year", year)

            da.SelectCommand.Connection.Open()
            da.SelectCommand.CommandText = "ReportRecurringFees"
            da.Fill(dt)
            da.SelectCommand.Connection.Close()

            da.Dispose()

            ' Distinct branch names in order of first appearance; this order sets the branch row
            ' order.
            Dim alBranch As New ArrayList
            If dt.Rows.Count > 0 Then
                For Each dr As DataRow In dt.Rows
                    If Not alBranch.Contains(dr("BranchName").ToString) Then
                        alBranch.Add(dr("BranchName").ToString)
                    End If
                Next
            End If

            ' Distinct product descriptions in order of first appearance; this order repeats
            ' inside every month block.
            Dim alProduct As New ArrayList
            If dt.Rows.Count > 0 Then
                For Each dr As DataRow In dt.Rows
                    If Not alProduct.Contains(dr("ProductDescription").ToString) Then
                        alProduct.Add(dr("ProductDescription").ToString)
                    End If
                Next
            End If

            Dim i As Integer = 0
            ' Column 0 holds branch names, and each of twelve months gets one column per product
            ' plus a Total Patients column: 2 products give 2*12 + 13 = 37 columns.
            Dim totalColumns As Integer = alProduct.Count * 12 + 13
            For i = 1 To totalColumns
                dgvReport.Columns.Add("col" & i, "")
            Next

            ' Row 0 holds month labels, row 1 product headers, rows 2 to branch count + 1 the
            ' branches, and the last row the column totals.
            dgvReport.Rows.Add(alBranch.Count + 3)

            Dim branch As String
            i = 2
            For Each branch In alBranch
                dgvReport.Rows(i).Cells(0).Value = branch
                i += 1
            Next

            Dim j As Integer = 0
            Dim monthStart As New Date(year, 1, 1)

            ' Steps across month blocks of product count + 1 columns. With 2 products the labels
            ' land at columns 1, 4, ..., 34, twelve in all, because the next step, 37, passes the
            ' bound 35.
            For i = 1 To dgvReport.ColumnCount - alProduct.Count Step (alProduct.Count + 1)
                dgvReport.Rows(0).Cells(i).Value = Format(monthStart, "MMM-yyyy")
                monthStart = monthStart.AddMonths(1)
            Next

            i = 1
            j = 0

            Dim product As String
            ' Twelve passes, each writing the product names followed by Total Patients.
            Do
                For Each product In alProduct
                    dgvReport.Rows(1).Cells(i).Value = product
                    i += 1
                Next

                dgvReport.Rows(1).Cells(i).Value = "Total Patients"
                i += 1
                j += 1
            Loop Until j > 11

            If dt.Rows.Count > 0 Then
                Dim col As Integer = 0, row As Integer = 0, mm As Integer = 0


                For Each dr As DataRow In dt.Rows
                    For Each r As DataGridViewRow In dgvReport.Rows
                        ' Header rows have an empty column 0 and are skipped.
                        If IsNothing(r.Cells(0).Value) Then
                        ElseIf r.Cells(0).Value.ToString = dr("BranchName").ToString Then
                            row = r.Index
                            Exit For
                        End If
                    Next

                    ' Only the month of TransDate selects the block. It serves as a countdown over
                    ' the matching headers below.
                    mm = CDate(dr("TransDate")).Month

                    ' The product header repeats once per month, so the mm-th match is that
                    ' month's column. A March row for the second of 2 products passes columns 2
                    ' and 5 and stops at 8.
                    For i = 0 To dgvReport.Columns.Count - 1
                        If IsNothing(dgvReport.Rows(1).Cells(i).Value) Then
                        ElseIf dgvReport.Rows(1).Cells(i).Value.ToString = dr("ProductDescription").ToString Then
                            If mm = 1 Then
                                col = i
                                Exit For
                            Else
                                mm -= 1
                            End If
                        End If
                    Next


                    If IsNumeric(dgvReport.Rows(row).Cells(col).Value) Then
                        dgvReport.Rows(row).Cells(col).Value = CInt(dgvReport.Rows(row).Cells(col).Value) + 1
                    Else
                        dgvReport.Rows(row).Cells(col).Value = 1
                    End If

                Next
            End If

            Dim count As Integer = 0

            ' Walks every row after the headers, adding product cells into count. At each Total
            ' Patients column it writes the sum and resets it, so each block totals only its own
            ' month. Empty cells, including all of the totals row, become "0" so that the column
            ' sums can convert them.
            For Each r As DataGridViewRow In dgvReport.Rows
                If r.Index > 1 Then
                    For i = 1 To dgvReport.Columns.Count - 1
                        If IsNothing(dgvReport.Rows(1).Cells(i).Value) Then
                        ElseIf dgvReport.Rows(1).Cells(i).Value.ToString = "Total Patients" Then
                            r.Cells(i).Value = CStr(count)
                            count = 0
                        ElseIf IsNumeric(r.Cells(i).Value) Then
                            count += CInt(r.Cells(i).Value)
                        Else
                            r.Cells(i).Value = "0"
                        End If
                    Next
                End If
            Next

            count = 0

            For Each c As DataGridViewColumn In dgvReport.Columns
                If c.Index > 0 Then
                    ' When this loop ends, j is branch count + 2, the totals row. The sum is
                    ' written there, and the colouring below reuses j.
                    For j = 2 To alBranch.Count + 1
                        count += CInt(dgvReport.Rows(j).Cells(c.Index).Value)
                    Next

                    dgvReport.Rows(j).Cells(c.Index).Value = CStr(count)
                    count = 0
                End If
            Next

            For Each c As DataGridViewColumn In dgvReport.Columns
                dgvReport.Rows(1).Cells(c.Index).Style.BackColor = Color.LightPink
                dgvReport.Rows(j).Cells(c.Index).Style.BackColor = Color.LightBlue
            Next

            i = 2
            For Each branch In alBranch
                dgvReport.Rows(i).Cells(0).Style.BackColor = Color.LightGreen
                i += 1
            Next

            ' Uses the same stepping as the month labels, so only labelled header cells turn
            ' green.
            For i = 1 To dgvReport.ColumnCount - alProduct.Count Step (alProduct.Count + 1)
                dgvReport.Rows(0).Cells(i).Style.BackColor = Color.LightGreen
            Next

            dt.Dispose()

        Catch ex As Exception
            MessageBox.Show("An unexpected error occurred when attempting to load a report. Please try again, or if the error persists, contact " & distributor & " for assistance." & vbLf & vbLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        End Try
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        Dim oExcel As Excel.Application
        Dim oBook As Excel.Workbook
        Dim oSheet As Excel.Worksheet
        Try
            Dim oMissing As Object = System.Reflection.Missing.Value

            ' Starts a new Excel instance with a blank workbook and looks up its first sheet by
            ' the default name.
            oExcel = New Excel.Application
            oBook = oExcel.Workbooks.Add(oMissing)
            oSheet = oBook.Sheets("Sheet1")

            Dim i As Integer
            ' Excel cells are 1-based, so grid column c maps to sheet column c + 1 and grid row r
            ' maps to sheet row r + 1.
            For i = 0 To dgvReport.ColumnCount - 1
                If Not IsNothing(dgvReport.Rows(0).Cells(i).Value) Then
                    oSheet.Cells(1, i + 1) = dgvReport.Rows(0).Cells(i).Value.ToString
                End If

                If Not IsNothing(dgvReport.Rows(1).Cells(i).Value) Then
                    oSheet.Cells(2, i + 1) = dgvReport.Rows(1).Cells(i).Value.ToString
                End If

            Next


            Dim j As Integer
            For i = 2 To dgvReport.RowCount - 1
                For j = 0 To dgvReport.ColumnCount - 1
                    If Not IsNothing(dgvReport.Item(j, i).Value) Then
                        oSheet.Cells(i + 1, j + 1) = dgvReport.Item(j, i).Value.ToString
                    End If
                Next
            Next

            ' After the loops, i equals the grid row count and j the column count. So sheet row i
            ' is the grid's last row, the totals, and column j + 1 reaches past the last used
            ' column.
            oSheet.Range(oSheet.Cells(1, 1), oSheet.Cells(1, j + 1)).EntireColumn.AutoFit()
            oSheet.Range(oSheet.Cells(2, 1), oSheet.Cells(2, 1)).EntireRow.Interior.Color = Color.LightPink
            oSheet.Range(oSheet.Cells(i, 1), oSheet.Cells(i, 1)).EntireRow.Interior.Color = Color.LightBlue

            For j = 0 To dgvReport.ColumnCount - 1
                If Not IsNothing(dgvReport.Rows(0).Cells(j).Value) Then
                    oSheet.Cells(1, j + 1).Interior.Color = Color.LightGreen
                End If
            Next

            For i = 2 To dgvReport.RowCount - 1
                ' The totals row has no branch name, so it stays uncoloured.
                If Not IsNothing(dgvReport.Item(0, i).Value) Then
                    oSheet.Cells(i + 1, 1).Interior.Color = Color.LightGreen
                End If
            Next

            sfdReport.FileName = Me.Text

            Dim blOpen As Boolean = False
            If sfdReport.ShowDialog = Windows.Forms.DialogResult.OK Then
                oSheet.SaveAs(sfdReport.FileName)
                blOpen = True
            End If

            ' The workbook is closed without saving whether or not SaveAs ran, and Excel quits
            ' before its objects are released.
            oBook.Close(False)
            oExcel.Quit()

            releaseObject(oExcel)
            releaseObject(oBook)
            releaseObject(oSheet)

            If blOpen = True Then
                ' Opens the saved file with the shell's default handler once Excel has shut down.
                Process.Start(sfdReport.FileName)
            End If

        Catch ex As Exception
            ' An export that stops part way still closes its workbook unsaved and quits Excel.
            If oBook IsNot Nothing Then oBook.Close(False)
            If oExcel IsNot Nothing Then oExcel.Quit()
            releaseObject(oExcel) : releaseObject(oBook) : releaseObject(oSheet)
            MessageBox.Show("An unexpected error occurred when attempting to export the report. Please try again, or if the error persists, contact " & distributor & " for assistance." & vbLf & vbLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    ''' <summary>
    ''' Releases the COM wrapper and clears the caller's variable through ByRef. A failed release,
    ''' such as one on Nothing, still clears it, and a full garbage collection runs after every
    ''' call.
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
#End Region

End Class
