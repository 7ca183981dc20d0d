<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProductKey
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProductKey))
        Me.lblAlready = New System.Windows.Forms.Label()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.btnCheckKey = New System.Windows.Forms.Button()
        Me.btnQuit = New System.Windows.Forms.Button()
        Me.tmrFindText = New System.Windows.Forms.Timer(Me.components)
        Me.pnlProductKey = New System.Windows.Forms.Panel()
        Me.chkLinkToTest = New System.Windows.Forms.CheckBox()
        Me.lblContactInfo = New System.Windows.Forms.Label()
        Me.lblSecurity = New System.Windows.Forms.Label()
        Me.txtProductKey = New System.Windows.Forms.TextBox()
        Me.txtTel = New System.Windows.Forms.TextBox()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.lblUnsupported = New System.Windows.Forms.Label()
        Me.pnlProductKey1 = New System.Windows.Forms.Panel()
        Me.lblProductKey = New System.Windows.Forms.Label()
        Me.lblExample = New System.Windows.Forms.Label()
        Me.pnlButtons.SuspendLayout()
        Me.pnlProductKey.SuspendLayout()
        Me.pnlProductKey1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblAlready
        '
        Me.lblAlready.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.lblAlready.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblAlready.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAlready.ForeColor = System.Drawing.Color.Black
        Me.lblAlready.Location = New System.Drawing.Point(0, 60)
        Me.lblAlready.Name = "lblAlready"
        Me.lblAlready.Padding = New System.Windows.Forms.Padding(6, 6, 0, 0)
        Me.lblAlready.Size = New System.Drawing.Size(567, 34)
        Me.lblAlready.TabIndex = 2
        Me.lblAlready.Text = "If you already have a product key, please enter it here"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnCheckKey)
        Me.pnlButtons.Controls.Add(Me.btnQuit)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 355)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.pnlButtons.Size = New System.Drawing.Size(567, 63)
        Me.pnlButtons.TabIndex = 3
        Me.pnlButtons.Tag = "Bottom"
        '
        'btnCheckKey
        '
        Me.btnCheckKey.BackColor = System.Drawing.Color.Transparent
        Me.btnCheckKey.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnCheckKey.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSkyBlue
        Me.btnCheckKey.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCheckKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnCheckKey.ForeColor = System.Drawing.Color.Black
        Me.btnCheckKey.Image = My.Resources.Resources.icons8_ok_30
        Me.btnCheckKey.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCheckKey.Location = New System.Drawing.Point(2, 0)
        Me.btnCheckKey.Name = "btnCheckKey"
        Me.btnCheckKey.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.btnCheckKey.Size = New System.Drawing.Size(457, 63)
        Me.btnCheckKey.TabIndex = 11
        Me.btnCheckKey.Tag = ""
        Me.btnCheckKey.Text = "Check key is valid && Setup my computer"
        Me.btnCheckKey.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCheckKey.UseVisualStyleBackColor = False
        '
        'btnQuit
        '
        Me.btnQuit.AutoSize = True
        Me.btnQuit.BackColor = System.Drawing.Color.Transparent
        Me.btnQuit.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnQuit.FlatAppearance.MouseOverBackColor = System.Drawing.Color.LightSkyBlue
        Me.btnQuit.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnQuit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnQuit.ForeColor = System.Drawing.Color.Black
        Me.btnQuit.Image = My.Resources.Resources.icons8_cancel_30
        Me.btnQuit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnQuit.Location = New System.Drawing.Point(459, 0)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.btnQuit.Size = New System.Drawing.Size(108, 63)
        Me.btnQuit.TabIndex = 12
        Me.btnQuit.Tag = ""
        Me.btnQuit.Text = "Cancel"
        Me.btnQuit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnQuit.UseVisualStyleBackColor = False
        '
        'tmrFindText
        '
        Me.tmrFindText.Enabled = True
        Me.tmrFindText.Interval = 1000
        '
        'pnlProductKey
        '
        Me.pnlProductKey.Controls.Add(Me.chkLinkToTest)
        Me.pnlProductKey.Controls.Add(Me.lblContactInfo)
        Me.pnlProductKey.Controls.Add(Me.lblSecurity)
        Me.pnlProductKey.Controls.Add(Me.txtProductKey)
        Me.pnlProductKey.Controls.Add(Me.txtTel)
        Me.pnlProductKey.Controls.Add(Me.txtEmail)
        Me.pnlProductKey.Controls.Add(Me.lblUnsupported)
        Me.pnlProductKey.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlProductKey.Location = New System.Drawing.Point(0, 130)
        Me.pnlProductKey.Name = "pnlProductKey"
        Me.pnlProductKey.Padding = New System.Windows.Forms.Padding(6)
        Me.pnlProductKey.Size = New System.Drawing.Size(567, 225)
        Me.pnlProductKey.TabIndex = 2
        Me.pnlProductKey.Tag = "Bottom"
        '
        'chkLinkToTest
        '
        Me.chkLinkToTest.AutoSize = True
        Me.chkLinkToTest.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkLinkToTest.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkLinkToTest.Location = New System.Drawing.Point(6, 85)
        Me.chkLinkToTest.Name = "chkLinkToTest"
        Me.chkLinkToTest.Size = New System.Drawing.Size(555, 17)
        Me.chkLinkToTest.TabIndex = 6
        Me.chkLinkToTest.Text = "Link to the test database"
        Me.chkLinkToTest.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkLinkToTest.UseVisualStyleBackColor = True
        Me.chkLinkToTest.Visible = False
        '
        'lblContactInfo
        '
        Me.lblContactInfo.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.lblContactInfo.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblContactInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContactInfo.ForeColor = System.Drawing.Color.Black
        Me.lblContactInfo.Location = New System.Drawing.Point(6, 103)
        Me.lblContactInfo.Name = "lblContactInfo"
        Me.lblContactInfo.Size = New System.Drawing.Size(555, 21)
        Me.lblContactInfo.TabIndex = 7
        Me.lblContactInfo.Text = "Contact"
        '
        'lblSecurity
        '
        Me.lblSecurity.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.lblSecurity.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSecurity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSecurity.ForeColor = System.Drawing.Color.Black
        Me.lblSecurity.Location = New System.Drawing.Point(6, 30)
        Me.lblSecurity.Name = "lblSecurity"
        Me.lblSecurity.Padding = New System.Windows.Forms.Padding(6, 6, 0, 0)
        Me.lblSecurity.Size = New System.Drawing.Size(555, 55)
        Me.lblSecurity.TabIndex = 5
        Me.lblSecurity.Text = "For security reasons, 3 failed attempts will lock you out for 5 minutes. 10 fail" & _
    "ed attempts will lock you out permanently, and the practice owner will need to c" & _
    "ontact support."
        '
        'txtProductKey
        '
        Me.txtProductKey.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtProductKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProductKey.Location = New System.Drawing.Point(6, 6)
        Me.txtProductKey.Name = "txtProductKey"
        Me.txtProductKey.Size = New System.Drawing.Size(555, 24)
        Me.txtProductKey.TabIndex = 4
        '
        'txtTel
        '
        Me.txtTel.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.txtTel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtTel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTel.Location = New System.Drawing.Point(6, 124)
        Me.txtTel.Name = "txtTel"
        Me.txtTel.ReadOnly = True
        Me.txtTel.Size = New System.Drawing.Size(555, 19)
        Me.txtTel.TabIndex = 8
        Me.txtTel.TabStop = False
        Me.txtTel.Text = "Tel"
        '
        'txtEmail
        '
        Me.txtEmail.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.txtEmail.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEmail.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmail.Location = New System.Drawing.Point(6, 143)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.ReadOnly = True
        Me.txtEmail.Size = New System.Drawing.Size(555, 19)
        Me.txtEmail.TabIndex = 9
        Me.txtEmail.TabStop = False
        Me.txtEmail.Text = "Email"
        '
        'lblUnsupported
        '
        Me.lblUnsupported.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.lblUnsupported.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblUnsupported.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnsupported.ForeColor = System.Drawing.Color.Maroon
        Me.lblUnsupported.Location = New System.Drawing.Point(6, 162)
        Me.lblUnsupported.Name = "lblUnsupported"
        Me.lblUnsupported.Padding = New System.Windows.Forms.Padding(6, 6, 0, 0)
        Me.lblUnsupported.Size = New System.Drawing.Size(555, 57)
        Me.lblUnsupported.TabIndex = 10
        Me.lblUnsupported.Text = "Unsupported Windows Version Detected."
        Me.lblUnsupported.Visible = False
        '
        'pnlProductKey1
        '
        Me.pnlProductKey1.Controls.Add(Me.lblProductKey)
        Me.pnlProductKey1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlProductKey1.Location = New System.Drawing.Point(0, 0)
        Me.pnlProductKey1.Name = "pnlProductKey1"
        Me.pnlProductKey1.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.pnlProductKey1.Size = New System.Drawing.Size(567, 60)
        Me.pnlProductKey1.TabIndex = 1
        Me.pnlProductKey1.Tag = "Bottom"
        '
        'lblProductKey
        '
        Me.lblProductKey.BackColor = System.Drawing.Color.MidnightBlue
        Me.lblProductKey.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblProductKey.Font = New System.Drawing.Font("Segoe UI Semibold", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductKey.ForeColor = System.Drawing.Color.White
        Me.lblProductKey.Location = New System.Drawing.Point(2, 0)
        Me.lblProductKey.Name = "lblProductKey"
        Me.lblProductKey.Size = New System.Drawing.Size(565, 60)
        Me.lblProductKey.TabIndex = 1
        Me.lblProductKey.Text = "Enter a product key"
        Me.lblProductKey.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblExample
        '
        Me.lblExample.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.lblExample.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblExample.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExample.ForeColor = System.Drawing.Color.Black
        Me.lblExample.Location = New System.Drawing.Point(0, 94)
        Me.lblExample.Name = "lblExample"
        Me.lblExample.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.lblExample.Size = New System.Drawing.Size(567, 36)
        Me.lblExample.TabIndex = 3
        Me.lblExample.Text = "The cydeTo product key looks similar to this: PRODUCT KEY: XXXX-XXXX-XXXX-XXXX-" & _
    "XXXXXXX"
        '
        'ProductKey
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.ClientSize = New System.Drawing.Size(567, 418)
        Me.Controls.Add(Me.pnlProductKey)
        Me.Controls.Add(Me.lblExample)
        Me.Controls.Add(Me.lblAlready)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.pnlProductKey1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ProductKey"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlButtons.PerformLayout()
        Me.pnlProductKey.ResumeLayout(False)
        Me.pnlProductKey.PerformLayout()
        Me.pnlProductKey1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblAlready As Label
    Friend WithEvents pnlButtons As Panel
    Friend WithEvents btnCheckKey As Button
    Friend WithEvents btnQuit As Button
    Friend WithEvents tmrFindText As Timer
    Friend WithEvents pnlProductKey As Panel
    Friend WithEvents lblUnsupported As Label
    Friend WithEvents pnlProductKey1 As Panel
    Friend WithEvents lblProductKey As Label
    Friend WithEvents txtProductKey As TextBox
    Friend WithEvents lblSecurity As Label
    Friend WithEvents lblExample As Label
    Friend WithEvents txtTel As TextBox
    Friend WithEvents txtEmail As TextBox
    Friend WithEvents lblContactInfo As Label
    Friend WithEvents chkLinkToTest As CheckBox
End Class
