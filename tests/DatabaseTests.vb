''' <summary>
''' The program's database reads and writes, through its own classes and the SQL Server stand-in.
''' </summary>
Public Class DatabaseTests
    ''' <summary>
    ''' Each test starts from freshly stored settings and reseeded rows, so an order stamped or a
    ''' table renamed by one test does not reach the next.
    ''' </summary>
    Public Sub New()
        StoreSettings()
        SeedDatabase()
    End Sub

    <Fact>
    Public Sub UnsentAndSentListsHoldInvoicedOrdersOfActiveEdiCustomers()
        Dim objEDI As New ClsEDI
        Assert.True(objEDI.LoadUnsentInvoiceData())
        ' 9001 and 9002 are the invoiced orders shown here; 9003 is left out by its status value
        ' 4, 9005 and 9006 by their customers' rows (103 has 0 in its last column, 104's object
        ' row has 1 in its third column), and 9004 already has an EDI date.
        Assert.Equal({"9001", "9002"}, Column(objEDI.DtUnsentSOs, "OrderID"))
        Assert.True(objEDI.LoadSentInvoiceData())
        Assert.Equal({"9004"}, Column(objEDI.DtSentSOs, "OrderID"))
    End Sub

    <Fact>
    Public Sub StampingMovesTheOrderToTheSentList()
        Dim objEDI As New ClsEDI
        Assert.True(objEDI.InternalUpdateOrder(9001))
        objEDI.LoadUnsentInvoiceData()
        objEDI.LoadSentInvoiceData()
        Assert.Equal({"9002"}, Column(objEDI.DtUnsentSOs, "OrderID"))
        ' After stamping, 9001 is listed after 9004 in the sent list and is gone from the unsent
        ' list.
        Assert.Equal({"9004", "9001"}, Column(objEDI.DtSentSOs, "OrderID"))
    End Sub

    <Fact>
    Public Sub CustomersAreActiveEdiCustomersInNameOrderWithDefaults()
        Dim objCustomers As New ClsCustomers
        Assert.True(objCustomers.Load())
        Dim objList As ClsCustomer() = objCustomers.ObjCustomers.Cast(Of ClsCustomer).ToArray
        ' Basic Co, Gone Co and Closed Co are left out by their rows, and Other Class by its
        ' object class 16; Mid Deli's null columns come back as the defaults checked below.
        Assert.Equal({"Alpha Foods", "Mid Deli", "Zeta Mart"}, objList.Select(Function(c) c.StrCustomer))
        Assert.Equal("TX", objList(0).StrState)
        Assert.Equal("Suite 2", objList(0).StrAddress2)
        Dim objDefaults As ClsCustomer = objList(1)
        Assert.Equal({"none", "none", "none", "XX", "99999", "9999999999", "none"},
                     {objDefaults.StrContact, objDefaults.StrAddress1, objDefaults.StrAddress2, objDefaults.StrState, objDefaults.StrPostalCode, objDefaults.StrPhone, objDefaults.StrEmail})
    End Sub

    <Fact>
    Public Sub SuppliedDatabaseLoginIsUsed()
        gstrDBUser = "loader"
        gstrDBPass = "secret"
        Try
            ' The check holds only if gstrAdminCnn reflects the user and password set just above;
            ' the Finally empties them again for later tests.
            Assert.Contains("User ID=loader; password=secret;", gstrAdminCnn)
        Finally
            gstrDBUser = ""
            gstrDBPass = ""
        End Try
    End Sub

    <Fact>
    Public Sub RefusedInvoiceEmailGivesItsReason()
        Dim objCompany As New ClsCompany
        Assert.True(objCompany.LoadFromSupplyLogic())
        Dim objEDI As New ClsEDI
        ' StoreSettings left the unlock flag False, so the email is refused, and the reason
        ' appears both in StrError and in StrLog.
        Assert.False(objEDI.EmailFile(objCompany, New ClsCustomer, 9001, ""))
        Assert.Contains("not unlocked", objEDI.StrError)
        Assert.Contains("not unlocked", objEDI.StrLog)
    End Sub

    <Fact>
    Public Sub FailingStatementReachesTheLog()
        ' The rename makes the program's select fail inside SQLite; the Finally restores the name
        ' so the next test's seeding still finds the table.
        ExecuteSql("alter table salesorder rename to salesorder_away")
        Try
            Dim objEDI As New ClsEDI
            Assert.False(objEDI.LoadUnsentInvoiceData())
            Assert.Contains("no such table", objEDI.StrLog)
        Finally
            ExecuteSql("alter table salesorder_away rename to salesorder")
        End Try
    End Sub
End Class
