<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmProduct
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmProduct))
        Me.rtbLog = New System.Windows.Forms.RichTextBox()
        Me.lblReceiver = New System.Windows.Forms.Label()
        Me.txtReceiver = New System.Windows.Forms.TextBox()
        Me.lblSender = New System.Windows.Forms.Label()
        Me.txtSender = New System.Windows.Forms.TextBox()
        Me.cboCompany = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtUPC = New System.Windows.Forms.TextBox()
        Me.picUPC = New System.Windows.Forms.PictureBox()
        Me.btnLoad = New System.Windows.Forms.Button()
        CType(Me.picUPC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rtbLog
        '
        Me.rtbLog.Location = New System.Drawing.Point(319, 12)
        Me.rtbLog.Name = "rtbLog"
        Me.rtbLog.Size = New System.Drawing.Size(506, 439)
        Me.rtbLog.TabIndex = 16
        Me.rtbLog.Text = ""
        '
        'lblReceiver
        '
        Me.lblReceiver.AutoSize = True
        Me.lblReceiver.Location = New System.Drawing.Point(10, 72)
        Me.lblReceiver.Name = "lblReceiver"
        Me.lblReceiver.Size = New System.Drawing.Size(50, 13)
        Me.lblReceiver.TabIndex = 15
        Me.lblReceiver.Text = "Receiver"
        '
        'txtReceiver
        '
        Me.txtReceiver.Location = New System.Drawing.Point(70, 69)
        Me.txtReceiver.Name = "txtReceiver"
        Me.txtReceiver.Size = New System.Drawing.Size(243, 20)
        Me.txtReceiver.TabIndex = 14
        '
        'lblSender
        '
        Me.lblSender.AutoSize = True
        Me.lblSender.Location = New System.Drawing.Point(10, 46)
        Me.lblSender.Name = "lblSender"
        Me.lblSender.Size = New System.Drawing.Size(41, 13)
        Me.lblSender.TabIndex = 13
        Me.lblSender.Text = "Sender"
        '
        'txtSender
        '
        Me.txtSender.Location = New System.Drawing.Point(70, 43)
        Me.txtSender.Name = "txtSender"
        Me.txtSender.Size = New System.Drawing.Size(243, 20)
        Me.txtSender.TabIndex = 12
        '
        'cboCompany
        '
        Me.cboCompany.FormattingEnabled = True
        Me.cboCompany.Location = New System.Drawing.Point(10, 12)
        Me.cboCompany.Name = "cboCompany"
        Me.cboCompany.Size = New System.Drawing.Size(303, 21)
        Me.cboCompany.TabIndex = 11
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 182)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "UPC"
        '
        'txtUPC
        '
        Me.txtUPC.Location = New System.Drawing.Point(70, 179)
        Me.txtUPC.Name = "txtUPC"
        Me.txtUPC.Size = New System.Drawing.Size(243, 20)
        Me.txtUPC.TabIndex = 17
        Me.txtUPC.Text = "000258109500"
        '
        'picUPC
        '
        Me.picUPC.Location = New System.Drawing.Point(13, 237)
        Me.picUPC.Name = "picUPC"
        Me.picUPC.Size = New System.Drawing.Size(300, 212)
        Me.picUPC.TabIndex = 19
        Me.picUPC.TabStop = False
        '
        'btnLoad
        '
        Me.btnLoad.Location = New System.Drawing.Point(238, 205)
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Size = New System.Drawing.Size(75, 23)
        Me.btnLoad.TabIndex = 20
        Me.btnLoad.Text = "Load"
        Me.btnLoad.UseVisualStyleBackColor = True
        '
        'FrmProduct
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(839, 461)
        Me.Controls.Add(Me.btnLoad)
        Me.Controls.Add(Me.picUPC)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtUPC)
        Me.Controls.Add(Me.rtbLog)
        Me.Controls.Add(Me.lblReceiver)
        Me.Controls.Add(Me.txtReceiver)
        Me.Controls.Add(Me.lblSender)
        Me.Controls.Add(Me.txtSender)
        Me.Controls.Add(Me.cboCompany)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmProduct"
        Me.Text = "frmProduct"
        CType(Me.picUPC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents rtbLog As RichTextBox
    Friend WithEvents lblReceiver As Label
    Friend WithEvents txtReceiver As TextBox
    Friend WithEvents lblSender As Label
    Friend WithEvents txtSender As TextBox
    Friend WithEvents cboCompany As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents txtUPC As TextBox
    Friend WithEvents picUPC As PictureBox
    Friend WithEvents btnLoad As Button
End Class
