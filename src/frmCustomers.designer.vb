<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCustomers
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCustomers))
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.dgSL = New System.Windows.Forms.DataGridView()
        Me.btnAddCustomers = New System.Windows.Forms.Button()
        Me.btnCreateTable = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rtbLog = New System.Windows.Forms.RichTextBox()
        Me.grpCloud = New System.Windows.Forms.GroupBox()
        Me.rtbCloud = New System.Windows.Forms.RichTextBox()
        Me.GroupBox4.SuspendLayout()
        CType(Me.dgSL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.grpCloud.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.dgSL)
        Me.GroupBox4.Controls.Add(Me.btnAddCustomers)
        Me.GroupBox4.Controls.Add(Me.btnCreateTable)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(662, 207)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "SupplyLogic Customers (Set up to use EDI)"
        '
        'dgSL
        '
        Me.dgSL.AllowUserToAddRows = False
        Me.dgSL.AllowUserToDeleteRows = False
        Me.dgSL.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgSL.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgSL.Location = New System.Drawing.Point(6, 19)
        Me.dgSL.Name = "dgSL"
        Me.dgSL.ReadOnly = True
        Me.dgSL.Size = New System.Drawing.Size(650, 151)
        Me.dgSL.TabIndex = 7
        '
        'btnAddCustomers
        '
        Me.btnAddCustomers.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAddCustomers.Location = New System.Drawing.Point(97, 176)
        Me.btnAddCustomers.Name = "btnAddCustomers"
        Me.btnAddCustomers.Size = New System.Drawing.Size(87, 23)
        Me.btnAddCustomers.TabIndex = 6
        Me.btnAddCustomers.Text = "Add Customer"
        Me.btnAddCustomers.UseVisualStyleBackColor = True
        '
        'btnCreateTable
        '
        Me.btnCreateTable.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCreateTable.Location = New System.Drawing.Point(6, 176)
        Me.btnCreateTable.Name = "btnCreateTable"
        Me.btnCreateTable.Size = New System.Drawing.Size(85, 23)
        Me.btnCreateTable.TabIndex = 5
        Me.btnCreateTable.Text = "Create Table"
        Me.btnCreateTable.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.rtbLog)
        Me.GroupBox2.Location = New System.Drawing.Point(680, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(241, 471)
        Me.GroupBox2.TabIndex = 6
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
        Me.rtbLog.Size = New System.Drawing.Size(229, 446)
        Me.rtbLog.TabIndex = 0
        Me.rtbLog.Text = ""
        '
        'grpCloud
        '
        Me.grpCloud.Controls.Add(Me.rtbCloud)
        Me.grpCloud.Location = New System.Drawing.Point(12, 225)
        Me.grpCloud.Name = "grpCloud"
        Me.grpCloud.Size = New System.Drawing.Size(662, 258)
        Me.grpCloud.TabIndex = 7
        Me.grpCloud.TabStop = False
        Me.grpCloud.Text = "Cloud"
        '
        'rtbCloud
        '
        Me.rtbCloud.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rtbCloud.Location = New System.Drawing.Point(6, 19)
        Me.rtbCloud.Name = "rtbCloud"
        Me.rtbCloud.Size = New System.Drawing.Size(323, 233)
        Me.rtbCloud.TabIndex = 0
        Me.rtbCloud.Text = ""
        '
        'frmCustomers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(932, 495)
        Me.Controls.Add(Me.grpCloud)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox4)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCustomers"
        Me.Text = "frmCustomers"
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.dgSL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.grpCloud.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents btnAddCustomers As Button
    Friend WithEvents btnCreateTable As Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents rtbLog As RichTextBox
    Friend WithEvents dgSL As DataGridView
    Friend WithEvents grpCloud As GroupBox
    Friend WithEvents rtbCloud As RichTextBox
End Class
