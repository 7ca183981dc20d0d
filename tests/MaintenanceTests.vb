''' <summary>
''' Drives the Maintenance window as a user would, on the UI thread through Ui.Run, and checks both
''' what its grids show and what reaches the ReportRecipient and Target tables. Each test first
''' calls Database.Load so it starts from the same practice rows, opens the window with Open, then
''' works it with Choose, Edit and button clicks. Saved and Recipients read the tables back as
''' pipe-joined rows so they compare as plain strings. The messages Ui.Run returns are the texts of
''' the modal boxes the window raised, in the order they appeared.
''' </summary>
Public Class MaintenanceTests
    ''' <summary>
    ''' Formats Date values as yyyy-MM-dd HH:mm so the comparison does not depend on the culture's
    ''' date format; a DBNull value turns into an empty string, which is how an unused amount column
    ''' reads back as an empty field.
    ''' </summary>
    Private Shared Function Saved(sql As String) As String()
        Return Query(sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray.Select(
            Function(v) If(TypeOf v Is Date, CDate(v).ToString("yyyy-MM-dd HH:mm"), v.ToString)))).ToArray
    End Function

    ''' <summary>
    ''' This column order fixes the field order of the expected strings: report, user, branch, next
    ''' send, interval, interval type code, then the EveryTime flag.
    ''' </summary>
    Private Shared Function Recipients() As String()
        Return Saved("SELECT ReportID, UserAccountID, BranchID, NextSend, Interval, IntervalType, EveryTime FROM ReportRecipient ORDER BY ReportRecipientID")
    End Function

    ''' <summary>
    ''' Every cell is joined, hidden columns included, and a Nothing value joins as an empty string.
    ''' </summary>
    Private Shared Function Shown(grid As DataGridView) As String()
        Return grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))).ToArray
    End Function

    Private Shared Function Open() As Maintenance
        Dim maintenance As New Maintenance
        maintenance.Show()
        ' Settling after Show lets the window handle its load-time messages, so the grids are
        ' filled before a test reads them.
        Settle()
        Return maintenance
    End Function

    ''' <summary>
    ''' Types into a cell as a user does, and commits it with the key, Enter or Tab, through the
    ''' grid's own key handling.
    ''' </summary>
    Private Shared Sub Edit(grid As DataGridView, row As Integer, column As Integer, text As String, key As Keys)
        ' Focus comes first so the grid handles the key as it would a user's keystroke.
        grid.Focus()
        grid.CurrentCell = grid.Rows(row).Cells(column)
        grid.BeginEdit(True)
        ' A combo-box editor takes the choice through SelectedItem, so the text must match an item
        ' exactly or nothing is selected; any other editor takes the text directly.
        If TypeOf grid.EditingControl Is ComboBox Then CType(grid.EditingControl, ComboBox).SelectedItem = text Else grid.EditingControl.Text = text
        ' ProcessDialogKey is protected, so reflection calls it; Enter or Tab ends the edit and
        ' moves the current cell, running whatever the grid does when a cell is committed.
        GetType(DataGridView).GetMethod("ProcessDialogKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {key})
        Settle()
    End Sub

    Private Shared Sub Choose(list As ComboBox, text As String)
        ' FindStringExact gives -1 when no item matches, which clears the selection.
        list.SelectedIndex = list.FindStringExact(text)
    End Sub

    <Fact>
    Public Sub MaintenanceButtonOpensListOfRecipientsAndAddSavesOne()
        Database.Load()
        ' The button opens Maintenance modally, so its caption is the only message seen, and
        ' Ui.Run closes it.
        Dim opened = Ui.Run(Sub() MainWindow.Show().btnMaintenance.PerformClick())
        Assert.Equal({"Maintenance"}, opened)
        Ui.Run(Sub()
                   ' The modal window was closed by the earlier Run, so a fresh, non-modal one is
                   ' driven here.
                   Dim m = Open()
                   Assert.Equal({"1|Monthly Sales|Alice Admin|Bath|01-Apr-2026 08:00:00|1|Months",
                                 "2|Patients on Recurring Fees|Bob Optom|Bristol|15-Apr-2026 18:00:00|2|Weeks"}, Shown(m.dgvReportRecipients))
                   Choose(m.cmbReport, "Sales Year Comparison")
                   Choose(m.cmbUserAccount, "Bob Optom")
                   Choose(m.cmbBranch, "Chippenham")
                   m.txtNextSendDate.Text = "15-May-2026 09:30"
                   m.txtInterval.Text = "2"
                   Choose(m.cmbIntervalType, "Weeks")
                   m.btnAdd.PerformClick()
                   ' The new row is the third, index 2, after the two practice rows; the grid
                   ' shows names and the type word.
                   Assert.Equal("3|Sales Year Comparison|Bob Optom|Chippenham|15-May-2026 09:30:00|2|Weeks", Shown(m.dgvReportRecipients)(2))
               End Sub)
        ' After Run returns the window is closed, so this reads what Add saved: IDs, a one-letter
        ' type code and the send time to the minute.
        Assert.Equal("3|2|3|2026-05-15 09:30|2|W|False", Recipients()(2))
    End Sub

    <Fact>
    Public Sub EachAddCheckShowsItsMessageAndSavesNothing()
        Database.Load()
        Dim messages = Ui.Run(Sub()
                                  Dim m = Open()
                                  ' Each click breaks one input while the earlier ones are fixed,
                                  ' so each click yields one message.
                                  m.txtNextSendDate.Text = "someday"
                                  m.txtInterval.Text = "2"
                                  m.btnAdd.PerformClick()
                                  m.txtNextSendDate.Text = "15-May-2026"
                                  m.txtInterval.Text = "two"
                                  m.btnAdd.PerformClick()
                                  m.txtInterval.Text = "2"
                                  m.cmbIntervalType.SelectedIndex = -1
                                  m.btnAdd.PerformClick()
                                  ' The lists are cleared cumulatively and the interval type stays
                                  ' cleared, so the messages show that the report check runs
                                  ' before the recipient check, that one before the branch check,
                                  ' and all three before the interval-type check.
                                  For Each list In {m.cmbBranch, m.cmbUserAccount, m.cmbReport}
                                      list.SelectedIndex = -1
                                      m.btnAdd.PerformClick()
                                  Next
                              End Sub)
        Assert.Equal({"Please enter a valid send date.", "Please enter a valid interval.", "Please select a valid interval type.",
                      "Please select a valid branch.", "Please select a valid recipient.", "Please select a valid report."}, messages)
        ' The two rows are the practice data, so none of the clicks saved a row.
        Assert.Equal(2, Recipients().Length)
    End Sub

    <Fact>
    Public Sub EveryTimeSetsTheIntervalToOneAndLocksIt()
        Database.Load()
        Ui.Run(Sub()
                   Dim m = Open()
                   m.txtNextSendDate.Text = "15-May-2026"
                   ' Typing 7 first shows that choosing Every Time overwrites the interval with 1
                   ' rather than keeping it.
                   m.txtInterval.Text = "7"
                   Choose(m.cmbIntervalType, "Every Time")
                   Assert.Equal("1", m.txtInterval.Text)
                   Assert.True(m.txtInterval.ReadOnly)
                   m.btnAdd.PerformClick()
                   Assert.EndsWith("|1|Every Time", Shown(m.dgvReportRecipients)(2))
                   Choose(m.cmbIntervalType, "Days")
                   Assert.False(m.txtInterval.ReadOnly)
               End Sub)
        ' The saved row keeps interval 1 with EveryTime True and type code D; a date typed with no
        ' time is saved as midnight.
        Assert.Equal("1|1|1|2026-05-15 00:00|1|D|True", Recipients()(2))
    End Sub

    <Fact>
    Public Sub EditingARecipientInTheGridSavesItAndDeletingARowDeletesIt()
        Database.Load()
        Dim messages = Ui.Run(Sub()
                                  Dim m = Open()
                                  Dim grid = m.dgvReportRecipients
                                  ' Columns 4, 5 and 6 are next send, interval and interval type;
                                  ' the table read below shows that each edit is saved as soon as
                                  ' its cell is committed, by Enter or by Tab.
                                  Edit(grid, 0, 4, "02-Jun-2026 07:15", Keys.Enter)
                                  Edit(grid, 0, 5, "3", Keys.Tab)
                                  Edit(grid, 0, 6, "Weeks", Keys.Enter)
                                  Assert.Equal("1|Monthly Sales|Alice Admin|Bath|02-Jun-2026 07:15:00|3|Weeks", Shown(grid)(0))
                                  Assert.Equal("1|1|1|2026-06-02 07:15|3|W|False", Recipients()(0))
                                  ' A non-numeric interval raises the one message expected below
                                  ' and leaves the saved 3, as the final Recipients check shows.
                                  Edit(grid, 0, 5, "often", Keys.Tab)
                                  m.tcMaintenance.Focus()
                                  grid.Focus()
                                  grid.Rows(1).Selected = True
                                  Settle()
                                  ' OnKeyDown is protected, so reflection delivers Delete as a key
                                  ' event; the second row goes from both the grid and the table.
                                  GetType(DataGridView).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                                      Invoke(grid, {New KeyEventArgs(Keys.Delete)})
                                  Settle()
                                  Assert.Equal({"1|Monthly Sales|Alice Admin|Bath|02-Jun-2026 07:15:00|3|Weeks"}, Shown(grid))
                              End Sub)
        Assert.Equal({"Please enter a valid interval."}, messages)
        Assert.Equal({"1|1|1|2026-06-02 07:15|3|W|False"}, Recipients())
    End Sub

    <Fact>
    Public Sub EditingATargetSavesItAsMoneyOrAsAWholeNumber()
        Database.Load()
        Dim messages = Ui.Run(Sub()
                                  Dim m = Open()
                                  m.tcMaintenance.SelectedTab = m.tbpTargets
                                  m.dgvTargets.Focus()
                                  Settle()
                                  ' The money target shows a £ sign and two decimals, the
                                  ' whole-number target a plain count; the last column is True on
                                  ' the money row.
                                  Assert.Equal({"2|Bath|Eye Tests|120|False", "1|Bath|Monthly Sales|£5000.00|True"}, Shown(m.dgvTargets))
                                  ' £6250.5 is shown back as £6250.50 and saved as 6250.5000 in
                                  ' AmountMoney.
                                  Edit(m.dgvTargets, 1, 3, "£6250.5", Keys.Enter)
                                  Edit(m.dgvTargets, 0, 3, "150", Keys.Enter)
                                  ' A non-numeric amount on the whole-number target raises the one
                                  ' amount message and leaves 150 shown.
                                  Edit(m.dgvTargets, 0, 3, "lots", Keys.Tab)
                                  Assert.Equal({"2|Bath|Eye Tests|150|False", "1|Bath|Monthly Sales|£6250.50|True"}, Shown(m.dgvTargets))
                                  ' This edit is left open rather than committed by a key, yet the
                                  ' table ends with 175, so closing the window commits a pending
                                  ' edit.
                                  m.dgvTargets.CurrentCell = m.dgvTargets.Rows(0).Cells(3)
                                  m.dgvTargets.BeginEdit(True)
                                  m.dgvTargets.EditingControl.Text = "175"
                                  m.btnClose.Focus()
                                  m.btnClose.PerformClick()
                                  Settle()
                              End Sub)
        Assert.Equal({"Please enter a valid amount."}, messages)
        ' Each target fills only its own amount column, and the other reads back empty.
        Assert.Equal({"1|6250.5000|", "2||175"}, Saved("SELECT TargetID, AmountMoney, AmountInt FROM Target ORDER BY TargetID"))
    End Sub
End Class
