<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Reports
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Reports))
        Me.cmbReportCategory = New System.Windows.Forms.ComboBox()
        Me.dgvAppointmentTypes = New System.Windows.Forms.DataGridView()
        Me.colAppointmentTypeID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAppointmentTypeName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSelectAppointmentType = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.chkAppointmentTypes = New System.Windows.Forms.CheckBox()
        Me.dgvPatientSources = New System.Windows.Forms.DataGridView()
        Me.colPatientSourceID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPatientSourceName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSelectPatientSource = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.chkPatientSources = New System.Windows.Forms.CheckBox()
        Me.dtpDateTo = New System.Windows.Forms.DateTimePicker()
        Me.chkDateTo = New System.Windows.Forms.CheckBox()
        Me.dtpDateFrom = New System.Windows.Forms.DateTimePicker()
        Me.chkDateFrom = New System.Windows.Forms.CheckBox()
        Me.dgvBranchIDs = New System.Windows.Forms.DataGridView()
        Me.colBranchID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBranchName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSelectBranch = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.chkBranchIDs = New System.Windows.Forms.CheckBox()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.btnRun = New System.Windows.Forms.Button()
        Me.sfdReport = New System.Windows.Forms.SaveFileDialog()
        Me.dgvReports = New System.Windows.Forms.DataGridView()
        Me.colReportID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colReportName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colReportCategoryID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colIcon = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colUserFriendlyName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colReportTypeID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colWidth = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colHeight = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLeft = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTop = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCSV = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.pnlParameters = New System.Windows.Forms.Panel()
        Me.pnlUserAccounts = New System.Windows.Forms.Panel()
        Me.dgvUserAccounts = New System.Windows.Forms.DataGridView()
        Me.colUserAccountID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUsername = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSelectUserAccount = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.chkUserAccounts = New System.Windows.Forms.CheckBox()
        Me.pnlProductDesc = New System.Windows.Forms.Panel()
        Me.txtProductDesc = New System.Windows.Forms.TextBox()
        Me.chkProductDesc = New System.Windows.Forms.CheckBox()
        Me.pnlMode = New System.Windows.Forms.Panel()
        Me.cmbMode = New System.Windows.Forms.ComboBox()
        Me.chkMode = New System.Windows.Forms.CheckBox()
        Me.pnlPromotions = New System.Windows.Forms.Panel()
        Me.dgvPromotions = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewCheckBoxColumn3 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.chkPromotions = New System.Windows.Forms.CheckBox()
        Me.pnlAdjustmentReasons = New System.Windows.Forms.Panel()
        Me.dgvAdjustmentReasons = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewCheckBoxColumn2 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.chkAdjustmentReasons = New System.Windows.Forms.CheckBox()
        Me.pnlAnalysisCodes = New System.Windows.Forms.Panel()
        Me.dgvAnalysisCodes = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.chkAnalysisCodes = New System.Windows.Forms.CheckBox()
        Me.pnlYear = New System.Windows.Forms.Panel()
        Me.txtYear = New System.Windows.Forms.TextBox()
        Me.chkYear = New System.Windows.Forms.CheckBox()
        Me.pnlYearFrom = New System.Windows.Forms.Panel()
        Me.txtYearFrom = New System.Windows.Forms.TextBox()
        Me.chkYearFrom = New System.Windows.Forms.CheckBox()
        Me.pnlYearTo = New System.Windows.Forms.Panel()
        Me.txtYearTo = New System.Windows.Forms.TextBox()
        Me.chkYearTo = New System.Windows.Forms.CheckBox()
        Me.pnlMonth = New System.Windows.Forms.Panel()
        Me.cmbMonth = New System.Windows.Forms.ComboBox()
        Me.chkMonth = New System.Windows.Forms.CheckBox()
        Me.pnlWeek = New System.Windows.Forms.Panel()
        Me.dtpWeek = New System.Windows.Forms.DateTimePicker()
        Me.chkWeek = New System.Windows.Forms.CheckBox()
        Me.pnlDay = New System.Windows.Forms.Panel()
        Me.dtpDay = New System.Windows.Forms.DateTimePicker()
        Me.chkDay = New System.Windows.Forms.CheckBox()
        Me.pnlPeriodType = New System.Windows.Forms.Panel()
        Me.cmbPeriodType = New System.Windows.Forms.ComboBox()
        Me.chkPeriodType = New System.Windows.Forms.CheckBox()
        Me.pnlDDSO = New System.Windows.Forms.Panel()
        Me.chkDDSO = New System.Windows.Forms.CheckBox()
        Me.pnlAppointmentTypes = New System.Windows.Forms.Panel()
        Me.pnlPatientSources = New System.Windows.Forms.Panel()
        Me.pnlDateTo = New System.Windows.Forms.Panel()
        Me.pnlDateFrom = New System.Windows.Forms.Panel()
        Me.pnlBranches = New System.Windows.Forms.Panel()
        Me.lblParams = New System.Windows.Forms.Label()
        Me.btnMaintenance = New System.Windows.Forms.Button()
        CType(Me.dgvAppointmentTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPatientSources, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvBranchIDs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvReports, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlParameters.SuspendLayout()
        Me.pnlUserAccounts.SuspendLayout()
        CType(Me.dgvUserAccounts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlProductDesc.SuspendLayout()
        Me.pnlMode.SuspendLayout()
        Me.pnlPromotions.SuspendLayout()
        CType(Me.dgvPromotions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAdjustmentReasons.SuspendLayout()
        CType(Me.dgvAdjustmentReasons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAnalysisCodes.SuspendLayout()
        CType(Me.dgvAnalysisCodes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlYear.SuspendLayout()
        Me.pnlYearFrom.SuspendLayout()
        Me.pnlYearTo.SuspendLayout()
        Me.pnlMonth.SuspendLayout()
        Me.pnlWeek.SuspendLayout()
        Me.pnlDay.SuspendLayout()
        Me.pnlPeriodType.SuspendLayout()
        Me.pnlDDSO.SuspendLayout()
        Me.pnlAppointmentTypes.SuspendLayout()
        Me.pnlPatientSources.SuspendLayout()
        Me.pnlDateTo.SuspendLayout()
        Me.pnlDateFrom.SuspendLayout()
        Me.pnlBranches.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmbReportCategory
        '
        Me.cmbReportCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbReportCategory.FormattingEnabled = True
        Me.cmbReportCategory.Location = New System.Drawing.Point(0, 0)
        Me.cmbReportCategory.Name = "cmbReportCategory"
        Me.cmbReportCategory.Size = New System.Drawing.Size(230, 24)
        Me.cmbReportCategory.TabIndex = 1
        '
        'dgvAppointmentTypes
        '
        Me.dgvAppointmentTypes.AllowUserToAddRows = False
        Me.dgvAppointmentTypes.AllowUserToDeleteRows = False
        Me.dgvAppointmentTypes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAppointmentTypes.ColumnHeadersVisible = False
        Me.dgvAppointmentTypes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colAppointmentTypeID, Me.colAppointmentTypeName, Me.colSelectAppointmentType})
        Me.dgvAppointmentTypes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvAppointmentTypes.Location = New System.Drawing.Point(2, 25)
        Me.dgvAppointmentTypes.Name = "dgvAppointmentTypes"
        Me.dgvAppointmentTypes.RowHeadersVisible = False
        Me.dgvAppointmentTypes.RowHeadersWidth = 20
        Me.dgvAppointmentTypes.Size = New System.Drawing.Size(155, 71)
        Me.dgvAppointmentTypes.TabIndex = 2
        '
        'colAppointmentTypeID
        '
        Me.colAppointmentTypeID.HeaderText = "colAppointmentTypeID"
        Me.colAppointmentTypeID.Name = "colAppointmentTypeID"
        Me.colAppointmentTypeID.ReadOnly = True
        Me.colAppointmentTypeID.Visible = False
        '
        'colAppointmentTypeName
        '
        Me.colAppointmentTypeName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colAppointmentTypeName.HeaderText = "colAppointmentTypeName"
        Me.colAppointmentTypeName.Name = "colAppointmentTypeName"
        Me.colAppointmentTypeName.ReadOnly = True
        Me.colAppointmentTypeName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'colSelectAppointmentType
        '
        Me.colSelectAppointmentType.HeaderText = "colSelectAppointmentType"
        Me.colSelectAppointmentType.Name = "colSelectAppointmentType"
        Me.colSelectAppointmentType.Width = 20
        '
        'chkAppointmentTypes
        '
        Me.chkAppointmentTypes.AutoSize = True
        Me.chkAppointmentTypes.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkAppointmentTypes.Location = New System.Drawing.Point(2, 2)
        Me.chkAppointmentTypes.Name = "chkAppointmentTypes"
        Me.chkAppointmentTypes.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chkAppointmentTypes.Size = New System.Drawing.Size(155, 23)
        Me.chkAppointmentTypes.TabIndex = 1
        Me.chkAppointmentTypes.Tag = "ChildShade"
        Me.chkAppointmentTypes.Text = "Appointment types"
        Me.chkAppointmentTypes.UseVisualStyleBackColor = True
        '
        'dgvPatientSources
        '
        Me.dgvPatientSources.AllowUserToAddRows = False
        Me.dgvPatientSources.AllowUserToDeleteRows = False
        Me.dgvPatientSources.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPatientSources.ColumnHeadersVisible = False
        Me.dgvPatientSources.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colPatientSourceID, Me.colPatientSourceName, Me.colSelectPatientSource})
        Me.dgvPatientSources.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvPatientSources.Location = New System.Drawing.Point(2, 25)
        Me.dgvPatientSources.Name = "dgvPatientSources"
        Me.dgvPatientSources.RowHeadersVisible = False
        Me.dgvPatientSources.RowHeadersWidth = 20
        Me.dgvPatientSources.Size = New System.Drawing.Size(155, 71)
        Me.dgvPatientSources.TabIndex = 2
        '
        'colPatientSourceID
        '
        Me.colPatientSourceID.HeaderText = "colPatientSourceID"
        Me.colPatientSourceID.Name = "colPatientSourceID"
        Me.colPatientSourceID.ReadOnly = True
        Me.colPatientSourceID.Visible = False
        '
        'colPatientSourceName
        '
        Me.colPatientSourceName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colPatientSourceName.HeaderText = "colPatientSourceName"
        Me.colPatientSourceName.Name = "colPatientSourceName"
        Me.colPatientSourceName.ReadOnly = True
        Me.colPatientSourceName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'colSelectPatientSource
        '
        Me.colSelectPatientSource.HeaderText = "colSelectPatientSource"
        Me.colSelectPatientSource.Name = "colSelectPatientSource"
        Me.colSelectPatientSource.Width = 20
        '
        'chkPatientSources
        '
        Me.chkPatientSources.AutoSize = True
        Me.chkPatientSources.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkPatientSources.Location = New System.Drawing.Point(2, 2)
        Me.chkPatientSources.Name = "chkPatientSources"
        Me.chkPatientSources.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chkPatientSources.Size = New System.Drawing.Size(155, 23)
        Me.chkPatientSources.TabIndex = 1
        Me.chkPatientSources.Tag = "ChildShade"
        Me.chkPatientSources.Text = "Appointment sources"
        Me.chkPatientSources.UseVisualStyleBackColor = True
        '
        'dtpDateTo
        '
        Me.dtpDateTo.Dock = System.Windows.Forms.DockStyle.Top
        Me.dtpDateTo.Location = New System.Drawing.Point(2, 25)
        Me.dtpDateTo.Name = "dtpDateTo"
        Me.dtpDateTo.Size = New System.Drawing.Size(155, 20)
        Me.dtpDateTo.TabIndex = 2
        '
        'chkDateTo
        '
        Me.chkDateTo.AutoSize = True
        Me.chkDateTo.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkDateTo.Location = New System.Drawing.Point(2, 2)
        Me.chkDateTo.Name = "chkDateTo"
        Me.chkDateTo.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chkDateTo.Size = New System.Drawing.Size(155, 23)
        Me.chkDateTo.TabIndex = 1
        Me.chkDateTo.Tag = "ChildShade"
        Me.chkDateTo.Text = "Date to"
        Me.chkDateTo.UseVisualStyleBackColor = True
        '
        'dtpDateFrom
        '
        Me.dtpDateFrom.Dock = System.Windows.Forms.DockStyle.Top
        Me.dtpDateFrom.Location = New System.Drawing.Point(2, 25)
        Me.dtpDateFrom.Name = "dtpDateFrom"
        Me.dtpDateFrom.Size = New System.Drawing.Size(155, 20)
        Me.dtpDateFrom.TabIndex = 2
        '
        'chkDateFrom
        '
        Me.chkDateFrom.AutoSize = True
        Me.chkDateFrom.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkDateFrom.Location = New System.Drawing.Point(2, 2)
        Me.chkDateFrom.Name = "chkDateFrom"
        Me.chkDateFrom.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chkDateFrom.Size = New System.Drawing.Size(155, 23)
        Me.chkDateFrom.TabIndex = 1
        Me.chkDateFrom.Tag = "ChildShade"
        Me.chkDateFrom.Text = "Date from"
        Me.chkDateFrom.UseVisualStyleBackColor = True
        '
        'dgvBranchIDs
        '
        Me.dgvBranchIDs.AllowUserToAddRows = False
        Me.dgvBranchIDs.AllowUserToDeleteRows = False
        Me.dgvBranchIDs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvBranchIDs.ColumnHeadersVisible = False
        Me.dgvBranchIDs.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colBranchID, Me.colBranchName, Me.colSelectBranch})
        Me.dgvBranchIDs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvBranchIDs.Location = New System.Drawing.Point(2, 25)
        Me.dgvBranchIDs.Name = "dgvBranchIDs"
        Me.dgvBranchIDs.RowHeadersVisible = False
        Me.dgvBranchIDs.RowHeadersWidth = 20
        Me.dgvBranchIDs.Size = New System.Drawing.Size(155, 71)
        Me.dgvBranchIDs.TabIndex = 2
        '
        'colBranchID
        '
        Me.colBranchID.HeaderText = "colBranchID"
        Me.colBranchID.Name = "colBranchID"
        Me.colBranchID.ReadOnly = True
        Me.colBranchID.Visible = False
        '
        'colBranchName
        '
        Me.colBranchName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colBranchName.HeaderText = "colBranchName"
        Me.colBranchName.Name = "colBranchName"
        Me.colBranchName.ReadOnly = True
        Me.colBranchName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'colSelectBranch
        '
        Me.colSelectBranch.HeaderText = "colSelectBranch"
        Me.colSelectBranch.Name = "colSelectBranch"
        Me.colSelectBranch.Width = 20
        '
        'chkBranchIDs
        '
        Me.chkBranchIDs.AutoSize = True
        Me.chkBranchIDs.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkBranchIDs.Location = New System.Drawing.Point(2, 2)
        Me.chkBranchIDs.Name = "chkBranchIDs"
        Me.chkBranchIDs.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chkBranchIDs.Size = New System.Drawing.Size(155, 23)
        Me.chkBranchIDs.TabIndex = 1
        Me.chkBranchIDs.Tag = "ChildShade"
        Me.chkBranchIDs.Text = "Branches"
        Me.chkBranchIDs.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnExit.Location = New System.Drawing.Point(0, 704)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(140, 25)
        Me.btnExit.TabIndex = 4
        Me.btnExit.Text = "Exit Management Reports"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'btnRun
        '
        Me.btnRun.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRun.Location = New System.Drawing.Point(0, 679)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(230, 25)
        Me.btnRun.TabIndex = 3
        Me.btnRun.Text = "Run Report"
        Me.btnRun.UseVisualStyleBackColor = True
        '
        'sfdReport
        '
        Me.sfdReport.Filter = "XLSX Files (*.xlsx)|*.xlsx"
        '
        'dgvReports
        '
        Me.dgvReports.AllowUserToAddRows = False
        Me.dgvReports.AllowUserToDeleteRows = False
        Me.dgvReports.AllowUserToResizeColumns = False
        Me.dgvReports.AllowUserToResizeRows = False
        Me.dgvReports.BackgroundColor = System.Drawing.Color.Gainsboro
        Me.dgvReports.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvReports.ColumnHeadersVisible = False
        Me.dgvReports.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colReportID, Me.colReportName, Me.colReportCategoryID, Me.colIcon, Me.colUserFriendlyName, Me.colReportTypeID, Me.colWidth, Me.colHeight, Me.colLeft, Me.colTop, Me.colCSV})
        Me.dgvReports.Location = New System.Drawing.Point(0, 21)
        Me.dgvReports.MultiSelect = False
        Me.dgvReports.Name = "dgvReports"
        Me.dgvReports.ReadOnly = True
        Me.dgvReports.RowHeadersVisible = False
        Me.dgvReports.RowTemplate.Height = 35
        Me.dgvReports.Size = New System.Drawing.Size(230, 657)
        Me.dgvReports.TabIndex = 2
        '
        'colReportID
        '
        Me.colReportID.HeaderText = "colReportID"
        Me.colReportID.Name = "colReportID"
        Me.colReportID.ReadOnly = True
        Me.colReportID.Visible = False
        '
        'colReportName
        '
        Me.colReportName.HeaderText = "colReportName"
        Me.colReportName.Name = "colReportName"
        Me.colReportName.ReadOnly = True
        Me.colReportName.Visible = False
        '
        'colReportCategoryID
        '
        Me.colReportCategoryID.HeaderText = "colReportCategoryID"
        Me.colReportCategoryID.Name = "colReportCategoryID"
        Me.colReportCategoryID.ReadOnly = True
        Me.colReportCategoryID.Visible = False
        '
        'colIcon
        '
        Me.colIcon.HeaderText = "colIcon"
        Me.colIcon.Name = "colIcon"
        Me.colIcon.ReadOnly = True
        Me.colIcon.Width = 35
        '
        'colUserFriendlyName
        '
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colUserFriendlyName.DefaultCellStyle = DataGridViewCellStyle1
        Me.colUserFriendlyName.HeaderText = "colUserFriendlyName"
        Me.colUserFriendlyName.Name = "colUserFriendlyName"
        Me.colUserFriendlyName.ReadOnly = True
        Me.colUserFriendlyName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.colUserFriendlyName.Width = 192
        '
        'colReportTypeID
        '
        Me.colReportTypeID.HeaderText = "colReportTypeID"
        Me.colReportTypeID.Name = "colReportTypeID"
        Me.colReportTypeID.ReadOnly = True
        Me.colReportTypeID.Visible = False
        '
        'colWidth
        '
        Me.colWidth.HeaderText = "colWidth"
        Me.colWidth.Name = "colWidth"
        Me.colWidth.ReadOnly = True
        Me.colWidth.Visible = False
        '
        'colHeight
        '
        Me.colHeight.HeaderText = "colHeight"
        Me.colHeight.Name = "colHeight"
        Me.colHeight.ReadOnly = True
        Me.colHeight.Visible = False
        '
        'colLeft
        '
        Me.colLeft.HeaderText = "colLeft"
        Me.colLeft.Name = "colLeft"
        Me.colLeft.ReadOnly = True
        Me.colLeft.Visible = False
        '
        'colTop
        '
        Me.colTop.HeaderText = "colTop"
        Me.colTop.Name = "colTop"
        Me.colTop.ReadOnly = True
        Me.colTop.Visible = False
        '
        'colCSV
        '
        Me.colCSV.HeaderText = "colCSV"
        Me.colCSV.Name = "colCSV"
        Me.colCSV.ReadOnly = True
        Me.colCSV.Visible = False
        '
        'pnlParameters
        '
        Me.pnlParameters.AutoScroll = True
        Me.pnlParameters.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlParameters.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlParameters.Controls.Add(Me.pnlUserAccounts)
        Me.pnlParameters.Controls.Add(Me.pnlProductDesc)
        Me.pnlParameters.Controls.Add(Me.pnlMode)
        Me.pnlParameters.Controls.Add(Me.pnlPromotions)
        Me.pnlParameters.Controls.Add(Me.pnlAdjustmentReasons)
        Me.pnlParameters.Controls.Add(Me.pnlAnalysisCodes)
        Me.pnlParameters.Controls.Add(Me.pnlYear)
        Me.pnlParameters.Controls.Add(Me.pnlYearTo)
        Me.pnlParameters.Controls.Add(Me.pnlYearFrom)
        Me.pnlParameters.Controls.Add(Me.pnlMonth)
        Me.pnlParameters.Controls.Add(Me.pnlWeek)
        Me.pnlParameters.Controls.Add(Me.pnlDay)
        Me.pnlParameters.Controls.Add(Me.pnlPeriodType)
        Me.pnlParameters.Controls.Add(Me.pnlDDSO)
        Me.pnlParameters.Controls.Add(Me.pnlAppointmentTypes)
        Me.pnlParameters.Controls.Add(Me.pnlPatientSources)
        Me.pnlParameters.Controls.Add(Me.pnlDateTo)
        Me.pnlParameters.Controls.Add(Me.pnlDateFrom)
        Me.pnlParameters.Controls.Add(Me.pnlBranches)
        Me.pnlParameters.Location = New System.Drawing.Point(230, 0)
        Me.pnlParameters.Name = "pnlParameters"
        Me.pnlParameters.Size = New System.Drawing.Size(180, 728)
        Me.pnlParameters.TabIndex = 6
        '
        'pnlUserAccounts
        '
        Me.pnlUserAccounts.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlUserAccounts.Controls.Add(Me.dgvUserAccounts)
        Me.pnlUserAccounts.Controls.Add(Me.chkUserAccounts)
        Me.pnlUserAccounts.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlUserAccounts.Location = New System.Drawing.Point(0, 1180)
        Me.pnlUserAccounts.Name = "pnlUserAccounts"
        Me.pnlUserAccounts.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlUserAccounts.Size = New System.Drawing.Size(161, 100)
        Me.pnlUserAccounts.TabIndex = 19
        '
        'dgvUserAccounts
        '
        Me.dgvUserAccounts.AllowUserToAddRows = False
        Me.dgvUserAccounts.AllowUserToDeleteRows = False
        Me.dgvUserAccounts.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvUserAccounts.ColumnHeadersVisible = False
        Me.dgvUserAccounts.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colUserAccountID, Me.colUsername, Me.colSelectUserAccount})
        Me.dgvUserAccounts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvUserAccounts.Location = New System.Drawing.Point(2, 25)
        Me.dgvUserAccounts.Name = "dgvUserAccounts"
        Me.dgvUserAccounts.RowHeadersVisible = False
        Me.dgvUserAccounts.RowHeadersWidth = 20
        Me.dgvUserAccounts.Size = New System.Drawing.Size(155, 71)
        Me.dgvUserAccounts.TabIndex = 2
        '
        'colUserAccountID
        '
        Me.colUserAccountID.HeaderText = "colUserAccountID"
        Me.colUserAccountID.Name = "colUserAccountID"
        Me.colUserAccountID.ReadOnly = True
        Me.colUserAccountID.Visible = False
        '
        'colUsername
        '
        Me.colUsername.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colUsername.HeaderText = "colUsername"
        Me.colUsername.Name = "colUsername"
        Me.colUsername.ReadOnly = True
        Me.colUsername.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'colSelectUserAccount
        '
        Me.colSelectUserAccount.HeaderText = "colSelectUserAccount"
        Me.colSelectUserAccount.Name = "colSelectUserAccount"
        Me.colSelectUserAccount.Width = 20
        '
        'chkUserAccounts
        '
        Me.chkUserAccounts.AutoSize = True
        Me.chkUserAccounts.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkUserAccounts.Location = New System.Drawing.Point(2, 2)
        Me.chkUserAccounts.Name = "chkUserAccounts"
        Me.chkUserAccounts.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chkUserAccounts.Size = New System.Drawing.Size(155, 23)
        Me.chkUserAccounts.TabIndex = 1
        Me.chkUserAccounts.Tag = "ChildShade"
        Me.chkUserAccounts.Text = "Doctors"
        Me.chkUserAccounts.UseVisualStyleBackColor = True
        '
        'pnlProductDesc
        '
        Me.pnlProductDesc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlProductDesc.Controls.Add(Me.txtProductDesc)
        Me.pnlProductDesc.Controls.Add(Me.chkProductDesc)
        Me.pnlProductDesc.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlProductDesc.Location = New System.Drawing.Point(0, 1130)
        Me.pnlProductDesc.Name = "pnlProductDesc"
        Me.pnlProductDesc.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlProductDesc.Size = New System.Drawing.Size(161, 50)
        Me.pnlProductDesc.TabIndex = 18
        '
        'txtProductDesc
        '
        Me.txtProductDesc.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtProductDesc.Location = New System.Drawing.Point(2, 25)
        Me.txtProductDesc.MaxLength = 75
        Me.txtProductDesc.Name = "txtProductDesc"
        Me.txtProductDesc.Size = New System.Drawing.Size(155, 20)
        Me.txtProductDesc.TabIndex = 2
        '
        'chkProductDesc
        '
        Me.chkProductDesc.AutoSize = True
        Me.chkProductDesc.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkProductDesc.Location = New System.Drawing.Point(2, 2)
        Me.chkProductDesc.Name = "chkProductDesc"
        Me.chkProductDesc.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chkProductDesc.Size = New System.Drawing.Size(155, 23)
        Me.chkProductDesc.TabIndex = 1
        Me.chkProductDesc.Tag = "ChildShade"
        Me.chkProductDesc.Text = "Product"
        Me.chkProductDesc.UseVisualStyleBackColor = True
        '
        'pnlMode
        '
        Me.pnlMode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMode.Controls.Add(Me.cmbMode)
        Me.pnlMode.Controls.Add(Me.chkMode)
        Me.pnlMode.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMode.Location = New System.Drawing.Point(0, 1080)
        Me.pnlMode.Name = "pnlMode"
        Me.pnlMode.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlMode.Size = New System.Drawing.Size(161, 50)
        Me.pnlMode.TabIndex = 17
        '
        'cmbMode
        '
        Me.cmbMode.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmbMode.FormattingEnabled = True
        Me.cmbMode.Items.AddRange(New Object() {"Optical", "Hearing"})
        Me.cmbMode.Location = New System.Drawing.Point(2, 25)
        Me.cmbMode.Name = "cmbMode"
        Me.cmbMode.Size = New System.Drawing.Size(155, 21)
        Me.cmbMode.TabIndex = 2
        '
        'chkMode
        '
        Me.chkMode.AutoSize = True
        Me.chkMode.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkMode.Location = New System.Drawing.Point(2, 2)
        Me.chkMode.Name = "chkMode"
        Me.chkMode.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chkMode.Size = New System.Drawing.Size(155, 23)
        Me.chkMode.TabIndex = 1
        Me.chkMode.Tag = "ChildShade"
        Me.chkMode.Text = "Mode"
        Me.chkMode.UseVisualStyleBackColor = True
        '
        'pnlPromotions
        '
        Me.pnlPromotions.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPromotions.Controls.Add(Me.dgvPromotions)
        Me.pnlPromotions.Controls.Add(Me.chkPromotions)
        Me.pnlPromotions.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlPromotions.Location = New System.Drawing.Point(0, 980)
        Me.pnlPromotions.Name = "pnlPromotions"
        Me.pnlPromotions.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlPromotions.Size = New System.Drawing.Size(161, 100)
        Me.pnlPromotions.TabIndex = 16
        '
        'dgvPromotions
        '
        Me.dgvPromotions.AllowUserToAddRows = False
        Me.dgvPromotions.AllowUserToDeleteRows = False
        Me.dgvPromotions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPromotions.ColumnHeadersVisible = False
        Me.dgvPromotions.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6, Me.DataGridViewCheckBoxColumn3})
        Me.dgvPromotions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvPromotions.Location = New System.Drawing.Point(2, 25)
        Me.dgvPromotions.Name = "dgvPromotions"
        Me.dgvPromotions.RowHeadersVisible = False
        Me.dgvPromotions.RowHeadersWidth = 20
        Me.dgvPromotions.Size = New System.Drawing.Size(155, 71)
        Me.dgvPromotions.TabIndex = 2
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = "colAppointmentTypeID"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.Visible = False
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn6.HeaderText = "colAppointmentTypeName"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'DataGridViewCheckBoxColumn3
        '
        Me.DataGridViewCheckBoxColumn3.HeaderText = "colSelectAppointmentType"
        Me.DataGridViewCheckBoxColumn3.Name = "DataGridViewCheckBoxColumn3"
        Me.DataGridViewCheckBoxColumn3.Width = 20
        '
        'chkPromotions
        '
        Me.chkPromotions.AutoSize = True
        Me.chkPromotions.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkPromotions.Location = New System.Drawing.Point(2, 2)
        Me.chkPromotions.Name = "chkPromotions"
        Me.chkPromotions.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chkPromotions.Size = New System.Drawing.Size(155, 23)
        Me.chkPromotions.TabIndex = 1
        Me.chkPromotions.Tag = "ChildShade"
        Me.chkPromotions.Text = "Promotions"
        Me.chkPromotions.UseVisualStyleBackColor = True
        '
        'pnlAdjustmentReasons
        '
        Me.pnlAdjustmentReasons.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlAdjustmentReasons.Controls.Add(Me.dgvAdjustmentReasons)
        Me.pnlAdjustmentReasons.Controls.Add(Me.chkAdjustmentReasons)
        Me.pnlAdjustmentReasons.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAdjustmentReasons.Location = New System.Drawing.Point(0, 880)
        Me.pnlAdjustmentReasons.Name = "pnlAdjustmentReasons"
        Me.pnlAdjustmentReasons.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlAdjustmentReasons.Size = New System.Drawing.Size(161, 100)
        Me.pnlAdjustmentReasons.TabIndex = 15
        '
        'dgvAdjustmentReasons
        '
        Me.dgvAdjustmentReasons.AllowUserToAddRows = False
        Me.dgvAdjustmentReasons.AllowUserToDeleteRows = False
        Me.dgvAdjustmentReasons.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAdjustmentReasons.ColumnHeadersVisible = False
        Me.dgvAdjustmentReasons.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewCheckBoxColumn2})
        Me.dgvAdjustmentReasons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvAdjustmentReasons.Location = New System.Drawing.Point(2, 25)
        Me.dgvAdjustmentReasons.Name = "dgvAdjustmentReasons"
        Me.dgvAdjustmentReasons.RowHeadersVisible = False
        Me.dgvAdjustmentReasons.RowHeadersWidth = 20
        Me.dgvAdjustmentReasons.Size = New System.Drawing.Size(155, 71)
        Me.dgvAdjustmentReasons.TabIndex = 2
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "colAppointmentTypeID"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Visible = False
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn4.HeaderText = "colAppointmentTypeName"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'DataGridViewCheckBoxColumn2
        '
        Me.DataGridViewCheckBoxColumn2.HeaderText = "colSelectAppointmentType"
        Me.DataGridViewCheckBoxColumn2.Name = "DataGridViewCheckBoxColumn2"
        Me.DataGridViewCheckBoxColumn2.Width = 20
        '
        'chkAdjustmentReasons
        '
        Me.chkAdjustmentReasons.AutoSize = True
        Me.chkAdjustmentReasons.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkAdjustmentReasons.Location = New System.Drawing.Point(2, 2)
        Me.chkAdjustmentReasons.Name = "chkAdjustmentReasons"
        Me.chkAdjustmentReasons.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chkAdjustmentReasons.Size = New System.Drawing.Size(155, 23)
        Me.chkAdjustmentReasons.TabIndex = 1
        Me.chkAdjustmentReasons.Tag = "ChildShade"
        Me.chkAdjustmentReasons.Text = "Adjustment reasons"
        Me.chkAdjustmentReasons.UseVisualStyleBackColor = True
        '
        'pnlAnalysisCodes
        '
        Me.pnlAnalysisCodes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlAnalysisCodes.Controls.Add(Me.dgvAnalysisCodes)
        Me.pnlAnalysisCodes.Controls.Add(Me.chkAnalysisCodes)
        Me.pnlAnalysisCodes.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAnalysisCodes.Location = New System.Drawing.Point(0, 780)
        Me.pnlAnalysisCodes.Name = "pnlAnalysisCodes"
        Me.pnlAnalysisCodes.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlAnalysisCodes.Size = New System.Drawing.Size(161, 100)
        Me.pnlAnalysisCodes.TabIndex = 14
        '
        'dgvAnalysisCodes
        '
        Me.dgvAnalysisCodes.AllowUserToAddRows = False
        Me.dgvAnalysisCodes.AllowUserToDeleteRows = False
        Me.dgvAnalysisCodes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAnalysisCodes.ColumnHeadersVisible = False
        Me.dgvAnalysisCodes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewCheckBoxColumn1})
        Me.dgvAnalysisCodes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvAnalysisCodes.Location = New System.Drawing.Point(2, 25)
        Me.dgvAnalysisCodes.Name = "dgvAnalysisCodes"
        Me.dgvAnalysisCodes.RowHeadersVisible = False
        Me.dgvAnalysisCodes.RowHeadersWidth = 20
        Me.dgvAnalysisCodes.Size = New System.Drawing.Size(155, 71)
        Me.dgvAnalysisCodes.TabIndex = 2
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "colAppointmentTypeID"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Visible = False
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn2.HeaderText = "colAppointmentTypeName"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        '
        'DataGridViewCheckBoxColumn1
        '
        Me.DataGridViewCheckBoxColumn1.HeaderText = "colSelectAppointmentType"
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        Me.DataGridViewCheckBoxColumn1.Width = 20
        '
        'chkAnalysisCodes
        '
        Me.chkAnalysisCodes.AutoSize = True
        Me.chkAnalysisCodes.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkAnalysisCodes.Location = New System.Drawing.Point(2, 2)
        Me.chkAnalysisCodes.Name = "chkAnalysisCodes"
        Me.chkAnalysisCodes.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chkAnalysisCodes.Size = New System.Drawing.Size(155, 23)
        Me.chkAnalysisCodes.TabIndex = 1
        Me.chkAnalysisCodes.Tag = "ChildShade"
        Me.chkAnalysisCodes.Text = "Analysis codes"
        Me.chkAnalysisCodes.UseVisualStyleBackColor = True
        '
        'pnlYear
        '
        Me.pnlYear.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlYear.Controls.Add(Me.txtYear)
        Me.pnlYear.Controls.Add(Me.chkYear)
        Me.pnlYear.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlYear.Location = New System.Drawing.Point(0, 730)
        Me.pnlYear.Name = "pnlYear"
        Me.pnlYear.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlYear.Size = New System.Drawing.Size(161, 50)
        Me.pnlYear.TabIndex = 13
        '
        'txtYear
        '
        Me.txtYear.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtYear.Location = New System.Drawing.Point(2, 25)
        Me.txtYear.Name = "txtYear"
        Me.txtYear.Size = New System.Drawing.Size(155, 20)
        Me.txtYear.TabIndex = 2
        '
        'chkYear
        '
        Me.chkYear.AutoSize = True
        Me.chkYear.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkYear.Location = New System.Drawing.Point(2, 2)
        Me.chkYear.Name = "chkYear"
        Me.chkYear.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chkYear.Size = New System.Drawing.Size(155, 23)
        Me.chkYear.TabIndex = 1
        Me.chkYear.Tag = "ChildShade"
        Me.chkYear.Text = "Year"
        Me.chkYear.UseVisualStyleBackColor = True
        '
        'pnlYearFrom
        '
        Me.pnlYearFrom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlYearFrom.Controls.Add(Me.txtYearFrom)
        Me.pnlYearFrom.Controls.Add(Me.chkYearFrom)
        Me.pnlYearFrom.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlYearFrom.Location = New System.Drawing.Point(0, 680)
        Me.pnlYearFrom.Name = "pnlYearFrom"
        Me.pnlYearFrom.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlYearFrom.Size = New System.Drawing.Size(161, 50)
        Me.pnlYearFrom.TabIndex = 12
        '
        'txtYearFrom
        '
        Me.txtYearFrom.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtYearFrom.Location = New System.Drawing.Point(2, 25)
        Me.txtYearFrom.Name = "txtYearFrom"
        Me.txtYearFrom.Size = New System.Drawing.Size(155, 20)
        Me.txtYearFrom.TabIndex = 2
        '
        'chkYearFrom
        '
        Me.chkYearFrom.AutoSize = True
        Me.chkYearFrom.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkYearFrom.Location = New System.Drawing.Point(2, 2)
        Me.chkYearFrom.Name = "chkYearFrom"
        Me.chkYearFrom.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chkYearFrom.Size = New System.Drawing.Size(155, 23)
        Me.chkYearFrom.TabIndex = 1
        Me.chkYearFrom.Tag = "ChildShade"
        Me.chkYearFrom.Text = "Year from"
        Me.chkYearFrom.UseVisualStyleBackColor = True
        '
        'pnlYearTo
        '
        Me.pnlYearTo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlYearTo.Controls.Add(Me.txtYearTo)
        Me.pnlYearTo.Controls.Add(Me.chkYearTo)
        Me.pnlYearTo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlYearTo.Location = New System.Drawing.Point(0, 630)
        Me.pnlYearTo.Name = "pnlYearTo"
        Me.pnlYearTo.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlYearTo.Size = New System.Drawing.Size(161, 50)
        Me.pnlYearTo.TabIndex = 11
        '
        'txtYearTo
        '
        Me.txtYearTo.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtYearTo.Location = New System.Drawing.Point(2, 25)
        Me.txtYearTo.Name = "txtYearTo"
        Me.txtYearTo.Size = New System.Drawing.Size(155, 20)
        Me.txtYearTo.TabIndex = 2
        '
        'chkYearTo
        '
        Me.chkYearTo.AutoSize = True
        Me.chkYearTo.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkYearTo.Location = New System.Drawing.Point(2, 2)
        Me.chkYearTo.Name = "chkYearTo"
        Me.chkYearTo.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chkYearTo.Size = New System.Drawing.Size(155, 23)
        Me.chkYearTo.TabIndex = 1
        Me.chkYearTo.Tag = "ChildShade"
        Me.chkYearTo.Text = "Year to"
        Me.chkYearTo.UseVisualStyleBackColor = True
        '
        'pnlMonth
        '
        Me.pnlMonth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMonth.Controls.Add(Me.cmbMonth)
        Me.pnlMonth.Controls.Add(Me.chkMonth)
        Me.pnlMonth.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMonth.Location = New System.Drawing.Point(0, 580)
        Me.pnlMonth.Name = "pnlMonth"
        Me.pnlMonth.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlMonth.Size = New System.Drawing.Size(161, 50)
        Me.pnlMonth.TabIndex = 10
        '
        'cmbMonth
        '
        Me.cmbMonth.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmbMonth.FormattingEnabled = True
        Me.cmbMonth.Items.AddRange(New Object() {"January", "February", "March", "April", "May", "June", "July", "August", "September", "October", "November", "December"})
        Me.cmbMonth.Location = New System.Drawing.Point(2, 25)
        Me.cmbMonth.Name = "cmbMonth"
        Me.cmbMonth.Size = New System.Drawing.Size(155, 21)
        Me.cmbMonth.TabIndex = 2
        '
        'chkMonth
        '
        Me.chkMonth.AutoSize = True
        Me.chkMonth.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkMonth.Location = New System.Drawing.Point(2, 2)
        Me.chkMonth.Name = "chkMonth"
        Me.chkMonth.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chkMonth.Size = New System.Drawing.Size(155, 23)
        Me.chkMonth.TabIndex = 1
        Me.chkMonth.Tag = "ChildShade"
        Me.chkMonth.Text = "Month"
        Me.chkMonth.UseVisualStyleBackColor = True
        '
        'pnlWeek
        '
        Me.pnlWeek.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlWeek.Controls.Add(Me.dtpWeek)
        Me.pnlWeek.Controls.Add(Me.chkWeek)
        Me.pnlWeek.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlWeek.Location = New System.Drawing.Point(0, 530)
        Me.pnlWeek.Name = "pnlWeek"
        Me.pnlWeek.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlWeek.Size = New System.Drawing.Size(161, 50)
        Me.pnlWeek.TabIndex = 9
        '
        'dtpWeek
        '
        Me.dtpWeek.Dock = System.Windows.Forms.DockStyle.Top
        Me.dtpWeek.Location = New System.Drawing.Point(2, 25)
        Me.dtpWeek.Name = "dtpWeek"
        Me.dtpWeek.Size = New System.Drawing.Size(155, 20)
        Me.dtpWeek.TabIndex = 2
        '
        'chkWeek
        '
        Me.chkWeek.AutoSize = True
        Me.chkWeek.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkWeek.Location = New System.Drawing.Point(2, 2)
        Me.chkWeek.Name = "chkWeek"
        Me.chkWeek.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chkWeek.Size = New System.Drawing.Size(155, 23)
        Me.chkWeek.TabIndex = 1
        Me.chkWeek.Tag = "ChildShade"
        Me.chkWeek.Text = "Week starting"
        Me.chkWeek.UseVisualStyleBackColor = True
        '
        'pnlDay
        '
        Me.pnlDay.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlDay.Controls.Add(Me.dtpDay)
        Me.pnlDay.Controls.Add(Me.chkDay)
        Me.pnlDay.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDay.Location = New System.Drawing.Point(0, 480)
        Me.pnlDay.Name = "pnlDay"
        Me.pnlDay.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlDay.Size = New System.Drawing.Size(161, 50)
        Me.pnlDay.TabIndex = 8
        '
        'dtpDay
        '
        Me.dtpDay.Dock = System.Windows.Forms.DockStyle.Top
        Me.dtpDay.Location = New System.Drawing.Point(2, 25)
        Me.dtpDay.Name = "dtpDay"
        Me.dtpDay.Size = New System.Drawing.Size(155, 20)
        Me.dtpDay.TabIndex = 2
        '
        'chkDay
        '
        Me.chkDay.AutoSize = True
        Me.chkDay.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkDay.Location = New System.Drawing.Point(2, 2)
        Me.chkDay.Name = "chkDay"
        Me.chkDay.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chkDay.Size = New System.Drawing.Size(155, 23)
        Me.chkDay.TabIndex = 1
        Me.chkDay.Tag = "ChildShade"
        Me.chkDay.Text = "Day"
        Me.chkDay.UseVisualStyleBackColor = True
        '
        'pnlPeriodType
        '
        Me.pnlPeriodType.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPeriodType.Controls.Add(Me.cmbPeriodType)
        Me.pnlPeriodType.Controls.Add(Me.chkPeriodType)
        Me.pnlPeriodType.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlPeriodType.Location = New System.Drawing.Point(0, 430)
        Me.pnlPeriodType.Name = "pnlPeriodType"
        Me.pnlPeriodType.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlPeriodType.Size = New System.Drawing.Size(161, 50)
        Me.pnlPeriodType.TabIndex = 7
        '
        'cmbPeriodType
        '
        Me.cmbPeriodType.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmbPeriodType.FormattingEnabled = True
        Me.cmbPeriodType.Items.AddRange(New Object() {"Day", "Week", "Month", "Year"})
        Me.cmbPeriodType.Location = New System.Drawing.Point(2, 25)
        Me.cmbPeriodType.Name = "cmbPeriodType"
        Me.cmbPeriodType.Size = New System.Drawing.Size(155, 21)
        Me.cmbPeriodType.TabIndex = 2
        '
        'chkPeriodType
        '
        Me.chkPeriodType.AutoSize = True
        Me.chkPeriodType.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkPeriodType.Location = New System.Drawing.Point(2, 2)
        Me.chkPeriodType.Name = "chkPeriodType"
        Me.chkPeriodType.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chkPeriodType.Size = New System.Drawing.Size(155, 23)
        Me.chkPeriodType.TabIndex = 1
        Me.chkPeriodType.Tag = "ChildShade"
        Me.chkPeriodType.Text = "Period length"
        Me.chkPeriodType.UseVisualStyleBackColor = True
        '
        'pnlDDSO
        '
        Me.pnlDDSO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlDDSO.Controls.Add(Me.chkDDSO)
        Me.pnlDDSO.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDDSO.Location = New System.Drawing.Point(0, 400)
        Me.pnlDDSO.Name = "pnlDDSO"
        Me.pnlDDSO.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlDDSO.Size = New System.Drawing.Size(161, 30)
        Me.pnlDDSO.TabIndex = 6
        '
        'chkDDSO
        '
        Me.chkDDSO.AutoSize = True
        Me.chkDDSO.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkDDSO.Location = New System.Drawing.Point(2, 2)
        Me.chkDDSO.Name = "chkDDSO"
        Me.chkDDSO.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.chkDDSO.Size = New System.Drawing.Size(155, 23)
        Me.chkDDSO.TabIndex = 1
        Me.chkDDSO.Tag = "ChildShade"
        Me.chkDDSO.Text = "DD/SO payment types"
        Me.chkDDSO.UseVisualStyleBackColor = True
        '
        'pnlAppointmentTypes
        '
        Me.pnlAppointmentTypes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlAppointmentTypes.Controls.Add(Me.dgvAppointmentTypes)
        Me.pnlAppointmentTypes.Controls.Add(Me.chkAppointmentTypes)
        Me.pnlAppointmentTypes.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAppointmentTypes.Location = New System.Drawing.Point(0, 300)
        Me.pnlAppointmentTypes.Name = "pnlAppointmentTypes"
        Me.pnlAppointmentTypes.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlAppointmentTypes.Size = New System.Drawing.Size(161, 100)
        Me.pnlAppointmentTypes.TabIndex = 5
        '
        'pnlPatientSources
        '
        Me.pnlPatientSources.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPatientSources.Controls.Add(Me.dgvPatientSources)
        Me.pnlPatientSources.Controls.Add(Me.chkPatientSources)
        Me.pnlPatientSources.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlPatientSources.Location = New System.Drawing.Point(0, 200)
        Me.pnlPatientSources.Name = "pnlPatientSources"
        Me.pnlPatientSources.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlPatientSources.Size = New System.Drawing.Size(161, 100)
        Me.pnlPatientSources.TabIndex = 4
        '
        'pnlDateTo
        '
        Me.pnlDateTo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlDateTo.Controls.Add(Me.dtpDateTo)
        Me.pnlDateTo.Controls.Add(Me.chkDateTo)
        Me.pnlDateTo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDateTo.Location = New System.Drawing.Point(0, 150)
        Me.pnlDateTo.Name = "pnlDateTo"
        Me.pnlDateTo.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlDateTo.Size = New System.Drawing.Size(161, 50)
        Me.pnlDateTo.TabIndex = 3
        '
        'pnlDateFrom
        '
        Me.pnlDateFrom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlDateFrom.Controls.Add(Me.dtpDateFrom)
        Me.pnlDateFrom.Controls.Add(Me.chkDateFrom)
        Me.pnlDateFrom.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDateFrom.Location = New System.Drawing.Point(0, 100)
        Me.pnlDateFrom.Name = "pnlDateFrom"
        Me.pnlDateFrom.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlDateFrom.Size = New System.Drawing.Size(161, 50)
        Me.pnlDateFrom.TabIndex = 2
        '
        'pnlBranches
        '
        Me.pnlBranches.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBranches.Controls.Add(Me.dgvBranchIDs)
        Me.pnlBranches.Controls.Add(Me.chkBranchIDs)
        Me.pnlBranches.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBranches.Location = New System.Drawing.Point(0, 0)
        Me.pnlBranches.Name = "pnlBranches"
        Me.pnlBranches.Padding = New System.Windows.Forms.Padding(2)
        Me.pnlBranches.Size = New System.Drawing.Size(161, 100)
        Me.pnlBranches.TabIndex = 1
        '
        'lblParams
        '
        Me.lblParams.AutoSize = True
        Me.lblParams.Location = New System.Drawing.Point(-100, -100)
        Me.lblParams.Name = "lblParams"
        Me.lblParams.Size = New System.Drawing.Size(0, 13)
        Me.lblParams.TabIndex = 0
        '
        'btnMaintenance
        '
        Me.btnMaintenance.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnMaintenance.Location = New System.Drawing.Point(139, 704)
        Me.btnMaintenance.Name = "btnMaintenance"
        Me.btnMaintenance.Size = New System.Drawing.Size(91, 25)
        Me.btnMaintenance.TabIndex = 5
        Me.btnMaintenance.Text = "Maintenance"
        Me.btnMaintenance.UseVisualStyleBackColor = True
        '
        'Reports
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(411, 729)
        Me.Controls.Add(Me.btnMaintenance)
        Me.Controls.Add(Me.lblParams)
        Me.Controls.Add(Me.pnlParameters)
        Me.Controls.Add(Me.dgvReports)
        Me.Controls.Add(Me.btnRun)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.cmbReportCategory)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(427, 1038)
        Me.MinimumSize = New System.Drawing.Size(427, 768)
        Me.Name = "Reports"
        Me.Text = "Management Reports"
        CType(Me.dgvAppointmentTypes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPatientSources, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvBranchIDs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvReports, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlParameters.ResumeLayout(False)
        Me.pnlUserAccounts.ResumeLayout(False)
        Me.pnlUserAccounts.PerformLayout()
        CType(Me.dgvUserAccounts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlProductDesc.ResumeLayout(False)
        Me.pnlProductDesc.PerformLayout()
        Me.pnlMode.ResumeLayout(False)
        Me.pnlMode.PerformLayout()
        Me.pnlPromotions.ResumeLayout(False)
        Me.pnlPromotions.PerformLayout()
        CType(Me.dgvPromotions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAdjustmentReasons.ResumeLayout(False)
        Me.pnlAdjustmentReasons.PerformLayout()
        CType(Me.dgvAdjustmentReasons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAnalysisCodes.ResumeLayout(False)
        Me.pnlAnalysisCodes.PerformLayout()
        CType(Me.dgvAnalysisCodes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlYear.ResumeLayout(False)
        Me.pnlYear.PerformLayout()
        Me.pnlYearFrom.ResumeLayout(False)
        Me.pnlYearFrom.PerformLayout()
        Me.pnlYearTo.ResumeLayout(False)
        Me.pnlYearTo.PerformLayout()
        Me.pnlMonth.ResumeLayout(False)
        Me.pnlMonth.PerformLayout()
        Me.pnlWeek.ResumeLayout(False)
        Me.pnlWeek.PerformLayout()
        Me.pnlDay.ResumeLayout(False)
        Me.pnlDay.PerformLayout()
        Me.pnlPeriodType.ResumeLayout(False)
        Me.pnlPeriodType.PerformLayout()
        Me.pnlDDSO.ResumeLayout(False)
        Me.pnlDDSO.PerformLayout()
        Me.pnlAppointmentTypes.ResumeLayout(False)
        Me.pnlAppointmentTypes.PerformLayout()
        Me.pnlPatientSources.ResumeLayout(False)
        Me.pnlPatientSources.PerformLayout()
        Me.pnlDateTo.ResumeLayout(False)
        Me.pnlDateTo.PerformLayout()
        Me.pnlDateFrom.ResumeLayout(False)
        Me.pnlDateFrom.PerformLayout()
        Me.pnlBranches.ResumeLayout(False)
        Me.pnlBranches.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbReportCategory As System.Windows.Forms.ComboBox
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents dtpDateTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkDateTo As System.Windows.Forms.CheckBox
    Friend WithEvents dtpDateFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkDateFrom As System.Windows.Forms.CheckBox
    Friend WithEvents dgvBranchIDs As System.Windows.Forms.DataGridView
    Friend WithEvents chkBranchIDs As System.Windows.Forms.CheckBox
    Friend WithEvents dgvAppointmentTypes As System.Windows.Forms.DataGridView
    Friend WithEvents chkAppointmentTypes As System.Windows.Forms.CheckBox
    Friend WithEvents dgvPatientSources As System.Windows.Forms.DataGridView
    Friend WithEvents chkPatientSources As System.Windows.Forms.CheckBox
    Friend WithEvents btnRun As System.Windows.Forms.Button
    Friend WithEvents sfdReport As System.Windows.Forms.SaveFileDialog
    Friend WithEvents dgvReports As System.Windows.Forms.DataGridView
    Friend WithEvents pnlParameters As System.Windows.Forms.Panel
    Friend WithEvents pnlBranches As System.Windows.Forms.Panel
    Friend WithEvents pnlPatientSources As System.Windows.Forms.Panel
    Friend WithEvents pnlDateTo As System.Windows.Forms.Panel
    Friend WithEvents pnlDateFrom As System.Windows.Forms.Panel
    Friend WithEvents pnlAppointmentTypes As System.Windows.Forms.Panel
    Friend WithEvents colBranchID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colBranchName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSelectBranch As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colAppointmentTypeID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAppointmentTypeName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSelectAppointmentType As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colPatientSourceID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPatientSourceName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSelectPatientSource As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents lblParams As Label
    Friend WithEvents pnlDDSO As Panel
    Friend WithEvents chkDDSO As CheckBox
    Friend WithEvents pnlPeriodType As Panel
    Friend WithEvents cmbPeriodType As ComboBox
    Friend WithEvents chkPeriodType As CheckBox
    Friend WithEvents pnlWeek As Panel
    Friend WithEvents dtpWeek As DateTimePicker
    Friend WithEvents chkWeek As CheckBox
    Friend WithEvents pnlDay As Panel
    Friend WithEvents dtpDay As DateTimePicker
    Friend WithEvents chkDay As CheckBox
    Friend WithEvents pnlYear As Panel
    Friend WithEvents txtYear As TextBox
    Friend WithEvents chkYear As CheckBox
    Friend WithEvents pnlYearFrom As Panel
    Friend WithEvents txtYearFrom As TextBox
    Friend WithEvents chkYearFrom As CheckBox
    Friend WithEvents pnlYearTo As Panel
    Friend WithEvents txtYearTo As TextBox
    Friend WithEvents chkYearTo As CheckBox
    Friend WithEvents pnlMonth As Panel
    Friend WithEvents cmbMonth As ComboBox
    Friend WithEvents chkMonth As CheckBox
    Friend WithEvents colReportID As DataGridViewTextBoxColumn
    Friend WithEvents colReportName As DataGridViewTextBoxColumn
    Friend WithEvents colReportCategoryID As DataGridViewTextBoxColumn
    Friend WithEvents colIcon As DataGridViewImageColumn
    Friend WithEvents colUserFriendlyName As DataGridViewTextBoxColumn
    Friend WithEvents colReportTypeID As DataGridViewTextBoxColumn
    Friend WithEvents colWidth As DataGridViewTextBoxColumn
    Friend WithEvents colHeight As DataGridViewTextBoxColumn
    Friend WithEvents colLeft As DataGridViewTextBoxColumn
    Friend WithEvents colTop As DataGridViewTextBoxColumn
    Friend WithEvents colCSV As DataGridViewCheckBoxColumn
    Friend WithEvents btnMaintenance As Button
    Friend WithEvents pnlAnalysisCodes As Panel
    Friend WithEvents dgvAnalysisCodes As DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn1 As DataGridViewCheckBoxColumn
    Friend WithEvents chkAnalysisCodes As CheckBox
    Friend WithEvents pnlPromotions As Panel
    Friend WithEvents dgvPromotions As DataGridView
    Friend WithEvents DataGridViewTextBoxColumn5 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn3 As DataGridViewCheckBoxColumn
    Friend WithEvents chkPromotions As CheckBox
    Friend WithEvents pnlAdjustmentReasons As Panel
    Friend WithEvents dgvAdjustmentReasons As DataGridView
    Friend WithEvents DataGridViewTextBoxColumn3 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn2 As DataGridViewCheckBoxColumn
    Friend WithEvents chkAdjustmentReasons As CheckBox
    Friend WithEvents pnlMode As Panel
    Friend WithEvents pnlProductDesc As Panel
    Friend WithEvents pnlUserAccounts As Panel
    Friend WithEvents cmbMode As ComboBox
    Friend WithEvents chkMode As CheckBox
    Friend WithEvents txtProductDesc As TextBox
    Friend WithEvents chkProductDesc As CheckBox
    Friend WithEvents dgvUserAccounts As DataGridView
    Friend WithEvents colUserAccountID As DataGridViewTextBoxColumn
    Friend WithEvents colUsername As DataGridViewTextBoxColumn
    Friend WithEvents colSelectUserAccount As DataGridViewCheckBoxColumn
    Friend WithEvents chkUserAccounts As CheckBox
End Class
