' Runs the main form of a desktop tool that shows database, company and customer settings, sends
' test emails through Amazon SES, and runs a timer-driven cycle that loads unsent posted sales
' orders, emails each as a CSV file and marks it updated. Shared state on the form ties these
' together: mobjCompany supplies the sender address and AWS credentials, mobjCustomer holds the
' current recipient, and mobjEDI holds the unsent and sent order tables between timer ticks. Load
' must run first because every later step reads gclsSLSettings and mobjEDI, which it creates.
' Errors go to mstrError and to the on-screen log.
Imports System.IO
Imports Chilkat

Public Class FrmMain

    Private mstrError As String = ""
    ''' <summary>
    ''' Mirrors the text appended to rtbLog, so the log can be shown in a message box or read
    ''' through StrLog.
    ''' </summary>
    Private mstrLog As String = ""
    ''' <summary>
    ''' Mirrors the text appended to rtbEmailLog through AddToEmailLog. Lines written straight to
    ''' rtbEmailLog during the emailing pass do not reach this string.
    ''' </summary>
    Private mstrEmailLog As String = ""

    Private mobjCompany As ClsCompany
    Private mobjCustomers As ClsCustomers
    ''' <summary>
    ''' Holds the customer that was loaded most recently. List selection and the emailing pass both
    ''' replace it, so the customer email button sends to whichever of the two ran last.
    ''' </summary>
    Private mobjCustomer As ClsCustomer
    ''' <summary>
    ''' Created in LoadScheduleSettings. It keeps the unsent and sent order tables that the timer
    ''' tasks and grids share.
    ''' </summary>
    Private mobjEDI As ClsEDI

    ''' <summary>
    ''' Set while a timer task runs. A tick that finds it set only shows mstrProcessingMessage and
    ''' returns.
    ''' </summary>
    Private mblnProcessing As Boolean = False
    Private mstrProcessingMessage As String = "Processing..."
    ''' <summary>
    ''' Index of the next scheduled task. Timer1_Tick also uses it as the index into clbTasks, so
    ''' the list order and the Select Case order must match.
    ''' </summary>
    Private mintTask As Int16 = 0

#Region "Properties"
    Public Property StrError As String
        Get
            Return mstrError
        End Get
        Set(value As String)
            mstrError = value
        End Set
    End Property

    Public ReadOnly Property StrLog As String
        Get
            Return mstrLog
        End Get
    End Property

    Public ReadOnly Property StrEmailLog As String
        Get
            Return mstrEmailLog
        End Get
    End Property
