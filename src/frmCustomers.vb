' Loads customer rows through a ClsCustomers instance and shows them in the dgSL grid, then lets
' the user create a table and add those customers through the same instance. Each step that fails
' turns the instance's StrLog into an exception, whose message is appended to both rtbLog and
' mstrLog. LoadCustomers must run, through the form's Load event, before either button is used,
' because it is what creates mobjCustomers.
Option Explicit On
Imports Amazon.DynamoDBv2.Model

Public Class frmCustomers

    Private mstrError As String = ""
    Private mstrLog As String = ""

    ''' <summary>
    ''' Created only by LoadCustomers and then shared by both button handlers.
    ''' </summary>
    Private mobjCustomers As ClsCustomers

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
    ''' Always adds the message to the on-screen log and to mstrLog. When display is requested, the
    ''' message box shows the whole accumulated log, not just this message. Clearing happens after
    ''' that and empties only mstrLog, so rtbLog keeps its text. Returns False, with the reason in
    ''' mstrError, if appending fails.
    ''' </summary>
    Private Function AddToLog(pstrMessage As String, Optional pblnDisplay As Boolean = False, Optional pblnClear As Boolean = False) As Boolean
        Try
            rtbLog.Text += pstrMessage + vbNewLine
            mstrLog += pstrMessage + vbNewLine
            If pblnDisplay Then
                MsgBox(mstrLog)
            End If
            If pblnClear Then
                ClearLog()
            End If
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

    Private Sub FrmCustomers_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LoadCustomers()
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError, False)
        End Try
    End Sub

    Private Sub LoadCustomers()
        Try
            ' Drops any earlier instance so that a reload always starts from a fresh object.
            If Not mobjCustomers Is Nothing Then
                mobjCustomers = Nothing
            End If
            mobjCustomers = New ClsCustomers
            ' The message of the thrown exception is the object's own log, so its details reach
            ' this form's log.
            If Not mobjCustomers.LoadFromSupplyLogic Then
                Throw New Exception(mobjCustomers.StrLog)
            End If
            dgSL.DataSource = mobjCustomers.DtSL

            ' The cloud controls start disabled and are turned on only when the global setting
            ' allows cloud use.
            grpCloud.Enabled = False
            If gclsSLSettings.BlnUseCloud Then
                grpCloud.Enabled = True
            End If

        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError, False)
            ' Empties the object's log after its text has been copied here, so the next failure
            ' reports only new entries.
            mobjCustomers.ClearLog()
        End Try
    End Sub

    Private Sub BtnCreateTable_Click(sender As Object, e As EventArgs) Handles btnCreateTable.Click
        Try
            If Not mobjCustomers.CreateTable() Then
                Throw New Exception(mobjCustomers.StrLog)
            Else
                AddToLog("Created table")
            End If
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
        End Try
    End Sub

    Private Sub BtnAddCustomers_Click(sender As Object, e As EventArgs) Handles btnAddCustomers.Click
        Try
            If Not mobjCustomers.AddFromSL Then
                Throw New Exception(mobjCustomers.StrLog)
            Else
                AddToLog("Customers added")
            End If
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError)
        End Try
    End Sub
End Class
