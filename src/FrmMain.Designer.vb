<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CompanyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EDIToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProductToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lbxDatabase = New System.Windows.Forms.ListBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rtbLog = New System.Windows.Forms.RichTextBox()
        Me.btnSendTestEmail = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.lbxCompany = New System.Windows.Forms.ListBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rtbCustomer = New System.Windows.Forms.RichTextBox()
        Me.btnSendCustEmail = New System.Windows.Forms.Button()
        Me.lbxCustomers = New System.Windows.Forms.ListBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.lblProcessingMessage = New System.Windows.Forms.Label()
        Me.lblTimerUpdate = New System.Windows.Forms.Label()
        Me.btnStopTimer = New System.Windows.Forms.Button()
        Me.btnStartTimer = New System.Windows.Forms.Button()
        Me.clbTasks = New System.Windows.Forms.CheckedListBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.BtnRefreshUnsent = New System.Windows.Forms.Button()
        Me.dgUnsent = New System.Windows.Forms.DataGridView()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.btnClearLog = New System.Windows.Forms.Button()
        Me.rtbEmailLog = New System.Windows.Forms.RichTextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.BtnRefreshSent = New System.Windows.Forms.Button()
        Me.dgSent = New System.Windows.Forms.DataGridView()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.dgUnsent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.dgSent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingsToolStripMenuItem, Me.ProductToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1353, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DatabaseToolStripMenuItem, Me.CompanyToolStripMenuItem, Me.CustomersToolStripMenuItem, Me.EDIToolStripMenuItem})
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.SettingsToolStripMenuItem.Text = "Settings"
        '
        'DatabaseToolStripMenuItem
        '
        Me.DatabaseToolStripMenuItem.Name = "DatabaseToolStripMenuItem"
        Me.DatabaseToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.DatabaseToolStripMenuItem.Text = "Database"
        '
        'CompanyToolStripMenuItem
        '
        Me.CompanyToolStripMenuItem.Name = "CompanyToolStripMenuItem"
        Me.CompanyToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.CompanyToolStripMenuItem.Text = "Company"
        '
        'CustomersToolStripMenuItem
        '
        Me.CustomersToolStripMenuItem.Name = "CustomersToolStripMenuItem"
        Me.CustomersToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.CustomersToolStripMenuItem.Text = "Customers"
        '
        'EDIToolStripMenuItem
        '
        Me.EDIToolStripMenuItem.Name = "EDIToolStripMenuItem"
        Me.EDIToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.EDIToolStripMenuItem.Text = "EDI"
        '
        'ProductToolStripMenuItem
        '
        Me.ProductToolStripMenuItem.Name = "ProductToolStripMenuItem"
        Me.ProductToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.ProductToolStripMenuItem.Text = "Product"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lbxDatabase)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 40)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(241, 154)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Database"
        '
        'lbxDatabase
        '
        Me.lbxDatabase.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbxDatabase.FormattingEnabled = True
        Me.lbxDatabase.Location = New System.Drawing.Point(6, 19)
        Me.lbxDatabase.Name = "lbxDatabase"
        Me.lbxDatabase.Size = New System.Drawing.Size(229, 121)
        Me.lbxDatabase.TabIndex = 2
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.rtbLog)
        Me.GroupBox2.Location = New System.Drawing.Point(1100, 40)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(241, 477)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Logging"
        '
        'rtbLog
        '
        Me.rtbLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbLog.Location = New System.Drawing.Point(6, 19)
        Me.rtbLog.Name = "rtbLog"
        Me.rtbLog.Size = New System.Drawing.Size(229, 452)
        Me.rtbLog.TabIndex = 0
        Me.rtbLog.Text = ""
        '
        'btnSendTestEmail
        '
        Me.btnSendTestEmail.Location = New System.Drawing.Point(241, 19)
        Me.btnSendTestEmail.Name = "btnSendTestEmail"
        Me.btnSendTestEmail.Size = New System.Drawing.Size(83, 28)
        Me.btnSendTestEmail.TabIndex = 3
        Me.btnSendTestEmail.Text = "Test Email"
        Me.btnSendTestEmail.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.Controls.Add(Me.btnSendTestEmail)
        Me.GroupBox5.Controls.Add(Me.lbxCompany)
        Me.GroupBox5.Location = New System.Drawing.Point(259, 40)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(347, 154)
        Me.GroupBox5.TabIndex = 5
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Company"
        '
        'lbxCompany
        '
        Me.lbxCompany.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbxCompany.FormattingEnabled = True
        Me.lbxCompany.Location = New System.Drawing.Point(6, 19)
        Me.lbxCompany.Name = "lbxCompany"
        Me.lbxCompany.Size = New System.Drawing.Size(229, 121)
        Me.lbxCompany.TabIndex = 2
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.rtbCustomer)
        Me.GroupBox3.Controls.Add(Me.btnSendCustEmail)
        Me.GroupBox3.Controls.Add(Me.lbxCustomers)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 200)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(594, 311)
        Me.GroupBox3.TabIndex = 6
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Customers"
        '
        'rtbCustomer
        '
        Me.rtbCustomer.Location = New System.Drawing.Point(241, 19)
        Me.rtbCustomer.Name = "rtbCustomer"
        Me.rtbCustomer.Size = New System.Drawing.Size(241, 277)
        Me.rtbCustomer.TabIndex = 4
        Me.rtbCustomer.Text = ""
        '
        'btnSendCustEmail
        '
        Me.btnSendCustEmail.Location = New System.Drawing.Point(488, 19)
        Me.btnSendCustEmail.Name = "btnSendCustEmail"
        Me.btnSendCustEmail.Size = New System.Drawing.Size(83, 28)
        Me.btnSendCustEmail.TabIndex = 3
        Me.btnSendCustEmail.Text = "Test Email"
        Me.btnSendCustEmail.UseVisualStyleBackColor = True
        '
        'lbxCustomers
        '
        Me.lbxCustomers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbxCustomers.FormattingEnabled = True
        Me.lbxCustomers.Location = New System.Drawing.Point(6, 19)
        Me.lbxCustomers.Name = "lbxCustomers"
        Me.lbxCustomers.Size = New System.Drawing.Size(229, 277)
        Me.lbxCustomers.TabIndex = 2
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.TabControl1)
        Me.GroupBox4.Location = New System.Drawing.Point(612, 40)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(482, 471)
        Me.GroupBox4.TabIndex = 7
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Scheduler"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(6, 19)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(470, 446)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.lblProcessingMessage)
        Me.TabPage1.Controls.Add(Me.lblTimerUpdate)
        Me.TabPage1.Controls.Add(Me.btnStopTimer)
        Me.TabPage1.Controls.Add(Me.btnStartTimer)
        Me.TabPage1.Controls.Add(Me.clbTasks)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(462, 420)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Settings"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'lblProcessingMessage
        '
        Me.lblProcessingMessage.AutoSize = True
        Me.lblProcessingMessage.Location = New System.Drawing.Point(6, 24)
        Me.lblProcessingMessage.Name = "lblProcessingMessage"
        Me.lblProcessingMessage.Size = New System.Drawing.Size(16, 13)
        Me.lblProcessingMessage.TabIndex = 5
        Me.lblProcessingMessage.Text = "..."
        '
        'lblTimerUpdate
        '
        Me.lblTimerUpdate.AutoSize = True
        Me.lblTimerUpdate.Location = New System.Drawing.Point(6, 11)
        Me.lblTimerUpdate.Name = "lblTimerUpdate"
        Me.lblTimerUpdate.Size = New System.Drawing.Size(109, 13)
        Me.lblTimerUpdate.TabIndex = 4
        Me.lblTimerUpdate.Text = "Last Updated : Never"
        '
        'btnStopTimer
        '
        Me.btnStopTimer.Location = New System.Drawing.Point(381, 35)
        Me.btnStopTimer.Name = "btnStopTimer"
        Me.btnStopTimer.Size = New System.Drawing.Size(75, 23)
        Me.btnStopTimer.TabIndex = 3
        Me.btnStopTimer.Text = "Stop Timer"
        Me.btnStopTimer.UseVisualStyleBackColor = True
        '
        'btnStartTimer
        '
        Me.btnStartTimer.Location = New System.Drawing.Point(381, 6)
        Me.btnStartTimer.Name = "btnStartTimer"
        Me.btnStartTimer.Size = New System.Drawing.Size(75, 23)
        Me.btnStartTimer.TabIndex = 2
        Me.btnStartTimer.Text = "Start Timer"
        Me.btnStartTimer.UseVisualStyleBackColor = True
        '
        'clbTasks
        '
        Me.clbTasks.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.clbTasks.FormattingEnabled = True
        Me.clbTasks.Location = New System.Drawing.Point(6, 66)
        Me.clbTasks.Name = "clbTasks"
        Me.clbTasks.Size = New System.Drawing.Size(232, 349)
        Me.clbTasks.TabIndex = 1
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.BtnRefreshUnsent)
        Me.TabPage2.Controls.Add(Me.dgUnsent)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(462, 420)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Unprocessed"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'BtnRefreshUnsent
        '
        Me.BtnRefreshUnsent.Location = New System.Drawing.Point(381, 6)
        Me.BtnRefreshUnsent.Name = "BtnRefreshUnsent"
        Me.BtnRefreshUnsent.Size = New System.Drawing.Size(75, 23)
        Me.BtnRefreshUnsent.TabIndex = 3
        Me.BtnRefreshUnsent.Text = "Refresh "
        Me.BtnRefreshUnsent.UseVisualStyleBackColor = True
        '
        'dgUnsent
        '
        Me.dgUnsent.AllowUserToAddRows = False
        Me.dgUnsent.AllowUserToDeleteRows = False
        Me.dgUnsent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgUnsent.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgUnsent.Location = New System.Drawing.Point(6, 49)
        Me.dgUnsent.Name = "dgUnsent"
        Me.dgUnsent.ReadOnly = True
        Me.dgUnsent.Size = New System.Drawing.Size(450, 365)
        Me.dgUnsent.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.btnClearLog)
        Me.TabPage4.Controls.Add(Me.rtbEmailLog)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(462, 420)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Email Log"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'btnClearLog
        '
        Me.btnClearLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearLog.Location = New System.Drawing.Point(371, 14)
        Me.btnClearLog.Name = "btnClearLog"
        Me.btnClearLog.Size = New System.Drawing.Size(83, 28)
        Me.btnClearLog.TabIndex = 4
        Me.btnClearLog.Text = "Clear"
        Me.btnClearLog.UseVisualStyleBackColor = True
        '
        'rtbEmailLog
        '
        Me.rtbEmailLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbEmailLog.Location = New System.Drawing.Point(8, 48)
        Me.rtbEmailLog.Name = "rtbEmailLog"
        Me.rtbEmailLog.Size = New System.Drawing.Size(446, 367)
        Me.rtbEmailLog.TabIndex = 1
        Me.rtbEmailLog.Text = ""
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.BtnRefreshSent)
        Me.TabPage3.Controls.Add(Me.dgSent)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(462, 420)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Completed"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'BtnRefreshSent
        '
        Me.BtnRefreshSent.Location = New System.Drawing.Point(381, 6)
        Me.BtnRefreshSent.Name = "BtnRefreshSent"
        Me.BtnRefreshSent.Size = New System.Drawing.Size(75, 23)
        Me.BtnRefreshSent.TabIndex = 4
        Me.BtnRefreshSent.Text = "Refresh "
        Me.BtnRefreshSent.UseVisualStyleBackColor = True
        '
        'dgSent
        '
        Me.dgSent.AllowUserToAddRows = False
        Me.dgSent.AllowUserToDeleteRows = False
        Me.dgSent.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgSent.Location = New System.Drawing.Point(6, 49)
        Me.dgSent.Name = "dgSent"
        Me.dgSent.ReadOnly = True
        Me.dgSent.Size = New System.Drawing.Size(450, 365)
        Me.dgSent.TabIndex = 1
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1353, 529)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FrmMain"
        Me.Text = "WelvaZo - Remote Order Module"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.dgUnsent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        CType(Me.dgSent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents SettingsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DatabaseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EDIToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents lbxDatabase As ListBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents rtbLog As RichTextBox
    Friend WithEvents btnSendTestEmail As Button
    Friend WithEvents CompanyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents lbxCompany As ListBox
    Friend WithEvents CustomersToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents rtbCustomer As RichTextBox
    Friend WithEvents btnSendCustEmail As Button
    Friend WithEvents lbxCustomers As ListBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents clbTasks As CheckedListBox
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents Timer1 As Timer
    Friend WithEvents btnStopTimer As Button
    Friend WithEvents btnStartTimer As Button
    Friend WithEvents lblTimerUpdate As Label
    Friend WithEvents dgUnsent As DataGridView
    Friend WithEvents dgSent As DataGridView
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents btnClearLog As Button
    Friend WithEvents rtbEmailLog As RichTextBox
    Friend WithEvents lblProcessingMessage As Label
    Friend WithEvents BtnRefreshUnsent As Button
    Friend WithEvents BtnRefreshSent As Button
    Friend WithEvents ProductToolStripMenuItem As ToolStripMenuItem
End Class
