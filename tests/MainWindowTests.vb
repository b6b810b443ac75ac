''' <summary>
''' The main window's jobs, through FrmMain as the program opens it.
''' </summary>
Public Class MainWindowTests
    ''' <summary>
    ''' The registry key under which the program keeps its settings, read directly to see how a
    ''' value is stored.
    ''' </summary>
    Private Const mstrKey As String = "HKEY_CURRENT_USER\SOFTWARE\SELTAVO\SUPPLYLOGIC\"

    ''' <summary>
    ''' The local SES store is also emptied, so each test sees only the mails it sent itself.
    ''' </summary>
    Public Sub New()
        StoreSettings()
        SeedDatabase()
        ClearSes()
    End Sub

    ''' <summary>
    ''' Starts the timer, pumps until the cycle's last task has filled the sent grid, and stops it.
    ''' </summary>
    Private Sub RunOneCycle(pobjMain As FrmMain)
        pobjMain.btnStartTimer.PerformClick()
        ' The sent grid gets a data source only when the cycle's last task refreshes it, so a
        ' non-null source marks the end of one cycle; PumpUntil gives up after 20 seconds.
        Assert.True(PumpUntil(Function() pobjMain.dgSent.DataSource IsNot Nothing))
        pobjMain.btnStopTimer.PerformClick()
    End Sub

    <Fact>
    Public Sub StartShowsTheStoredDatabaseSettings()
        Using objMain As FrmMain = OpenMain()
            Dim strItems As String() = ListItems(objMain.lbxDatabase)
            Assert.Contains("Database Server: localhost", strItems)
            ' 170614 is gintCompanyID, which StoreSettings saved by default.
            Assert.Contains("Company ID: 170614", strItems)
            Assert.Contains("Trusted Cnn: False", strItems)
            Assert.Contains("Use Cloud: False", strItems)
        End Using
    End Sub

    <Fact>
    Public Sub DatabaseDialogSavesTheEditedSettings()
        Using objMain As FrmMain = OpenMain()
            ' OpenMenu arms the timer before the click, because PerformClick returns only after
            ' the modal dialog closes; the lambda therefore runs inside the dialog's own loop.
            OpenMenu(objMain.DatabaseToolStripMenuItem, Sub(f)
                                                            Dim objDialog As diaSLRegistry = CType(f, diaSLRegistry)
                                                            Assert.Equal("localhost", objDialog.txtDBServerName.Text)
                                                            Assert.Equal("170614", objDialog.txtCompanyID.Text)
                                                            objDialog.txtDBServerName.Text = "localhost,1433"
                                                            objDialog.txtCompanyID.Text = "42"
                                                            objDialog.chkUseCloud.Checked = True
                                                            objDialog.btnSave.PerformClick()
                                                        End Sub)
            ' By the time PerformClick returns, the dialog has saved and the panel shows the
            ' edited values.
            Assert.Contains("Database Server: localhost,1433", ListItems(objMain.lbxDatabase))
            Assert.Contains("Company ID: 42", ListItems(objMain.lbxDatabase))
            Assert.Contains("Use Cloud: True", ListItems(objMain.lbxDatabase))
        End Using
        ' A new settings object reads the registry again, so these checks see what was stored
        ' rather than what the form holds.
        Dim objStored As New ClsGlobalSettings
        objStored.LoadGlobalRegistrySettings()
        Assert.Equal("localhost,1433", objStored.StrDBServerName)
        Assert.Equal(42, objStored.IntCompanyID)
        Assert.True(objStored.BlnUseCloud)
        ' The trusted-connection box was not touched, so it keeps the False that StoreSettings
        ' stored.
        Assert.False(objStored.BlnTrustedCnn)
        ' "CompanyID" and "42" as the program scrambles them.
        Assert.Equal("UT", Microsoft.Win32.Registry.GetValue(mstrKey, "3khlzjo94", Nothing))
    End Sub

    <Fact>
    Public Sub DatabaseDialogCancelChangesNothing()
        Using objMain As FrmMain = OpenMain()
            OpenMenu(objMain.DatabaseToolStripMenuItem, Sub(f)
                                                            Dim objDialog As diaSLRegistry = CType(f, diaSLRegistry)
                                                            objDialog.txtCompanyID.Text = "42"
                                                            objDialog.btnCancel.PerformClick()
                                                        End Sub)
            ' Cancel discards the edited text: neither the panel nor the registry shows 42.
            Assert.Contains("Company ID: 170614", ListItems(objMain.lbxDatabase))
        End Using
        Dim objStored As New ClsGlobalSettings
        objStored.LoadGlobalRegistrySettings()
        Assert.Equal(170614, objStored.IntCompanyID)
    End Sub

    <Fact>
    Public Sub CompanyPanelListsTheCompany()
        Using objMain As FrmMain = OpenMain()
            ' The key and verification lines show only the first three characters of the company
            ' row's values.
            Assert.Equal({"Company ID: 170614", "Company: Acme Supply", "Company Email: office@acme.example", "Company Phone: 555-0100",
                          "Tobacco License: TL-170614", "Company Key: AKI", "Verification: acm"}, ListItems(objMain.lbxCompany))
        End Using
    End Sub

    <Fact>
    Public Sub CompanyTestEmailGoesToTheCompany()
        ' Unlocks mail sending for this test only; the next test's StoreSettings sets the flag
        ' back to False.
        Chilkat.Global.BlnUnlockedByTest = True
        Using objMain As FrmMain = OpenMain()
            objMain.btnSendTestEmail.PerformClick()
            Assert.Contains("Company Email sent to office@acme.example", objMain.rtbLog.Text)
        End Using
        ' The sender and the recipient are both the company's email address.
        Dim objMail As Text.Json.JsonElement = SesEmails()(0)
        Assert.Equal("office@acme.example", objMail.GetProperty("from").GetString)
        Assert.Equal("office@acme.example", objMail.GetProperty("destination").GetProperty("to")(0).GetString)
        Assert.Equal("WelvaZo Test Email", objMail.GetProperty("subject").GetString)
    End Sub

    <Fact>
    Public Sub LockedTestEmailIsRefused()
        Dim blnShown As Boolean = False
        Using objMain As FrmMain = OpenMain()
            ' The refusal appears as a modal message box; the handler only records that it
            ' appeared, and OnNextModal then closes it.
            OnNextModal(Sub(f) blnShown = True)
            objMain.btnSendTestEmail.PerformClick()
            ' PerformClick returned only after the box closed, so blnShown is already set by this
            ' point.
            Assert.True(blnShown)
            Assert.Contains("not unlocked", objMain.rtbEmailLog.Text)
        End Using
        Assert.Equal(0, SesEmails().GetArrayLength)
    End Sub

    <Fact>
    Public Sub CustomersPanelListsEdiCustomersAndShowsTheSelectedOne()
        Using objMain As FrmMain = OpenMain()
            ' Each item reads name, object id and customer number, with the customers in name
            ' order; the same customers as in ClsCustomers.Load are left out.
            Assert.Equal({"Alpha Foods:102:5002", "Mid Deli:106:5006", "Zeta Mart:101:5001"}, ListItems(objMain.lbxCustomers))
            objMain.lbxCustomers.SelectedIndex = 2
            Assert.Contains("zeta@shop.example", objMain.rtbCustomer.Text)
            Assert.Contains("""Customer""", objMain.rtbCustomer.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SelectingThePlaceholderRowOnlyLogs()
        ' No company row has id 999999, so no customers load and the list holds only the
        ' placeholder line.
        StoreSettings(pintCompanyID:=999999)
        Using objMain As FrmMain = OpenMain()
            Assert.Equal({"Customer data not loaded."}, ListItems(objMain.lbxCustomers))
            Dim strLog As String = objMain.rtbLog.Text
            ' Selecting the placeholder leaves the customer text empty but still adds to the main
            ' log.
            objMain.lbxCustomers.SelectedIndex = 0
            Assert.Equal("", objMain.rtbCustomer.Text)
            Assert.NotEqual(strLog, objMain.rtbLog.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CustomerTestEmailGoesToTheSelectedCustomer()
        Chilkat.Global.BlnUnlockedByTest = True
        Using objMain As FrmMain = OpenMain()
            ' Index 2 is Zeta Mart in the name-ordered list, so the mail goes to its address.
            objMain.lbxCustomers.SelectedIndex = 2
            objMain.btnSendCustEmail.PerformClick()
        End Using
        Dim objMail As Text.Json.JsonElement = SesEmails()(0)
        Assert.Equal("office@acme.example", objMail.GetProperty("from").GetString)
        Assert.Equal("zeta@shop.example", objMail.GetProperty("destination").GetProperty("to")(0).GetString)
        Assert.Equal("WelvaZo Test Email to Customer", objMail.GetProperty("subject").GetString)
    End Sub

    <Fact>
    Public Sub RefreshShowsUnsentAndSentOrders()
        Using objMain As FrmMain = OpenMain()
            objMain.TabControl1.SelectedTab = objMain.TabPage2
            objMain.BtnRefreshUnsent.PerformClick()
            ' These are the same order lists that ClsEDI loads in DatabaseTests.
            Assert.Equal({"9001", "9002"}, Column(objMain.dgUnsent, "OrderID"))
            objMain.TabControl1.SelectedTab = objMain.TabPage3
            objMain.BtnRefreshSent.PerformClick()
            Assert.Equal({"9004"}, Column(objMain.dgSent, "OrderID"))
        End Using
    End Sub

    <Fact>
    Public Sub SchedulerCycleEmailsAndStampsTheUnsentOrders()
        Chilkat.Global.BlnUnlockedByTest = True
        Using objMain As FrmMain = OpenMain()
            objMain.btnStartTimer.PerformClick()
            Assert.True(objMain.Timer1.Enabled)
            ' The timer ticks every 1000 ms; StoreSettings stored 1 as IntTMInventoryPostSeconds.
            Assert.Equal(1000, objMain.Timer1.Interval)
            Assert.False(objMain.btnStartTimer.Enabled)
            Assert.True(objMain.btnStopTimer.Enabled)
            Assert.True(PumpUntil(Function() objMain.dgSent.DataSource IsNot Nothing))
            objMain.btnStopTimer.PerformClick()
            Assert.False(objMain.Timer1.Enabled)
            Assert.True(objMain.btnStartTimer.Enabled)
            Assert.Empty(Column(objMain.dgUnsent, "OrderID"))
            ' Both unsent orders were sent and stamped, so they follow 9004 in the sent list.
            Assert.Equal({"9004", "9001", "9002"}, Column(objMain.dgSent, "OrderID"))
        End Using
        Dim objMails As Text.Json.JsonElement() = SesEmails().EnumerateArray.ToArray
        ' There is one mail for each order: 9001 goes to customer 102's address and 9002 to
        ' customer 101's.
        Assert.Equal(2, objMails.Length)
        Dim objMail As Text.Json.JsonElement = objMails.Single(Function(m) m.GetProperty("destination").GetProperty("to")(0).GetString.Contains("alpha@shop.example"))
        Assert.Equal("Invoice from Acme Supply", objMail.GetProperty("subject").GetString)
        Dim objAttachment As Text.Json.JsonElement = objMail.GetProperty("attachments")(0)
        ' The file name joins the customer's object id and the order id: 102 and 9001.
        Assert.Equal("102-9001.CSV", objAttachment.GetProperty("filename").GetString)
        Assert.Equal("Category,Class,Item,UPC,Qty,UOM,Price" & vbCrLf & "Bakery,Bread,""Rye Loaf, Sliced"",'',1,BX,3.5" & vbCrLf & "Dairy,Milk,Whole Gallon,'000258109500',2,EA,7.98" & vbCrLf,
                     Text.Encoding.UTF8.GetString(Convert.FromBase64String(objAttachment.GetProperty("content").GetString)))
    End Sub

    <Fact>
    Public Sub LockedSchedulerSendsAndStampsNothing()
        Using objMain As FrmMain = OpenMain()
            RunOneCycle(objMain)
            ' While the library is locked, the cycle logs the failure and stamps nothing, as the
            ' null EDIDate of 9001 below confirms.
            Assert.Contains("Could Not email file.", objMain.rtbLog.Text)
            Assert.Equal({"9004"}, Column(objMain.dgSent, "OrderID"))
        End Using
        Assert.Equal(0, SesEmails().GetArrayLength)
        Assert.Equal(DBNull.Value, SqlValue("select EDIDate from salesorder where objid = 9001"))
    End Sub

    <Fact>
    Public Sub UncheckedTaskIsSkippedButUsesItsTick()
        Chilkat.Global.BlnUnlockedByTest = True
        Using objMain As FrmMain = OpenMain()
            ' With task 1 unchecked, the cycle still ends with the sent grid filled, but no mail
            ' is sent and no order is stamped.
            objMain.clbTasks.SetItemChecked(1, False)
            RunOneCycle(objMain)
            Assert.Equal({"9001", "9002"}, Column(objMain.dgUnsent, "OrderID"))
            Assert.Equal({"9004"}, Column(objMain.dgSent, "OrderID"))
        End Using
        Assert.Equal(0, SesEmails().GetArrayLength)
    End Sub

    <Fact>
    Public Sub ClearLogEmptiesTheEmailLog()
        Using objMain As FrmMain = OpenMain()
            objMain.TabControl1.SelectedTab = objMain.TabPage4
            ' The log text is set directly instead of coming from a send, so the clear button has
            ' something to empty.
            objMain.rtbEmailLog.Text = "Create File: 102-9001.CSV"
            objMain.btnClearLog.PerformClick()
            Assert.Equal("", objMain.rtbEmailLog.Text)
        End Using
    End Sub
End Class
