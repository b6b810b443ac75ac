<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCompany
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCompany))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.dgSL = New System.Windows.Forms.DataGridView()
        Me.grpCloud = New System.Windows.Forms.GroupBox()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.btnCreate = New System.Windows.Forms.Button()
        Me.rtbCloud = New System.Windows.Forms.RichTextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rtbLog = New System.Windows.Forms.RichTextBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgSL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCloud.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.dgSL)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(894, 182)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "SupplyLogic"
        '
        'dgSL
        '
        Me.dgSL.AllowUserToAddRows = False
        Me.dgSL.AllowUserToDeleteRows = False
        Me.dgSL.AllowUserToOrderColumns = True
        Me.dgSL.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgSL.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgSL.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgSL.Location = New System.Drawing.Point(15, 19)
        Me.dgSL.Name = "dgSL"
        Me.dgSL.Size = New System.Drawing.Size(862, 142)
        Me.dgSL.TabIndex = 0
        '
        'grpCloud
        '
        Me.grpCloud.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpCloud.Controls.Add(Me.btnExport)
        Me.grpCloud.Controls.Add(Me.btnCreate)
        Me.grpCloud.Controls.Add(Me.rtbCloud)
        Me.grpCloud.Location = New System.Drawing.Point(12, 200)
        Me.grpCloud.Name = "grpCloud"
        Me.grpCloud.Size = New System.Drawing.Size(632, 312)
        Me.grpCloud.TabIndex = 1
        Me.grpCloud.TabStop = False
        Me.grpCloud.Text = "Cloud"
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(488, 48)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(138, 23)
        Me.btnExport.TabIndex = 2
        Me.btnExport.Text = "Export to Cloud"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'btnCreate
        '
        Me.btnCreate.Location = New System.Drawing.Point(488, 19)
        Me.btnCreate.Name = "btnCreate"
        Me.btnCreate.Size = New System.Drawing.Size(138, 23)
        Me.btnCreate.TabIndex = 1
        Me.btnCreate.Text = "Create Table"
        Me.btnCreate.UseVisualStyleBackColor = True
        '
        'rtbCloud
        '
        Me.rtbCloud.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbCloud.Location = New System.Drawing.Point(15, 19)
        Me.rtbCloud.Name = "rtbCloud"
        Me.rtbCloud.Size = New System.Drawing.Size(467, 241)
        Me.rtbCloud.TabIndex = 0
        Me.rtbCloud.Text = ""
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.rtbLog)
        Me.GroupBox3.Location = New System.Drawing.Point(650, 200)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(256, 312)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Logging"
        '
        'rtbLog
        '
        Me.rtbLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbLog.Location = New System.Drawing.Point(15, 19)
        Me.rtbLog.Name = "rtbLog"
        Me.rtbLog.Size = New System.Drawing.Size(224, 287)
        Me.rtbLog.TabIndex = 0
        Me.rtbLog.Text = ""
        '
        'FrmCompany
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(918, 524)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.grpCloud)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmCompany"
        Me.Text = "SupplyLogic - Company"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.dgSL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCloud.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents dgSL As DataGridView
    Friend WithEvents grpCloud As GroupBox
    Friend WithEvents rtbCloud As RichTextBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents rtbLog As RichTextBox
    Friend WithEvents btnCreate As Button
    Friend WithEvents btnExport As Button
End Class
