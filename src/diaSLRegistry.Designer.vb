<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class diaSLRegistry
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
        Me.lblDBServerName = New System.Windows.Forms.Label()
        Me.txtDBServerName = New System.Windows.Forms.TextBox()
        Me.lblLockManagerName = New System.Windows.Forms.Label()
        Me.txtLockManagerName = New System.Windows.Forms.TextBox()
        Me.lblDatabaseName = New System.Windows.Forms.Label()
        Me.txtDatabaseName = New System.Windows.Forms.TextBox()
        Me.lblCompanyID = New System.Windows.Forms.Label()
        Me.txtCompanyID = New System.Windows.Forms.TextBox()
        Me.lblSeconds = New System.Windows.Forms.Label()
        Me.txtSeconds = New System.Windows.Forms.TextBox()
        Me.lblMinutes = New System.Windows.Forms.Label()
        Me.txtMinutes = New System.Windows.Forms.TextBox()
        Me.lblLicenseKey = New System.Windows.Forms.Label()
        Me.txtLicenseKey = New System.Windows.Forms.TextBox()
        Me.lblTrustedCnn = New System.Windows.Forms.Label()
        Me.chkTrustedCnn = New System.Windows.Forms.CheckBox()
        Me.lblUseCloud = New System.Windows.Forms.Label()
        Me.chkUseCloud = New System.Windows.Forms.CheckBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.rtbLog = New System.Windows.Forms.RichTextBox()
        Me.SuspendLayout()
        '
        'lblDBServerName
        '
        Me.lblDBServerName.AutoSize = True
        Me.lblDBServerName.Location = New System.Drawing.Point(12, 15)
        Me.lblDBServerName.Name = "lblDBServerName"
        Me.lblDBServerName.TabIndex = 0
        Me.lblDBServerName.Text = "Database Server"
        '
        'txtDBServerName
        '
        Me.txtDBServerName.Location = New System.Drawing.Point(110, 12)
        Me.txtDBServerName.Name = "txtDBServerName"
        Me.txtDBServerName.Size = New System.Drawing.Size(220, 20)
        Me.txtDBServerName.TabIndex = 1
        '
        'lblLockManagerName
        '
        Me.lblLockManagerName.AutoSize = True
        Me.lblLockManagerName.Location = New System.Drawing.Point(12, 41)
        Me.lblLockManagerName.Name = "lblLockManagerName"
        Me.lblLockManagerName.TabIndex = 2
        Me.lblLockManagerName.Text = "Lock Manager"
        '
        'txtLockManagerName
        '
        Me.txtLockManagerName.Location = New System.Drawing.Point(110, 38)
        Me.txtLockManagerName.Name = "txtLockManagerName"
        Me.txtLockManagerName.Size = New System.Drawing.Size(220, 20)
        Me.txtLockManagerName.TabIndex = 3
        '
        'lblDatabaseName
        '
        Me.lblDatabaseName.AutoSize = True
        Me.lblDatabaseName.Location = New System.Drawing.Point(12, 67)
        Me.lblDatabaseName.Name = "lblDatabaseName"
        Me.lblDatabaseName.TabIndex = 4
        Me.lblDatabaseName.Text = "Database Name"
        '
        'txtDatabaseName
        '
        Me.txtDatabaseName.Location = New System.Drawing.Point(110, 64)
        Me.txtDatabaseName.Name = "txtDatabaseName"
        Me.txtDatabaseName.Size = New System.Drawing.Size(220, 20)
        Me.txtDatabaseName.TabIndex = 5
        '
        'lblCompanyID
        '
        Me.lblCompanyID.AutoSize = True
        Me.lblCompanyID.Location = New System.Drawing.Point(12, 93)
        Me.lblCompanyID.Name = "lblCompanyID"
        Me.lblCompanyID.TabIndex = 6
        Me.lblCompanyID.Text = "Company ID"
        '
        'txtCompanyID
        '
        Me.txtCompanyID.Location = New System.Drawing.Point(110, 90)
        Me.txtCompanyID.Name = "txtCompanyID"
        Me.txtCompanyID.Size = New System.Drawing.Size(220, 20)
        Me.txtCompanyID.TabIndex = 7
        '
        'lblSeconds
        '
        Me.lblSeconds.AutoSize = True
        Me.lblSeconds.Location = New System.Drawing.Point(12, 119)
        Me.lblSeconds.Name = "lblSeconds"
        Me.lblSeconds.TabIndex = 8
        Me.lblSeconds.Text = "Seconds"
        '
        'txtSeconds
        '
        Me.txtSeconds.Location = New System.Drawing.Point(110, 116)
        Me.txtSeconds.Name = "txtSeconds"
        Me.txtSeconds.Size = New System.Drawing.Size(220, 20)
        Me.txtSeconds.TabIndex = 9
        '
        'lblMinutes
        '
        Me.lblMinutes.AutoSize = True
        Me.lblMinutes.Location = New System.Drawing.Point(12, 145)
        Me.lblMinutes.Name = "lblMinutes"
        Me.lblMinutes.TabIndex = 10
        Me.lblMinutes.Text = "Minutes"
        '
        'txtMinutes
        '
        Me.txtMinutes.Location = New System.Drawing.Point(110, 142)
        Me.txtMinutes.Name = "txtMinutes"
        Me.txtMinutes.Size = New System.Drawing.Size(220, 20)
        Me.txtMinutes.TabIndex = 11
        '
        'lblLicenseKey
        '
        Me.lblLicenseKey.AutoSize = True
        Me.lblLicenseKey.Location = New System.Drawing.Point(12, 171)
        Me.lblLicenseKey.Name = "lblLicenseKey"
        Me.lblLicenseKey.TabIndex = 12
        Me.lblLicenseKey.Text = "License Key"
        '
        'txtLicenseKey
        '
        Me.txtLicenseKey.Location = New System.Drawing.Point(110, 168)
        Me.txtLicenseKey.Name = "txtLicenseKey"
        Me.txtLicenseKey.Size = New System.Drawing.Size(220, 20)
        Me.txtLicenseKey.TabIndex = 13
        '
        'lblTrustedCnn
        '
        Me.lblTrustedCnn.AutoSize = True
        Me.lblTrustedCnn.Location = New System.Drawing.Point(12, 197)
        Me.lblTrustedCnn.Name = "lblTrustedCnn"
        Me.lblTrustedCnn.TabIndex = 14
        Me.lblTrustedCnn.Text = "Trusted Cnn"
        '
        'chkTrustedCnn
        '
        Me.chkTrustedCnn.Location = New System.Drawing.Point(110, 194)
        Me.chkTrustedCnn.Name = "chkTrustedCnn"
        Me.chkTrustedCnn.Size = New System.Drawing.Size(220, 20)
        Me.chkTrustedCnn.TabIndex = 15
        Me.chkTrustedCnn.UseVisualStyleBackColor = True
        '
        'lblUseCloud
        '
        Me.lblUseCloud.AutoSize = True
        Me.lblUseCloud.Location = New System.Drawing.Point(12, 223)
        Me.lblUseCloud.Name = "lblUseCloud"
        Me.lblUseCloud.TabIndex = 16
        Me.lblUseCloud.Text = "Use Cloud"
        '
        'chkUseCloud
        '
        Me.chkUseCloud.Location = New System.Drawing.Point(110, 220)
        Me.chkUseCloud.Name = "chkUseCloud"
        Me.chkUseCloud.Size = New System.Drawing.Size(220, 20)
        Me.chkUseCloud.TabIndex = 17
        Me.chkUseCloud.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(174, 250)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 18
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(255, 250)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 19
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'rtbLog
        '
        Me.rtbLog.Location = New System.Drawing.Point(12, 282)
        Me.rtbLog.Name = "rtbLog"
        Me.rtbLog.Size = New System.Drawing.Size(318, 60)
        Me.rtbLog.TabIndex = 20
        Me.rtbLog.Text = ""
        '
        'diaSLRegistry
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(342, 354)
        Me.Controls.Add(Me.lblDBServerName)
        Me.Controls.Add(Me.txtDBServerName)
        Me.Controls.Add(Me.lblLockManagerName)
        Me.Controls.Add(Me.txtLockManagerName)
        Me.Controls.Add(Me.lblDatabaseName)
        Me.Controls.Add(Me.txtDatabaseName)
        Me.Controls.Add(Me.lblCompanyID)
        Me.Controls.Add(Me.txtCompanyID)
        Me.Controls.Add(Me.lblSeconds)
        Me.Controls.Add(Me.txtSeconds)
        Me.Controls.Add(Me.lblMinutes)
        Me.Controls.Add(Me.txtMinutes)
        Me.Controls.Add(Me.lblLicenseKey)
        Me.Controls.Add(Me.txtLicenseKey)
        Me.Controls.Add(Me.lblTrustedCnn)
        Me.Controls.Add(Me.chkTrustedCnn)
        Me.Controls.Add(Me.lblUseCloud)
        Me.Controls.Add(Me.chkUseCloud)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.rtbLog)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "diaSLRegistry"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SupplyLogic - Database"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblDBServerName As Label
    Friend WithEvents txtDBServerName As TextBox
    Friend WithEvents lblLockManagerName As Label
    Friend WithEvents txtLockManagerName As TextBox
    Friend WithEvents lblDatabaseName As Label
    Friend WithEvents txtDatabaseName As TextBox
    Friend WithEvents lblCompanyID As Label
    Friend WithEvents txtCompanyID As TextBox
    Friend WithEvents lblSeconds As Label
    Friend WithEvents txtSeconds As TextBox
    Friend WithEvents lblMinutes As Label
    Friend WithEvents txtMinutes As TextBox
    Friend WithEvents lblLicenseKey As Label
    Friend WithEvents txtLicenseKey As TextBox
    Friend WithEvents lblTrustedCnn As Label
    Friend WithEvents chkTrustedCnn As CheckBox
    Friend WithEvents lblUseCloud As Label
    Friend WithEvents chkUseCloud As CheckBox
    Friend WithEvents btnSave As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents rtbLog As RichTextBox
End Class
