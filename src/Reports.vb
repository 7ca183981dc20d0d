Imports System.IO
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Text
Imports System.Configuration
Imports ConfigurationLibrary_vb.ConfigurationLibrary


''' <summary>
''' Lists the reports the database allows, filters them by the chosen category, and shows only the
''' parameter panels the selected report declares. It checks the user's choices and runs the
''' report's stored procedure. The result goes to a grid viewer, a chart viewer, a dedicated form or
''' a CSV file, and then any twinned reports run with the same parameters. A run can also start when
''' lblParams receives a '#'-delimited parameter string.
''' </summary>
Public Class Reports
    ' Global variables.
#Region "Global Variables"
    ' Configuration parameters.
    Dim singleBranch As Boolean = False
    Dim singlePatientSource As Boolean = False
    Dim singleAppointmentType As Boolean = False
    ''' <summary>
    ''' The optional flags are only assigned when the selected report declares the matching
    ''' parameter, and they are not reset on selection. RunReport only reads each one together with
    ''' the panel visibility set in the same Case, so a stale value from an earlier report is never
    ''' consulted.
    ''' </summary>
    Dim monthOptional As Boolean = False
    Dim yearOptional As Boolean = False
    Dim modeOptional As Boolean = False
    Dim dateOptional As Boolean = False
    Dim asAtOptional As Boolean = False

    ' Config params.
    Dim CSVPath As String = "C:\Temp\"      ' The path to store each report to.

    ' Tables and column variables.
    Dim reportsTable As New DataTable       ' Datatable to store report info in.
    ''' <summary>
    ''' The columns are fields rather than locals so that Main_FormClosing can dispose them. Fill
    ''' matches query columns to them by name, so declaration order does not matter.
    ''' </summary>
    Dim col As DataColumn = New DataColumn("ReportID")
    Dim col1 As DataColumn = New DataColumn("UserFriendlyName")
    Dim col2 As DataColumn = New DataColumn("ReportName")
    Dim col3 As DataColumn = New DataColumn("ReportCategoryID")
    Dim col4 As DataColumn = New DataColumn("Icon")
    Dim col5 As DataColumn = New DataColumn("ReportTypeID")
    Dim col6 As DataColumn = New DataColumn("Width")
    Dim col7 As DataColumn = New DataColumn("Height")
    Dim col8 As DataColumn = New DataColumn("Left")
    Dim col9 As DataColumn = New DataColumn("Top")

    ''' <summary>
    ''' Bound to cmbReportCategory through its DefaultView. The combo therefore lists categories in
    ''' the view's sort order, not query order.
    ''' </summary>
    Dim reportCategoriesTable As New DataTable  ' Datatable to store report categories in.
    Dim col11 As DataColumn = New DataColumn("ReportCategoryID")
    Dim col12 As DataColumn = New DataColumn("CategoryName")

#End Region

#Region "Form Subs"
    ''' <summary>
    ''' Startup order matters: the table columns exist before the Fills, the combo is bound before
    ''' ShowHideReports reads its value, and the lookup grids load only when at least one report
    ''' exists. Any exception shows a message and closes the form.
    ''' </summary>
    Private Sub Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Set the form colours.
            FormColour(Me, True)

            ' Bring Management Reports to the top left.
            Me.Left = 0
            ' Pinning the form to the top left leaves room on its right, where RunReport places
            ' viewer windows at Me.Left + Me.Width plus each report's offset.
            Me.Top = 0

            ' Set the title bar text.
            Text = "Management Reports - Version " & sysDatabaseVersion

            ' Add the columns to the datatable.
            reportsTable.Columns.Add(col)
            reportsTable.Columns.Add(col1)
            reportsTable.Columns.Add(col2)
            reportsTable.Columns.Add(col3)
            reportsTable.Columns.Add(col4)
            reportsTable.Columns.Add(col5)
            reportsTable.Columns.Add(col6)
            reportsTable.Columns.Add(col7)
            reportsTable.Columns.Add(col8)
            reportsTable.Columns.Add(col9)

            ' Add the columns to the categories datatable.
            reportCategoriesTable.Columns.Add(col11)
            reportCategoriesTable.Columns.Add(col12)

            ' Load the reports datatable.
            Dim sqlDA As New SqlDataAdapter
            sqlDA.SelectCommand = New SqlCommand
            ' One adapter and one connection serve every query in this method. Each query opens
            ' the connection just before Fill and closes it just after, changing only CommandText
            ' and CommandType in between.
            sqlDA.SelectCommand.Connection = New SqlConnection(My.Settings.CydeToReportsConnectionString)

            ' Load the report categories datatable.
            sqlDA.SelectCommand.CommandText = "SELECT RC.ReportCategoryID, RC.CategoryName FROM dbo.ReportCategory RC WHERE RC.Access = 1"
            sqlDA.SelectCommand.Connection.Open()
            sqlDA.Fill(reportCategoriesTable)
            sqlDA.SelectCommand.Connection.Close()
            ' The sort applies to the view the combo binds to, so index 0, selected below, is the
            ' alphabetically first category.
            reportCategoriesTable.DefaultView.Sort = "CategoryName"

            ' Load the CSV path config.
            Dim miscValuesTable As New DataTable
            sqlDA.SelectCommand.CommandText = "SELECT M.Value FROM dbo.MiscValues M WHERE M.MiscValueName = 'CSV Path'"
            sqlDA.SelectCommand.Connection.Open()
            sqlDA.Fill(miscValuesTable)
            sqlDA.SelectCommand.Connection.Close()
            ' With no matching row CSVPath keeps its default. Only the first row and column are
            ' read if several come back.
            If miscValuesTable.Rows.Count > 0 Then CSVPath = miscValuesTable.Rows(0)(0).ToString
            miscValuesTable.Dispose()

            ' Check that the CSVPath has been configured.
            If CSVPath.Replace(" ", "") = "" Then
                CSVPath = "C:\Temp\"
            End If
            ' For example, "D:\Reports" becomes "D:\Reports\", so CreateCSV can concatenate the
            ' file name straight on.
            If CSVPath.EndsWith("\") = False Then
                CSVPath = CSVPath & "\"
            End If
            ' CreateDirectory also builds any missing parent folders. A path that cannot be
            ' created raises an exception, and the Catch closes the form.
            If System.IO.Directory.Exists(CSVPath) = False Then
                System.IO.Directory.CreateDirectory(CSVPath)
            End If

            ' Add the categories datatable as the combobox datasource.
            Me.cmbReportCategory.DataSource = reportCategoriesTable.DefaultView
            Me.cmbReportCategory.ValueMember = "ReportCategoryID"
            Me.cmbReportCategory.DisplayMember = "CategoryName"
            ' With no accessible categories this assignment raises an out-of-range exception. The
            ' Catch then shows the startup error and closes the form.
            Me.cmbReportCategory.SelectedIndex = 0

            ' Load the reports.
            sqlDA.SelectCommand.CommandText = "
                SELECT 
                    R.ReportID
                    ,R.ReportName
                    ,R.UserFriendlyName
                    ,R.ReportCategoryID
                    ,ISNULL(R.Icon, '') AS Icon
                    ,R.ReportTypeID
                    ,ISNULL(R.Width, 0) AS Width
                    ,ISNULL(R.Height, 0) AS Height 
                    ,ISNULL(R.[Left], 0) AS [Left]
                    ,ISNULL(R.[Top], 0) AS [Top]   
                    ,R.CSV
                FROM 
                    dbo.Report R 
                WHERE 
                    R.Access = 1"

            ' Open the connection fill the datatable and close the connection.
            sqlDA.SelectCommand.Connection.Open()
            sqlDA.Fill(reportsTable)
            sqlDA.SelectCommand.Connection.Close()

            ' If there are no results then exit the sub.
            Dim loadReports As Boolean = True
            ' With no reports, loadReports stays False so the lookup lists are skipped and the
            ' Else branch further down closes the form.
            If reportsTable.Rows.Count = 0 Then
                MessageBox.Show("No reports are available. Please contact " & distributor & " for assistance.",
                                "No Reports Available", MessageBoxButtons.OK, MessageBoxIcon.Information)
                loadReports = False
            Else
                ' Loop through the reports datatable adding them to the datagridview.
                For Each r As DataRow In reportsTable.Rows
                    ' Add the data to the reports datagridview.
                    dgvReports.Rows.Add(New Object() {r.Item("ReportID").ToString,
                                                      r.Item("ReportName").ToString,
                                                      r.Item("ReportCategoryID").ToString,
                                                      GetImage(r.Item("Icon").ToString),
                                                      r.Item("UserFriendlyName").ToString,
                                                      r.Item("ReportTypeID").ToString,
                                                      r.Item("Width").ToString,
                                                      r.Item("Height").ToString,
                                                      r.Item("Left").ToString,
                                                      r.Item("Top").ToString,
                                                      CBool(r.Item("CSV"))})
                Next

                ' Hides reports outside the first category and selects the first visible one,
                ' which in turn loads its parameter panels.
                ShowHideReports()

            End If

            ' Every lookup grid is filled the same way: the procedure's first column is the ID,
            ' its second the display name, and a third cell starts as False. That third cell is
            ' the tick box GetSelectedIDs reads, so each procedure must return the ID first and
            ' the name second.
            If loadReports Then
                ' Load branch ids into the datagridview.
                Dim branchTable As New DataTable
                sqlDA.SelectCommand.CommandText = "GetBranches"
                ' CommandType must switch from Text, used by the earlier queries, so the name is
                ' treated as a stored procedure. It then stays StoredProcedure for the remaining
                ' lookups.
                sqlDA.SelectCommand.CommandType = CommandType.StoredProcedure
                sqlDA.SelectCommand.Connection.Open()
                sqlDA.Fill(branchTable)
                sqlDA.SelectCommand.Connection.Close()
                For Each r As DataRow In branchTable.Rows
                    dgvBranchIDs.Rows.Add(New Object() {r.Item(0), r.Item(1), False})
                Next
                branchTable.Dispose()

                ' Load patient sources into the datagridview.
                Dim patientSourceTable As New DataTable
                sqlDA.SelectCommand.CommandText = "GetPatientSources"
                sqlDA.SelectCommand.CommandType = CommandType.StoredProcedure
                sqlDA.SelectCommand.Connection.Open()
                sqlDA.Fill(patientSourceTable)
                sqlDA.SelectCommand.Connection.Close()
                For Each r As DataRow In patientSourceTable.Rows
                    dgvPatientSources.Rows.Add(New Object() {r.Item(0), r.Item(1), False})
                Next
                patientSourceTable.Dispose()

                ' Load appointment types into the datagridview.
                Dim appointmentTypesTable As New DataTable
                sqlDA.SelectCommand.CommandText = "GetAppointmentTypes"
                sqlDA.SelectCommand.CommandType = CommandType.StoredProcedure
                sqlDA.SelectCommand.Connection.Open()
                sqlDA.Fill(appointmentTypesTable)
                sqlDA.SelectCommand.Connection.Close()
                For Each r As DataRow In appointmentTypesTable.Rows
                    dgvAppointmentTypes.Rows.Add(New Object() {r.Item(0), r.Item(1), False})
                Next
                appointmentTypesTable.Dispose()

                ' Load analysis codes into the datagridview.
                Dim analysisCodesTable As New DataTable
                sqlDA.SelectCommand.CommandText = "GetAnalysisCodes"
                sqlDA.SelectCommand.CommandType = CommandType.StoredProcedure
                sqlDA.SelectCommand.Connection.Open()
                sqlDA.Fill(analysisCodesTable)
                sqlDA.SelectCommand.Connection.Close()
                For Each r As DataRow In analysisCodesTable.Rows
                    dgvAnalysisCodes.Rows.Add(New Object() {r.Item(0), r.Item(1), False})
                Next
                analysisCodesTable.Dispose()

                ' Load adjustment reasons into the datagridview.
                Dim adjustmentReasonsTable As New DataTable
                sqlDA.SelectCommand.CommandText = "GetAdjustmentReasons"
                sqlDA.SelectCommand.CommandType = CommandType.StoredProcedure
                sqlDA.SelectCommand.Connection.Open()
                sqlDA.Fill(adjustmentReasonsTable)
                sqlDA.SelectCommand.Connection.Close()
                For Each r As DataRow In adjustmentReasonsTable.Rows
                    dgvAdjustmentReasons.Rows.Add(New Object() {r.Item(0), r.Item(1), False})
                Next
                adjustmentReasonsTable.Dispose()

                ' Load promotions into the datagridview.
                Dim promotionsTable As New DataTable
                sqlDA.SelectCommand.CommandText = "GetPromotions"
                sqlDA.SelectCommand.CommandType = CommandType.StoredProcedure
                sqlDA.SelectCommand.Connection.Open()
                sqlDA.Fill(promotionsTable)
                sqlDA.SelectCommand.Connection.Close()
                For Each r As DataRow In promotionsTable.Rows
                    dgvPromotions.Rows.Add(New Object() {r.Item(0), r.Item(1), False})
                Next
                promotionsTable.Dispose()

                ' Load user accounts into the datagridview.
                Dim userAccountsTable As New DataTable
                sqlDA.SelectCommand.CommandText = "GetUserAccounts"
                sqlDA.SelectCommand.CommandType = CommandType.StoredProcedure
                sqlDA.SelectCommand.Connection.Open()
                sqlDA.Fill(userAccountsTable)
                sqlDA.SelectCommand.Connection.Close()
                For Each r As DataRow In userAccountsTable.Rows
                    dgvUserAccounts.Rows.Add(New Object() {r.Item(0), r.Item(1), False})
                Next
                userAccountsTable.Dispose()

            Else
                ' Reached only when no reports exist; the message has already been shown above.
                sqlDA.Dispose()
                Me.Close()
            End If

        Catch ex As Exception
            ' Any failure while loading, including an unreachable database or a missing lookup
            ' procedure, ends here. The form closes rather than opening partly filled.
            MessageBox.Show("An unexpected error occurred when attempting to start Management Reports. " &
                            "Please try again, or if the error persists, contact " & distributor & " for assistance." & vbLf & vbLf & ex.Message,
                            "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Maps an Icon value from the Report table to one of four embedded resource images. Any other
    ''' name, including the blank that ISNULL supplies, returns Nothing, so the grid's image cell is
    ''' left empty.
    ''' </summary>
    Private Function GetImage(ByVal resourceName As String) As Image
        Dim img As Image = Nothing
        Select Case resourceName
            Case "icons8-administrator-male-30"
                img = My.Resources.icons8_administrator_male_30
            Case "icons8-audio-wave-20"
                img = My.Resources.icons8_audio_wave_20
            Case "icons8-bar-chart-30"
                img = My.Resources.icons8_bar_chart_30
            Case "icons8-bulleted-list-30"
                img = My.Resources.icons8_bulleted_list_30
        End Select

        Return img
    End Function


    ''' <summary>
    ''' Releases the form-level columns, tables and category combo when the form closes, whichever
    ''' path closed it.
    ''' </summary>
    Private Sub Main_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Close the datatables and data columns.
        col.Dispose()
        col1.Dispose()
        col2.Dispose()
        col3.Dispose()
        col4.Dispose()
        col5.Dispose()
        col6.Dispose()
        col7.Dispose()
        col8.Dispose()
        col9.Dispose()

        col11.Dispose()
        col12.Dispose()

        cmbReportCategory.Dispose()
        reportsTable.Dispose()
        reportCategoriesTable.Dispose()
    End Sub

    ''' <summary>
    ''' Empty input returns an empty string without calling Decrypt, so Convert.FromBase64String
    ''' never sees an empty value.
    ''' </summary>
    Private Function DecryptText(ByVal strText As String) As String
        'Function to decrypt string
        If strText = "" Then
            DecryptText = ""
        Else
            DecryptText = Decrypt(strText, "KEY_PLACEHOLDER")
        End If
    End Function
    ''' <summary>
    ''' Decrypts Base64 DES ciphertext into a UTF-8 string. The key is the UTF-8 bytes of the first
    ''' eight characters of sDecrKey. DES needs exactly 8 key bytes, so a shorter key or one with
    ''' multi-byte characters makes CreateDecryptor throw.
    ''' </summary>
    Private Function Decrypt(ByVal strText As String, ByVal sDecrKey As String) As String
        Dim bytKey() As Byte = {}
        ' A fixed eight-byte IV, matching the DES block size. The same IV must have been used when
        ' the text was encrypted.
        Dim IV() As Byte = {&H1, &H2, &H3, &H4, &H5, &H6, &H7, &H8}
        Dim inputByteArray(strText.Length) As Byte

        ' Convert the encryption key to a usable byte array.
        bytKey = System.Text.Encoding.UTF8.GetBytes(Strings.Left(sDecrKey, 8))

        ' Create a DES key.
        Dim des As New DESCryptoServiceProvider

        ' Use FromBase64String to convert the string to an array of bytes.
        inputByteArray = Convert.FromBase64String(strText)

        ' Create the stream to manage decrypted data.
        Dim ms As New MemoryStream
        ' In write mode the decryptor transforms whatever is written to it and pushes the
        ' plaintext into ms.
        Dim cs As New CryptoStream(ms, des.CreateDecryptor(bytKey, IV), CryptoStreamMode.Write)

        ' Decrypt data.
        cs.Write(inputByteArray, 0, inputByteArray.Length)
        ' FlushFinalBlock processes the last block and removes its padding. Without it ms would be
        ' missing the final bytes. Wrong key or corrupt input surfaces here as a
        ' CryptographicException.
        cs.FlushFinalBlock()

        ' Return decrypted data as a String type.
        Return System.Text.Encoding.UTF8.GetString(ms.ToArray())
    End Function

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fires only when the user commits a change, not when the DataSource is bound at startup.
    ''' </summary>
    Private Sub cmbReportCategory_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cmbReportCategory.SelectionChangeCommitted
        ShowHideReports()
    End Sub

    ''' <summary>
    ''' Shows only the report rows whose category cell (column 2) equals the selected category ID
    ''' and hides the rest. It remembers the first visible row so it can be made current. With no
    ''' selection the category is 0, which matches only reports stored with category 0.
    ''' </summary>
    Private Sub ShowHideReports()
        Try
            Dim categoryID As Integer = 0
            Dim rowIndex As Integer = -1
            If cmbReportCategory.SelectedIndex > -1 Then
                categoryID = CInt(cmbReportCategory.SelectedValue)
            End If
            For Each r As DataGridViewRow In dgvReports.Rows
                If CInt(r.Cells(2).Value) = categoryID Then
                    r.Visible = True
                    If rowIndex = -1 Then
                        rowIndex = r.Index
                    End If
                Else
                    r.Visible = False
                End If
            Next

            ' Set the current cell.
            If rowIndex > -1 Then
                dgvReports.CurrentCell = dgvReports.Rows(rowIndex).Cells(4)
                dgvReports_SelectionChanged(Nothing, Nothing)
            Else
                ' Clearing the current cell leaves CurrentRow empty, which makes RunReport show
                ' "Please select a report first".
                dgvReports.CurrentCell = Nothing
            End If

        Catch ex As Exception
            MessageBox.Show("An unexpected error occurred when attempting to filter the reports. " &
                            "Please try again, or if the error persists, contact " & distributor & " for assistance." & vbLf & vbLf & ex.Message,
                            "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Runs whenever the current report changes. It reads that report's parameter rows
    ''' (ParameterName, List, Optional), resets every panel, then shows only the listed ones.
    ''' RunReport later decides what to validate and send from which panels are visible and checked,
    ''' so this reset must happen first.
    ''' </summary>
    Private Sub dgvReports_SelectionChanged(sender As Object, e As EventArgs) Handles dgvReports.SelectionChanged
        Try
            If Not IsNothing(dgvReports.CurrentRow) Then
                ' Load the datatable.
                Dim sqlDA As New SqlDataAdapter
                Dim reportParametersTable As New DataTable

                sqlDA.SelectCommand = New SqlCommand
                sqlDA.SelectCommand.Connection = New SqlConnection(My.Settings.CydeToReportsConnectionString)
                sqlDA.SelectCommand.CommandText = "ReportParametersByReportID"
                sqlDA.SelectCommand.CommandType = CommandType.StoredProcedure
                ' Column 0 holds the ReportID as text, so it is converted back to an integer for
                ' the procedure.
                sqlDA.SelectCommand.Parameters.AddWithValue("@ReportID", CInt(dgvReports.CurrentRow.Cells(0).Value))
                sqlDA.SelectCommand.Connection.Open()
                sqlDA.Fill(reportParametersTable)
                sqlDA.SelectCommand.Connection.Close()

                ' First disable and hide every parameter so they are all hidden.
                pnlBranches.Visible = False
                chkBranchIDs.Checked = False
                dgvBranchIDs.Enabled = False
                pnlDateFrom.Visible = False
                chkDateFrom.Checked = False
                dtpDateFrom.Enabled = False
                pnlDateTo.Visible = False
                chkDateTo.Checked = False
                dtpDateTo.Enabled = False
                pnlPatientSources.Visible = False
                chkPatientSources.Checked = False
                dgvPatientSources.Enabled = False
                pnlAppointmentTypes.Visible = False
                chkAppointmentTypes.Checked = False
                dgvAppointmentTypes.Enabled = False
                pnlDDSO.Visible = False
                chkDDSO.Checked = False
                pnlPeriodType.Visible = False
                chkPeriodType.Checked = False
                cmbPeriodType.SelectedIndex = -1
                cmbPeriodType.Enabled = False
                pnlDay.Visible = False
                chkDay.Checked = False
                dtpDay.Enabled = False
                pnlWeek.Visible = False
                chkWeek.Checked = False
                dtpWeek.Enabled = False
                pnlMonth.Visible = False
                chkMonth.Checked = False
                cmbMonth.SelectedIndex = -1
                cmbMonth.Enabled = False
                pnlYear.Visible = False
                chkYear.Checked = False
                txtYear.Text = ""
                txtYear.Enabled = False
                pnlYearFrom.Visible = False
                chkYearFrom.Checked = False
                txtYearFrom.Text = ""
                txtYearFrom.Enabled = False
                pnlYearTo.Visible = False
                chkYearTo.Checked = False
                txtYearTo.Text = ""
                txtYearTo.Enabled = False
                pnlAnalysisCodes.Visible = False
                chkAnalysisCodes.Checked = False
                dgvAnalysisCodes.Enabled = False
                pnlAdjustmentReasons.Visible = False
                chkAdjustmentReasons.Checked = False
                dgvAdjustmentReasons.Enabled = False
                pnlPromotions.Visible = False
                chkPromotions.Checked = False
                dgvPromotions.Enabled = False
                pnlMode.Visible = False
                chkMode.Checked = False
                cmbMode.SelectedIndex = -1
                cmbMode.Enabled = False
                pnlProductDesc.Visible = False
                chkProductDesc.Checked = False
                txtProductDesc.Text = ""
                txtProductDesc.Enabled = False
                pnlUserAccounts.Visible = False
                chkUserAccounts.Checked = False
                dgvUserAccounts.Enabled = False

                ' Reset so that a report with no list parameters does not inherit a
                ' single-selection rule from the previous report.
                singleBranch = False
                singleAppointmentType = False
                singlePatientSource = False

                ' Loops through the ReportID table, enabling and showing necessary parameters.
                For Each r As DataRow In reportParametersTable.Rows
                    Select Case r.Item("ParameterName").ToString
                        Case "AsAt"
                            ' Enable date selection.
                            chkDateFrom.Text = "As at"
                            pnlDateFrom.Visible = True
                            asAtOptional = CBool(r.Item("Optional"))
                        Case "BranchID"
                            pnlBranches.Visible = True
                            ' List = False means the report takes one ID rather than a
                            ' comma-separated list. RunReport then refuses to run unless exactly
                            ' one row is ticked.
                            If CBool(r.Item("List")) = False Then
                                singleBranch = True
                            Else
                                singleBranch = False
                            End If
                        Case "Date"
                            ' Enable date selection.
                            chkDateFrom.Text = "Date"
                            pnlDateFrom.Visible = True
                            dateOptional = CBool(r.Item("Optional"))
                        Case "DateFrom"
                            ' Enable date from selection.
                            chkDateFrom.Text = "Date from"
                            pnlDateFrom.Visible = True
                        Case "DateTo"
                            ' Enable date to selection.
                            chkDateTo.Text = "Date to"
                            pnlDateTo.Visible = True
                        Case "AppointmentTypeID"
                            pnlAppointmentTypes.Visible = True
                            If CBool(r.Item("List")) = False Then
                                singleAppointmentType = True
                            Else
                                singleAppointmentType = False
                            End If
                        Case "PatientSourceID"
                            pnlPatientSources.Visible = True
                            If CBool(r.Item("List")) = False Then
                                singlePatientSource = True
                            Else
                                singlePatientSource = False
                            End If
                        ' RunReport sends @DDIFSO whenever this panel is visible, as True or
                        ' False, even if the box was never ticked.
                        Case "DDIFSO"
                            pnlDDSO.Visible = True
                        ' This panel has no optional flag, so showing it makes a period type
                        ' mandatory in RunReport.
                        Case "PeriodType"
                            pnlPeriodType.Visible = True
                        Case "Day"
                            ' Enable day selection.
                            chkDay.Text = "Day"
                            pnlDay.Visible = True
                        Case "WeekStart"
                            ' Enable week selection.
                            chkWeek.Text = "Week starting"
                            pnlWeek.Visible = True
                        Case "Mode"
                            pnlMode.Visible = True
                            modeOptional = CBool(r.Item("Optional"))
                        Case "Month"
                            ' Enable month selection.
                            pnlMonth.Visible = True
                            monthOptional = CBool(r.Item("Optional"))
                        Case "Year"
                            ' Enable year selection.
                            pnlYear.Visible = True
                            yearOptional = CBool(r.Item("Optional"))
                        ' YearFrom and YearTo carry no optional flag. When their panels are
                        ' visible, RunReport always demands a numeric value.
                        Case "YearFrom"
                            ' Enable From Year selection.
                            pnlYearFrom.Visible = True
                        Case "YearTo"
                            ' Enable To Year selection.
                            pnlYearTo.Visible = True
                        Case "AnalysisCodeID"
                            pnlAnalysisCodes.Visible = True
                        Case "AdjustmentReasonID"
                            pnlAdjustmentReasons.Visible = True
                        Case "PromotionID"
                            pnlPromotions.Visible = True
                        Case "ProductDescription"
                            pnlProductDesc.Visible = True
                        Case "UserAccountID"
                            pnlUserAccounts.Visible = True
                        Case "BookDateFrom"
                            ' Enable date selection.
                            chkDateFrom.Text = "Booked from"
                            pnlDateFrom.Visible = True
                        Case "BookDateTo"
                            ' Enable date selection.
                            chkDateTo.Text = "Booked to"
                            pnlDateTo.Visible = True
                        Case "ClinicDateFrom"
                            ' Enable date selection.
                            chkDay.Text = "Clinic from"
                            pnlDay.Visible = True
                        Case "ClinicDateTo"
                            ' Enable date selection.
                            chkWeek.Text = "Clinic to"
                            pnlWeek.Visible = True
                    End Select
                Next

                ' Dispose of the datatable and adapter.
                reportParametersTable.Dispose()
                ' Only the parameter table and adapter are disposed here; the connection was
                ' already closed after the Fill.
                sqlDA.Dispose()
            End If

        Catch ex As Exception
            MessageBox.Show("An unexpected error occurred when attempting to load the report parameters. " &
                            "Please try again, or if the error persists, contact " & distributor & " for assistance." & vbLf & vbLf & ex.Message,
                            "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Joins column 0 of every row whose tick cell (column 2) is True, comma separated. For
    ''' example, ticked IDs 3 and 7 give "3,7". No ticks give "0", which the single-selection checks
    ''' in RunReport treat as nothing chosen. The tick cells start as False when the rows are added,
    ''' so CBool always has a value to convert.
    ''' </summary>
    Private Function GetSelectedIDs(ByRef dgv As DataGridView) As String
        Dim SelectedIDs As String = ""
        If dgv.Rows.Count > 0 Then
            For Each r As DataGridViewRow In dgv.Rows
                If CBool(r.Cells(2).Value) = True Then
                    SelectedIDs &= r.Cells(0).Value.ToString & ","
                End If
            Next
        End If
        If SelectedIDs = "" Then
            SelectedIDs = "0"
        Else
            SelectedIDs = SelectedIDs.TrimEnd(","c)
        End If

        Return SelectedIDs
    End Function

    ''' <summary>
    ''' parameters is Nothing for a button run, in which case values come from the checked controls.
    ''' For a run started by lblParams it is the split '#' string: the first two items are skipped,
    ''' then the rest are read as name/value pairs. After validation it loads colours, relationships
    ''' and twins, runs the report's procedure (unless it is a form), dispatches by report type,
    ''' then runs the twinned reports.
    ''' </summary>
    Private Sub RunReport(parameters As String())
        Try
            If Not IsNothing(dgvReports.CurrentRow) Then
                ' Get the selected parameters.
                Dim SelectedBranchIDs As String = GetSelectedIDs(dgvBranchIDs)
                Dim SelectedPatientSourceIDs As String = GetSelectedIDs(dgvPatientSources)
                Dim SelectedAppointmentTypeIDs As String = GetSelectedIDs(dgvAppointmentTypes)
                Dim SelectedAnalysisCodeIDs As String = GetSelectedIDs(dgvAnalysisCodes)
                Dim SelectedAdjustmentReasonIDs As String = GetSelectedIDs(dgvAdjustmentReasons)
                Dim SelectedPromotionIDs As String = GetSelectedIDs(dgvPromotions)
                Dim SelectedUserAccountIDs As String = GetSelectedIDs(dgvUserAccounts)

                ' Only the three single-selection checks stop at the first failure. The later
                ' checks run regardless, so several messages can appear in turn, and any one of
                ' them blocks the run.
                Dim canRun As Boolean = True
                ' Check that a single item is selected only if they can only select one item.
                If singleBranch Then       ' Check that only one branch is selected.
                    ' Example: "0" (nothing ticked) and "4,9" (two ticked) are refused; "4"
                    ' passes. The ticks are read even when chkBranchIDs itself is unchecked.
                    If SelectedBranchIDs = "0" Or SelectedBranchIDs.Contains(",") Then
                        MessageBox.Show("This report requires a single branch to be selected.",
                                        "Select Single Branch", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        canRun = False
                    End If
                End If
                If singlePatientSource And canRun = True Then       ' Check that only one patient source is selected.
                    If SelectedPatientSourceIDs = "0" Or SelectedPatientSourceIDs.Contains(",") Then
                        MessageBox.Show("This report requires a single appointment source to be selected.",
                                        "Select Single Appointment Source", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        canRun = False
                    End If
                End If
                If singleAppointmentType And canRun = True Then       ' Check that only one appointment type is selected.
                    If SelectedAppointmentTypeIDs = "0" Or SelectedAppointmentTypeIDs.Contains(",") Then
                        MessageBox.Show("This report requires a single appointment type to be selected.",
                                        "Select Single Appointment Type", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        canRun = False
                    End If
                End If
                ' AndAlso means the checkbox and combo are only judged when the panel is visible.
                ' A visible period panel needs both a tick and a chosen item.
                If (chkPeriodType.Checked = False Or cmbPeriodType.SelectedIndex < 0) AndAlso pnlPeriodType.Visible Then  ' Check that period length has been selected.
                    MessageBox.Show("This report requires a period length to be selected.",
                                    "Select Period Length", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    canRun = False
                End If
                ' The caption tells which date rule applies. Under "Date from" or "Booked from"
                ' captions the date is never required by these checks.
                If chkDateFrom.Checked = False And chkDateFrom.Text = "As at" And pnlDateFrom.Visible And asAtOptional = False Then  ' Check that as at is selected.
                    MessageBox.Show("This report requires an as at date to be selected.",
                                    "Select As At Date", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    canRun = False
                End If
                If chkDateFrom.Checked = False And chkDateFrom.Text = "Date" And pnlDateFrom.Visible And dateOptional = False Then  ' Check that date is selected.
                    MessageBox.Show("This report requires a date to be selected.",
                                    "Select Date", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    canRun = False
                End If
                If (chkMode.Checked = False Or cmbMode.SelectedIndex < 0) AndAlso (pnlMode.Visible And modeOptional = False) Then  ' Check that mode is selected.
                    MessageBox.Show("This report requires a mode to be selected.",
                                    "Select Mode", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    canRun = False
                End If
                If (chkMonth.Checked = False Or cmbMonth.SelectedIndex < 0) AndAlso (pnlMonth.Visible And monthOptional = False) Then  ' Check that month is selected.
                    MessageBox.Show("This report requires a month to be selected.",
                                    "Select Month", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    canRun = False
                End If
                ' IsNumeric guards the CInt done later. For example, "202a" fails here when the
                ' year is mandatory, while an optional year is not tested.
                If (chkYear.Checked = False Or IsNumeric(txtYear.Text) = False) AndAlso (pnlYear.Visible And yearOptional = False) Then  ' Check that year is selected.
                    MessageBox.Show("This report requires a year to be selected.",
                                    "Select Year", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    canRun = False
                End If
                If (chkYearFrom.Checked = False Or IsNumeric(txtYearFrom.Text) = False) AndAlso pnlYearFrom.Visible Then  ' Check that from year is selected.
                    MessageBox.Show("This report requires a from year to be selected.",
                                    "Select From Year", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    canRun = False
                End If
                If (chkYearTo.Checked = False Or IsNumeric(txtYearTo.Text) = False) AndAlso pnlYearTo.Visible Then  ' Check that to year is selected.
                    MessageBox.Show("This report requires a to year to be selected.",
                                    "Select To Year", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    canRun = False
                End If
                ' Applies only when both years are ticked and numeric. Example with from 2019: to
                ' 2018 is refused as earlier; to 2024 is refused because 2024 > 2019 + 4; to 2023
                ' passes, giving five years inclusive.
                If chkYearFrom.Checked And IsNumeric(txtYearFrom.Text) And chkYearTo.Checked And IsNumeric(txtYearTo.Text) Then
                    If CInt(txtYearTo.Text) < CInt(txtYearFrom.Text) Then  ' Check that to year is not before from year.
                        MessageBox.Show("The to year cannot be before the from year.",
                                        "Invalid Years", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        canRun = False
                    End If
                    If CInt(txtYearTo.Text) > (CInt(txtYearFrom.Text) + 4) Then  ' Check that to year is less than 5 years after from year.
                        MessageBox.Show("The total report period cannot exceed 5 years.",
                                        "Invalid Years", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        canRun = False
                    End If
                End If

                If canRun Then
                    Dim sqlDA As New SqlDataAdapter
                    Dim reportDataTable As New DataTable
                    Dim colorsTable As New DataTable
                    Dim relationshipsTable As New DataTable
                    Dim twinningTable As New DataTable
                    Dim viewerText As String = ""

                    ' One adapter carries the @ReportID parameter for the three lookups below,
                    ' with the connection opened once around all three Fills.
                    sqlDA.SelectCommand = New SqlCommand
                    sqlDA.SelectCommand.Connection = New SqlConnection(My.Settings.CydeToReportsConnectionString)
                    sqlDA.SelectCommand.CommandType = CommandType.StoredProcedure
                    sqlDA.SelectCommand.Parameters.AddWithValue("@ReportID", CInt(dgvReports.CurrentRow.Cells(0).Value))

                    ' Open the connection and fill the datatables.
                    sqlDA.SelectCommand.Connection.Open()
                    ' Column colours datatable.
                    sqlDA.SelectCommand.CommandText = "ReportColumnColoursByReportID"
                    sqlDA.Fill(colorsTable)
                    ' Column relationships datatable.
                    sqlDA.SelectCommand.CommandText = "ReportRelationshipsByReportID"
                    sqlDA.Fill(relationshipsTable)
                    ' Report twinning datatable.
                    sqlDA.SelectCommand.CommandText = "ReportTwinningByReportID"
                    ' Every twin row must supply ReportName, ReportID, ReportTypeID,
                    ' UserFriendlyName, Left, Top, Height and Width, all of which are read further
                    ' down.
                    sqlDA.Fill(twinningTable)
                    sqlDA.SelectCommand.Connection.Close()

                    ' Initialise the min date.
                    Dim minDate As Date = "01-Jan-1800"

                    ' Run the main report.
                    If CInt(dgvReports.CurrentRow.Cells(5).Value) <> 4 Then
                        ' If the report is not a form then run the tsql. No tsql is run for a form.
                        sqlDA.SelectCommand.CommandText = dgvReports.CurrentRow.Cells(1).Value.ToString
                        sqlDA.SelectCommand.Parameters.Clear()
                        ' Each sent value is also appended to viewerText as "#@Name#value", for
                        ' example "#@BranchID#3,7#@DateFrom#01-Mar-2024". That string is passed to
                        ' the grid viewer.
                        If parameters Is Nothing Then
                            ' Add the parameters and report text.
                            ' Branch ID list. 
                            If chkBranchIDs.Checked Then
                                sqlDA.SelectCommand.Parameters.AddWithValue("@BranchID", SelectedBranchIDs)
                                viewerText &= "#@BranchID#" & SelectedBranchIDs
                            End If
                            ' Any date or date like parameters.
                            If chkDateFrom.Checked Then
                                Select Case chkDateFrom.Text
                                    Case "As at"
                                        ' .Date drops the time the picker carries, so the
                                        ' procedure receives midnight of the chosen day.
                                        sqlDA.SelectCommand.Parameters.AddWithValue("@AsAt", dtpDateFrom.Value.Date)
                                        viewerText &= "#@AsAt#" & dtpDateFrom.Value.Date.ToString("dd-MMM-yyyy")
                                        minDate = dtpDateFrom.Value.Date
                                    Case "Date"
                                        sqlDA.SelectCommand.Parameters.AddWithValue("@Date", dtpDateFrom.Value.Date)
                                        viewerText &= "#@Date#" & dtpDateFrom.Value.Date.ToString("dd-MMM-yyyy")
                                        minDate = dtpDateFrom.Value.Date
                                    Case "Date from"
                                        sqlDA.SelectCommand.Parameters.AddWithValue("@DateFrom", dtpDateFrom.Value.Date)
                                        viewerText &= "#@DateFrom#" & dtpDateFrom.Value.Date.ToString("dd-MMM-yyyy")
                                        minDate = dtpDateFrom.Value.Date
                                    Case "Booked from"
                                        sqlDA.SelectCommand.Parameters.AddWithValue("@BookDateFrom", dtpDateFrom.Value.Date)
                                        viewerText &= "#@BookDateFrom#" & dtpDateFrom.Value.Date.ToString("dd-MMM-yyyy")
                                        minDate = dtpDateFrom.Value.Date
                                End Select
                            End If
                            If chkDateTo.Checked Then
                                Select Case chkDateTo.Text
                                    Case "Date to"
                                        sqlDA.SelectCommand.Parameters.AddWithValue("@DateTo", dtpDateTo.Value.Date)
                                        viewerText &= "#@DateTo#" & dtpDateTo.Value.Date.ToString("dd-MMM-yyyy")
                                    Case "Booked to"
                                        sqlDA.SelectCommand.Parameters.AddWithValue("@BookDateTo", dtpDateTo.Value.Date)
                                        viewerText &= "#@BookDateTo#" & dtpDateTo.Value.Date.ToString("dd-MMM-yyyy")
                                End Select
                            End If
                            ' Patient source id list.
                            If chkPatientSources.Checked Then
                                sqlDA.SelectCommand.Parameters.AddWithValue("@PatientSourceID", SelectedPatientSourceIDs)
                                viewerText &= "#@PatientSourceID#" & SelectedPatientSourceIDs
                            End If
                            ' Appointment type id list.
                            If chkAppointmentTypes.Checked Then
                                sqlDA.SelectCommand.Parameters.AddWithValue("@AppointmentTypeID", SelectedAppointmentTypeIDs)
                                viewerText &= "#@AppointmentTypeID#" & SelectedAppointmentTypeIDs
                            End If
                            ' DD/SO option.
                            If pnlDDSO.Visible Then
                                sqlDA.SelectCommand.Parameters.AddWithValue("@DDIFSO", chkDDSO.Checked)
                                ' SQL receives the Boolean itself, while the viewer text records
                                ' it as "1" or "0".
                                viewerText &= "#@DDIFSO#" & IIf(chkDDSO.Checked = True, "1", "0")
                            End If
                            ' Period length.
                            If chkPeriodType.Checked Then
                                ' Only the first character of the chosen item is sent. For
                                ' example, an item reading "Week" would send "W".
                                sqlDA.SelectCommand.Parameters.AddWithValue("@PeriodType", cmbPeriodType.Text.Substring(0, 1))
                                viewerText &= "#@PeriodType#" & cmbPeriodType.Text.Substring(0, 1)
                            End If
                            ' Any day type parameters.
                            If chkDay.Checked Then
                                Select Case chkDay.Text
                                    Case "Day"
                                        sqlDA.SelectCommand.Parameters.AddWithValue("@Day", dtpDay.Value.Date)
                                        viewerText &= "#@Day#" & dtpDay.Value.Date.ToString("dd-MMM-yyyy")
                                    Case "Clinic from"
                                        sqlDA.SelectCommand.Parameters.AddWithValue("@ClinicDateFrom", dtpDay.Value.Date)
                                        viewerText &= "#@ClinicDateFrom#" & dtpDay.Value.Date.ToString("dd-MMM-yyyy")
                                End Select
                            End If
                            ' Any week type parameters.
                            If chkWeek.Checked Then
                                Select Case chkWeek.Text
                                    Case "Week starting"
                                        sqlDA.SelectCommand.Parameters.AddWithValue("@WeekStart", dtpWeek.Value.Date)
                                        viewerText &= "#@WeekStart#" & dtpWeek.Value.Date.ToString("dd-MMM-yyyy")
                                    Case "Clinic to"
                                        sqlDA.SelectCommand.Parameters.AddWithValue("@ClinicDateTo", dtpWeek.Value.Date)
                                        viewerText &= "#@ClinicDateTo#" & dtpWeek.Value.Date.ToString("dd-MMM-yyyy")
                                End Select
                            End If
                            ' Month parameter.
                            If chkMonth.Checked Then
                                ' SelectedIndex is zero-based, so adding one turns the first list
                                ' item into month 1. This assumes the list runs January to
                                ' December.
                                sqlDA.SelectCommand.Parameters.AddWithValue("@Month", cmbMonth.SelectedIndex + 1)
                                viewerText &= "#@Month#" & (cmbMonth.SelectedIndex + 1)
                            End If
                            ' Year parameter.
                            If chkYear.Checked Then
                                ' CInt needs numeric text. Validation only checks this when the
                                ' year is mandatory, so an optional year ticked with non-numeric
                                ' text raises here and the Catch closes the form.
                                sqlDA.SelectCommand.Parameters.AddWithValue("@Year", CInt(txtYear.Text))
                                viewerText &= "#@Year#" & txtYear.Text
                            End If
                            ' From year parameter.
                            If chkYearFrom.Checked Then
                                sqlDA.SelectCommand.Parameters.AddWithValue("@YearFrom", CInt(txtYearFrom.Text))
                                viewerText &= "#@YearFrom#" & txtYearFrom.Text
                            End If
                            ' To year parameter.
                            If chkYearTo.Checked Then
                                sqlDA.SelectCommand.Parameters.AddWithValue("@YearTo", CInt(txtYearTo.Text))
                                viewerText &= "#@YearTo#" & txtYearTo.Text
                            End If
                            ' Analysis code ID parameter list.
                            If chkAnalysisCodes.Checked Then
                                sqlDA.SelectCommand.Parameters.AddWithValue("@AnalysisCodeID", SelectedAnalysisCodeIDs)
                                viewerText &= "#@AnalysisCodeID#" & SelectedAnalysisCodeIDs
                            End If
                            ' Adjustment reason ID parameter list.
                            If chkAdjustmentReasons.Checked Then
                                sqlDA.SelectCommand.Parameters.AddWithValue("@AdjustmentReasonID", SelectedAdjustmentReasonIDs)
                                viewerText &= "#@AdjustmentReasonID#" & SelectedAdjustmentReasonIDs
                            End If
                            ' Promotion ID parameter list.
                            If chkPromotions.Checked Then
                                sqlDA.SelectCommand.Parameters.AddWithValue("@PromotionID", SelectedPromotionIDs)
                                viewerText &= "#@PromotionID#" & SelectedPromotionIDs
                            End If
                            ' Mode parameter.
                            If chkMode.Checked Then
                                sqlDA.SelectCommand.Parameters.AddWithValue("@Mode", cmbMode.Text.Substring(0, 1))
                                viewerText &= "#@Mode#" & cmbMode.Text.Substring(0, 1)
                            End If
                            ' Product description parameter.
                            If chkProductDesc.Checked Then
                                sqlDA.SelectCommand.Parameters.AddWithValue("@ProductDescription", txtProductDesc.Text)
                                viewerText &= "#@ProductDescription#" & txtProductDesc.Text
                            End If
                            ' User Account ID parameter list.
                            If chkUserAccounts.Checked Then
                                sqlDA.SelectCommand.Parameters.AddWithValue("@UserAccountID", SelectedUserAccountIDs)
                                viewerText &= "#@UserAccountID#" & SelectedUserAccountIDs
                            End If
                        Else
                            ' Parse the parameter array into the commands parameters.
                            Dim listItem As Integer = 0
                            Dim paramName As String = ""
                            Dim paramValue As String = ""
                            ' Example: lblParams "#12#@Year#2024" splits into "", "12", "@Year",
                            ' "2024". The first two items are skipped, leaving the pair @Year =
                            ' "2024". Every value is added as a string.
                            For Each p In parameters
                                If listItem < 2 Then
                                    listItem += 1
                                Else
                                    If paramName = "" Then
                                        paramName = p.Replace("#", "")
                                    Else
                                        paramValue = p.Replace("#", "")
                                        sqlDA.SelectCommand.Parameters.AddWithValue(paramName, paramValue)
                                        paramName = ""
                                        paramValue = ""
                                    End If
                                End If
                            Next
                        End If
                        ' Allows up to 300 seconds for a long report instead of the default
                        ' timeout.
                        sqlDA.SelectCommand.CommandTimeout = 300
                        btnRun.Text = "Please Wait..."
                        ' DoEvents lets the "Please Wait..." caption repaint before Fill blocks
                        ' the UI thread.
                        Application.DoEvents()
                        ' Open the connection and fill the report datatable.
                        sqlDA.SelectCommand.Connection.Open()
                        sqlDA.Fill(reportDataTable)
                        sqlDA.SelectCommand.Connection.Close()
                        Application.DoEvents()
                        btnRun.Text = "Run Report"
                    End If

                    ' Report type 1 is a grid, 4 is a form, and any other value is a chart. The
                    ' chart viewer receives the type ID as its last argument.
                    Select Case CInt(dgvReports.CurrentRow.Cells(5).Value)
                        Case 1  ' Grid
                            ' With the CSV flag (column 10) set, the data is written to a file and
                            ' no window opens.
                            If CBool(dgvReports.CurrentRow.Cells(10).Value) Then
                                CreateCSV(dgvReports.CurrentRow.Cells(4).Value.ToString, reportDataTable, minDate)
                            Else
                                ' The window is placed to the right of this form: x = Me.Left +
                                ' Me.Width + the report's Left offset. For example, a form at 0
                                ' with width 400 and an offset of 10 gives 410. Column 7 (Height)
                                ' is passed before column 6 (Width).
                                Dim GridView As New Viewer(dgvReports.CurrentRow.Cells(4).Value.ToString, reportDataTable, colorsTable,
                                                           relationshipsTable, Me.Left + Me.Width + CInt(dgvReports.CurrentRow.Cells(8).Value),
                                                           Me.Top + CInt(dgvReports.CurrentRow.Cells(9).Value), viewerText, CInt(dgvReports.CurrentRow.Cells(7).Value),
                                                           CInt(dgvReports.CurrentRow.Cells(6).Value))
                                GridView.Show()
                            End If

                        Case 4  ' Forms
                            ' Forms are chosen by ReportName and read the month and year boxes
                            ' directly. An empty year box therefore raises in CInt, and the Catch
                            ' closes this form.
                            Select Case dgvReports.CurrentRow.Cells(1).Value.ToString
                                Case "ReportMonthlySales"
                                    Dim monthlySales As New ReportMonthlySales(cmbMonth.SelectedIndex + 1, CInt(txtYear.Text))
                                    monthlySales.Show()
                                Case "ReportRecurringFees"
                                    Dim recurringFees As New ReportRecurringFees(CInt(txtYear.Text))
                                    recurringFees.Show()
                                Case "ReportYearComparison"
                                    Dim yearComparison As New ReportYearComparison(CInt(txtYearFrom.Text), CInt(txtYearTo.Text))
                                    yearComparison.Show()
                            End Select

                        Case Else   ' Charts
                            If CBool(dgvReports.CurrentRow.Cells(10).Value) Then
                                CreateCSV(dgvReports.CurrentRow.Cells(4).Value.ToString, reportDataTable, minDate)
                            Else
                                Dim ChartView As New ChartViewer(dgvReports.CurrentRow.Cells(4).Value.ToString, reportDataTable, colorsTable,
                                                                 Me.Left + Me.Width + CInt(dgvReports.CurrentRow.Cells(8).Value), Me.Top + CInt(dgvReports.CurrentRow.Cells(9).Value),
                                                                 CInt(dgvReports.CurrentRow.Cells(7).Value), CInt(dgvReports.CurrentRow.Cells(6).Value), CInt(dgvReports.CurrentRow.Cells(5).Value))
                                ChartView.Show()
                            End If
                    End Select

                    ' Run the twinned reports.
                    If twinningTable.Rows.Count > 0 Then
                        ' Each twin reuses sqlDA, so it runs with exactly the parameters sent to
                        ' the main report. The table's rows and columns are cleared first so the
                        ' twin's schema does not merge with the previous result.
                        For Each r As DataRow In twinningTable.Rows
                            ' Load the tsql.
                            sqlDA.SelectCommand.CommandText = r.Item("ReportName").ToString
                            sqlDA.SelectCommand.Connection.Open()
                            reportDataTable.Rows.Clear()
                            reportDataTable.Columns.Clear()
                            sqlDA.Fill(reportDataTable)
                            sqlDA.SelectCommand.Connection.Close()

                            ' Load the relationships and colours
                            Dim relColAdapter As New SqlDataAdapter
                            relColAdapter.SelectCommand = New SqlCommand
                            relColAdapter.SelectCommand.Connection = New SqlConnection(My.Settings.CydeToReportsConnectionString)
                            relColAdapter.SelectCommand.CommandType = CommandType.StoredProcedure
                            relColAdapter.SelectCommand.Parameters.AddWithValue("@ReportID", CInt(r.Item("ReportID")))
                            relColAdapter.SelectCommand.CommandText = "ReportColumnColoursByReportID"
                            relColAdapter.SelectCommand.Connection.Open()
                            colorsTable.Rows.Clear()
                            colorsTable.Columns.Clear()
                            relColAdapter.Fill(colorsTable)
                            relColAdapter.SelectCommand.CommandText = "ReportRelationshipsByReportID"
                            relationshipsTable.Rows.Clear()
                            relationshipsTable.Columns.Clear()
                            relColAdapter.Fill(relationshipsTable)
                            relColAdapter.SelectCommand.Connection.Close()
                            relColAdapter.Dispose()

                            ' Select the report type.
                            Select Case CInt(r.Item("ReportTypeID"))
                                Case 1  ' Grid
                                    ' Twins follow the main report's CSV flag (column 10), not a
                                    ' flag of their own.
                                    If CBool(dgvReports.CurrentRow.Cells(10).Value) Then
                                        CreateCSV(r.Item("UserFriendlyName").ToString, reportDataTable, minDate)
                                    Else
                                        Dim twinningGridView As New Viewer(r.Item("UserFriendlyName").ToString, reportDataTable, colorsTable, relationshipsTable,
                                                                           Me.Left + Me.Width + CInt(r.Item("Left")), Me.Top + CInt(r.Item("Top")), viewerText,
                                                                           CInt(r.Item("Height")), CInt(r.Item("Width")))
                                        twinningGridView.Show()
                                    End If

                                ' Twinned forms are not opened.
                                Case 4  ' Forms
                                Case Else   ' Charts
                                    If CBool(dgvReports.CurrentRow.Cells(10).Value) Then
                                        CreateCSV(r.Item("UserFriendlyName").ToString, reportDataTable, minDate)
                                    Else
                                        Dim twinningChartView As New ChartViewer(r.Item("UserFriendlyName").ToString, reportDataTable,
                                                                                 colorsTable, Me.Left + Me.Width + CInt(r.Item("Left")),
                                                                                 Me.Top + CInt(r.Item("Top")), CInt(r.Item("Height")),
                                                                                 CInt(r.Item("Width")), CInt(r.Item("ReportTypeID")))
                                        twinningChartView.Show()
                                    End If

                            End Select
                        Next
                    End If

                    ' If CSV create info message.
                    If CBool(dgvReports.CurrentRow.Cells(10).Value) Then
                        MessageBox.Show("CSV files generated in " & CSVPath, "CSVs Created", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If

                    ' Close and dispose of the adapter and datatables. 
                    sqlDA.Dispose()
                    reportDataTable.Dispose()
                    colorsTable.Dispose()
                End If
            Else
                MessageBox.Show("Please select a report first.", "No Report Selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            MessageBox.Show("An unexpected error occurred when attempting to run the report. " &
                            "Please try again, or if the error persists, contact " & distributor & " for assistance." & vbLf & vbLf & ex.Message,
                            "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        End Try
    End Sub

    Private Sub btnRun_Click(sender As Object, e As EventArgs) Handles btnRun.Click
        RunReport(Nothing)
    End Sub
#End Region

#Region "Datagridview Subs"
    ''' <summary>
    ''' The same handler shape is used for every lookup grid: clearing the selection straight away
    ''' leaves the tick boxes as the only visible sign of a choice.
    ''' </summary>
    Private Sub dgvBranchIDs_SelectionChanged(sender As Object, e As EventArgs) Handles dgvBranchIDs.SelectionChanged
        dgvBranchIDs.ClearSelection()
    End Sub

    Private Sub dgvPatientSources_SelectionChanged(sender As Object, e As EventArgs) Handles dgvPatientSources.SelectionChanged
        dgvPatientSources.ClearSelection()
    End Sub

    Private Sub dgvAppointmentTypes_SelectionChanged(sender As Object, e As EventArgs) Handles dgvAppointmentTypes.SelectionChanged
        dgvAppointmentTypes.ClearSelection()
    End Sub

    Private Sub dgvAnalysisCodes_SelectionChanged(sender As Object, e As EventArgs) Handles dgvAnalysisCodes.SelectionChanged
        dgvAnalysisCodes.ClearSelection()
    End Sub

    Private Sub dgvAdjustmentReasons_SelectionChanged(sender As Object, e As EventArgs) Handles dgvAdjustmentReasons.SelectionChanged
        dgvAdjustmentReasons.ClearSelection()
    End Sub

    Private Sub dgvPromotions_SelectionChanged(sender As Object, e As EventArgs) Handles dgvPromotions.SelectionChanged
        dgvPromotions.ClearSelection()
    End Sub

    Private Sub dgvUserAccounts_SelectionChanged(sender As Object, e As EventArgs) Handles dgvUserAccounts.SelectionChanged
        dgvUserAccounts.ClearSelection()
    End Sub
#End Region

#Region "Checkbox Subs"
    ''' <summary>
    ''' Each checkbox enables its own input control. Together with the resets in
    ''' dgvReports_SelectionChanged, this keeps an input disabled whenever its value will not be
    ''' sent.
    ''' </summary>
    Private Sub chkBranchIDs_CheckedChanged(sender As Object, e As EventArgs) Handles chkBranchIDs.CheckedChanged
        dgvBranchIDs.Enabled = chkBranchIDs.Checked
    End Sub

    Private Sub chkDateFrom_CheckedChanged(sender As Object, e As EventArgs) Handles chkDateFrom.CheckedChanged
        dtpDateFrom.Enabled = chkDateFrom.Checked
    End Sub

    Private Sub chkDateTo_CheckedChanged(sender As Object, e As EventArgs) Handles chkDateTo.CheckedChanged
        dtpDateTo.Enabled = chkDateTo.Checked
    End Sub

    Private Sub chkPatientSources_CheckedChanged(sender As Object, e As EventArgs) Handles chkPatientSources.CheckedChanged
        dgvPatientSources.Enabled = chkPatientSources.Checked
    End Sub

    Private Sub chkAppointmentTypes_CheckedChanged(sender As Object, e As EventArgs) Handles chkAppointmentTypes.CheckedChanged
        dgvAppointmentTypes.Enabled = chkAppointmentTypes.Checked
    End Sub

    Private Sub chkPeriodType_CheckedChanged(sender As Object, e As EventArgs) Handles chkPeriodType.CheckedChanged
        cmbPeriodType.Enabled = chkPeriodType.Checked
    End Sub

    Private Sub chkDay_CheckedChanged(sender As Object, e As EventArgs) Handles chkDay.CheckedChanged
        dtpDay.Enabled = chkDay.Checked
    End Sub

    Private Sub chkWeek_CheckedChanged(sender As Object, e As EventArgs) Handles chkWeek.CheckedChanged
        dtpWeek.Enabled = chkWeek.Checked
    End Sub

    Private Sub chkMonth_CheckedChanged(sender As Object, e As EventArgs) Handles chkMonth.CheckedChanged
        cmbMonth.Enabled = chkMonth.Checked
    End Sub

    Private Sub chkYear_CheckedChanged(sender As Object, e As EventArgs) Handles chkYear.CheckedChanged
        txtYear.Enabled = chkYear.Checked
    End Sub

    Private Sub chkYearFrom_CheckedChanged(sender As Object, e As EventArgs) Handles chkYearFrom.CheckedChanged
        txtYearFrom.Enabled = chkYearFrom.Checked
    End Sub

    Private Sub chkYearTo_CheckedChanged(sender As Object, e As EventArgs) Handles chkYearTo.CheckedChanged
        txtYearTo.Enabled = chkYearTo.Checked
    End Sub

    Private Sub chkAnalysisCodes_CheckedChanged(sender As Object, e As EventArgs) Handles chkAnalysisCodes.CheckedChanged
        dgvAnalysisCodes.Enabled = chkAnalysisCodes.Checked
    End Sub

    Private Sub chkAdjustmentReasons_CheckedChanged(sender As Object, e As EventArgs) Handles chkAdjustmentReasons.CheckedChanged
        dgvAdjustmentReasons.Enabled = chkAdjustmentReasons.Checked
    End Sub

    Private Sub chkPromotions_CheckedChanged(sender As Object, e As EventArgs) Handles chkPromotions.CheckedChanged
        dgvPromotions.Enabled = chkPromotions.Checked
    End Sub

    Private Sub chkUserAccounts_CheckedChanged(sender As Object, e As EventArgs) Handles chkUserAccounts.CheckedChanged
        dgvUserAccounts.Enabled = chkUserAccounts.Checked
    End Sub

    Private Sub chkMode_CheckedChanged(sender As Object, e As EventArgs) Handles chkMode.CheckedChanged
        cmbMode.Enabled = chkMode.Checked
    End Sub

    Private Sub chkProductDesc_CheckedChanged(sender As Object, e As EventArgs) Handles chkProductDesc.CheckedChanged
        txtProductDesc.Enabled = chkProductDesc.Checked
    End Sub
#End Region

#Region "Label Subs"
    Private Sub lblParams_TextChanged(sender As Object, e As EventArgs) Handles lblParams.TextChanged
        Try
            If lblParams.Text.StartsWith("#") Then
                ' Run a report.
                For Each row As DataGridViewRow In dgvReports.Rows
                    ' Loop through until you find the report id.
                    Dim [paramArray] As String() = Split(lblParams.Text, "#")
                    ' Item 1 of the split is the report ID. It is compared as text with column 0,
                    ' so "12" matches only a cell whose text is exactly "12".
                    If row.Cells(0).Value.ToString = [paramArray](1).Replace("#", "") Then
                        ' Making the row current means RunReport reads this report's ID, type and
                        ' name from CurrentRow.
                        dgvReports.CurrentCell = row.Cells(4)
                        RunReport([paramArray])
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            MessageBox.Show("An unexpected error occurred when attempting to run the report. " &
                            "Please try again, or if the error persists, contact " & distributor & " for assistance." & vbLf & vbLf & ex.Message,
                            "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        End Try
    End Sub
#End Region

#Region "Combobox Subs"
    ''' <summary>
    ''' Ticks the inputs that match the chosen period, which enables them through their
    ''' CheckedChanged handlers. Index 0 ticks day, 1 week, 2 month and year together, and 3 year
    ''' only. Any other index changes nothing.
    ''' </summary>
    Private Sub cmbPeriodType_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cmbPeriodType.SelectionChangeCommitted
        Select Case cmbPeriodType.SelectedIndex
            Case 0  ' Day selected.
                chkDay.Checked = True
                chkWeek.Checked = False
                chkMonth.Checked = False
                chkYear.Checked = False
            Case 1  ' Week selected.
                chkDay.Checked = False
                chkWeek.Checked = True
                chkMonth.Checked = False
                chkYear.Checked = False
            Case 2  ' Month selected.
                chkDay.Checked = False
                chkWeek.Checked = False
                chkMonth.Checked = True
                chkYear.Checked = True
            Case 3  ' Year selected.
                chkDay.Checked = False
                chkWeek.Checked = False
                chkMonth.Checked = False
                chkYear.Checked = True
        End Select
    End Sub
#End Region

#Region "Ancillary Subs"
    ''' <summary>
    ''' Writes the table to CSVPath, overwriting any existing file of the same name. ".csv" in the
    ''' name becomes "_MMMyy.csv"; for example, "Debtors.csv" with 15-Mar-2024 gives
    ''' "Debtors_MAR24.csv" under English month names. A name without ".csv" is used unchanged, with
    ''' no date suffix.
    ''' </summary>
    Private Sub CreateCSV(reportName As String, ByRef reportTable As DataTable, dateFrom As Date)
        Dim csvLine As String = ""
        Dim col As DataColumn
        Dim row As DataRow
        Dim sw As New StreamWriter(CSVPath & reportName.Replace(".csv", "_" & dateFrom.ToString("MMMyy").ToUpper & ".csv"), False)

        For Each col In reportTable.Columns
            ' The OrderBy and Highlight columns are left out of both the header and the rows, so
            ' every line keeps the same field count.
            If col.ColumnName <> "OrderBy" And col.ColumnName <> "Highlight" Then
                csvLine &= col.ColumnName & ","
            End If
        Next
        csvLine = csvLine.TrimEnd(","c)
        sw.WriteLine(csvLine)
        csvLine = ""
        For Each row In reportTable.Rows
            For Each col In reportTable.Columns
                If col.ColumnName <> "OrderBy" And col.ColumnName <> "Highlight" Then
                    ' A value holding a comma, quote or line break is quoted, its quotes doubled.
                    Dim value As String = row.Item(col).ToString
                    ' For example, Smith, J is written as "Smith, J", and a value containing 6"
                    ' becomes "6""".
                    If value.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) > -1 Then value = """" & value.Replace("""", """""") & """"
                    csvLine &= value & ","
                End If
            Next
            csvLine = csvLine.TrimEnd(","c)
            sw.WriteLine(csvLine)
            csvLine = ""
        Next

        ' Dispose of the stream writer.
        sw.Dispose()
    End Sub

    ''' <summary>
    ''' Opens maintenance as a modal dialog, so this form waits until it closes before disposing it.
    ''' </summary>
    Private Sub btnMaintenance_Click(sender As Object, e As EventArgs) Handles btnMaintenance.Click
        Dim maintWindow As New Maintenance
        maintWindow.ShowDialog()
        maintWindow.Dispose()
    End Sub

#End Region

End Class
