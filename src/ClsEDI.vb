' Loads invoiced sales orders for EDI-enabled customers, writes one order's lines to a CSV file,
' emails that file through Amazon SES, and stamps the order as sent. LoadUnsentInvoiceData and
' LoadSentInvoiceData split orders by whether EDIDate is empty, and UpdateOrder sets that date, so
' a stamped order moves from the first list to the second. EmailFile needs the file path that
' CreateFile returns. CreateFile, EmailFile and UpdateOrder each dispatch on the company ID, and
' only 170614 has a branch that does work. Failures are reported by returning False or an empty
' string, with the message left in StrError and appended to StrLog.
Imports Amazon.DynamoDBv2.DocumentModel

Public Class ClsEDI
    ''' <summary>
    ''' Holds the message of the most recent failure. Catch blocks overwrite it, and each query
    ''' section resets it to an empty string before running, so a successful load leaves it empty.
    ''' </summary>
    Private mstrError As String = ""
    ''' <summary>
    ''' Accumulates messages, each followed by a line break, until ClearLog or AddToLog with
    ''' pblnClear empties it.
    ''' </summary>
    Private mstrLog As String = ""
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
    ''' <summary>
    ''' The message is appended first and the clear happens afterwards, so with pblnClear = True the
    ''' whole log, including this message, ends up empty. It returns False only if the concatenation
    ''' itself throws, and then keeps that exception's message in mstrError.
    ''' </summary>
    Private Function AddToLog(pstrMessage As String, Optional pblnClear As Boolean = False) As Boolean
        Try
            mstrLog += pstrMessage & vbNewLine
            If pblnClear = True Then
                ClearLog()
            End If
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Public Sub ClearLog()
        Try
            mstrLog = ""
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Stays Nothing until LoadFormats has run at least once.
    ''' </summary>
    Private mdtFormats As DataTable
    Public ReadOnly Property DtFormats As DataTable
        Get
            Return mdtFormats
        End Get
    End Property
    Private mstrSelectedFormat As String = ""

    Public Property StrSelectedFormat As String
        Get
            Return mstrSelectedFormat
        End Get
        Set(value As String)
            ' Stores the name even when it is unknown. LoadFormat then reports an unknown name
            ' through StrError and the log and does not throw, so assigning this property never
            ' raises an exception.
            mstrSelectedFormat = value
            LoadFormat()
        End Set
    End Property
    ''' <summary>
    ''' Rebuilds a one-column table on every call. The two texts must match the Case labels in
    ''' LoadFormat character for character, because selection is a plain string comparison.
    ''' </summary>
    Public Function LoadFormats() As Boolean
        Try
            If mdtFormats IsNot Nothing Then
                mdtFormats = Nothing
            End If
            mdtFormats = New DataTable
            mdtFormats.Columns.Add("Format")
            Dim dr As DataRow = mdtFormats.NewRow
            dr("Format") = "CDR Simple CSV"
            mdtFormats.Rows.Add(dr)
            dr = mdtFormats.NewRow
            dr("Format") = "GTIN Compliant-ASCII Fixed Width"
            mdtFormats.Rows.Add(dr)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function
    Private Function LoadFormat() As Boolean
        Try
            ' Both known formats have empty branches, so the method only validates the name. For
            ' example, "CDR Simple CSV" returns True, and "CSV" sets StrError to "Format not
            ' defined: CSV".
            Select Case mstrSelectedFormat
                Case "CDR Simple CSV"

                Case "GTIN Compliant-ASCII Fixed Width"

                Case Else
                    Throw New Exception("Format not defined: " & mstrSelectedFormat)
            End Select

            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Created empty at construction, so DtUnsentSOs is never Nothing, even before the first load.
    ''' </summary>
    Private mdtUnsentSOs As New DataTable
    Public ReadOnly Property DtUnsentSOs As DataTable
        Get
            Return mdtUnsentSOs
        End Get
    End Property
    ''' <summary>
    ''' Opens a fresh connection from gstrAdminCnn and reads one row per sales order whose EDIDate
    ''' is null, for active customers that use EDI. The rows go into a new DataTable ordered by
    ''' customer name, then by invoiced date. It returns False when any step throws, with the
    ''' message in StrError and the log.
    ''' </summary>
    Public Function LoadUnsentInvoiceData() As Boolean
        Dim strSQL As String = ""
        Dim dtrReader As SqlClient.SqlDataReader
        Dim cnnSupplyLogic As New SqlClient.SqlConnection
        Dim cmdSupplyLogic As New SqlClient.SqlCommand
        Try
            'Connect to database
            Try
                cnnSupplyLogic.ConnectionString = gstrAdminCnn
                cnnSupplyLogic.Open()
                ' Open normally throws when it fails. This check also covers a return without an
                ' open state, and uses the state's name as the error text.
                If cnnSupplyLogic.State <> ConnectionState.Open Then Throw New Exception(cnnSupplyLogic.State.ToString)
            Catch oleEx As OleDb.OleDbException
                Throw New Exception(oleEx.Message)
            Catch safeEx As InvalidExpressionException
                Throw New Exception(safeEx.Message)
            Catch ex As Exception
                Throw New Exception(ex.Message)
            End Try

            'run query
            Try
                mstrError = ""

                strSQL = "select C.objid as CustomerID, C.Num as CustNum, C.Name as Customer "
                ' A null EDIEmail comes back as the literal text 'None', and the ISNULL calls on
                ' the next line turn a null order ID or total into 0, so those columns never hold
                ' DBNull.
                strSQL += ", isnull(C.EDIEmail,'None') as Email "
                strSQL += ", isnull(so.objid, 0) as OrderID, so.InvoicedDate as InvoicedDate, isnull(so.TotalOrder, 0) as Total, so.EDIDate as DateEmailed "
                strSQL += "from cdr.customer C "
                ' Keeps customers only when their object row matches the class filter and is not
                ' deleted. The next join keeps only orders whose status is 5 or 6.
                strSQL += "join cdr.object O on (o.clsid = 15 and o.objid =c.objid and O.ObjDeleted = 0) "
                strSQL += "join cdr.salesorder SO on SO.customeroid = C.objid and SO.status in (5,6) "
                strSQL += "where C.customerstatus = 1 And C.UseEDI = 1 "
                ' This filter is the only difference from LoadSentInvoiceData.
                strSQL += " and so.edidate is null "
                strSQL += "order by customer, invoiceddate "

                If strSQL.Trim.Length = 0 Then
                    Throw New Exception("Problem with SQL query: " & Today)
                End If
                cmdSupplyLogic = New SqlClient.SqlCommand(strSQL, cnnSupplyLogic)
                dtrReader = cmdSupplyLogic.ExecuteReader()
            Catch ex As Exception
                mstrError = ex.Message
                Throw New Exception("Problem with SQL reader: " & Today & ": " & StrError)
            End Try

            'load data table
            Try
                ' The field starts as a table, so this condition is true on every call and a new
                ' table replaces the old one. A reference obtained earlier from DtUnsentSOs keeps
                ' the previous rows.
                If mdtUnsentSOs IsNot Nothing Then
                    mdtUnsentSOs = Nothing
                    mdtUnsentSOs = New DataTable
                End If
                ' Column names come from the SQL aliases: CustomerID, CustNum, Customer, Email,
                ' OrderID, InvoicedDate, Total and DateEmailed.
                mdtUnsentSOs.Load(dtrReader)
                dtrReader.Close()
            Catch ex As Exception
                mstrError = ex.Message
                Throw New Exception("Problem loading datatable: " & Today & ": " & StrError)
            End Try


            'Close connection
            Try
                cnnSupplyLogic.Close()
                cnnSupplyLogic.Dispose()
                cnnSupplyLogic = Nothing
                ' On the normal path the method returns here. The Return after this block is
                ' reached only when closing throws, and that failure is logged but still counts as
                ' success.
                Return True
            Catch ex As Exception
                mstrError = ex.Message
                AddToLog("Problem closing SQL connection: " & Today & ": " & StrError)
            End Try

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            ' Closing a connection that never opened, or is already closed, does not throw for
            ' SqlConnection, so this is reachable from any failed step.
            cnnSupplyLogic.Close()
            Return False
        End Try

    End Function
    Private mdtSentSOs As New DataTable
    Public ReadOnly Property DtSentSOs As DataTable
        Get
            Return mdtSentSOs
        End Get
    End Property
    ''' <summary>
    ''' Same steps as LoadUnsentInvoiceData, except that it keeps only orders that already have an
    ''' EDIDate and writes them into DtSentSOs.
    ''' </summary>
    Public Function LoadSentInvoiceData() As Boolean
        Dim strSQL As String = ""
        Dim dtrReader As SqlClient.SqlDataReader
        Dim cnnSupplyLogic As New SqlClient.SqlConnection
        Dim cmdSupplyLogic As New SqlClient.SqlCommand
        Try
            'Connect to database
            Try
                cnnSupplyLogic.ConnectionString = gstrAdminCnn
                cnnSupplyLogic.Open()
                If cnnSupplyLogic.State <> ConnectionState.Open Then Throw New Exception(cnnSupplyLogic.State.ToString)
            Catch oleEx As OleDb.OleDbException
                Throw New Exception(oleEx.Message)
            Catch safeEx As InvalidExpressionException
                Throw New Exception(safeEx.Message)
            Catch ex As Exception
                Throw New Exception(ex.Message)
            End Try

            'run query
            Try
                mstrError = ""

                strSQL = "select C.objid as CustomerID, C.Num as CustNum, C.Name as Customer "
                strSQL += ", isnull(C.EDIEmail,'None') as Email "
                strSQL += ", isnull(so.objid, 0) as OrderID, so.InvoicedDate as InvoicedDate, isnull(so.TotalOrder, 0) as Total, so.EDIDate as DateEmailed "
                strSQL += "from cdr.customer C "
                strSQL += "join cdr.object O on (o.clsid = 15 and o.objid =c.objid and O.ObjDeleted = 0) "
                strSQL += "join cdr.salesorder SO on SO.customeroid = C.objid and SO.status in (5,6) "
                strSQL += "where C.customerstatus = 1 And C.UseEDI = 1 "
                ' The inverse of the unsent filter, so each qualifying order appears in exactly
                ' one of the two tables.
                strSQL += " and not (so.edidate is null) "
                strSQL += "order by customer, invoiceddate "

                If strSQL.Trim.Length = 0 Then
                    Throw New Exception("Problem with SQL query: " & Today)
                End If
                cmdSupplyLogic = New SqlClient.SqlCommand(strSQL, cnnSupplyLogic)
                dtrReader = cmdSupplyLogic.ExecuteReader()
            Catch ex As Exception
                mstrError = ex.Message
                Throw New Exception("Problem with SQL reader: " & Today & ": " & StrError)
            End Try

            'load data table
            Try
                If mdtSentSOs IsNot Nothing Then
                    mdtSentSOs = Nothing
                    mdtSentSOs = New DataTable
                End If
                mdtSentSOs.Load(dtrReader)
                dtrReader.Close()
            Catch ex As Exception
                mstrError = ex.Message
                Throw New Exception("Problem loading datatable: " & Today & ": " & StrError)
            End Try


            'Close connection
            Try
                cnnSupplyLogic.Close()
                cnnSupplyLogic.Dispose()
                cnnSupplyLogic = Nothing
                Return True
            Catch ex As Exception
                mstrError = ex.Message
                AddToLog("Problem closing SQL connection: " & Today & ": " & StrError)
            End Try

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            cnnSupplyLogic.Close()
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Sets EDIDate to the database server's clock (getdate). pintOrderID has no declared type, so
    ''' the parameter type follows whatever value the caller passes. The method returns True even
    ''' when no row matches, because the count of updated rows is never checked.
    ''' </summary>
    Public Function InternalUpdateOrder(pintOrderID) As Boolean
        Dim strSQL As String = ""

        'Declarations
        Dim cnnSupplyLogic As New SqlClient.SqlConnection
        Dim cmdSupplyLogic As New SqlClient.SqlCommand
        Try
            'Connect to database
            Try
                cnnSupplyLogic.ConnectionString = gstrAdminCnn
                cnnSupplyLogic.Open()
                If cnnSupplyLogic.State <> ConnectionState.Open Then Throw New Exception(cnnSupplyLogic.State.ToString)
            Catch oleEx As OleDb.OleDbException
                Throw New Exception(oleEx.Message)
            Catch safeEx As InvalidExpressionException
                Throw New Exception(safeEx.Message)
            Catch ex As Exception
                Throw New Exception(ex.Message)
            End Try

            'upate record
            Try
                mstrError = ""
                strSQL = "Update cdr.SalesOrder "
                strSQL += " Set EDIDate = getdate() "
                ' After this update the order matches the sent filter, so it leaves
                ' LoadUnsentInvoiceData's results and shows up in LoadSentInvoiceData's results.
                strSQL += "where objid = @OrderID"

                If strSQL.Trim.Length = 0 Then
                    Throw New Exception("Problem with SQL query: " & Today)
                End If
                cmdSupplyLogic = New SqlClient.SqlCommand(strSQL, cnnSupplyLogic)
                ' The order ID travels as a parameter and is never concatenated into the SQL text.
                cmdSupplyLogic.Parameters.AddWithValue("@OrderID", pintOrderID)
                cmdSupplyLogic.ExecuteNonQuery()
            Catch ex As Exception
                mstrError = ex.Message
                Throw New Exception("Problem with SQL reader: " & Today & ": " & StrError)
            End Try

            'Close connection
            Try
                cnnSupplyLogic.Close()
                cnnSupplyLogic.Dispose()
                cnnSupplyLogic = Nothing
                Return True
            Catch ex As Exception
                mstrError = ex.Message
                AddToLog("Problem closing SQL connection: " & Today & ": " & StrError)
            End Try

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            cnnSupplyLogic.Close()
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Writes the CSV to c:\SL\Copy under the given name and returns the full path. On an exception
    ''' it returns an empty string. Only company 170614 produces a file; any other gets an empty
    ''' string too.
    ''' </summary>
    Public Function CreateFile(pintCompanyID As Integer, pintOrderID As Integer, pstrFilename As String) As String
        Try
            Dim strRoot As String = "c:\SL\Copy"
            Dim strPathFile As String = strRoot & "\" & pstrFilename

            If Not IO.Directory.Exists(strRoot) Then IO.Directory.CreateDirectory(strRoot)
            ' AppendAllText appends to an existing file. Deleting the file first keeps a rerun for
            ' the same name from stacking a second CSV onto the first.
            If IO.File.Exists(strPathFile) Then IO.File.Delete(strPathFile)

            Select Case pintCompanyID
                Case 170614
                    If Not LoadCDRSalesOrderLines(pintOrderID) Then
                        Throw New Exception("couldn't load invoice data.")
                    Else
                        IO.File.AppendAllText(strPathFile, StrCDRSalesOrderLines)
                        Return strPathFile
                    End If
                Case Else
                    ' Returns an empty string without touching StrError. An empty result with an
                    ' unchanged StrError therefore means an unsupported company, not a failure.
                    Return ""

            End Select
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Sends the file whose path was returned by CreateFile. For company 170614 the SES sender
    ''' decides the result, and any other company gets False without an error message.
    ''' </summary>
    Public Function EmailFile(pobjCompany As ClsCompany, pobjCustomer As ClsCustomer, pintOrderID As Integer, pstrPathFile As String) As Boolean
        Try
            Select Case pobjCompany.IntCompanyID
                Case 170614
                    Return InternalEmailFileForCDRSimpleCSV(pobjCompany, pobjCustomer, pintOrderID, pstrPathFile)
                Case Else
                    Return False

            End Select
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Stamps EDIDate only for company 170614. Any other company returns False without a database
    ''' call.
    ''' </summary>
    Public Function UpdateOrder(pintCompanyID As Integer, pintOrderID As Integer) As Boolean
        Try
            Select Case pintCompanyID
                Case 170614
                    Return InternalUpdateOrder(pintOrderID)
                Case Else
                    Return False

            End Select
        Catch ex As Exception
            ' Passing True appends the message and then clears the log, so the log ends empty.
            ' StrError is not set here.
            AddToLog(ex.Message, True)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Uses a DynamoDB Document only as a key/value container and serializes it to indented JSON.
    ''' The result describes the email subject, body, attachment name and CSV columns. Bracketed
    ''' parts such as [Invoice Number] stay literal text, and the Fields value matches the header
    ''' written by StrCDRSalesOrderLines.
    ''' </summary>
    Public Function StrDescCDRSalesCSV() As String
        Dim docDescription As New Amazon.DynamoDBv2.DocumentModel.Document
        Try
            docDescription.Add("Subject", "Invoice: [Invoice Number] from [Company] on [Invoice Date]")
            docDescription.Add("Body", "Thank you for your order. ")
            docDescription.Add("Attachment", "Invoice-[Invoice Number].csv ")
            docDescription.Add("Fields", "Category,Class,Item,UPC,Qty,UOM,Price")
            Return docDescription.ToJsonPretty
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog("Problem closing SQL connection: " & Today & ": " & StrError)
            Return False
        End Try
    End Function
#Region "Specific Formats"
    ''' <summary>
    ''' Shared between LoadCDRSalesOrderLines, which fills it, and StrCDRSalesOrderLines, which
    ''' reads it, so it always holds the lines of the last order loaded.
    ''' </summary>
    Private mdtSOL As New DataTable
    ''' <summary>
    ''' Reads the product lines of one sales order into mdtSOL, with columns Category, Class, Item,
    ''' UPC, Qty, UOM and Price in category, class and item name order. It returns False on failure,
    ''' with the message in StrError and the log.
    ''' </summary>
    Private Function LoadCDRSalesOrderLines(pstrInvoice As String) As Boolean
        Dim strSQL As String = ""
        Dim dtrReader As SqlClient.SqlDataReader
        Dim cnnSupplyLogic As New SqlClient.SqlConnection
        Dim cmdSupplyLogic As New SqlClient.SqlCommand
        Try
            'Connect to database
            Try
                cnnSupplyLogic.ConnectionString = gstrAdminCnn
                cnnSupplyLogic.Open()
                ' Unlike the other loaders, a connection that is not open is only logged here and
                ' execution continues, so the failure surfaces later at ExecuteReader.
                If cnnSupplyLogic.State <> ConnectionState.Open Then AddToLog(cnnSupplyLogic.State.ToString)
            Catch oleEx As OleDb.OleDbException
                Throw New Exception(oleEx.Message)
            Catch safeEx As InvalidExpressionException
                Throw New Exception(safeEx.Message)
            Catch ex As Exception
                Throw New Exception(ex.Message)
            End Try

            'run query
            Try
                mstrError = ""

                strSQL = "select T.Name as Category, C.Name as Class, I.Name as Item "
                ' Takes the first scan code recorded for the line's item and unit, or an empty
                ' string when there is none.
                strSQL += ", UPC=isnull((select top 1 scancode from cdr.scancode S where S.Itemoid = SOL.ItemOID and S.Unit = SOL.Unit),'') "
                ' Maps the line's unit number to one of the item's four unit columns. For example,
                ' Unit 2 reads I.unit2um, and a value outside 1 to 4 yields the literal 'UM'.
                strSQL += ", SOL.PickedQty as Qty, case SOL.Unit when 1 then I.unit1UM when 2 then I.unit2um when 3 then I.unit3um when 4 then I.unit4um else 'UM' end as UOM "
                strSQL += ", SOL.LineTotal as Price "
                strSQL += "from cdr.salesorderline SOL "
                strSQL += "join cdr.Item I on (i.objid =SOL.itemoid) "
                strSQL += "join cdr.Category T on (T.objid =I.categoryoid) "
                strSQL += "join cdr.Class C on (c.objid =I.classoid) "
                ' Keeps lines of this order with type 0 and any status other than 7. Qty comes
                ' from PickedQty, and Price comes from the line total, not a unit price.
                strSQL += "where SOL.salesorderoid = @Invoice and SOL.type =0 and SOL.status <> 7 "
                strSQL += "order by T.name, C.name, I.name "

                If strSQL.Trim.Length = 0 Then
                    AddToLog("Problem with SQL query: " & Today)
                End If
                cmdSupplyLogic = New SqlClient.SqlCommand(strSQL, cnnSupplyLogic)
                cmdSupplyLogic.Parameters.AddWithValue("@Invoice", pstrInvoice)
                dtrReader = cmdSupplyLogic.ExecuteReader()
            Catch ex As Exception
                mstrError = ex.Message
                Throw New Exception("Problem with SQL reader: " & Today & ": " & StrError)
            End Try

            'load data table
            Try
                ' As in the other loaders, this condition is always true, so a new table replaces
                ' the previous order's lines.
                If mdtSOL IsNot Nothing Then
                    mdtSOL = Nothing
                    mdtSOL = New DataTable
                End If
                mdtSOL.Load(dtrReader)
                dtrReader.Close()
            Catch ex As Exception
                mstrError = ex.Message
                Throw New Exception("Problem loading datatable: " & StrError)
            End Try


            'Close connection
            Try
                cnnSupplyLogic.Close()
                cnnSupplyLogic.Dispose()
                cnnSupplyLogic = Nothing
                Return True
            Catch ex As Exception
                mstrError = ex.Message
                AddToLog("Problem closing SQL connection: " & Today & ": " & StrError)
            End Try

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(StrError)
            cnnSupplyLogic.Close()
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Builds a header line and then one line per row of mdtSOL, from whatever the last
    ''' LoadCDRSalesOrderLines call loaded. For example, Category Dairy, Class Milk, Item Whole
    ''' Gallon, UPC 0123, Qty 2, UOM EA, Price 7.98 gives: Dairy,Milk,Whole Gallon,'0123',2,EA,7.98.
    ''' A name with a comma is written between double quotes, so Rye Loaf, Sliced gives
    ''' "Rye Loaf, Sliced".
    ''' On error the exception message is returned in place of the CSV text, and CreateFile writes
    ''' that message into the file.
    ''' </summary>
    Private Function StrCDRSalesOrderLines() As String
        Dim strTemp As String = ""
        Try
            strTemp += "Category,Class,Item,UPC,Qty,UOM,Price" & vbNewLine
            ' An order with no matching lines yields only the header line.
            For I = 0 To mdtSOL.Rows.Count - 1
                strTemp += StrCsvField(mdtSOL.Rows(I)("Category"))
                strTemp += "," & StrCsvField(mdtSOL.Rows(I)("Class"))
                strTemp += "," & StrCsvField(mdtSOL.Rows(I)("Item"))
                ' The UPC is written between literal single quotes and does not go through
                ' StrCsvField. An empty UPC becomes ''.
                strTemp += ",'" & mdtSOL.Rows(I)("UPC").ToString & "'"
                strTemp += "," & mdtSOL.Rows(I)("Qty").ToString
                strTemp += "," & StrCsvField(mdtSOL.Rows(I)("UOM"))
                strTemp += "," & mdtSOL.Rows(I)("Price").ToString & vbNewLine
            Next
        Catch ex As Exception
            strTemp = ex.Message
        End Try
        Return strTemp
    End Function
    ''' <summary>
    ''' Quotes a CSV field that holds a comma, a double quote or a line break, doubling its double
    ''' quotes, so that it stays one column.
    ''' </summary>
    Private Function StrCsvField(pobjValue As Object) As String
        Dim strValue As String = pobjValue.ToString
        ' IndexOfAny returns -1 when none of the characters is present, and the value is then
        ' returned unchanged. For example, Rye "Dark" becomes "Rye ""Dark""".
        If strValue.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) < 0 Then Return strValue
        Return """" & strValue.Replace("""", """""") & """"
    End Function
    ''' <summary>
    ''' Builds a MIME email with the CSV attached, base64-encodes it, and posts it as an SES
    ''' SendRawEmail request to us-east-1. The request is signed with the company key as the access
    ''' key and the verification value as the secret key. Returns True only when SES answers with
    ''' HTTP 200. Any failure goes to StrError and the log.
    ''' </summary>
    Private Function InternalEmailFileForCDRSimpleCSV(pobjCompany As ClsCompany, pobjCustomer As ClsCustomer, pintOrderID As Integer, pstrPathFile As String) As Boolean

        Try

            ' The company supplies the sender address and the SES credentials, and the customer
            ' supplies the recipient's display name and address.
            Dim strFrom As String = pobjCompany.StrContactEmail
            Dim strToName As String = pobjCustomer.StrCustomer
            Dim strToAddress As String = pobjCustomer.StrEmail
            Dim strKey As String = pobjCompany.StrCompanyKey
            Dim strVer As String = pobjCompany.StrVerification

            Dim rest As New Chilkat.Rest
            ' Connect using TLS.

            Dim bAutoReconnect As Boolean = True
            Dim port As Integer = 443
            Dim bUseTls As Boolean = True
            Dim success As Boolean = False

            Dim glob As New Chilkat.Global
            glob.VerboseLogging = True

            ' Any string unlocks the component for the 1st 30-days.
            success = glob.UnlockBundle("YOUR_CHILKAT_UNLOCK_CODE")
            ' If the bundle does not unlock, the method stops here, before any email is built.
            If (success <> True) Then
                Throw New Exception(glob.LastErrorText)
            End If

            ' Build the email.
            Dim email As New Chilkat.Email
            email.Subject = "Invoice from " & pobjCompany.StrCompany
            ' The order ID is shown as the invoice number in the HTML body.
            email.SetHtmlBody("<html><body><p>Invoice: <b>" & pintOrderID & "</b></p><p>Thank you for your business!</p></body></html>")
            email.AddFileAttachment(pstrPathFile)
            ' A missing or unreadable attachment file stops the send here.
            If email.LastMethodSuccess <> True Then
                Throw New Exception(email.LastErrorText)
            End If

            ' The AddFileAttachment method both accepts a file path and
            ' automatically sets the content-type based on the file extension.

            email.From = strFrom

            email.AddTo(strToName, strToAddress)

            'SES API accepts Base64

            ' The email gets represented as a string of MIME text (i.e. RFC-822 formatted)
            Dim emailMime As String = email.GetMime()


            Dim crypt As New Chilkat.Crypt2
            ' Encodes the UTF-8 bytes of the MIME text, which is what RawMessage.Data carries.
            Dim emailb64 As String = crypt.EncodeString(emailMime, "utf-8", "base64")

            ' --------------------------------------------------------------------------------
            ' API access is via an HTTP POST to the region-specific endpoint and
            ' request path, using multipart/form-data encoding.
            ' --------------------------------------------------------------------------------
            ' Example: US-EAST
            success = rest.Connect("email.us-east-1.amazonaws.com", port, bAutoReconnect, bUseTls)
            ' The connection uses TLS on port 443 with auto-reconnect. A failure is reported with
            ' Chilkat's LastErrorText.
            If (success <> True) Then
                Throw New Exception(rest.LastErrorText)
            End If

            Dim authAws As New Chilkat.AuthAws
            authAws.AccessKey = strKey
            authAws.SecretKey = strVer
            authAws.Region = "us-east-1"
            authAws.ServiceName = "ses"
            ' Chilkat signs each request on this connection with these credentials for the ses
            ' service. The region must match the us-east-1 host connected to above.
            rest.SetAuthAws(authAws)

            ' These parameters become the form-encoded POST body sent by
            ' FullRequestFormUrlEncoded.
            rest.AddQueryParam("Action", "SendRawEmail")
            rest.AddQueryParam("RawMessage.Data", emailb64)
            rest.AddQueryParam("Destination.ToAddresses.member.1", strToAddress)
            rest.AddQueryParam("Source", strFrom)

            ' The FullRequestFormUrlEncoded method is intended for POST requests where
            ' the HTTP request body is x-www-form-urlencoded.
            Dim sResp As String = rest.FullRequestFormUrlEncoded("POST", "/")
            If (rest.LastMethodSuccess <> True) Then
                Throw New Exception(rest.LastErrorText)
            End If

            ' Any status other than 200 puts the SES response body into StrError, so the service's
            ' error text is kept.
            If (rest.ResponseStatusCode <> 200) Then
                Throw New Exception("response body: " & sResp)
            End If

            Dim xmlResp As New Chilkat.Xml
            ' On success the SES response is added to the log. The result of LoadXml is not
            ' checked.
            xmlResp.LoadXml(sResp)
            AddToLog(xmlResp.GetXml)
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function

#End Region

End Class