#End Region


    ''' <summary>
    ''' Add the log message to the string
    ''' </summary>
    ''' <param name="pstrMessage">The message to append</param>
    ''' <param name="pblnDisplay">Whether to show the message Default = False</param>
    ''' <returns>Success</returns>
    Private Function AddToLog(pstrMessage As String, Optional pblnDisplay As Boolean = False, Optional pblnClear As Boolean = False) As Boolean

        Try
            ' Appends to both the visible box and mstrLog. With pblnDisplay, the whole accumulated
            ' log is shown, not just this message.
            rtbLog.Text &= pstrMessage & vbNewLine

            mstrLog &= pstrMessage & vbNewLine

            If pblnDisplay = True Then MsgBox(mstrLog)

            ' Clearing runs after display, so a message can be shown and then dropped from the
            ' string in one call.
            If pblnClear = True Then ClearLog()

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Resets only mstrLog. rtbLog keeps its text.
    ''' </summary>
    Public Sub ClearLog()
        Try

            mstrLog = ""

        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub


    ''' <summary>
    ''' Add the log message to the string
    ''' </summary>
    ''' <param name="pstrMessage">The message to append</param>
    ''' <param name="pblnDisplay">Whether to show the message Default = False</param>
    ''' <returns>Success</returns>
    Private Function AddToEmailLog(pstrMessage As String, Optional pblnDisplay As Boolean = False, Optional pblnClear As Boolean = False) As Boolean

        Try
            rtbEmailLog.Text &= pstrMessage & vbNewLine

            mstrEmailLog &= pstrMessage & vbNewLine

            If pblnDisplay = True Then MsgBox(mstrEmailLog)

            If pblnClear = True Then ClearEmailLog()

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Empties both the visible email log and its mirror string, so the two stay in step.
    ''' </summary>
    Public Sub ClearEmailLog()
        Try
            rtbEmailLog.Text = ""

            mstrEmailLog = ""

        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try

            ' Reuses settings that already exist and creates them only when absent. The loaders
            ' below all read gclsSLSettings.
            If gclsSLSettings Is Nothing Then gclsSLSettings = New ClsGlobalSettings()

            ' Order matters: the database settings set IntCompanyID, which the company and
            ' customer loaders check. LoadScheduleSettings then creates mobjEDI for the timer and
            ' buttons.
            LoadDatabaseSettings()

            LoadCompanySettings()

            LoadCustomers()

            LoadScheduleSettings()

        Catch ex As Exception
            mstrError = ex.Message

            AddToLog(mstrError)
        End Try

    End Sub

    Private Sub LoadDatabaseSettings()

        Try

            ' Reloads the settings into the shared object before listing them, so the list
            ' reflects what is stored after a settings dialog closes.
            gclsSLSettings.LoadGlobalRegistrySettings()

            lbxDatabase.Items.Clear()

            lbxDatabase.Items.Add("Database Server: " & gclsSLSettings.StrDBServerName)
            lbxDatabase.Items.Add("Lock Manager: " & gclsSLSettings.StrLockManagerName)
            lbxDatabase.Items.Add("Database Name: " & gclsSLSettings.StrDatabaseName)
            lbxDatabase.Items.Add("Company ID: " & gclsSLSettings.IntCompanyID)
            lbxDatabase.Items.Add("Seconds: " & gclsSLSettings.IntTMInventoryPostSeconds)
            lbxDatabase.Items.Add("Minutes: " & gclsSLSettings.IntTMDailyPostMinutes)
            lbxDatabase.Items.Add("License Key: " & gclsSLSettings.StrLicenseKey)
            lbxDatabase.Items.Add("Trusted Cnn: " & gclsSLSettings.BlnTrustedCnn)
            lbxDatabase.Items.Add("Use Cloud: " & gclsSLSettings.BlnUseCloud)

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
        End Try

    End Sub

    Private Sub DatabaseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DatabaseToolStripMenuItem.Click
        Dim ldiaForm As New diaSLRegistry

        ldiaForm.ShowDialog()

        ldiaForm.Dispose()

        ' Company data depends on IntCompanyID from these settings, so both views are refreshed
        ' after the dialog closes.
        LoadDatabaseSettings()

        LoadCompanySettings()
    End Sub

    Private Sub CompanyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CompanyToolStripMenuItem.Click
        Dim lfrmForm As New FrmCompany

        lfrmForm.ShowDialog()

        lfrmForm.Dispose()

        LoadCompanySettings()
    End Sub

    Private Sub ProductToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProductToolStripMenuItem.Click
        Dim lfrmForm As New FrmProduct

        lfrmForm.ShowDialog()

        lfrmForm.Dispose()
    End Sub

    Private Sub LoadCompanySettings()

        Try
            ' The company object is created once and kept. Each call re-runs Load on it so edits
            ' made in the company form show up.
            If mobjCompany Is Nothing Then mobjCompany = New ClsCompany()

            lbxCompany.Items.Clear()

            ' A company ID of zero or less skips loading and shows the not-loaded message.
            If gclsSLSettings.IntCompanyID > 0 Then
                If mobjCompany.Load() Then
                    lbxCompany.Items.Add("Company ID: " & mobjCompany.IntCompanyID)
                    lbxCompany.Items.Add("Company: " & mobjCompany.StrCompany)
                    lbxCompany.Items.Add("Company Email: " & mobjCompany.StrContactEmail)
                    lbxCompany.Items.Add("Company Phone: " & mobjCompany.StrPhone)
                    lbxCompany.Items.Add("Tobacco License: " & mobjCompany.StrCompanyLicense)
                    ' Only the first three characters of the key and verification values are
                    ' listed. These same values serve as the AWS credentials in the email methods.
                    lbxCompany.Items.Add("Company Key: " & mobjCompany.StrCompanyKey.Substring(0, 3))
                    lbxCompany.Items.Add("Verification: " & mobjCompany.StrVerification.Substring(0, 3))
                Else
                    lbxCompany.Items.Add("Company data not loaded.")
                End If
            Else
                lbxCompany.Items.Add("Company data not loaded.")
            End If

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
        End Try
    End Sub


