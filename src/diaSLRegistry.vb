''' <summary>
''' Settings > Database: shows the stored settings, and Save writes the edited values back to the
''' registry. Cancel closes without saving.
''' </summary>
Public Class diaSLRegistry

    ''' <summary>
    ''' This form's error text; it is set only through AddToLog and by the handlers below.
    ''' </summary>
    Private mstrError As String = ""
    Private mstrLog As String = ""

    Private Function AddToLog(pstrMessage As String) As Boolean
        Try
            ' Each message goes both to the on-screen log box and to mstrLog. If writing fails,
            ' only mstrError is set and False is returned, and the handlers here ignore that
            ' result.
            rtbLog.Text += pstrMessage + vbNewLine
            mstrLog += pstrMessage + vbNewLine
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    Private Sub DiaSLRegistry_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            txtDBServerName.Text = gclsSLSettings.StrDBServerName
            txtLockManagerName.Text = gclsSLSettings.StrLockManagerName
            txtDatabaseName.Text = gclsSLSettings.StrDatabaseName
            txtCompanyID.Text = gclsSLSettings.IntCompanyID
            txtSeconds.Text = gclsSLSettings.IntTMInventoryPostSeconds
            txtMinutes.Text = gclsSLSettings.IntTMDailyPostMinutes
            txtLicenseKey.Text = gclsSLSettings.StrLicenseKey
            chkTrustedCnn.Checked = gclsSLSettings.BlnTrustedCnn
            chkUseCloud.Checked = gclsSLSettings.BlnUseCloud
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
        End Try
    End Sub

    Private Sub BtnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            gclsSLSettings.StrDBServerName = txtDBServerName.Text.Trim
            gclsSLSettings.StrLockManagerName = txtLockManagerName.Text.Trim
            gclsSLSettings.StrDatabaseName = txtDatabaseName.Text.Trim
            ' Val reads only the leading number of the text. A blank or non-numeric box saves 0,
            ' and "15 units" saves 15.
            gclsSLSettings.IntCompanyID = Val(txtCompanyID.Text)
            gclsSLSettings.IntTMInventoryPostSeconds = Val(txtSeconds.Text)
            gclsSLSettings.IntTMDailyPostMinutes = Val(txtMinutes.Text)
            gclsSLSettings.StrLicenseKey = txtLicenseKey.Text.Trim
            ' Set through the properties: Save writes the globals that these setters keep in step.
            gclsSLSettings.BlnTrustedCnn = chkTrustedCnn.Checked
            gclsSLSettings.BlnUseCloud = chkUseCloud.Checked

            ' A failed save is rethrown with the settings' own message, so the catch logs it and
            ' Close is skipped, which leaves the form open. The settings object still holds the
            ' edited values assigned above.
            If Not gclsSLSettings.SaveGlobalRegistrySettings() Then Throw New Exception(gclsSLSettings.StrError)

            Me.Close()
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing is copied to gclsSLSettings here, so the edits on the form are dropped.
    ''' </summary>
    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
