''' <summary>
''' Holds the server, database, licence, timer, company and connection-mode settings, each in a
''' private field whose initial value doubles as its fallback, exposed through properties.
''' LoadGlobalRegistrySettings reads each setting by name through LoadRegistryValueWithEncryption
''' and restores the fallback whenever a read reports failure. SaveGlobalRegistrySettings writes the
''' same names back through SetRegistryValueWithEncryption. The two Boolean settings are mirrored
''' into gblnCnnTrusted and gblnUseCloud by their setters and by the load, and the save reads those
''' two from the globals, not the fields. An exception in either routine leaves its message in
''' StrError and makes it return False.
''' </summary>
Public Class ClsGlobalSettings
    Private mstrError As String = ""
    Private mstrMessage As String = ""
    Private mblnCancel As Boolean = False

    Private gstrHKEY = "HKEY_CURRENT_USER\SOFTWARE\SELTAVO\SUPPLYLOGIC\"
    Private mstrLockManagerName As String = "[ServerName]"
    Private mstrDBServerName As String = "[ServerName]\SQLExpress"
    Private mstrLicenseKey As String = "99999-99999-99999"
    Private mstrDatabaseName As String = "Shakespeare"
    Private mintTMInventoryPostSeconds As Integer = 13
    Private mintTMDailyPostMinutes As Integer = 33
    Private mintCompanyID As Integer = 999999
    Private mblnTrustedCNN As Boolean = True
    Private mblnUseCloud As Boolean = False

    Public Property StrError() As String
        Get
            Return mstrError
        End Get
        Set(value As String)
            mstrError = value
        End Set
    End Property

    Public Property StrMessage() As String
        Get
            Return mstrMessage
        End Get
        Set(value As String)
            mstrMessage = value
        End Set
    End Property

    Public Property BlnCancel() As Boolean
        Get
            Return mblnCancel
        End Get
        Set(value As Boolean)
            mblnCancel = value
        End Set
    End Property

    Public Property BlnTrustedCnn As Boolean
        Get
            Return mblnTrustedCNN
        End Get
        Set(value As Boolean)
            mblnTrustedCNN = value
            ' Keeps the global copy in step, because SaveGlobalRegistrySettings writes
            ' gblnCnnTrusted rather than this field.
            gblnCnnTrusted = value
        End Set
    End Property

    Public Property BlnUseCloud As Boolean
        Get
            Return mblnUseCloud
        End Get
        Set(value As Boolean)
            mblnUseCloud = value
            ' Same mirroring as BlnTrustedCnn; the save writes gblnUseCloud, so skipping this line
            ' would make a saved value differ from the property.
            gblnUseCloud = value
        End Set
    End Property

    Public Property StrLicenseKey() As String
        Get
            Return mstrLicenseKey
        End Get
        Set(value As String)
            mstrLicenseKey = value
        End Set
    End Property

    Public Property StrLockManagerName() As String
        Get
            Return mstrLockManagerName
        End Get
        Set(value As String)
            mstrLockManagerName = value
        End Set
    End Property

    Public Property StrDBServerName() As String
        Get
            Return mstrDBServerName
        End Get
        Set(value As String)
            mstrDBServerName = value
        End Set
    End Property

    Public Property StrDatabaseName() As String
        Get
            Return mstrDatabaseName
        End Get
        Set(value As String)
            mstrDatabaseName = value
        End Set
    End Property

    Public Property IntTMInventoryPostSeconds() As Integer
        Get
            Return mintTMInventoryPostSeconds
        End Get
        Set(value As Integer)
            mintTMInventoryPostSeconds = value
        End Set
    End Property

    Public Property IntTMDailyPostMinutes() As Integer
        Get
            Return mintTMDailyPostMinutes
        End Get
        Set(value As Integer)
            mintTMDailyPostMinutes = value
        End Set
    End Property

    Public Property IntCompanyID As Integer
        Get
            Return mintCompanyID
        End Get
        Set(value As Integer)
            mintCompanyID = value
        End Set
    End Property

    ''' <summary>
    ''' Each setting is read in a fixed order into strJunk and converted. A read that returns False
    ''' is not treated as an error: the field gets the same value as its initializer. The function
    ''' returns True once every read has run, even if all of them fell back.
    ''' </summary>
    Public Function LoadGlobalRegistrySettings() As Boolean
        Dim strJunk As String = ""

        Try
            ' The current field value goes in as the third argument, and the text comes back
            ' through strJunk only when the call returns True.
            If LoadRegistryValueWithEncryption("LockManagerName", strJunk, mstrLockManagerName, mstrError) Then
                ' Trim drops surrounding spaces from the text that was read, so " SRV01 " is
                ' stored as "SRV01".
                mstrLockManagerName = strJunk.Trim
            Else
                mstrLockManagerName = "[ServerName]"
            End If

            ' strJunk is cleared before every read so text from the previous setting cannot leak
            ' into this one if the call leaves it untouched.
            strJunk = ""
            If LoadRegistryValueWithEncryption("LicenseKey", strJunk, mstrLicenseKey, mstrError) Then
                mstrLicenseKey = strJunk.Trim
            Else
                mstrLicenseKey = "99999-99999-99999"
            End If

            strJunk = ""
            If LoadRegistryValueWithEncryption("DBServerName", strJunk, mstrDBServerName, mstrError) Then
                mstrDBServerName = strJunk.Trim
            Else
                mstrDBServerName = "[ServerName]\SQLExpress"
            End If

            strJunk = ""
            If LoadRegistryValueWithEncryption("DatabaseName", strJunk, mstrDatabaseName, mstrError) Then
                mstrDatabaseName = strJunk.Trim
            Else
                mstrDatabaseName = "Shakespeare"
            End If

            strJunk = ""
            If LoadRegistryValueWithEncryption("TMInventoryPostSeconds", strJunk, mintTMInventoryPostSeconds, mstrError) Then
                ' Val reads leading digits and stops at the first character it cannot use: "45"
                ' gives 45, "12abc" gives 12 and "" gives 0. The resulting Double is then narrowed
                ' to Integer.
                mintTMInventoryPostSeconds = Val(strJunk)
            Else
                mintTMInventoryPostSeconds = 13
            End If
            strJunk = ""
            If LoadRegistryValueWithEncryption("TMDailyPostMinutes", strJunk, mintTMDailyPostMinutes, mstrError) Then
                mintTMDailyPostMinutes = Val(strJunk)
            Else
                mintTMDailyPostMinutes = 33
            End If

            strJunk = ""
            If LoadRegistryValueWithEncryption("CompanyID", strJunk, mintCompanyID, mstrError) Then
                mintCompanyID = Val(strJunk)
            Else
                mintCompanyID = 999999
            End If

            strJunk = ""
            If LoadRegistryValueWithEncryption("TrustedCnn", strJunk, mblnTrustedCNN, mstrError) Then
                ' CBool accepts text such as "True" or "False". Text it cannot convert throws; the
                ' Catch then returns False, and UseCloud is never read.
                mblnTrustedCNN = CBool(strJunk)
            Else
                mblnTrustedCNN = True
            End If
            ' Runs after either branch, so the global matches the field whether the read succeeded
            ' or fell back.
            gblnCnnTrusted = mblnTrustedCNN

            strJunk = ""
            If LoadRegistryValueWithEncryption("UseCloud", strJunk, mblnUseCloud, mstrError) Then
                mblnUseCloud = CBool(strJunk)
            Else
                mblnUseCloud = False
            End If
            ' Set last, so gblnUseCloud changes only when every earlier step completed without
            ' throwing.
            gblnUseCloud = mblnUseCloud

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes every setting under the names the load reads. The Boolean result of each write is
    ''' ignored, so the function returns True even if some writes report failure. Only an exception
    ''' returns False, and in that case the settings after the failing one are not attempted.
    ''' </summary>
    Public Function SaveGlobalRegistrySettings() As Boolean
        Try
            If SetRegistryValueWithEncryption("LockManagerName", mstrLockManagerName, mstrError) Then
            End If

            If SetRegistryValueWithEncryption("LicenseKey", mstrLicenseKey, mstrError) Then
            End If

            If SetRegistryValueWithEncryption("DBServerName", mstrDBServerName, mstrError) Then
            End If

            If SetRegistryValueWithEncryption("DatabaseName", mstrDatabaseName, mstrError) Then
            End If

            If SetRegistryValueWithEncryption("TMInventoryPostSeconds", mintTMInventoryPostSeconds, mstrError) Then
            End If

            If SetRegistryValueWithEncryption("TMDailyPostMinutes", mintTMDailyPostMinutes, mstrError) Then
            End If

            If SetRegistryValueWithEncryption("CompanyID", mintCompanyID, mstrError) Then
            End If

            ' Takes the global rather than mblnTrustedCNN, so a change made directly to
            ' gblnCnnTrusted elsewhere is what gets saved.
            If SetRegistryValueWithEncryption("TrustedCnn", gblnCnnTrusted, mstrError) Then
            End If

            ' Like TrustedCnn, UseCloud is saved from gblnUseCloud rather than from the field.
            If SetRegistryValueWithEncryption("UseCloud", gblnUseCloud, mstrError) Then
            End If

            Return True

        Catch ex As Exception
            mstrError = ex.Message
            Return False
        End Try
    End Function


End Class
