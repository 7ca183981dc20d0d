<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportYearComparison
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
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportYearComparison))
        Me.sfdReport = New System.Windows.Forms.SaveFileDialog()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.dgvReport1 = New System.Windows.Forms.DataGridView()
        Me.dgvReport2 = New System.Windows.Forms.DataGridView()
        Me.chtReport1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        CType(Me.dgvReport1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvReport2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chtReport1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sfdReport
        '
        Me.sfdReport.Filter = "XLSX Files (*.xlsx)|*.xlsx"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(897, 703)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(110, 25)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "Close Report"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        Me.btnExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnExport.Location = New System.Drawing.Point(0, 703)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(110, 25)
        Me.btnExport.TabIndex = 4
        Me.btnExport.Text = "Export To Excel"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'dgvReport1
        '
        Me.dgvReport1.AllowUserToAddRows = False
        Me.dgvReport1.AllowUserToDeleteRows = False
        Me.dgvReport1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgvReport1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvReport1.ColumnHeadersVisible = False
        Me.dgvReport1.Location = New System.Drawing.Point(0, 0)
        Me.dgvReport1.MultiSelect = False
        Me.dgvReport1.Name = "dgvReport1"
        Me.dgvReport1.ReadOnly = True
        Me.dgvReport1.RowHeadersVisible = False
        Me.dgvReport1.RowHeadersWidth = 20
        Me.dgvReport1.Size = New System.Drawing.Size(1007, 350)
        Me.dgvReport1.TabIndex = 1
        '
        'dgvReport2
        '
        Me.dgvReport2.AllowUserToAddRows = False
        Me.dgvReport2.AllowUserToDeleteRows = False
        Me.dgvReport2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgvReport2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvReport2.ColumnHeadersVisible = False
        Me.dgvReport2.Location = New System.Drawing.Point(0, 351)
        Me.dgvReport2.MultiSelect = False
        Me.dgvReport2.Name = "dgvReport2"
        Me.dgvReport2.ReadOnly = True
        Me.dgvReport2.RowHeadersVisible = False
        Me.dgvReport2.RowHeadersWidth = 20
        Me.dgvReport2.Size = New System.Drawing.Size(503, 350)
        Me.dgvReport2.TabIndex = 2
        '
        'chtReport1
        '
        ChartArea1.Name = "ChartArea1"
        Me.chtReport1.ChartAreas.Add(ChartArea1)
        Legend1.Name = "Legend1"
        Me.chtReport1.Legends.Add(Legend1)
        Me.chtReport1.Location = New System.Drawing.Point(506, 353)
        Me.chtReport1.Name = "chtReport1"
        Series1.ChartArea = "ChartArea1"
        Series1.Legend = "Legend1"
        Series1.Name = "Series1"
        Me.chtReport1.Series.Add(Series1)
        Me.chtReport1.Size = New System.Drawing.Size(501, 348)
        Me.chtReport1.TabIndex = 3
        Me.chtReport1.Text = "Chart1"
        '
        'ReportYearComparison
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 729)
        Me.Controls.Add(Me.chtReport1)
        Me.Controls.Add(Me.dgvReport2)
        Me.Controls.Add(Me.dgvReport1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnExport)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ReportYearComparison"
        Me.Text = "Sales Year Comparison"
        CType(Me.dgvReport1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvReport2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chtReport1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents sfdReport As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents dgvReport1 As System.Windows.Forms.DataGridView
    Friend WithEvents dgvReport2 As System.Windows.Forms.DataGridView
    Friend WithEvents chtReport1 As System.Windows.Forms.DataVisualization.Charting.Chart
End Class
