' Maintains the emailed-report recipients and sales targets held in a SQL Server database, using
' one inline query and a set of stored procedures. Load fills three lookup tables behind the combo
' boxes of the add-recipient inputs. Entering either tab page refills its grid from the database,
' and a committed cell edit writes that row back at once and then schedules a refill. The doUpdate
' flag stops write-back while a grid is being refilled, and the editing flag holds page-enter
' refills back until a grid has finished ending an edit. Any database error shows a message and
' closes the form.
Imports System.Data.SqlClient

Public Class Maintenance

    '  Variables
    Dim doUpdate As Boolean = False
    ''' <summary>
    ''' True from the start of a grid edit until the grid has finished ending it. Mono's grid moves
    ''' the focus out of the page and back while it ends an edit, so the pages' Enter reloads wait
    ''' until then rather than rebuild the rows under it.
    ''' </summary>
    Dim editing As Boolean = False
    ''' <summary>
    ''' These lookup tables belong to the form for its whole life, because they stay bound as the
    ''' combo boxes' data sources after Load. They are disposed only in FormClosing.
    ''' </summary>
    Dim reportsTable As New DataTable
    Dim userAccountsTable As New DataTable
    Dim branchesTable As New DataTable

    ''' <summary>
    ''' A single adapter, command and connection serve all three fills. Only CommandType and
    ''' CommandText change between them, and that is enough because none of the queries takes
    ''' parameters. If any lookup returns no rows, setting SelectedIndex to 0 below throws, and the
    ''' catch closes the form.
    ''' </summary>
    Private Sub Maintenance_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        Try

            '  Set up objects for reading data from the database.
            Dim sqlDA As New SqlDataAdapter
            sqlDA.SelectCommand = New SqlCommand
            sqlDA.SelectCommand.Connection = New SqlConnection(My.Settings.IClarityReportsConnectionString)

            '  Get the email reports.
            sqlDA.SelectCommand.CommandType = CommandType.Text
            sqlDA.SelectCommand.CommandText = "
                SELECT 
	                R.ReportID 
	                ,R.UserFriendlyName 
                FROM
	                dbo.Report R
	                INNER JOIN dbo.ReportCategory RC ON R.ReportCategoryID = RC.ReportCategoryID 
                WHERE 
	                R.Access = 1
	                AND RC.Access = 1
                    AND R.Email = 1"
            ' The connection is opened by hand so the three fills share it. Fill leaves an already
            ' open connection open, which is why the explicit Close after the last fill is needed.
            sqlDA.SelectCommand.Connection.Open()
            sqlDA.Fill(reportsTable)

            ' From here on, the same command runs stored procedures by name.
            sqlDA.SelectCommand.CommandType = CommandType.StoredProcedure
            sqlDA.SelectCommand.CommandText = "GetUserAccounts"
            sqlDA.Fill(userAccountsTable)

            sqlDA.SelectCommand.CommandText = "GetBranches"
            sqlDA.Fill(branchesTable)

            sqlDA.SelectCommand.Connection.Close()

            '  Dispose of the data adapter.
            sqlDA.Dispose()

            '  Set the reports down.
            cmbReport.DataSource = reportsTable
            cmbReport.DisplayMember = "UserFriendlyName"
            ' ValueMember makes SelectedValue return the ID column, and btnAdd_Click passes those
            ' IDs to CreateReportRecipient.
            cmbReport.ValueMember = "ReportID"
            cmbReport.SelectedIndex = 0

            '  Set the user accounts down.
            cmbUserAccount.DataSource = userAccountsTable
            cmbUserAccount.DisplayMember = "FullName"
            cmbUserAccount.ValueMember = "UserAccountID"
            cmbUserAccount.SelectedIndex = 0

            '  Set the branches down.
            cmbBranch.DataSource = branchesTable
            cmbBranch.DisplayMember = "BranchName"
            cmbBranch.ValueMember = "BranchID"
            cmbBranch.SelectedIndex = 0

            '  Set the interval type.
            cmbIntervalType.SelectedIndex = 0

        Catch ex As Exception
            ' The form is closed on failure because its combo boxes may be only partly bound.
            MessageBox.Show("An unexpected error occurred when attempting to load the email reports maintenace. Please try again, or if the error persists, contact " & distributor & " for assistance." & vbLf & vbLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Entering the page refills the grid every time, so it shows what the database holds after
    ''' edits made elsewhere.
    ''' </summary>
    Private Sub tbpEmailReports_Enter(sender As Object, e As System.EventArgs) Handles tbpEmailReports.Enter

        ' In the middle of an edit, the refill is posted to run later instead of clearing the rows
        ' the grid is still working on.
        If editing Then ReloadLater(AddressOf LoadReportRecipients) Else LoadReportRecipients()

    End Sub

    Private Sub tbpTargets_Enter(sender As Object, e As System.EventArgs) Handles tbpTargets.Enter

        If editing Then ReloadLater(AddressOf LoadTargets) Else LoadTargets()

    End Sub

    ''' <summary>
    ''' Runs a reload once the grid has finished its own handling of the key or click, unless the
    ''' form has closed by then.
    ''' </summary>
    Private Sub ReloadLater(reload As MethodInvoker)

        ' BeginInvoke queues the call on the form's message loop, so it runs only after the
        ' current handler and the grid's own processing have returned. The IsDisposed check covers
        ' a form that an error handler closed in the meantime.
        BeginInvoke(New MethodInvoker(Sub() If Not IsDisposed Then reload()))

    End Sub

    ''' <summary>
    ''' One handler serves both grids, so the flag is shared. An edit in either grid defers refills
    ''' for both pages.
    ''' </summary>
    Private Sub Grid_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvReportRecipients.CellBeginEdit, dgvTargets.CellBeginEdit

        editing = True

    End Sub

    Private Sub Grid_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvReportRecipients.CellEndEdit, dgvTargets.CellEndEdit

        ' The flag is cleared through a queued call, not at once, so any Enter raised while the
        ' grid finishes ending the edit still sees True and defers its refill.
        BeginInvoke(New MethodInvoker(Sub() editing = False))

    End Sub

    Private Sub btnClose_Click(sender As Object, e As System.EventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Runs on every close, including those started by the error handlers. It releases the bound
    ''' combo boxes and then the tables behind them.
    ''' </summary>
    Private Sub Maintenance_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        '  Unload everything.
        cmbBranch.Dispose()
        cmbReport.Dispose()
        cmbUserAccount.Dispose()
        reportsTable.Dispose()
        userAccountsTable.Dispose()
        branchesTable.Dispose()

    End Sub

    ''' <summary>
    ''' Rebuilds dgvReportRecipients from GetReportRecipients. Each row gets seven cells in this
    ''' order: ID, report, recipient, branch, next send, interval and interval-type text.
    ''' dgvReportRecipients_CellValueChanged reads cells 0, 4, 5 and 6 by position, so the column
    ''' order must stay in step with it. Next send is written as dd-MMM-yyyy HH:mm:ss, and IsDate
    ''' and CDate must be able to parse that text back after an edit. If an exception is thrown,
    ''' doUpdate stays False, but the form is closed anyway.
    ''' </summary>
    Private Sub LoadReportRecipients()

        Try

            '  Stop it firing out updates whilst loading.
            doUpdate = False

            '  Set up objects for reading data from the database.
            Dim sqlDA As New SqlDataAdapter
            Dim dataTable As New DataTable
            sqlDA.SelectCommand = New SqlCommand
            sqlDA.SelectCommand.Connection = New SqlConnection(My.Settings.IClarityReportsConnectionString)

            '  Get the email reports and recipients.
            sqlDA.SelectCommand.CommandType = CommandType.StoredProcedure
            sqlDA.SelectCommand.CommandText = "GetReportRecipients"
            sqlDA.SelectCommand.Connection.Open()
            sqlDA.Fill(dataTable)
            sqlDA.SelectCommand.Connection.Close()

            '  Clear down the existing data grid.
            dgvReportRecipients.Rows.Clear()

            '  If there are any results.
            If dataTable.Rows.Count > 0 Then

                '  Begin adding each of the results.
                For Each dataRow As DataRow In dataTable.Rows

                    '  Get the interval type, defaulting to days.
                    Dim intervalType As String = "Days"
                    ' EveryTime overrides the stored interval type. A row with EveryTime false,
                    ' IntervalType "W" and Interval 2 shows "2" and "Weeks". A code other than D,
                    ' W or M keeps the default "Days".
                    If dataRow("EveryTime") Then
                        intervalType = "Every Time"
                    Else
                        Select Case dataRow("IntervalType").ToString
                            Case "D"
                                intervalType = "Days"
                            Case "W"
                                intervalType = "Weeks"
                            Case "M"
                                intervalType = "Months"
                        End Select
                    End If

                    '  Add the result.
                    dgvReportRecipients.Rows.Add(dataRow("ReportRecipientID").ToString,
                                                 dataRow("UserFriendlyName").ToString,
                                                 dataRow("RecipientName").ToString,
                                                 dataRow("BranchName").ToString,
                                                 CDate(dataRow("NextSend")).ToString("dd-MMM-yyyy HH:mm:ss"),
                                                 dataRow("Interval").ToString,
                                                 intervalType)
                Next

            End If

            '  Release the resources.
            dataTable.Dispose()
            ' The grid keeps its own copies of the values, so the fill table can be released at
            ' this point.
            sqlDA.Dispose()

            '  Enable updates.
            doUpdate = True

        Catch ex As Exception
            MessageBox.Show("An unexpected error occurred when attempting to load the email report recipients. Please try again, or if the error persists, contact " & distributor & " for assistance." & vbLf & vbLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds dgvTargets from GetTargets with five cells per row: ID, branch, target name, amount
    ''' text and the money flag. dgvTargets_CellValueChanged reads cells 0, 3 and 4 by position.
    ''' doUpdate is handled the same way as in LoadReportRecipients.
    ''' </summary>
    Private Sub LoadTargets()

        Try

            '  Stop it firing out updates whilst loading.
            doUpdate = False

            '  Set up objects for reading data from the database.
            Dim sqlDA As New SqlDataAdapter
            Dim dataTable As New DataTable
            sqlDA.SelectCommand = New SqlCommand
            sqlDA.SelectCommand.Connection = New SqlConnection(My.Settings.IClarityReportsConnectionString)

            '  Get the targets
            sqlDA.SelectCommand.CommandType = CommandType.StoredProcedure
            sqlDA.SelectCommand.CommandText = "GetTargets"
            sqlDA.SelectCommand.Connection.Open()
            sqlDA.Fill(dataTable)
            sqlDA.SelectCommand.Connection.Close()

            '  Clear down the existing data grid.
            dgvTargets.Rows.Clear()

            '  If there are any results.
            If dataTable.Rows.Count > 0 Then

                '  Begin adding each of the results.
                For Each dataRow As DataRow In dataTable.Rows

                    '  Get the amount.
                    Dim amount As String = ""
                    ' The Money flag decides which amount column is shown. For example,
                    ' AmountMoney 1500 becomes "£1500.00", with two decimals and no thousands
                    ' separator, while AmountInt 12 becomes "12". The pound sign is stripped again
                    ' before the value is parsed on edit.
                    If dataRow("Money") Then
                        amount = "£" & Format(dataRow("AmountMoney"), "0.00")
                    Else
                        amount = dataRow("AmountInt").ToString
                    End If

                    '  Add the result.
                    dgvTargets.Rows.Add(dataRow("TargetID").ToString,
                                        dataRow("BranchName").ToString,
                                        dataRow("TargetName").ToString,
                                        amount,
                                        CBool(dataRow("Money")))
                Next

            End If

            '  Release the resources.
            dataTable.Dispose()
            sqlDA.Dispose()

            '  Enable updates.
            doUpdate = True

        Catch ex As Exception
            MessageBox.Show("An unexpected error occurred when attempting to load the targets. Please try again, or if the error persists, contact " & distributor & " for assistance." & vbLf & vbLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' The checks run in order, and "And canAdd" stops any later message once one check has failed,
    ''' so the user sees at most one message. And does not short-circuit, so the later tests are
    ''' still evaluated, but their results are ignored.
    ''' </summary>
    Private Sub btnAdd_Click(sender As System.Object, e As System.EventArgs) Handles btnAdd.Click

        Try

            '  Make sure we have a report, recipient and send date.
            Dim canAdd As Boolean = True
            If cmbReport.SelectedIndex < 0 Then
                canAdd = False
                MessageBox.Show("Please select a valid report.", "No Report Selected")
            End If
            If cmbUserAccount.SelectedIndex < 0 And canAdd Then
                canAdd = False
                MessageBox.Show("Please select a valid recipient.", "No Recipient Selected")
            End If
            If cmbBranch.SelectedIndex < 0 And canAdd Then
                canAdd = False
                MessageBox.Show("Please select a valid branch.", "No Branch Selected")
            End If
            If Not IsDate(txtNextSendDate.Text) And canAdd Then
                canAdd = False
                MessageBox.Show("Please enter a valid send date.", "Invalid Send Date")
            End If
            If Not IsNumeric(txtInterval.Text) And canAdd Then
                canAdd = False
                MessageBox.Show("Please enter a valid interval.", "Invalid Interval")
            End If
            ' Only emptiness is checked here. Any non-empty text is accepted, and its first letter
            ' is stored below.
            If cmbIntervalType.Text.Length < 1 And canAdd Then
                canAdd = False
                MessageBox.Show("Please select a valid interval type.", "No Interval Type Selected")
            End If

            '  Save the report recipient.
            If canAdd Then

                '  Set up the objects to interact with the database.
                Dim sqlDA As New SqlDataAdapter
                sqlDA.InsertCommand = New SqlCommand
                sqlDA.InsertCommand.Connection = New SqlConnection(My.Settings.IClarityReportsConnectionString)
                sqlDA.InsertCommand.CommandText = "CreateReportRecipient"
                sqlDA.InsertCommand.CommandType = CommandType.StoredProcedure
                ' The adapter only holds the command. ExecuteNonQuery runs it directly, which is
                ' why the connection must be open first.
                sqlDA.InsertCommand.Connection.Open()
                sqlDA.InsertCommand.Parameters.AddWithValue("@ReportID", CInt(cmbReport.SelectedValue))
                sqlDA.InsertCommand.Parameters.AddWithValue("@UserAccountID", CInt(cmbUserAccount.SelectedValue))
                sqlDA.InsertCommand.Parameters.AddWithValue("@BranchID", CInt(cmbBranch.SelectedValue))
                sqlDA.InsertCommand.Parameters.AddWithValue("@NextSend", CDate(txtNextSendDate.Text))
                ' "Every Time" always stores interval 1, type "D" and EveryTime True, whatever
                ' txtInterval holds. Any other type stores its first letter, so "Weeks" becomes
                ' "W", which LoadReportRecipients decodes back. IsNumeric accepts "2.5", and CInt
                ' then rounds it to 2.
                If cmbIntervalType.Text = "Every Time" Then
                    sqlDA.InsertCommand.Parameters.AddWithValue("@Interval", 1)
                    sqlDA.InsertCommand.Parameters.AddWithValue("@IntervalType", "D")
                    sqlDA.InsertCommand.Parameters.AddWithValue("@EveryTime", True)
                Else
                    sqlDA.InsertCommand.Parameters.AddWithValue("@Interval", CInt(txtInterval.Text))
                    sqlDA.InsertCommand.Parameters.AddWithValue("@IntervalType", cmbIntervalType.Text.Substring(0, 1))
                    sqlDA.InsertCommand.Parameters.AddWithValue("@EveryTime", False)
                End If
                ' After a successful insert, LoadReportRecipients refills the grid at once,
                ' because the click does not come from inside a grid edit.
                sqlDA.InsertCommand.ExecuteNonQuery()
                sqlDA.InsertCommand.Connection.Close()

                '  Dispose the resources.
                sqlDA.Dispose()

                '  Reload.
                LoadReportRecipients()

            End If

        Catch ex As Exception
            MessageBox.Show("An unexpected error occurred when attempting to add an email report recipient. Please try again, or if the error persists, contact " & distributor & " for assistance." & vbLf & vbLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Writes back the row holding the changed cell. It reads CurrentRow rather than e.RowIndex, so
    ''' it relies on the edited row being current. doUpdate keeps refills from triggering this
    ''' handler.
    ''' </summary>
    Private Sub dgvReportRecipients_CellValueChanged(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvReportRecipients.CellValueChanged

        Try

            '  Check that we are actually able to update.
            If doUpdate Then

                '  Make sure that the values are valid.
                Dim canUpdate As Boolean = True
                ' The date is checked as text from the grid cell, in the format
                ' LoadReportRecipients wrote unless the user changed it.
                If Not IsDate(dgvReportRecipients.CurrentRow.Cells(4).Value) Then
                    canUpdate = False
                    MessageBox.Show("Please enter a valid send date.", "Invalid Send Date")
                End If
                If Not IsNumeric(dgvReportRecipients.CurrentRow.Cells(5).Value) And canUpdate Then
                    canUpdate = False
                    MessageBox.Show("Please enter a valid interval.", "Invalid Interval")
                End If
                If dgvReportRecipients.CurrentRow.Cells(6).Value.ToString.Length < 1 And canUpdate Then
                    canUpdate = False
                    MessageBox.Show("Please select a valid interval type.", "No Interval Type Selected")
                End If

                '  Do the update.
                If canUpdate Then

                    '  Set up the objects to interact with the database.
                    Dim sqlDA As New SqlDataAdapter
                    sqlDA.UpdateCommand = New SqlCommand
                    sqlDA.UpdateCommand.Connection = New SqlConnection(My.Settings.IClarityReportsConnectionString)
                    sqlDA.UpdateCommand.CommandText = "UpdateReportRecipient"
                    sqlDA.UpdateCommand.CommandType = CommandType.StoredProcedure
                    sqlDA.UpdateCommand.Connection.Open()
                    sqlDA.UpdateCommand.Parameters.AddWithValue("@ReportRecipientID", CInt(dgvReportRecipients.CurrentRow.Cells(0).Value))
                    sqlDA.UpdateCommand.Parameters.AddWithValue("@NextSend", CDate(dgvReportRecipients.CurrentRow.Cells(4).Value))
                    ' The same interval mapping as btnAdd_Click, applied to the cell's text:
                    ' "Every Time" stores 1, "D" and True, and any other type stores its first
                    ' letter.
                    If dgvReportRecipients.CurrentRow.Cells(6).Value.ToString = "Every Time" Then
                        sqlDA.UpdateCommand.Parameters.AddWithValue("@Interval", 1)
                        sqlDA.UpdateCommand.Parameters.AddWithValue("@IntervalType", "D")
                        sqlDA.UpdateCommand.Parameters.AddWithValue("@EveryTime", True)
                    Else
                        sqlDA.UpdateCommand.Parameters.AddWithValue("@Interval", CInt(dgvReportRecipients.CurrentRow.Cells(5).Value))
                        sqlDA.UpdateCommand.Parameters.AddWithValue("@IntervalType", dgvReportRecipients.CurrentRow.Cells(6).Value.ToString.Substring(0, 1))
                        sqlDA.UpdateCommand.Parameters.AddWithValue("@EveryTime", False)
                    End If
                    sqlDA.UpdateCommand.ExecuteNonQuery()
                    sqlDA.UpdateCommand.Connection.Close()

                    '  Dispose the resources.
                    sqlDA.Dispose()

                End If

                '  Refresh, once the grid has finished committing the edit.
                ReloadLater(AddressOf LoadReportRecipients)

            End If

        Catch ex As Exception
            MessageBox.Show("An unexpected error occurred when attempting to update an email report recipient. Please try again, or if the error persists, contact " & distributor & " for assistance." & vbLf & vbLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Writes back a target's amount when its cell is committed. The money flag in cell 4 decides
    ''' which amount parameter gets a value, and the other is sent as DBNull. For example, "£12.50"
    ''' with the flag set sends 12.50 as AmountMoney, while "7.6" without it passes IsNumeric and is
    ''' sent as AmountInt 8.
    ''' </summary>
    Private Sub dgvTargets_CellValueChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTargets.CellValueChanged

        Try

            '  Check that we are actually able to update.
            If doUpdate Then

                '  Make sure that the amount is valid.
                Dim canUpdate As Boolean = True
                ' The pound sign that LoadTargets adds is stripped so that IsNumeric accepts
                ' formatted money values.
                If Not IsNumeric(dgvTargets.CurrentRow.Cells(3).Value.ToString.Replace("£", "")) Then
                    canUpdate = False
                    MessageBox.Show("Please enter a valid amount.", "Invalid Amount")
                End If

                '  Do the update.
                If canUpdate Then

                    '  Set up the objects to interact with the database.
                    Dim sqlDA As New SqlDataAdapter
                    sqlDA.UpdateCommand = New SqlCommand
                    sqlDA.UpdateCommand.Connection = New SqlConnection(My.Settings.IClarityReportsConnectionString)
                    sqlDA.UpdateCommand.CommandText = "UpdateTarget"
                    sqlDA.UpdateCommand.CommandType = CommandType.StoredProcedure
                    sqlDA.UpdateCommand.Connection.Open()
                    sqlDA.UpdateCommand.Parameters.AddWithValue("@TargetID", CInt(dgvTargets.CurrentRow.Cells(0).Value))
                    If dgvTargets.CurrentRow.Cells(4).Value Then
                        sqlDA.UpdateCommand.Parameters.AddWithValue("@AmountMoney", CDec(dgvTargets.CurrentRow.Cells(3).Value.ToString.Replace("£", "")))
                        sqlDA.UpdateCommand.Parameters.AddWithValue("@AmountInt", DBNull.Value)
                    Else
                        sqlDA.UpdateCommand.Parameters.AddWithValue("@AmountMoney", DBNull.Value)
                        sqlDA.UpdateCommand.Parameters.AddWithValue("@AmountInt", CInt(dgvTargets.CurrentRow.Cells(3).Value.ToString.Replace("£", "")))
                    End If
                    sqlDA.UpdateCommand.ExecuteNonQuery()
                    sqlDA.UpdateCommand.Connection.Close()

                    '  Dispose the resources.
                    sqlDA.Dispose()

                End If

                '  Refresh, once the grid has finished committing the edit.
                ReloadLater(AddressOf LoadTargets)

            End If

        Catch ex As Exception
            MessageBox.Show("An unexpected error occurred when attempting to update a target. Please try again, or if the error persists, contact " & distributor & " for assistance." & vbLf & vbLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Refills from the database after the row has gone, so the grid matches what the delete
    ''' procedure left behind.
    ''' </summary>
    Private Sub dgvReportRecipients_UserDeletedRow(sender As System.Object, e As System.Windows.Forms.DataGridViewRowEventArgs) Handles dgvReportRecipients.UserDeletedRow

        '  Reload.
        LoadReportRecipients()

    End Sub

    ''' <summary>
    ''' Deletes the record whose ID is in cell 0 of CurrentRow, not of e.Row. That is why the
    ''' KeyDown handler makes the selected row current before calling this. e.Cancel is never set,
    ''' so a failed delete still closes the form through the catch.
    ''' </summary>
    Private Sub dgvReportRecipients_UserDeletingRow(sender As System.Object, e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles dgvReportRecipients.UserDeletingRow

        Try

            '  Set up the objects to interact with the database.
            Dim sqlDA As New SqlDataAdapter
            sqlDA.DeleteCommand = New SqlCommand
            sqlDA.DeleteCommand.Connection = New SqlConnection(My.Settings.IClarityReportsConnectionString)
            sqlDA.DeleteCommand.CommandText = "DeleteReportRecipient"
            sqlDA.DeleteCommand.CommandType = CommandType.StoredProcedure
            sqlDA.DeleteCommand.Connection.Open()
            sqlDA.DeleteCommand.Parameters.AddWithValue("@ReportRecipientID", CInt(dgvReportRecipients.CurrentRow.Cells(0).Value))
            sqlDA.DeleteCommand.ExecuteNonQuery()
            sqlDA.DeleteCommand.Connection.Close()

            '  Dispose the resources.
            sqlDA.Dispose()

        Catch ex As Exception
            MessageBox.Show("An unexpected error occurred when attempting to delete an email report recipient. Please try again, or if the error persists, contact " & distributor & " for assistance." & vbLf & vbLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Mono's grid removes the selected row on the Delete key without making it the current row and
    ''' without raising UserDeletingRow and UserDeletedRow, so the key raises them here as Windows
    ''' does. The reload that follows leaves no row selected for the grid's own removal.
    ''' </summary>
    Private Sub dgvReportRecipients_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvReportRecipients.KeyDown

        ' Only a single selected row is handled. Setting CurrentCell on that row points the
        ' deleting handler's CurrentRow lookup at it.
        If e.KeyCode = Keys.Delete AndAlso dgvReportRecipients.SelectedRows.Count = 1 Then
            Dim row = dgvReportRecipients.SelectedRows(0)
            dgvReportRecipients.CurrentCell = row.Cells(1)
            dgvReportRecipients_UserDeletingRow(sender, New DataGridViewRowCancelEventArgs(row))
            dgvReportRecipients_UserDeletedRow(sender, New DataGridViewRowEventArgs(row))
        End If

    End Sub

    ''' <summary>
    ''' Both events are handled, so typing and picking from the list both update the interval box.
    ''' "Every Time" forces the interval to "1" and locks it. Any other type unlocks the box but
    ''' keeps its current value.
    ''' </summary>
    Private Sub cmbIntervalType_TextChanged(sender As System.Object, e As System.EventArgs) Handles cmbIntervalType.TextChanged, cmbIntervalType.SelectedIndexChanged

        If cmbIntervalType.Text = "Every Time" Then
            txtInterval.Text = "1"
            txtInterval.ReadOnly = True
        Else
            txtInterval.ReadOnly = False
        End If

    End Sub

End Class
