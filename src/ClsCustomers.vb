' Loads the current company's customers, either from a per-company DynamoDB table or from a SQL
' Server query, and keeps them as ClsCustomer objects in a Collection alongside a DataTable of the
' SQL rows. Load chooses the source. Database rows pass through FillDocument into Documents, which
' fill ClsCustomer objects and are also what AddFromSL writes to the cloud table, so AddFromSL
' depends on LoadFromSupplyLogic having filled the DataTable first. Errors go to StrError and the
' log instead of being thrown, and each method reports the outcome as a Boolean or a blank object.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Amazon
Imports Amazon.DynamoDBv2
Imports Amazon.DynamoDBv2.DocumentModel
Imports Amazon.DynamoDBv2.Model
Public Class ClsCustomers
    Private mstrClass As String = "Customer"
    Private mstrError As String = ""
    Private mstrLog As String = ""
    ''' <summary>
    ''' Rows from the last database load; each LoadFromSupplyLogic replaces them, and AddFromSL
    ''' reads them.
    ''' </summary>
    Private mdtSL As New DataTable
    Private mstrResult As String
    ''' <summary>
    ''' Holds the last Document built by AddFromSL, exposed through JsonData.
    ''' </summary>
    Private mobjJson As Document
    ''' <summary>
    ''' Customer objects from the latest load; Nothing until a loader runs.
    ''' </summary>
    Private mcol As Collection
    ''' <summary>
    ''' One table per company: with IntCompanyID 42 the name is Customer-42, and every cloud method
    ''' here uses it.
    ''' </summary>
    ReadOnly Property StrTableName As String
        Get
            Return "Customer-" & gclsSLSettings.IntCompanyID
        End Get
    End Property
    Property StrError As String
        Get
            Return mstrError
        End Get
        Set(value As String)
            mstrError = value
        End Set
    End Property
    ReadOnly Property StrLog As String
        Get
            Return mstrLog
        End Get
    End Property
    Private Function AddToLog(pstrMessage As String, Optional pblnClear As Boolean = False) As Boolean
        Try
            mstrLog &= pstrMessage & vbCrLf
            If pblnClear Then ClearLog()
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    Sub ClearLog()
        Try
            mstrLog = ""
        Catch ex As Exception
            mstrError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Returns False, with the message in StrError, rather than throwing when neither source
    ''' succeeds.
    ''' </summary>
    Function Load() As Boolean
        Dim blnOK As Boolean = False
        Try
            ' Per the message, 999999 marks a company that has not been chosen yet, which would
            ' otherwise target a table named Customer-999999.
            If gclsSLSettings.IntCompanyID = 999999 Then Throw New Exception("Company ID has not been set, this can be done from the Database screen.")
            ' The cloud is tried first, scanning the whole per-company table. The database is read
            ' only when the cloud is off or the cloud load returns False.
            If gclsSLSettings.BlnUseCloud Then blnOK = LoadFromCloud()
            If Not blnOK Then blnOK = LoadFromSupplyLogic()
            Return blnOK
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function
    ReadOnly Property DtSL As DataTable
        Get
            Return mdtSL
        End Get
    End Property
    ''' <summary>
    ''' Runs one query against gstrAdminCnn, stores the rows in mdtSL and rebuilds mcol from them. A
    ''' failure at any stage is rethrown with a stage message; the outer handler then logs it,
    ''' closes the connection and returns False.
    ''' </summary>
    Friend Function LoadFromSupplyLogic() As Boolean
        Dim strSQL As String = ""
        Dim oDR As SqlClient.SqlDataReader
        Dim oCnn As New SqlConnection
        Dim oCmd As New SqlClient.SqlCommand
        Dim oRow As DataRow
        Dim oJson As Document
        Try
            'connect to the supply logic db
            Try
                oCnn.ConnectionString = gstrAdminCnn
                oCnn.Open()
                Debug.Assert(oCnn.State = ConnectionState.Open)
                Debug.WriteLine(oCnn.State.ToString)
            Catch ex As System.Data.OleDb.OleDbException
                Debug.WriteLine(ex.Message)
            Catch ex As System.Data.InvalidExpressionException
                Debug.WriteLine(ex.Message)
            Catch ex As Exception
                Debug.WriteLine(ex.Message)
            End Try
            'define data reader
            Try
                mstrError = ""
                ' Nulls are replaced with fixed text so every column FillDocument reads is
                ' non-null. State comes from a left join, so a customer with no matching state
                ' still appears, with XX.
                strSQL = "Select C.objid As CustomerID, c.num As CustNum, c.name As Customer "
                strSQL &= ", isnull(C.ShipToAttention,'none') as Contact, isnull(c.ShipToAddressLine1,'none') as Address1, isnull(c.ShipToAddressLine2,'none') as Address2 "
                strSQL &= ", isnull(c.shiptocity,'none') as City, isnull(S.code,'XX') as [State], isnull(c.ShipToZipCode,'99999') as PostalCode, isnull(c.PhoneNumber,'9999999999') as Phone "
                strSQL &= ", isnull(c.ediemail,'none') as Email, isnull(c.ResaleNum,'none') as ResaleLicense, isnull(C.TobaccoLicenseNum,'none') as TobLicense "
                strSQL &= " From cdr.customer C "
                ' Only customers whose cdr.object row has clsid 15 and ObjDeleted 0, and whose
                ' CustomerStatus and useedi are both 1, are returned, ordered by name.
                strSQL &= " Join cdr.object O on (O.clsid = 15 And O.objid =c.objid And o.ObjDeleted=0) "
                strSQL &= " Left Join cdr.state S on (S.objid = c.ShipToStateOID) "
                strSQL &= " where c.CustomerStatus = 1 And c.useedi = 1 "
                strSQL &= " order by C.name "
                If strSQL.Trim.Length = 0 Then AddToLog("Problem with SQL query: " & Today)
                oCmd = New SqlClient.SqlCommand(strSQL, oCnn)
                oDR = oCmd.ExecuteReader
            Catch ex As Exception
                mstrError = ex.Message
                Throw New Exception("Problem with SQL reader: " & Today & ": " & StrError)
            End Try

            'load a datatable
            Try
                ' A fresh DataTable is created so rows from an earlier load are not merged with
                ' the new ones.
                If mdtSL IsNot Nothing Then
                    mdtSL = Nothing
                    mdtSL = New DataTable
                End If
                mdtSL.Load(oDR)
                oDR.Close()
            Catch ex As Exception
                mstrError = ex.Message
                Throw New Exception("Problem loading datatable: " & Today & ": " & StrError)
            End Try

            'load an object
            Try
                ' Unlike the cloud loaders, this replaces the collection, so results do not pile
                ' up across database loads.
                If mcol IsNot Nothing Then mcol = Nothing
                mcol = New Collection
                mstrResult = ""
                For Each oRow In mdtSL.Rows
                    oJson = FillDocument(oRow)
                    Dim oNew As New ClsCustomer
                    ' A customer whose fill failed is still added, holding whatever fields were
                    ' copied before the failure.
                    If Not oNew.FillObject(oJson) Then AddToLog("Couldn't fill object: " & oJson.Item("CustomerID").ToString)
                    mcol.Add(oNew)
                    ' StrResult ends up as the JSON documents written back to back, not a single
                    ' JSON array.
                    mstrResult &= oJson.ToJsonPretty
                Next

            Catch ex As Exception
                mstrError = ex.Message
                Throw New Exception("Problem loading object: " & Today & ": " & StrError)
            End Try
            'close the connection
            Try
                oCnn.Close()
                oCnn.Dispose()
                oCnn = Nothing
                ' Reaching here means every stage succeeded; only a failure while closing turns
                ' the result to False.
                Return True
            Catch ex As Exception
                mstrError = ex.Message
                AddToLog("Problem closing SQL connection: " & Today & ": " & StrError)
                Return False
            End Try
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            ' The connection is closed here because the stage handlers above rethrow before
            ' reaching the normal close.
            oCnn.Close()
            Return False
        End Try
    End Function
    Property StrResult As String
        Get
            Return mstrResult
        End Get
        Set(value As String)
            mstrResult = value
        End Set
    End Property
    Property JsonData As Document
        Get
            Return mobjJson
        End Get
        Set(value As Document)
            mobjJson = value
        End Set
    End Property
    ReadOnly Property ObjCustomers As Collection
        Get
            Return mcol
        End Get
    End Property
    ''' <summary>
    ''' Builds a client fixed to the US East 1 region. No credentials are passed, so the SDK's own
    ''' credential lookup supplies them. Returns Nothing on failure.
    ''' </summary>
    Function GetLocalClient() As AmazonDynamoDBClient
        Try
            Dim oCfg As New AmazonDynamoDBConfig
            oCfg.RegionEndpoint = Amazon.RegionEndpoint.USEast1
            Dim client As AmazonDynamoDBClient
            Try
                client = New AmazonDynamoDBClient(oCfg)
            Catch ex As Exception
                mstrError = "Couldn't create db client: " & ex.Message
                Throw New Exception(mstrError)
            End Try
            Return client
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns Nothing when the client or the table load fails, and each caller checks for that
    ''' before use. A Nothing client makes LoadTable throw, so that case also ends here.
    ''' </summary>
    Private Function GetTableObject(tableName As String) As Table
        Try
            Dim oClient As AmazonDynamoDBClient = GetLocalClient()
            Dim table As Table
            Try
                table = Table.LoadTable(oClient, tableName)
            Catch ex As Exception
                mstrError = "Failed to load table: " & ex.Message
                Throw New Exception(mstrError)
            End Try
            Return table
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Creates the per-company table with a composite key: CustomerID as a numeric hash key and
    ''' Customer as a string range key, so an item is identified by both together. Throughput is one
    ''' read and one write unit.
    ''' </summary>
    Function CreateTable() As Boolean
        Try
            Dim oClient As AmazonDynamoDBClient = GetLocalClient()

            Dim attributeDefinitions As List(Of AttributeDefinition) = New List(Of AttributeDefinition)()
            Dim attr As AttributeDefinition = New AttributeDefinition("CustomerID", "N")
            attributeDefinitions.Add(attr)
            attr = New AttributeDefinition("Customer", "S")
            attributeDefinitions.Add(attr)

            ' Define Key Schema elements (aka Primary Key)
            Dim key As KeySchemaElement = New KeySchemaElement("CustomerID", "HASH")
            Dim key2 As KeySchemaElement = New KeySchemaElement("Customer", "RANGE")
            Dim keySchema As List(Of KeySchemaElement) = New List(Of KeySchemaElement) From {key, key2}

            ' Create new table request
            Dim request As CreateTableRequest = New CreateTableRequest With {
                .TableName = StrTableName,
                .AttributeDefinitions = attributeDefinitions,
                .KeySchema = keySchema,
                .ProvisionedThroughput = New ProvisionedThroughput(1, 1)
            }

            ' Make request to DynamoDB to create new table
            Dim oResponse As CreateTableResponse
            Try
                oResponse = oClient.CreateTable(request)
            Catch ex As Exception
                mstrError = "Failed to create new table:" & ex.Message
                Throw New Exception(mstrError)
            End Try

            ' Logs the status reported at creation. The method returns True once the request is
            ' accepted, without waiting for the table to become ready.
            AddToLog("Created the table: " & oResponse.TableDescription.TableStatus.ToString)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Writes each row of mdtSL to the cloud table, so a database load must run first; with an
    ''' empty mdtSL nothing is written and True is returned.
    ''' </summary>
    Function AddFromSL() As Boolean
        Try
            Dim oTable As Table = GetTableObject(StrTableName)
            If oTable Is Nothing Then
                mstrError = "Get failed"
                Throw New Exception(mstrError)
            Else
                Dim iIssues As Int16 = 0
                For Each oRow As DataRow In mdtSL.Rows
                    mobjJson = FillDocument(oRow)
                    Try
                        ' PutItem replaces any item with the same CustomerID and Customer, so
                        ' rerunning updates items instead of duplicating them. A failed row is
                        ' counted and logged, and the loop goes on with the rest.
                        oTable.PutItem(mobjJson)
                    Catch ex As Exception
                        iIssues += 1
                        mstrError = ex.Message
                        AddToLog(mstrError)
                    End Try
                Next
                ' One failed row is enough to report False, even though the other rows were
                ' written.
                If iIssues > 0 Then
                    Return False
                Else
                    Return True
                End If

            End If
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Scans the whole table page by page, appending a ClsCustomer for each item to mcol.
    ''' </summary>
    Function LoadFromCloud() As Boolean
        Try
            mstrResult = ""
            ' The collection is kept if it already exists, so calling this after another load adds
            ' entries alongside those already there.
            If mcol Is Nothing Then mcol = New Collection
            Dim oClient As AmazonDynamoDBClient = GetLocalClient()
            Dim oTable As Table = GetTableObject(StrTableName)
            If oTable Is Nothing Then
                mstrError = "Get failed: "
                Throw New Exception(mstrError)
            End If
            'Get PKM
            Dim scanFilter As ScanFilter = New ScanFilter()
            ' Only items with CustomerID greater than 0 are returned.
            scanFilter.AddCondition("CustomerID", ScanOperator.GreaterThan, New DynamoDBEntry() {0})

            Dim results As List(Of Document) = New List(Of Document)()
            Dim search As Search
            Try
                search = oTable.Scan(scanFilter)
            Catch ex As Exception
                mstrError = "query failed: " & ex.Message
                Throw New Exception(mstrError)
            End Try
            ' If fetching a page fails, the pages already read are kept and the method still
            ' returns True, so Load does not fall back to the database. An empty table also
            ' returns True with no customers.
            Do
                Try
                    results = search.GetNextSet()
                Catch ex As Exception
                    mstrError = ex.Message
                    AddToLog(mstrError)
                    'rather than screw the whole thing up, we'll do what we can
                    Exit Do
                End Try
                For Each oItem As Document In results
                    Dim oNew As New ClsCustomer
                    If Not oNew.FillObject(oItem) Then AddToLog("Couldn't fill object: " & oItem("CustomerID").ToString)
                    mcol.Add(oNew)
                    mstrResult &= oItem.ToJsonPretty
                Next
            Loop Until search.IsDone
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Linear search of the loaded collection, returning the first match on CustomerID. A miss
    ''' returns a blank customer with IntCustomerID 0, which is how callers can tell. If no load has
    ''' run, mcol is Nothing, the loop throws, and the catch returns the same blank customer.
    ''' </summary>
    Function Load(pintCustomerID As Integer) As ClsCustomer
        Try
            For Each oItem As ClsCustomer In mcol
                If pintCustomerID = oItem.IntCustomerID Then Return oItem
            Next
            'Not found
            Return New ClsCustomer

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return New ClsCustomer
        End Try
    End Function
    ''' <summary>
    ''' Fetches only items whose hash key equals pintCustomerID. The empty Expression adds no
    ''' filter, so every Customer range value stored under that ID is returned and appended to mcol,
    ''' page by page as in the full scan.
    ''' </summary>
    Friend Function LoadFromCloud(pintCustomerID As Integer) As Boolean
        Try
            mstrResult = ""
            If mcol Is Nothing Then mcol = New Collection
            Dim oClient As AmazonDynamoDBClient = GetLocalClient()
            Dim oTable As Table = GetTableObject(StrTableName)
            If oTable Is Nothing Then
                mstrError = "Get failed: "
                Throw New Exception(mstrError)
            End If
            'Get PKM
            Dim results As List(Of Document) = New List(Of Document)()
            Dim search As Search
            Try
                search = oTable.Query(pintCustomerID, New Expression)
            Catch ex As Exception
                mstrError = "query failed: " & ex.Message
                Throw New Exception(mstrError)
            End Try
            Do
                Try
                    results = search.GetNextSet()
                Catch ex As Exception
                    mstrError = ex.Message
                    AddToLog(mstrError)
                    'rather than screw the whole thing up, we'll do what we can
                    Exit Do
                End Try
                For Each oItem As Document In results
                    Dim oNew As New ClsCustomer
                    If Not oNew.FillObject(oItem) Then AddToLog("Couldn't fill object: " & oItem("CustomerID").ToString)
                    mcol.Add(oNew)
                    mstrResult &= oItem.ToJsonPretty
                Next
            Loop Until search.IsDone
            Return True

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Turns one query row into a Document whose keys match what ClsCustomer.FillObject reads. On
    ''' any error it returns an empty Document, never Nothing.
    ''' </summary>
    Private Function FillDocument(prow As DataRow) As Document
        Dim oDoc As Document
        Try
            oDoc = New Document
            ' Val reads the leading number from the text and gives 0 when there is none, so an ID
            ' of 42 is stored as the number 42 and non-numeric text as 0.
            oDoc.Add("CustomerID", Val(prow("CustomerID").ToString))
            oDoc.Add("CustNum", Val(prow("CustNum").ToString))
            oDoc.Add("Customer", prow("Customer").ToString)
            oDoc.Add("Contact", prow("Contact").ToString)
            oDoc.Add("Address1", prow("Address1").ToString)
            oDoc.Add("Address2", prow("Address2").ToString)
            oDoc.Add("City", prow("City").ToString)
            oDoc.Add("State", prow("State").ToString)
            oDoc.Add("PostalCode", prow("PostalCode").ToString)
            oDoc.Add("Phone", prow("Phone").ToString)
            oDoc.Add("Email", prow("Email").ToString)
            oDoc.Add("ResaleLicense", prow("ResaleLicense").ToString)
            oDoc.Add("TobLicense", prow("TobLicense").ToString)
            Return oDoc
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return New Document
        End Try

    End Function
End Class
