' Wraps calls to a DynamoDB "Customers" table in the US East 1 region. Each public method catches
' its own exceptions, records the message in strError, appends it to the log, and returns a
' Boolean or Nothing instead of throwing. GetTableObject builds a client and loads the table for
' AddCustomer. AddCustomer writes a fixed sample item and keeps it in sldoc. CreateCustomersTable
' must have made the table, and it must be ready, before AddCustomer can succeed.
Imports Amazon.DynamoDBv2
Imports Amazon.DynamoDBv2.DocumentModel
Imports Amazon.DynamoDBv2.Model

Public Class clsDatabase
    Private mstrError As String = ""
    Private mstrLog As String = ""
    ''' <summary>
    ''' Set only after a successful put in AddCustomer; until then it is Nothing.
    ''' </summary>
    Public sldoc As Document

    ''' <summary>
    ''' Success never clears this, so it keeps the last failure message even after later calls
    ''' succeed.
    ''' </summary>
    Public Property strError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal Value As String)
            mstrError = Value
        End Set
    End Property

    Public ReadOnly Property strLog() As String
        Get
            Return mstrLog
        End Get
    End Property


    ''' <summary>
    ''' Returns False only if the append itself throws. With pblnClear set, the log is emptied right
    ''' after the append, so the new message is discarded too.
    ''' </summary>
    Private Function AddToLog(ByVal pstrMessage As String, Optional ByVal pblnClear As Boolean = False) As Boolean
        Try
            mstrLog &= pstrMessage & vbCrLf
            If pblnClear = True Then ClearLog()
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
    ''' Returns Nothing on any failure, with the reason in mstrError and the log, so callers must
    ''' test for Nothing. Each inner Catch sets a specific message and rethrows, and the outer Catch
    ''' copies it back and logs it.
    ''' </summary>
    Private Function GetTableObject(ByVal tableName As String) As Table
        Try
            Dim config = New AmazonDynamoDBConfig()
            config.RegionEndpoint = Amazon.RegionEndpoint.USEast1
            ' Build a db client object

            Dim db_client As AmazonDynamoDBClient
            Try
                db_client = New AmazonDynamoDBClient(config)
            Catch ex1 As Exception
                mstrError = "Couldn't create db client: " & ex1.Message
                Throw New Exception(mstrError)
            End Try

            Dim table As Table
            Try
                ' LoadTable asks the service for the table's description, so a missing table fails
                ' here rather than at the first read or write.
                table = Table.LoadTable(db_client, tableName)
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

    Public Function CreateCustomersTable() As Boolean
        Try
            Dim config = New AmazonDynamoDBConfig()
            config.RegionEndpoint = Amazon.RegionEndpoint.USEast1
            ' Build a db client object

            Dim db_client As AmazonDynamoDBClient
            Try
                db_client = New AmazonDynamoDBClient(config)
            Catch ex1 As Exception
                mstrError = "Couldn't create db client: " & ex1.Message
                Throw New Exception(mstrError)
            End Try

            ' Only key attributes are defined, and each one must appear in the key schema below.
            Dim att1 = New AttributeDefinition("custid", ScalarAttributeType.S)
            Dim att2 = New AttributeDefinition("customer", ScalarAttributeType.S)
            Dim atts = New List(Of AttributeDefinition)
            atts.Add(att1)
            atts.Add(att2)

            ' The table is keyed on the custid and customer pair, so two items may share a custid
            ' if their customer values differ.
            Dim ke1 = New KeySchemaElement("custid", KeyType.HASH)
            Dim ke2 = New KeySchemaElement("customer", KeyType.RANGE)
            Dim kes = New List(Of KeySchemaElement)
            kes.Add(ke1)
            kes.Add(ke2)

            Dim req = New CreateTableRequest()

            With req
                .TableName = "Customers"
                .AttributeDefinitions = atts
                .KeySchema = kes
            End With
            ' One read and one write capacity unit.
            req.ProvisionedThroughput = New ProvisionedThroughput(1, 1)
            ' call create-table
            Dim resp As CreateTableResponse
            Try
                resp = db_client.CreateTable(req)
            Catch ex2 As Exception
                mstrError = "Failed to create new table:" & ex2.Message
                Throw New Exception(mstrError)
            End Try
            ' CreateTable returns while the table is still being built, so the status is usually
            ' CREATING, and a put issued before it becomes ACTIVE fails.
            AddToLog("Created the table: " & resp.TableDescription.TableStatus.ToString)
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function
    Public Function AddCustomer() As Boolean
        Try
            Dim table As Table = GetTableObject("Customers")
            If table Is Nothing Then
                mstrError = "Get failed"
                Throw New Exception(mstrError)
            End If

            Dim sample = New Document()
            sample.Add("custid", "123456-000001")
            sample.Add("customer", "Jane Sample")
            Try
                ' PutItem replaces any item with the same custid and customer. Calling this twice
                ' leaves a single item.
                table.PutItem(sample)
            Catch ex2 As Exception
                mstrError = "put failed"
                Throw New Exception(mstrError)
            End Try

            sldoc = sample
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function
    Public Function LoadCustomersTable() As Boolean
        Try

            ' Returns True without touching any table.
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function
End Class