#Region "Email"
    Private Sub BtnSendTestEmail_Click(sender As Object, e As EventArgs) Handles btnSendTestEmail.Click

        SendSESPlainTextEmail()
    End Sub

    ''' <summary>
    ''' Sends a fixed test message from the company contact address to itself. This shows whether
    ''' the stored credentials and address work with SES. The click handler ignores the Boolean
    ''' result, and failures surface through the email log and a message box.
    ''' </summary>
    Private Function SendSESPlainTextEmail() As Boolean


        Try
            Dim lstrToEmail As String = mobjCompany.StrContactEmail

            Dim lstrAccessKey As String = mobjCompany.StrCompanyKey
            Dim lstrSecretKey As String = mobjCompany.StrVerification

            Dim lrestAWS As New Chilkat.Rest

            Dim lblnSSL As Boolean = True
            Dim lintPort As Integer = 443
            Dim lblnAutoReconnect As Boolean = True
            Dim lblnSuccess As Boolean = False

            'simply unlocks Chilkat API
            Dim lglobTest As New Chilkat.Global
            lglobTest.VerboseLogging = True

            lblnSuccess = lglobTest.UnlockBundle("YOUR-CHILKAT-UNLOCK-CODE")
            If Not lblnSuccess Then Throw New Exception(lglobTest.LastErrorText)

            'Sets lrestAWS to connect to amazon API
            lblnSuccess = lrestAWS.Connect("email.us-east-1.amazonaws.com", lintPort, lblnSSL, lblnAutoReconnect)
            If Not lblnSuccess Then Throw New Exception(lrestAWS.LastErrorText)

            'sets aws authorization data
            Dim lauthKey As New Chilkat.AuthAws
            lauthKey.AccessKey = lstrAccessKey
            lauthKey.SecretKey = lstrSecretKey

            ' The region and service name go into AWS request signing and must match the endpoint
            ' host passed to Connect.
            lauthKey.Region = "us-east-1"
            lauthKey.ServiceName = "ses"
            lrestAWS.SetAuthAws(lauthKey)


            'Content-Type: application/x-www-form-urlencoded
            'Request Method:POST
            'Add headers and parameters to the lrestAWS
            lrestAWS.AddQueryParam("Action", "SendEmail")
            lrestAWS.AddQueryParam("Message.Body.Text.Data", "This is a test email from WelvaZo.")
            lrestAWS.AddQueryParam("Message.Body.Text.Charset", "utf-8")
            lrestAWS.AddQueryParam("Message.Subject.Data", "WelvaZo Test Email")
            lrestAWS.AddQueryParam("Message.Subject.Charset", "utf-8")
            lrestAWS.AddQueryParam("Destination.ToAddresses.member.1", lstrToEmail)
            lrestAWS.AddQueryParam("Source", lstrToEmail)

            ' The SES query API takes the Action and message fields as form-encoded POST
            ' parameters to the root path.
            Dim lstrHtmlResult As String = lrestAWS.FullRequestFormUrlEncoded("POST", "/")
            ' This check catches transport or library failures where no response arrived. The
            ' status check below catches responses SES sent back with an error code.
            If (lrestAWS.LastMethodSuccess <> True) Then
                Throw New Exception(lrestAWS.LastErrorText)
            End If

            If (lrestAWS.ResponseStatusCode <> 200) Then
                'Need to have this line to pass up other errors to the application.  
                ' Might be running IN the application and update the properties.
                Throw New Exception("response body: " + lstrHtmlResult)
            End If
            Dim lxml As New Chilkat.Xml
            lxml.LoadXml(lstrHtmlResult)


            ' On success, the XML response from SES is recorded in the email log.
            AddToEmailLog(lxml.GetXml())

            AddToLog("Company Email sent to " & lstrToEmail)

            Return True
        Catch ex As Exception
            ' Any failure, including a missing company object, is logged and shown in a message
            ' box through pblnDisplay.
            AddToEmailLog(ex.Message, True)

            Return False
        End Try
    End Function

#End Region

#Region "Customers"
    Private Sub CustomersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CustomersToolStripMenuItem.Click

        Dim lfrmForm As New frmCustomers()

        lfrmForm.ShowDialog()

        lfrmForm.Dispose()

        LoadCustomers()
    End Sub

    Private Sub LoadCustomers()

        Try

            ' The collection object is created once. Load refreshes its contents on each call.
            If mobjCustomers Is Nothing Then mobjCustomers = New ClsCustomers()

            lbxCustomers.Items.Clear()

            If gclsSLSettings.IntCompanyID > 0 Then
                If mobjCustomers.Load() Then

                    For Each lobjCustomer As ClsCustomer In mobjCustomers.ObjCustomers
                        ' Entries use the form name:CustomerID:CustNum.
                        ' LbxCustomers_SelectedIndexChanged depends on this, taking the second
                        ' field as the ID. For example, "Acme:42:7" gives 42.
                        lbxCustomers.Items.Add(lobjCustomer.StrCustomer & ":" & lobjCustomer.IntCustomerID & ":" & lobjCustomer.IntCustNum)
                    Next
                Else
                    lbxCustomers.Items.Add("Customer data not loaded.")
                End If
            Else
                lbxCustomers.Items.Add("Customer data not in cloud.")
            End If

        Catch ex As Exception
            mstrError = ex.Message

            AddToLog(mstrError)
        End Try
    End Sub

    Private Sub LbxCustomers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbxCustomers.SelectedIndexChanged
        Try
            Dim llb As ListBox = CType(sender, ListBox)
            Dim lstrText As String = llb.Text
            ' Takes the second field of the selected text. Visual Basic converts the string to
            ' Integer implicitly, and a non-numeric value raises an error that the catch logs.
            Dim lintCustomerID As Integer = lstrText.Split(":"c)(1)


            LoadCustomer(lintCustomerID)

            ' The customer result is shown only when the customer has a non-blank email. Otherwise
            ' rtbCustomer keeps its earlier text.
            If mobjCustomer.StrEmail.Trim.Length > 0 Then
                rtbCustomer.Text = mobjCustomer.StrResult

            End If

        Catch ex As Exception
            mstrError = ex.Message

            AddToLog(mstrError)
        End Try
    End Sub


    Private Sub LoadCustomer(pintCustID As Integer)

        Try
            If mobjCustomer IsNot Nothing Then
                mobjCustomer = Nothing
            End If

            mobjCustomer = New ClsCustomer()
            ' The customer returned by the collection replaces the freshly created object. If Load
            ' throws, the catch logs the error and mobjCustomer stays as the new empty object.
            mobjCustomer = mobjCustomers.Load(pintCustID)

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
        End Try
    End Sub


    Private Sub BtnSendCustEmail_Click(sender As Object, e As EventArgs) Handles btnSendCustEmail.Click
        SendSESCustomerEmail()
    End Sub

    ''' <summary>
    ''' Works like the company test email, but the sender is the company contact address and the
    ''' recipient is mobjCustomer. That customer must first be loaded, either by selecting a list
    ''' entry or by the emailing pass. With no customer loaded, the catch reports the error.
    ''' </summary>
    Private Function SendSESCustomerEmail() As Boolean


        Try
            Dim lstrFromEmail As String = mobjCompany.StrContactEmail
            Dim lstrToEmail As String = mobjCustomer.StrEmail
            Dim lstrAccessKey As String = mobjCompany.StrCompanyKey
            Dim lstrSecretKey As String = mobjCompany.StrVerification

            Dim lrestAWS As New Chilkat.Rest

            Dim lblnSSL As Boolean = True
            Dim lintPort As Integer = 443
            Dim lblnAutoReconnect As Boolean = True
            Dim lblnSuccess As Boolean = False

            'simply unlocks Chilkat API
            Dim lglobTest As New Chilkat.Global
            lglobTest.VerboseLogging = True

            lblnSuccess = lglobTest.UnlockBundle("YOUR-CHILKAT-UNLOCK-CODE")
            If Not lblnSuccess Then Throw New Exception(lglobTest.LastErrorText)

            'Sets lrestAWS to connect to amazon API
            lblnSuccess = lrestAWS.Connect("email.us-east-1.amazonaws.com", lintPort, lblnSSL, lblnAutoReconnect)
            If Not lblnSuccess Then Throw New Exception(lrestAWS.LastErrorText)

            'sets aws authorization data
            Dim lauthKey As New Chilkat.AuthAws
            lauthKey.AccessKey = lstrAccessKey
            lauthKey.SecretKey = lstrSecretKey

            lauthKey.Region = "us-east-1"
            lauthKey.ServiceName = "ses"
            lrestAWS.SetAuthAws(lauthKey)


            'Content-Type: application/x-www-form-urlencoded
            'Request Method:POST
            'Add headers and parameters to the lrestAWS
            lrestAWS.AddQueryParam("Action", "SendEmail")
            lrestAWS.AddQueryParam("Message.Body.Text.Data", "This is a test email from WelvaZo.")
            lrestAWS.AddQueryParam("Message.Body.Text.Charset", "utf-8")
            lrestAWS.AddQueryParam("Message.Subject.Data", "WelvaZo Test Email to Customer")
            lrestAWS.AddQueryParam("Message.Subject.Charset", "utf-8")
            lrestAWS.AddQueryParam("Destination.ToAddresses.member.1", lstrToEmail)
            lrestAWS.AddQueryParam("Source", lstrFromEmail)

            Dim lstrHtmlResult As String = lrestAWS.FullRequestFormUrlEncoded("POST", "/")
            If (lrestAWS.LastMethodSuccess <> True) Then
                Throw New Exception(lrestAWS.LastErrorText)
            End If

            If (lrestAWS.ResponseStatusCode <> 200) Then
                'Need to have this line to pass up other errors to the application.  
                ' Might be running IN the application and update the properties.
                Throw New Exception("response body: " + lstrHtmlResult)
            End If
            Dim lxml As New Chilkat.Xml
            lxml.LoadXml(lstrHtmlResult)

            AddToEmailLog(lxml.GetXml())

            AddToLog("Customer Email sent to " & lstrToEmail)

            Return True
        Catch ex As Exception
            AddToEmailLog(ex.Message, True)

            Return False
        End Try
    End Function

