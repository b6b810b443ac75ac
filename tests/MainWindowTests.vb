''' <summary>
''' The main window's jobs, through FrmMain as the program opens it.
''' </summary>
Public Class MainWindowTests
    Public Sub New()
        StoreSettings()
        SeedDatabase()
    End Sub

    <Fact>
    Public Sub StartShowsTheStoredDatabaseSettings()
        Using objMain As FrmMain = OpenMain()
            Dim strItems As String() = ListItems(objMain, "lbxDatabase")
            Assert.Contains("Database Server: localhost", strItems)
            Assert.Contains("Company ID: 170614", strItems)
            Assert.Contains("Trusted Cnn: False", strItems)
            Assert.Contains("Use Cloud: False", strItems)
        End Using
    End Sub

    <Fact>
    Public Sub CompanyPanelListsTheCompany()
        Using objMain As FrmMain = OpenMain()
            Assert.Equal({"Company ID: 170614", "Company: Acme Supply", "Company Email: office@acme.example", "Company Phone: 555-0100",
                          "Tobacco License: TL-170614", "Company Key: AKI", "Verification: acm"}, ListItems(objMain, "lbxCompany"))
        End Using
    End Sub

    <Fact>
    Public Sub LockedTestEmailIsRefused()
        ClearSes()
        Dim blnShown As Boolean = False
        Using objMain As FrmMain = OpenMain()
            OnNextModal(Sub(f) blnShown = True)
            Find(Of Button)(objMain, "btnSendTestEmail").PerformClick()
            Assert.True(blnShown)
            Assert.Contains("not unlocked", Find(Of RichTextBox)(objMain, "rtbEmailLog").Text)
        End Using
        Assert.Equal(0, SesEmails().GetArrayLength)
    End Sub
End Class
