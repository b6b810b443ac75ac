Imports System.Data.SqlClient
Imports Amazon.DynamoDBv2
Imports Amazon.DynamoDBv2.DocumentModel
Imports Amazon.DynamoDBv2.Model
''' <summary>
''' The company whose ID is set on the Database screen, read from either the database or the cloud
''' table of companies. Its key and verification sign the SES requests. Failures set the error and
''' append to StrLog instead of throwing.
''' </summary>
Public Class ClsCompany
    Private mstrTableName As String = "Company"
    Private mstrError As String = ""
    Private mstrLog As String = ""
    Private mdtSL As New DataTable
    Private mstrResult As String = ""
    Private mstrJsonData As String = ""
    Private mintCompanyID As Integer = 0
    Private mstrCompany As String = ""
    Private mstrContactEmail As String = ""
    Private mstrPhone As String = ""
    Private mstrCompanyLicense As String = ""
    Private mstrCompanyKey As String = ""
    Private mstrVerification As String = ""
    ReadOnly Property StrLog As String
        Get
            Return mstrLog
        End Get
    End Property
    Private Function AddToLog(pstrMessage As String) As Boolean
        Try
            mstrLog &= pstrMessage & vbCrLf
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function
    ReadOnly Property DtSL As DataTable
        Get
            Return mdtSL
        End Get
    End Property
    ReadOnly Property StrResult As String
        Get
            Return mstrResult
        End Get
    End Property
    ''' <summary>
    ''' The JSON text of the company last exported to the cloud.
    ''' </summary>
    ReadOnly Property JsonData As String
        Get
            Return mstrJsonData
        End Get
    End Property
    ReadOnly Property IntCompanyID As Integer
        Get
            Return mintCompanyID
        End Get
    End Property
    ReadOnly Property StrCompany As String
        Get
            Return mstrCompany
        End Get
    End Property
    ReadOnly Property StrContactEmail As String
        Get
            Return mstrContactEmail
        End Get
    End Property
    ReadOnly Property StrPhone As String
        Get
            Return mstrPhone
        End Get
    End Property
    ReadOnly Property StrCompanyLicense As String
        Get
            Return mstrCompanyLicense
        End Get
    End Property
    ''' <summary>
    ''' The access key with which the SES requests are signed.
    ''' </summary>
    ReadOnly Property StrCompanyKey As String
        Get
            Return mstrCompanyKey
        End Get
    End Property
    ''' <summary>
    ''' The secret key with which the SES requests are signed.
    ''' </summary>
    ReadOnly Property StrVerification As String
        Get
            Return mstrVerification
        End Get
    End Property

    Function Load() As Boolean
        Dim blnOK As Boolean = False
        Try
            ' The cloud is tried first. The database is read only when the cloud is off or the
            ' cloud load returns False.
            If gclsSLSettings.BlnUseCloud Then blnOK = LoadFromCloud(gclsSLSettings.IntCompanyID)
            If Not blnOK Then blnOK = LoadFromSupplyLogic()
            Return blnOK
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the company whose ID is set on the Database screen into DtSL and the properties.
    ''' Returns False when there is no such company.
    ''' </summary>
    Function LoadFromSupplyLogic() As Boolean
        Dim strSQL As String = ""
        Try
            Using oCnn As New SqlConnection(gstrAdminCnn)
                oCnn.Open()
                strSQL = "Select C.CompanyID, C.Company, C.ContactEmail, C.Phone, C.CompanyLicense, C.CompanyKey, C.Verification "
                strSQL &= " From cdr.company C where C.CompanyID = @CompanyID "
                Dim oCmd As New SqlCommand(strSQL, oCnn)
                oCmd.Parameters.AddWithValue("@CompanyID", gclsSLSettings.IntCompanyID)
                ' A fresh table keeps rows from an earlier load from mixing with this one.
                mdtSL = New DataTable
                Using oDR As SqlDataReader = oCmd.ExecuteReader
                    mdtSL.Load(oDR)
                End Using
            End Using
            If mdtSL.Rows.Count = 0 Then Throw New Exception("Company not found: " & gclsSLSettings.IntCompanyID)
            Return FillObject(FillDocument(mdtSL.Rows(0)))
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function

    Private Function GetLocalClient() As AmazonDynamoDBClient
        Dim oCfg As New AmazonDynamoDBConfig
        ' The same fixed region as the customer tables.
        oCfg.RegionEndpoint = Amazon.RegionEndpoint.USEast1
        Return New AmazonDynamoDBClient(oCfg)
    End Function

    ''' <summary>
    ''' Creates the cloud table of companies, keyed on CompanyID plus Company like the customer
    ''' tables.
    ''' </summary>
    Function CreateTable() As Boolean
        Try
            Dim request As New CreateTableRequest With {
                .TableName = mstrTableName,
                .AttributeDefinitions = New List(Of AttributeDefinition) From {New AttributeDefinition("CompanyID", "N"), New AttributeDefinition("Company", "S")},
                .KeySchema = New List(Of KeySchemaElement) From {New KeySchemaElement("CompanyID", "HASH"), New KeySchemaElement("Company", "RANGE")},
                .ProvisionedThroughput = New ProvisionedThroughput(1, 1)
            }
            Dim oResponse As CreateTableResponse = GetLocalClient().CreateTable(request)
            AddToLog("Created the table: " & oResponse.TableDescription.TableStatus.ToString)
            Return True
        Catch ex As Exception
            mstrError = "Failed to create new table:" & ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Puts the rows of the last LoadFromSupplyLogic call into the cloud table. JsonData then holds
    ''' the last company put.
    ''' </summary>
    Function AddFromSL() As Boolean
        Try
            Dim oTable As Table = Table.LoadTable(GetLocalClient(), mstrTableName)
            For Each oRow As DataRow In mdtSL.Rows
                Dim oDoc As Document = FillDocument(oRow)
                oTable.PutItem(oDoc)
                mstrJsonData = oDoc.ToJsonPretty
            Next
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Queries the cloud table by its hash key. The JSON goes to StrResult; returns False when the
    ''' company is not there.
    ''' </summary>
    Function LoadFromCloud(pintCompanyID As Integer) As Boolean
        Try
            mstrResult = ""
            Dim oTable As Table = Table.LoadTable(GetLocalClient(), mstrTableName)
            Dim results As List(Of Document) = oTable.Query(pintCompanyID, New Expression).GetRemaining()
            If results.Count = 0 Then Throw New Exception("Company not in cloud: " & pintCompanyID)
            For Each oItem As Document In results
                mstrResult &= oItem.ToJsonPretty
            Next
            Return FillObject(results(0))
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function

    Private Function FillDocument(prow As DataRow) As Document
        Dim oDoc As New Document
        oDoc.Add("CompanyID", Val(prow("CompanyID").ToString))
        oDoc.Add("Company", prow("Company").ToString)
        oDoc.Add("ContactEmail", prow("ContactEmail").ToString)
        oDoc.Add("Phone", prow("Phone").ToString)
        oDoc.Add("CompanyLicense", prow("CompanyLicense").ToString)
        oDoc.Add("CompanyKey", prow("CompanyKey").ToString)
        oDoc.Add("Verification", prow("Verification").ToString)
        Return oDoc
    End Function

    Private Function FillObject(pdoc As Document) As Boolean
        Try
            mintCompanyID = CInt(pdoc("CompanyID"))
            mstrCompany = pdoc("Company")
            mstrContactEmail = pdoc("ContactEmail")
            mstrPhone = pdoc("Phone")
            mstrCompanyLicense = pdoc("CompanyLicense")
            mstrCompanyKey = pdoc("CompanyKey")
            mstrVerification = pdoc("Verification")
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try
    End Function
End Class