#End Region

#Region "Scheduler"
    Private Sub EDIToolStripMenuItem_Click_1(sender As Object, e As EventArgs) Handles EDIToolStripMenuItem.Click
        Dim lfrmForm As New frmEDI()

        lfrmForm.ShowDialog()

        lfrmForm.Dispose()
    End Sub

    Private Function LoadScheduleSettings() As Boolean

        Try

            ' The four items are added checked. Their order must match the task indexes 0 to 3 in
            ' Timer1_Tick. Each call appends four more items.
            clbTasks.Items.Add("Load Unsent Posted SOs", True)

            clbTasks.Items.Add("Send Invoice Data via Email", True)

            clbTasks.Items.Add("Refresh Unsent Data", True)

            clbTasks.Items.Add("Load Sent Posted SOs", True)

            Call RefreshButtons()

            ' mobjEDI is created here, so the emailing, refresh and clear-log buttons rely on Load
            ' having reached this point.
            If mobjEDI Is Nothing Then mobjEDI = New ClsEDI()

            Return True
        Catch ex As Exception
            mstrError = ex.Message

            AddToLog(mstrError)

            Return False
        End Try
    End Function

    Private Sub BtnStartTimer_Click(sender As Object, e As EventArgs) Handles btnStartTimer.Click

        StartTimer()

        RefreshButtons()
    End Sub

    Private Sub BtnStopTimer_Click(sender As Object, e As EventArgs) Handles btnStopTimer.Click
        StopTimer()

        RefreshButtons()
    End Sub

    Private Sub BtnClearLog_Click(sender As Object, e As EventArgs) Handles btnClearLog.Click
        ClearEmailLog()

        ' Clears the form's email log and the EDI object's own log together.
        mobjEDI.ClearLog()
    End Sub


    Private Function StartTimer() As Boolean

        Try
            ' Converts the configured seconds to milliseconds. For example, 30 becomes 30000. A
            ' value below one second gives an interval below 1, which WinForms Timer rejects with
            ' an exception. The catch then logs it, and the timer stays disabled.
            Timer1.Interval = gclsSLSettings.IntTMInventoryPostSeconds * 1000

            Timer1.Enabled = True

            lblTimerUpdate.Text = "Timer Started: " & Now.ToString

            lblProcessingMessage.Text = "Initializing..."

            Return True
        Catch ex As Exception
            mstrError = ex.Message

            AddToLog(mstrError)

            Return False
        End Try
    End Function

    Private Function StopTimer() As Boolean

        Try
            Timer1.Enabled = False

            lblTimerUpdate.Text = "Timer Stopped: " & Now.ToString

            lblProcessingMessage.Text = ""

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)

            Return False
        End Try
    End Function

    Private Sub RefreshButtons()
        Try


                ' Both button states are derived from Timer1.Enabled, so exactly one of Start and
                ' Stop is enabled.
                btnStartTimer.Enabled = Not Timer1.Enabled

                btnStopTimer.Enabled = Not btnStartTimer.Enabled

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each tick advances one step through a cycle of five ticks. Ticks 0 to 3 run the checked task
    ''' at that index, and the fifth tick only resets mintTask to 0. With a 30-second interval, a
    ''' full cycle takes 150 seconds. An unchecked task still moves the index forward.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Try
            lblTimerUpdate.Text = "Last Updated: " & Now.ToString

            ' If an earlier tick is still marked as processing, this tick skips any task and
            ' leaves mintTask unchanged.
            If mblnProcessing = True Then
                lblProcessingMessage.Text = mstrProcessingMessage
                Return
            End If

            lblProcessingMessage.Text = ""

            'Check what task to do
            Select Case mintTask
                Case 0
                    If clbTasks.GetItemChecked(mintTask) = True Then
                        mblnProcessing = True
                        mstrProcessingMessage = "Processing...getting unsent orders."
                        lblProcessingMessage.Text = mstrProcessingMessage

                        ' Task 0 fills DtUnsentSOs, and the emailing task on the next tick walks
                        ' through that table.
                        LoadUnsentInvoiceData()
                    End If

                    mintTask += 1
                Case 1

                    If clbTasks.GetItemChecked(mintTask) = True Then
                        mblnProcessing = True
                        mstrProcessingMessage = "Processing...sending emails."
                        lblProcessingMessage.Text = mstrProcessingMessage

                        Call EmailUnsentInvoiceData()
                    End If

                    mintTask += 1
                Case 2

                    If clbTasks.GetItemChecked(mintTask) = True Then
                        mblnProcessing = True
                        mstrProcessingMessage = "Processing...refreshing unsent."
                        lblProcessingMessage.Text = mstrProcessingMessage

                        ' Task 2 reloads the unsent set after the emailing pass, so the grid shows
                        ' the state after UpdateOrder.
                        LoadUnsentInvoiceData()
                    End If

                    mintTask += 1
                Case 3
                    If clbTasks.GetItemChecked(mintTask) = True Then
                        mblnProcessing = True
                        mstrProcessingMessage = "Processing...getting sent orders."
                        lblProcessingMessage.Text = mstrProcessingMessage

                        LoadSentInvoiceData()
                    End If

                    mintTask += 1

                Case Else
                    mintTask = 0
            End Select

            ' Cleared after every tick and in the catch, so one failure does not block later
            ' ticks.
            mblnProcessing = False

        Catch ex As Exception
            mstrError = ex.Message
            mblnProcessing = False

            AddToLog(mstrError)
        End Try
    End Sub
