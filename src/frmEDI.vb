' Fills the cboEDIFormat list from ClsEDI's format table and, whenever the selection changes,
' passes the chosen text to that object and shows the description text it returns. Any failure is
' appended to mstrLog and rtbLog, and the whole log is then shown in a message box.
Option Explicit On
Public Class frmEDI

    Private mstrError As String = ""
    Private mstrLog As String = ""

    Private mobjEDI As ClsEDI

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

    Private Sub FrmEDI_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Created only if absent, so an existing ClsEDI instance is kept and reused.
            If mobjEDI Is Nothing Then
                mobjEDI = New ClsEDI
            End If
            If Not mobjEDI.LoadFormats Then
                Throw New Exception("Couldn't load formats")
            Else
                cboEDIFormat.DataSource = mobjEDI.DtFormats
                ' The list shows the table's "Format" column, so the combo's Text is that column's
                ' value for the selected row.
                cboEDIFormat.DisplayMember = "Format"
            End If
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError, True)
        End Try
    End Sub

    Private Sub CboEDIFormat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboEDIFormat.SelectedIndexChanged
        Try
            Dim objCombo As ComboBox = CType(sender, ComboBox)
            ' The selected format is stored before the description is requested, so the text shown
            ' reflects the new selection.
            mobjEDI.StrSelectedFormat = objCombo.Text
            rtbEDIFormat.Text = mobjEDI.StrDescCDRSalesCSV()
        Catch ex As Exception
            mstrError = ex.Message
            AddToLog(mstrError, True)
        End Try
    End Sub
End Class
