Imports System.Data.SqlClient

Module modGlobal
    ''' <summary>
    ''' The start: runs the main window.
    ''' </summary>
    Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New FrmMain)
    End Sub

    Public gstrError As String = ""
    Public gclsSLSettings As New ClsGlobalSettings

    Private gcnn As SqlConnection
    Public gblnCnnTrusted As Boolean = True
    Public gblnUseCloud As Boolean = False
    Public gstrDBUser As String = ""
    Public gstrDBPass As String = ""
    ''' <summary>
    ''' Recreates the settings object if it was set to Nothing.
    ''' </summary>
    Public ReadOnly Property objSettings() As ClsGlobalSettings
        Get
            If gclsSLSettings Is Nothing Then
                gclsSLSettings = New ClsGlobalSettings
            End If

            Return gclsSLSettings
        End Get
    End Property

    Public ReadOnly Property gstrCnnTrusted() As String
        Get
            Return "Data Source=" & gclsSLSettings.StrDBServerName & ";Database=" & gclsSLSettings.StrDatabaseName & ";Trusted_Connection=True;"
        End Get
    End Property


    ''' <summary>
    ''' A non-blank gstrDBUser sets gblnCnnTrusted to False for good. Every later read returns the
    ''' SQL login string: gstrDBUser with gstrDBPass, or the built-in sa login while the user name
    ''' is blank.
    ''' </summary>
    Public ReadOnly Property gstrAdminCnn() As String
        Get
            If gstrDBUser.Trim <> "" Then
                gblnCnnTrusted = False
            End If

            If gblnCnnTrusted = True Then
                Return gstrCnnTrusted
            Else
                Return "Data Source=" & gclsSLSettings.StrDBServerName & ";Database=" & gclsSLSettings.StrDatabaseName & ";User ID=" & If(gstrDBUser.Trim <> "", gstrDBUser, "sa") & "; password=" & If(gstrDBUser.Trim <> "", gstrDBPass, "YOUR_DB_PASSWORD") & ";"
            End If
        End Get
    End Property

End Module