#Region "Unsent"
    Private Sub BtnRefreshUnsent_Click(sender As Object, e As EventArgs) Handles BtnRefreshUnsent.Click

        Try
            LoadUnsentInvoiceData()
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
        End Try
    End Sub
    Private Sub LoadUnsentInvoiceData()
        Try

            ' When loading fails, an empty table is bound so the grid does not keep showing stale
            ' rows.
            If mobjEDI.LoadUnsentInvoiceData() = False Then
                AddToLog("Failed to load unsent invoice data.")

                dgUnsent.DataSource = New DataTable()
            Else
                dgUnsent.DataSource = mobjEDI.DtUnsentSOs

            End If

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
        End Try
    End Sub

    ''' <summary>
    ''' Works through each unsent order in table order. For each one it loads the customer when the
    ''' ID changes, builds the file name, creates the file, emails it and then updates the order.
    ''' The first failure throws, which ends the pass; the rest of the rows wait for a later cycle.
    ''' </summary>
    Private Sub EmailUnsentInvoiceData()

        Try

            If mobjEDI.DtUnsentSOs.Rows.Count = 0 Then
                rtbEmailLog.Text &= "No unsent orders to email." & vbNewLine

                Return
            End If

            Dim lintCompanyID As Integer = 0
            Dim lintOrderID As Integer = 0

            Dim lstrFileNameTemplate As String = "[CID]-[OID].CSV"
            Dim lstrResult As String = lstrFileNameTemplate
            Dim lintCustomerID As Integer = 0

            For lintRow As Integer = 0 To mobjEDI.DtUnsentSOs.Rows.Count - 1
                lintCustomerID = mobjEDI.DtUnsentSOs.Rows(lintRow).Item("CustomerID")

                ' The loaded customer is reused for consecutive rows with the same CustomerID, so
                ' a new customer is loaded only when the ID differs from the previous row.
                If mobjCustomer Is Nothing Then
                    rtbEmailLog.Text &= "Load Customer: " & lintCustomerID.ToString & vbNewLine
                    LoadCustomer(lintCustomerID)

                Else
                    If mobjCustomer.IntCustomerID <> lintCustomerID Then
                        rtbEmailLog.Text &= "Load Customer: " & lintCustomerID.ToString & vbNewLine
                        LoadCustomer(lintCustomerID)
                    End If
                End If


                ' A blank customer address stops the whole pass, not just this row.
                If mobjCustomer.StrEmail.Trim.Length = 0 Then
                    Throw New Exception("Invalid Email.")
                End If

                lintOrderID = mobjEDI.DtUnsentSOs.Rows(lintRow).Item("OrderID")
                ' The template is reset on each row so that earlier replacements do not carry
                ' over. For example, CustomerID 12 and OrderID 345 give "12-345.CSV".
                lstrResult = lstrFileNameTemplate
                lstrResult = lstrResult.Replace("[CID]", lintCustomerID)
                lstrResult = lstrResult.Replace("[OID]", lintOrderID)

                Dim lstrFileName As String = mobjEDI.CreateFile(mobjCompany.IntCompanyID, lintOrderID, lstrResult)

                If lstrFileName = "" Then
                    Throw New Exception("Could Not create file.")
                End If

                rtbEmailLog.Text &= "Create File: " & lstrFileName & vbNewLine

                ' An order is updated only after its email succeeds. A failed send leaves the
                ' order unsent, so a later cycle picks it up again.
                If mobjEDI.EmailFile(mobjCompany, mobjCustomer, lintOrderID, lstrFileName) = False Then
                    Throw New Exception("Could Not email file.")
                End If

                rtbEmailLog.Text &= "Email invoice: " & lintOrderID.ToString & vbNewLine

                'Update the date
                If mobjEDI.UpdateOrder(mobjCompany.IntCompanyID, lintOrderID) = False Then
                    Throw New Exception("Could Not update order.")
                End If

                rtbEmailLog.Text &= "Update Date: " & Now.ToString & vbNewLine
            Next
        Catch ex As Exception
            mstrError = ex.Message

            AddToLog(mstrError)
        End Try
    End Sub
#End Region

#Region "Sent"
    Private Sub BtnRefreshSent_Click(sender As Object, e As EventArgs) Handles BtnRefreshSent.Click
        Try
            LoadSentInvoiceData()
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
        End Try
    End Sub
    Private Sub LoadSentInvoiceData()
        Try

            ' On failure an empty table is bound, which clears the sent grid instead of leaving
            ' old rows in it.
            If mobjEDI.LoadSentInvoiceData() = False Then
                AddToLog("Failed to load sent invoice data.")

                dgSent.DataSource = New DataTable()
            Else
                dgSent.DataSource = mobjEDI.DtSentSOs

            End If

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
        End Try
    End Sub

#End Region

#End Region
End Class
