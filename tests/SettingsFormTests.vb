''' <summary>
''' The screens that the main window's menu opens, with the cloud in use.
''' </summary>
Public Class SettingsFormTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with the cloud setting
    ''' stored and the database seeded again.
    ''' </summary>
    Public Sub New()
        StoreSettings(pblnUseCloud:=True)
        SeedDatabase()
    End Sub

    <Fact>
    Public Sub CompanyScreenExportsTheCompanyToTheCloud()
        ' The Company table is dropped first, and the screen's Create click runs before Export.
        DropTable("Company")
        Using objMain As FrmMain = OpenMain()
            ' The lambda receives the form that the menu item opened and casts it to the screen it
            ' expects.
            OpenMenu(objMain.CompanyToolStripMenuItem, Sub(f)
                                                           Dim objForm As FrmCompany = CType(f, FrmCompany)
                                                           Assert.Equal("Acme Supply", CType(objForm.dgSL.DataSource, DataTable).Rows(0)("Company"))
                                                           objForm.btnCreate.PerformClick()
                                                           objForm.btnExport.PerformClick()
                                                           ' Removing a space before each colon lets the match
                                                           ' pass whether or not the exported JSON has one:
                                                           ' "Company" : "X" becomes "Company": "X".
                                                           Assert.Contains("""Company"": ""Acme Supply""", objForm.rtbCloud.Text.Replace(" :", ":"))
                                                       End Sub)
        End Using
        ' Reading the company back from the cloud after the main window is disposed checks what
        ' Export stored, including the verification value that the screen never displays.
        Dim objCloud As New ClsCompany
        Assert.True(objCloud.LoadFromCloud(gintCompanyID))
        Assert.Equal("acme-secret", objCloud.StrVerification)
    End Sub

    <Fact>
    Public Sub CompanyIsReadFromTheCloudWhenItIsInUse()
        DropTable("Company")
        Dim objCompany As New ClsCompany
        ' AndAlso stops at the first step that returns False, so a failed load leaves the table
        ' uncreated and the assert fails at once.
        Assert.True(objCompany.LoadFromSupplyLogic() AndAlso objCompany.CreateTable() AndAlso objCompany.AddFromSL())
        ' Renaming the row in the database means the seeded name can only appear below if the main
        ' window read the cloud copy.
        ExecuteSql("update company set Company = 'Renamed In Database'")
        Using objMain As FrmMain = OpenMain()
            Assert.Contains("Company: Acme Supply", ListItems(objMain.lbxCompany))
            OpenMenu(objMain.CompanyToolStripMenuItem, Sub(f) Assert.Contains("Acme Supply", CType(f, FrmCompany).rtbCloud.Text))
        End Using
    End Sub

    <Fact>
    Public Sub CustomersExportedToTheCloudAreListedFromIt()
        DropTable("Customer-170614")
        Using objMain As FrmMain = OpenMain()
            OpenMenu(objMain.CustomersToolStripMenuItem, Sub(f)
                                                             Dim objForm As frmCustomers = CType(f, frmCustomers)
                                                             ' The source grid holds the three seeded customers
                                                             ' before any table exists.
                                                             Assert.Equal(3, CType(objForm.dgSL.DataSource, DataTable).Rows.Count)
                                                             objForm.btnCreateTable.PerformClick()
                                                             objForm.btnAddCustomers.PerformClick()
                                                             Assert.Contains("Customers added", objForm.rtbLog.Text)
                                                         End Sub)
        End Using
        ' From here on only the cloud holds EDI customers.
        ExecuteSql("update customer set UseEDI = 0")
        Using objMain As FrmMain = OpenMain()
            ' Sorting makes the check independent of the order in which the cloud returns
            ' customers; each listed item joins three fields with colons.
            Assert.Equal({"Alpha Foods:102:5002", "Mid Deli:106:5006", "Zeta Mart:101:5001"}, ListItems(objMain.lbxCustomers).OrderBy(Function(s) s))
        End Using
    End Sub

    <Fact>
    Public Sub EdiScreenDescribesEitherListedFormat()
        Using objMain As FrmMain = OpenMain()
            OpenMenu(objMain.EDIToolStripMenuItem, Sub(f)
                                                       Dim objForm As frmEDI = CType(f, frmEDI)
                                                       ' Reflection reads the form's private mobjEDI field,
                                                       ' because StrError and DtFormats are reachable only
                                                       ' through it.
                                                       Dim objEDI As ClsEDI = CType(GetType(frmEDI).GetField("mobjEDI", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(objForm), ClsEDI)
                                                       Assert.Equal(2, objForm.cboEDIFormat.Items.Count)
                                                       ' The form's load already chose once, before the combo showed format names.
                                                       For intIndex As Integer = 1 To 0 Step -1
                                                           ' Clearing the error first makes each pass check
                                                           ' only the error left by its own selection.
                                                           objEDI.StrError = ""
                                                           objForm.cboEDIFormat.SelectedIndex = intIndex
                                                           Assert.Equal("", objEDI.StrError)
                                                           Assert.Contains("""Fields""", objForm.rtbEDIFormat.Text)
                                                       Next
                                                       ' The formats must come back in exactly this row
                                                       ' order.
                                                       Assert.Equal({"CDR Simple CSV", "GTIN Compliant-ASCII Fixed Width"}, objEDI.DtFormats.Rows.Cast(Of DataRow).Select(Function(r) r("Format").ToString))
                                                   End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ProductScreenLoadsTheImageFromS3()
        Chilkat.Global.BlnUnlockedByTest = True
        ' A 4 by 4 JPEG is written to a temp file to serve as the object to upload.
        Dim strImage As String = IO.Path.GetTempFileName()
        Using objBitmap As New Bitmap(4, 4)
            objBitmap.Save(strImage, Imaging.ImageFormat.Jpeg)
        End Using
        ' curl signs the request with AWS SigV4 and uploads the file with -T to the endpoint in
        ' AWS_ENDPOINT_URL_S3, using the UPC typed below as the key. -f turns an HTTP error into a
        ' nonzero exit code, and the UNSIGNED-PAYLOAD header leaves the body out of the signature.
        Dim objCurl As Process = Process.Start("curl", "-sf --aws-sigv4 aws:amz:us-east-1:s3 --user YOUR_AWS_ACCESS_KEY_ID_1:YOUR_AWS_SECRET_ACCESS_KEY_1" &
            " -H x-amz-content-sha256:UNSIGNED-PAYLOAD -T " & strImage & " " & Environment.GetEnvironmentVariable("AWS_ENDPOINT_URL_S3") & "/seltavo-images/000258109500.jpg")
        objCurl.WaitForExit()
        ' A failed upload stops the test here, before any screen is opened.
        Assert.Equal(0, objCurl.ExitCode)
        Using objMain As FrmMain = OpenMain()
            OpenMenu(objMain.ProductToolStripMenuItem, Sub(f)
                                                           Dim objForm As FrmProduct = CType(f, FrmProduct)
                                                           ' Selecting the first company fills the sender and
                                                           ' receiver boxes.
                                                           objForm.cboCompany.SelectedIndex = 0
                                                           Assert.Equal("office@company.example", objForm.txtSender.Text)
                                                           Assert.Equal("office@company.example", objForm.txtReceiver.Text)
                                                           objForm.txtUPC.Text = "000258109500"
                                                           objForm.btnLoad.PerformClick()
                                                           Assert.NotNull(objForm.picUPC.Image)
                                                           Assert.Contains("Response status code = 200", objForm.rtbLog.Text)
                                                           Assert.Contains("Successfully received the JPG file.", objForm.rtbLog.Text)
                                                           ' No object was uploaded under this UPC, so the load
                                                           ' must log a 404 and the S3 missing-key message.
                                                           objForm.txtUPC.Text = "999999999999"
                                                           objForm.btnLoad.PerformClick()
                                                           Assert.Contains("Response status code = 404", objForm.rtbLog.Text)
                                                           Assert.Contains("The specified key does not exist.", objForm.rtbLog.Text)
                                                       End Sub)
        End Using
    End Sub
End Class
