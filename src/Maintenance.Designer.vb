<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Maintenance
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Maintenance))
        Me.dgvReportRecipients = New System.Windows.Forms.DataGridView()
        Me.cmbUserAccount = New System.Windows.Forms.ComboBox()
        Me.cmbBranch = New System.Windows.Forms.ComboBox()
        Me.txtNextSendDate = New System.Windows.Forms.TextBox()
        Me.txtInterval = New System.Windows.Forms.TextBox()
        Me.cmbIntervalType = New System.Windows.Forms.ComboBox()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.cmbReport = New System.Windows.Forms.ComboBox()
        Me.tcMaintenance = New System.Windows.Forms.TabControl()
        Me.tbpEmailReports = New System.Windows.Forms.TabPage()
        Me.tbpTargets = New System.Windows.Forms.TabPage()
        Me.dgvTargets = New System.Windows.Forms.DataGridView()
        Me.colTargetID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBranchName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTargetName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTargetAmount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMoney = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colReport = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colRecipient = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBranch = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNextSend = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colInterval = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colIntervalType = New System.Windows.Forms.DataGridViewComboBoxColumn()
        CType(Me.dgvReportRecipients, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcMaintenance.SuspendLayout()
        Me.tbpEmailReports.SuspendLayout()
        Me.tbpTargets.SuspendLayout()
        CType(Me.dgvTargets, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvReportRecipients
        '
        Me.dgvReportRecipients.AllowUserToAddRows = False
        Me.dgvReportRecipients.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvReportRecipients.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colID, Me.colReport, Me.colRecipient, Me.colBranch, Me.colNextSend, Me.colInterval, Me.colIntervalType})
        Me.dgvReportRecipients.Location = New System.Drawing.Point(2, 2)
        Me.dgvReportRecipients.MultiSelect = False
        Me.dgvReportRecipients.Name = "dgvReportRecipients"
        Me.dgvReportRecipients.RowHeadersWidth = 20
        Me.dgvReportRecipients.Size = New System.Drawing.Size(790, 410)
        Me.dgvReportRecipients.TabIndex = 1
        '
        'cmbUserAccount
        '
        Me.cmbUserAccount.FormattingEnabled = True
        Me.cmbUserAccount.Location = New System.Drawing.Point(152, 412)
        Me.cmbUserAccount.Name = "cmbUserAccount"
        Me.cmbUserAccount.Size = New System.Drawing.Size(150, 21)
        Me.cmbUserAccount.TabIndex = 3
        '
        'cmbBranch
        '
        Me.cmbBranch.FormattingEnabled = True
        Me.cmbBranch.Location = New System.Drawing.Point(302, 412)
        Me.cmbBranch.Name = "cmbBranch"
        Me.cmbBranch.Size = New System.Drawing.Size(150, 21)
        Me.cmbBranch.TabIndex = 4
        '
        'txtNextSendDate
        '
        Me.txtNextSendDate.Location = New System.Drawing.Point(452, 412)
        Me.txtNextSendDate.Name = "txtNextSendDate"
        Me.txtNextSendDate.Size = New System.Drawing.Size(150, 20)
        Me.txtNextSendDate.TabIndex = 5
        '
        'txtInterval
        '
        Me.txtInterval.Location = New System.Drawing.Point(602, 412)
        Me.txtInterval.Name = "txtInterval"
        Me.txtInterval.Size = New System.Drawing.Size(25, 20)
        Me.txtInterval.TabIndex = 6
        '
        'cmbIntervalType
        '
        Me.cmbIntervalType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIntervalType.FormattingEnabled = True
        Me.cmbIntervalType.Items.AddRange(New Object() {"Days", "Weeks", "Months", "Every Time"})
        Me.cmbIntervalType.Location = New System.Drawing.Point(627, 412)
        Me.cmbIntervalType.Name = "cmbIntervalType"
        Me.cmbIntervalType.Size = New System.Drawing.Size(115, 21)
        Me.cmbIntervalType.TabIndex = 7
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(742, 412)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(50, 22)
        Me.btnAdd.TabIndex = 8
        Me.btnAdd.Text = "Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(4, 461)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(50, 30)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "Exit"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'cmbReport
        '
        Me.cmbReport.FormattingEnabled = True
        Me.cmbReport.Location = New System.Drawing.Point(2, 412)
        Me.cmbReport.Name = "cmbReport"
        Me.cmbReport.Size = New System.Drawing.Size(150, 21)
        Me.cmbReport.TabIndex = 2
        '
        'tcMaintenance
        '
        Me.tcMaintenance.Controls.Add(Me.tbpEmailReports)
        Me.tcMaintenance.Controls.Add(Me.tbpTargets)
        Me.tcMaintenance.Location = New System.Drawing.Point(0, 0)
        Me.tcMaintenance.Name = "tcMaintenance"
        Me.tcMaintenance.SelectedIndex = 0
        Me.tcMaintenance.Size = New System.Drawing.Size(802, 462)
        Me.tcMaintenance.TabIndex = 1
        '
        'tbpEmailReports
        '
        Me.tbpEmailReports.Controls.Add(Me.dgvReportRecipients)
        Me.tbpEmailReports.Controls.Add(Me.cmbReport)
        Me.tbpEmailReports.Controls.Add(Me.cmbUserAccount)
        Me.tbpEmailReports.Controls.Add(Me.cmbBranch)
        Me.tbpEmailReports.Controls.Add(Me.btnAdd)
        Me.tbpEmailReports.Controls.Add(Me.txtNextSendDate)
        Me.tbpEmailReports.Controls.Add(Me.cmbIntervalType)
        Me.tbpEmailReports.Controls.Add(Me.txtInterval)
        Me.tbpEmailReports.Location = New System.Drawing.Point(4, 22)
        Me.tbpEmailReports.Name = "tbpEmailReports"
        Me.tbpEmailReports.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpEmailReports.Size = New System.Drawing.Size(794, 436)
        Me.tbpEmailReports.TabIndex = 0
        Me.tbpEmailReports.Text = "Email Reports"
        Me.tbpEmailReports.UseVisualStyleBackColor = True
        '
        'tbpTargets
        '
        Me.tbpTargets.Controls.Add(Me.dgvTargets)
        Me.tbpTargets.Location = New System.Drawing.Point(4, 22)
        Me.tbpTargets.Name = "tbpTargets"
        Me.tbpTargets.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpTargets.Size = New System.Drawing.Size(794, 436)
        Me.tbpTargets.TabIndex = 1
        Me.tbpTargets.Text = "Targets"
        Me.tbpTargets.UseVisualStyleBackColor = True
        '
        'dgvTargets
        '
        Me.dgvTargets.AllowUserToAddRows = False
        Me.dgvTargets.AllowUserToDeleteRows = False
        Me.dgvTargets.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTargets.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colTargetID, Me.colBranchName, Me.colTargetName, Me.colTargetAmount, Me.colMoney})
        Me.dgvTargets.Location = New System.Drawing.Point(2, 2)
        Me.dgvTargets.MultiSelect = False
        Me.dgvTargets.Name = "dgvTargets"
        Me.dgvTargets.RowHeadersWidth = 20
        Me.dgvTargets.Size = New System.Drawing.Size(490, 432)
        Me.dgvTargets.TabIndex = 1
        '
        'colTargetID
        '
        Me.colTargetID.HeaderText = "colTargetID"
        Me.colTargetID.Name = "colTargetID"
        Me.colTargetID.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colTargetID.Visible = False
        '
        'colBranchName
        '
        Me.colBranchName.HeaderText = "Branch"
        Me.colBranchName.Name = "colBranchName"
        Me.colBranchName.ReadOnly = True
        Me.colBranchName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colBranchName.Width = 200
        '
        'colTargetName
        '
        Me.colTargetName.HeaderText = "Target"
        Me.colTargetName.Name = "colTargetName"
        Me.colTargetName.ReadOnly = True
        Me.colTargetName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colTargetName.Width = 150
        '
        'colTargetAmount
        '
        Me.colTargetAmount.HeaderText = "Amount"
        Me.colTargetAmount.Name = "colTargetAmount"
        Me.colTargetAmount.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'colMoney
        '
        Me.colMoney.HeaderText = "colMoney"
        Me.colMoney.Name = "colMoney"
        Me.colMoney.Visible = False
        '
        'colID
        '
        Me.colID.HeaderText = "colID"
        Me.colID.Name = "colID"
        Me.colID.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colID.Visible = False
        '
        'colReport
        '
        Me.colReport.HeaderText = "Report"
        Me.colReport.Name = "colReport"
        Me.colReport.ReadOnly = True
        Me.colReport.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colReport.Width = 150
        '
        'colRecipient
        '
        Me.colRecipient.HeaderText = "Recipient"
        Me.colRecipient.Name = "colRecipient"
        Me.colRecipient.ReadOnly = True
        Me.colRecipient.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colRecipient.Width = 150
        '
        'colBranch
        '
        Me.colBranch.HeaderText = "Branch"
        Me.colBranch.Name = "colBranch"
        Me.colBranch.ReadOnly = True
        Me.colBranch.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colBranch.Width = 150
        '
        'colNextSend
        '
        Me.colNextSend.HeaderText = "Next Send Date"
        Me.colNextSend.Name = "colNextSend"
        Me.colNextSend.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colNextSend.Width = 150
        '
        'colInterval
        '
        Me.colInterval.HeaderText = "Interval"
        Me.colInterval.Name = "colInterval"
        Me.colInterval.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colInterval.Width = 50
        '
        'colIntervalType
        '
        Me.colIntervalType.HeaderText = "Interval Type"
        Me.colIntervalType.Items.AddRange(New Object() {"Days", "Weeks", "Months", "Every Time"})
        Me.colIntervalType.Name = "colIntervalType"
        '
        'Maintenance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(802, 492)
        Me.Controls.Add(Me.tcMaintenance)
        Me.Controls.Add(Me.btnClose)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(1024, 768)
        Me.MinimumSize = New System.Drawing.Size(818, 531)
        Me.Name = "Maintenance"
        Me.Text = "Maintenance"
        CType(Me.dgvReportRecipients, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcMaintenance.ResumeLayout(False)
        Me.tbpEmailReports.ResumeLayout(False)
        Me.tbpEmailReports.PerformLayout()
        Me.tbpTargets.ResumeLayout(False)
        CType(Me.dgvTargets, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvReportRecipients As System.Windows.Forms.DataGridView
    Friend WithEvents cmbUserAccount As System.Windows.Forms.ComboBox
    Friend WithEvents cmbBranch As System.Windows.Forms.ComboBox
    Friend WithEvents txtNextSendDate As System.Windows.Forms.TextBox
    Friend WithEvents txtInterval As System.Windows.Forms.TextBox
    Friend WithEvents cmbIntervalType As System.Windows.Forms.ComboBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents cmbReport As System.Windows.Forms.ComboBox
    Friend WithEvents tcMaintenance As System.Windows.Forms.TabControl
    Friend WithEvents tbpEmailReports As System.Windows.Forms.TabPage
    Friend WithEvents tbpTargets As System.Windows.Forms.TabPage
    Friend WithEvents dgvTargets As System.Windows.Forms.DataGridView
    Friend WithEvents colTargetID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colBranchName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTargetName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTargetAmount As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMoney As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colReport As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colRecipient As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colBranch As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNextSend As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInterval As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colIntervalType As System.Windows.Forms.DataGridViewComboBoxColumn
End Class
