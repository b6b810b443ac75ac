Public Class FrmCompany

#Region "Constructor"

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#End Region

#Region "Member Variables"

    Private mstrError As String = ""
    Private mstrLog As String = ""

    Private mobjCompany As ClsCompany

#End Region

#Region "Properties"

    Public Property StrError As String
        Get
            Return mstrError
        End Get
        Set(ByVal value As String)
            mstrError = value
        End Set
    End Property

    ReadOnly Property StrLog As String
        Get
            Return mstrLog
        End Get
    End Property

#End Region

#Region "Logging"

    ''' <summary>
    ''' Appends to both the log panel and mstrLog. pblnDisplay shows everything gathered in mstrLog
    ''' since the last clear, not just this message. Returns False and keeps the reason in mstrError
    ''' if appending fails.
    ''' </summary>
    Private Function AddToLog(ByVal pstrMessage As String, _
                              Optional ByVal pblnDisplay As Boolean = False, _
                              Optional ByVal pblnClear As Boolean = False) As Boolean

        Try

            ' Add to the Log TextBox
            rtbLog.Text += pstrMessage + vbNewLine

            ' Add to the internal LOG Variable
            mstrLog += pstrMessage + vbNewLine

            ' Display the Log in a Message Box if needed
            If pblnDisplay Then
                MsgBox(mstrLog)
            End If

            ' Clear the log
            If pblnClear Then ClearLog()

            Return True

        Catch ex As Exception

            mstrError = ex.Message
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Resets only the internal log; text already in the log panel stays.
    ''' </summary>
    Public Sub ClearLog()

        Try

            mstrLog = ""

        Catch ex As Exception

            mstrError = ex.Message

        End Try

    End Sub

#End Region

#Region "Form Methods"

    ''' <summary>
    ''' The cloud group is disabled only after the SupplyLogic load succeeds, and enabled again when
    ''' the cloud is in use, before the cloud load, so that a company not yet in the cloud can be
    ''' exported.
    ''' </summary>
    Private Sub FrmCompany_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try

            ' Check if the ClsCompany has been instantiated
            If mobjCompany Is Nothing Then mobjCompany = New ClsCompany

            ' Load the data from the SL Database
            If Not mobjCompany.LoadFromSupplyLogic() Then Throw New Exception(mobjCompany.StrLog)

            ' Bind to the DataSource
            dgSL.DataSource = mobjCompany.DtSL

            ' For now, disable the cloud group box
            grpCloud.Enabled = False

            ' If using the cloud, load the data in the grid
            If gclsSLSettings.BlnUseCloud Then

                ' Allow access
                grpCloud.Enabled = True

                ' Load the data from the cloud
                If Not mobjCompany.LoadFromCloud(gclsSLSettings.IntCompanyID) Then Throw New Exception(mobjCompany.StrLog)

                ' Display the results
                rtbCloud.Text = mobjCompany.StrResult

            End If

        Catch ex As Exception

            mstrError = ex.Message
            AddToLog(mstrError)

        End Try

    End Sub

    ''' <summary>
    ''' mobjCompany is created in the Load handler. Failures go to the log panel, not to a message
    ''' box.
    ''' </summary>
    Private Sub BtnCreate_Click(sender As Object, e As EventArgs) Handles btnCreate.Click

        Try

            If Not mobjCompany.CreateTable Then Throw New Exception(mobjCompany.StrLog)

        Catch ex As Exception

            mstrError = ex.Message
            AddToLog(mstrError)

        End Try

    End Sub

    ''' <summary>
    ''' Shows the exported JSON in place of the cloud result shown on load.
    ''' </summary>
    Private Sub BtnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click

        Try

            If Not mobjCompany.AddFromSL Then Throw New Exception(mobjCompany.StrLog)

            ' Display the results
            rtbCloud.Text = mobjCompany.JsonData

        Catch ex As Exception

            mstrError = ex.Message
            AddToLog(mstrError)

        End Try

    End Sub

#End Region

End Class
