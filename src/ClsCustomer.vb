' Holds one customer's contact, address and license details, filled from a DynamoDB Document whose
' keys match the field names. FillObject is the only way values get in, since every customer
' property is read-only; it is Friend and is called by ClsCustomers for each database row or cloud
' item. Errors are kept in StrError and appended to an internal log rather than thrown, so callers
' check the Boolean result.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Amazon
Imports Amazon.DynamoDBv2
Imports Amazon.DynamoDBv2.DocumentModel
Imports Amazon.DynamoDBv2.Model
Public Class ClsCustomer
    Private mstrError As String = ""
    Private mstrLog As String = ""
    Private mintCustomerID As Integer = 0
    Private mintCustNum As Integer = 0
    Private mstrCustomer As String = ""
    Private mstrContact As String = ""
    Private mstrAddress1 As String = ""
    Private mstrAddress2 As String = ""
    Private mstrCity As String = ""
    Private mstrState As String = ""
    Private mstrPostalCode As String = ""
    Private mstrPhone As String = ""
    Private mstrEmail As String = ""
    Private mstrResaleLicense As String = ""
    Private mstrTobLicense As String = ""
    ''' <summary>
    ''' Holds the pretty-printed JSON of the last Document passed to FillObject; it stays Nothing
    ''' until then, unlike the other string fields, which start empty.
    ''' </summary>
    Private mstrResult As String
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
    ''' <summary>
    ''' Appends the message and a line break to the log. When pblnClear is True the log is emptied
    ''' after the append, so the new message is discarded along with the rest.
    ''' </summary>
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
    Property StrResult As String
        Get
            Return mstrResult
        End Get
        Set(value As String)
            mstrResult = value
        End Set
    End Property
    ReadOnly Property IntCustomerID As Integer
        Get
            Return mintCustomerID
        End Get
    End Property
    ReadOnly Property IntCustNum As Integer
        Get
            Return mintCustNum
        End Get
    End Property
    ReadOnly Property StrCustomer As String
        Get
            Return mstrCustomer
        End Get
    End Property
    ReadOnly Property StrContact As String
        Get
            Return mstrContact
        End Get
    End Property
    ReadOnly Property StrAddress1 As String
        Get
            Return mstrAddress1
        End Get
    End Property
    ReadOnly Property StrAddress2 As String
        Get
            Return mstrAddress2
        End Get
    End Property
    ReadOnly Property StrCity As String
        Get
            Return mstrCity
        End Get
    End Property
    ReadOnly Property StrState As String
        Get
            Return mstrState
        End Get
    End Property
    ReadOnly Property StrPostalCode As String
        Get
            Return mstrPostalCode
        End Get
    End Property
    ReadOnly Property StrPhone As String
        Get
            Return mstrPhone
        End Get
    End Property
    ReadOnly Property StrEmail As String
        Get
            Return mstrEmail
        End Get
    End Property
    ReadOnly Property StrResaleLicense As String
        Get
            Return mstrResaleLicense
        End Get
    End Property
    ReadOnly Property StrTobLicense As String
        Get
            Return mstrTobLicense
        End Get
    End Property
    ''' <summary>
    ''' Copies each field from pdoc by key. Numeric fields go through CInt, so a stored 42 becomes
    ''' 42; the string fields rely on the SDK's conversion from entry to String.
    ''' </summary>
    Friend Function FillObject(pdoc As Document) As Boolean
        Try
            ' The JSON is captured before any field is read, so StrResult reflects the document
            ' even when a later field fails.
            mstrResult = pdoc.ToJsonPretty
            mintCustomerID = CInt(pdoc("CustomerID"))
            mintCustNum = CInt(pdoc("CustNum"))
            mstrCustomer = pdoc("Customer")
            mstrContact = pdoc("Contact")
            mstrAddress1 = pdoc("Address1")
            ' Only Address2 may be absent or unreadable; it falls back to an empty string instead
            ' of failing the whole fill.
            Try
                mstrAddress2 = pdoc("Address2")
            Catch ex As Exception
                mstrAddress2 = ""
            End Try
            mstrCity = pdoc("City")
            mstrState = pdoc("State")
            mstrPostalCode = pdoc("PostalCode")
            mstrPhone = pdoc("Phone")
            mstrEmail = pdoc("Email")
            mstrResaleLicense = pdoc("ResaleLicense")
            mstrTobLicense = pdoc("TobLicense")
            Return True
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
            Return False
        End Try

    End Function
End Class
