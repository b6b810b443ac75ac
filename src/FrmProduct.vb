' Lets the user pick a profile from a combo box, which sets the sender and receiver addresses and
' the AWS key pair, and then downloads a JPG named after the entered UPC from an S3 bucket with
' Chilkat REST and shows it in a picture box. The download and header-check routines both read the
' shared credential and region fields, so a selection made before clicking load decides which keys
' sign the request. Progress and errors build up in an in-memory log string, which the load button
' copies into the rich text box after each download attempt.
Imports Chilkat

Public Class FrmProduct
    Private mstrError As String = ""
    Private mstrLog As String = ""
    ''' <summary>
    ''' Region used to sign every S3 request. No code in the form changes it.
    ''' </summary>
    Private mstrRegion As String = "us-east-1"
    Private mstrSender As String = "office@company.example"
    Private mstrReceiver As String = "user.one@mail.example"
    ''' <summary>
    ''' The access key and secret start with the first profile's values and are replaced whenever
    ''' the combo selection changes.
    ''' </summary>
    Private mstrUser As String = "YOUR_AWS_ACCESS_KEY_ID_1"
    Private mstrPass As String = "YOUR_AWS_SECRET_ACCESS_KEY_1"

#Region "Log"

    Public Property StrError() As String
        Get
            Return mstrError
        End Get
        Set(ByVal value As String)
            mstrError = value
        End Set
    End Property
    Public ReadOnly Property StrLog() As String
        Get
            Return mstrLog
        End Get
    End Property
    ''' <summary>
    ''' Appends the message and a CRLF to the running log. A display request shows the whole log,
    ''' not just this message. Clearing happens after the display, so the message can be shown and
    ''' then dropped. Returns False only when an exception is caught, and stores that exception's
    ''' message in mstrError.
    ''' </summary>
    Private Function AddToLog(ByVal pstrMessage As String, Optional ByVal pblnDisplay As Boolean = False, Optional ByVal pblnClear As Boolean = False) As Boolean
        Try
            mstrLog += pstrMessage & vbCrLf
            If pblnDisplay = True Then MsgBox(mstrLog)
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

#End Region
#Region "Form Events"
    ''' <summary>
    ''' Exceptions are swallowed here because LoadCompanyCBO already records its own failures in the
    ''' log.
    ''' </summary>
    Private Sub FrmProduct_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Call LoadCompanyCBO()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub LoadCompanyCBO()
        Try
            ' Clearing first means a repeated call does not duplicate the four entries.
            cboCompany.Items.Clear()
            cboCompany.Items.Add("SELTAVOSoftware")
            cboCompany.Items.Add("Hotmail")
            cboCompany.Items.Add("Gmail")
            cboCompany.Items.Add("Regional")
        Catch ex As Exception
            mstrError = ex.Message
            Call AddToLog(mstrError, False, False)
        End Try
    End Sub
    Private Sub CboCompany_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCompany.SelectedIndexChanged
        Try
            ' Matching is on the displayed text, so these labels must equal the strings added in
            ' LoadCompanyCBO. The fallback branch blanks only the addresses and leaves the
            ' previously chosen keys in place.
            Select Case cboCompany.Text
                Case "SELTAVOSoftware"
                    mstrSender = "office@company.example"
                    mstrReceiver = "office@company.example"
                    mstrUser = ("YOUR_AWS_ACCESS_KEY_ID_1")
                    mstrPass = ("YOUR_AWS_SECRET_ACCESS_KEY_1")
                Case "Hotmail"
                    mstrSender = "user.one@mail.example"
                    mstrReceiver = "user.one@mail.example"
                    mstrUser = ("")
                    mstrPass = ("")
                Case "Gmail"
                    mstrSender = "user.two@mail.example"
                    mstrReceiver = "user.two@mail.example"
                    mstrUser = ("YOUR_AWS_ACCESS_KEY_ID_2")
                    mstrPass = ("YOUR_AWS_SECRET_ACCESS_KEY_2")
                Case "Regional"
                    mstrSender = "buyer@wholesaler.example"
                    mstrReceiver = "buyer@wholesaler.example"
                    mstrUser = ("YOUR_AWS_ACCESS_KEY_ID_3")
                    mstrPass = ("YOUR_AWS_SECRET_ACCESS_KEY_3")
                Case Else
                    mstrSender = ""
                    mstrReceiver = ""
            End Select
            ' Refreshes the text boxes after every selection, including the fallback.
            Call DisplayCompanyUi()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub DisplayCompanyUi()
        Try
            txtSender.Text = mstrSender
            txtReceiver.Text = mstrReceiver
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Sends a HEAD request for the UPC's JPG and writes the status, headers and metadata to the
    ''' console. Failures before a response arrives are thrown and end in the message box. A failed
    ''' header read or a non-200 status only prints and returns.
    ''' </summary>
    Private Sub LoadProductData(pstrUPC As String)
        Try
            Dim rest As New Chilkat.Rest
            Dim bAutoReconnect As System.Boolean
            Dim port As Integer
            Dim bTls As System.Boolean
            Dim bSuccess As Boolean

            bAutoReconnect = True
            port = 443
            bTls = True

            '  Anytime a program is run that unlocks the Chilkat component, 
            '  it is always a good idea to put a log in your program.
            '  As your software is deployed to many computers, if a Chilkat API call
            '  were to fail for any reason, you will be able to determine the
            '  cause of the problem by looking at the log.
            Dim glob As New Chilkat.Global
            glob.VerboseLogging = True
            ' Unlocking must succeed before any Rest call. A failure becomes an exception that the
            ' outer Catch shows in a message box.
            bSuccess = glob.UnlockBundle("YOUR_CHILKAT_UNLOCK_CODE")
            If (bSuccess <> True) Then
                Throw New System.Exception(glob.LastErrorText)
            End If

            ' Opens a TLS connection on port 443. Auto-reconnect lets the same Rest object reopen
            ' the connection if it drops between requests.
            bSuccess = rest.Connect("s3.amazonaws.com", port, bAutoReconnect, bTls)
            If (bSuccess <> True) Then
                Throw New System.Exception(rest.LastErrorText)
            End If

            Dim auth As New Chilkat.AuthAws
            auth.AccessKey = mstrUser
            auth.SecretKey = mstrPass
            auth.ServiceName = "s3"
            auth.Region = mstrRegion
            ' The result of setting the signer is not checked, so bad keys show up later as a
            ' failed or non-200 response.
            bSuccess = rest.SetAuthAws(auth)

            ' Setting the Host to the bucket's own hostname lets the request path be just the
            ' object key. For example, UPC 012345 becomes "/012345.jpg".
            rest.Host = "seltavo-images.s3.amazonaws.com"

            bSuccess = rest.SendReqNoBody("HEAD", "/" & pstrUPC & ".jpg")
            If (bSuccess <> True) Then
                Throw New System.Exception(rest.LastErrorText)
            End If

            Dim statusCode As Integer
            ' Returns the HTTP status, or a negative value when the header could not be read.
            statusCode = rest.ReadResponseHeader()
            If (statusCode < 0) Then
                Console.WriteLine(rest.LastErrorText)
                Return
            End If
            Console.WriteLine("Response status code = " & statusCode)

            ' Any status other than 200, including access-denied responses, is reported as the
            ' object not existing.
            If (statusCode <> 200) Then

                '  Show the response header to see why the object could not be checked.
                Console.WriteLine(rest.ResponseHeader)
                Console.WriteLine("Object does not exist.")
                Return
            End If

            '  Show the response header to see the object's properties:
            Console.WriteLine("Response header:")
            Console.WriteLine(rest.ResponseHeader)
            Console.WriteLine("--")

            '  The response header will contain our retrieved custom metadata.
            Console.WriteLine("x-amz-meta-species: " & rest.ResponseHdrByName("x-amz-meta-species"))
            Console.WriteLine("x-amz-meta-genus: " & rest.ResponseHdrByName("x-amz-meta-genus"))
            Console.WriteLine("x-amz-meta-habitat: " & rest.ResponseHdrByName("x-amz-meta-habitat"))
            Console.WriteLine("--")

            '  Show all the response headers that begin with "x-amz-meta":
            Dim i As Integer
            i = 0
            Dim count As Integer
            count = rest.NumResponseHeaders
            Dim sbName As New Chilkat.StringBuilder
            ' Walks the headers by index. The False argument makes the prefix test ignore case, so
            ' "X-Amz-Meta-Color" would also be printed.
            Do While (i < count)

                sbName.SetString(rest.ResponseHdrName(i))
                If (sbName.StartsWith("x-amz-meta", False) = True) Then
                    Console.WriteLine(sbName.GetAsString() & ": " & rest.ResponseHdrValue(i))
                End If
                i = i + 1
            Loop

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Performs the same connect and sign steps as LoadProductData but with GET. After connecting,
    ''' it records failures in the log instead of throwing, so they appear in rtbLog. Only unlock
    ''' and connect failures reach the message box.
    ''' </summary>
    Private Sub DownloadImage(pstrUPC As String)
        Try
            Dim rest As New Chilkat.Rest
            Dim imageName As String = pstrUPC & ".jpg"
            Dim bAutoReconnect As System.Boolean
            Dim port As Integer
            Dim bTls As System.Boolean
            Dim bSuccess As Boolean

            bAutoReconnect = True
            port = 443
            bTls = True

            '  Anytime a program is run that unlocks the Chilkat component, 
            '  it is always a good idea to put a log in your program.
            '  As your software is deployed to many computers, if a Chilkat API call
            '  were to fail for any reason, you will be able to determine the
            '  cause of the problem by looking at the log.
            Dim glob As New Chilkat.Global
            glob.VerboseLogging = True
            bSuccess = glob.UnlockBundle("YOUR_CHILKAT_UNLOCK_CODE")
            If (bSuccess <> True) Then
                Throw New System.Exception(glob.LastErrorText)
            End If

            bSuccess = rest.Connect("s3.amazonaws.com", port, bAutoReconnect, bTls)
            If (bSuccess <> True) Then
                Throw New System.Exception(rest.LastErrorText)
            End If


            Dim auth As New Chilkat.AuthAws
            auth.AccessKey = mstrUser
            auth.SecretKey = mstrPass
            auth.ServiceName = "s3"
            auth.Region = mstrRegion
            bSuccess = rest.SetAuthAws(auth)

            rest.Host = "seltavo-images.s3.amazonaws.com"


            '  Let's get a private object within our "seltavo-images" bucket.
            bSuccess = rest.SendReqNoBody("GET", "/" & imageName)

            ' A send failure means no response exists to read, so the method logs the error and
            ' stops.
            If (bSuccess <> True) Then
                AddToLog(rest.LastErrorText)
                Return
            End If

            Dim statusCode As Integer
            statusCode = rest.ReadResponseHeader()
            If (statusCode < 0) Then
                AddToLog(rest.LastErrorText)
                Return
            End If
            AddToLog("Response status code = " & statusCode)

            ' Only a 200 response streams the body to a file. Any other status reads the body as
            ' text, which for S3 normally carries the error document.
            If (statusCode = 200) Then

                '  The object exists in S3, so let's go ahead and get it.
                Dim stream As New Chilkat.Stream

                ' The file path is a leading slash plus the object key, and the picture box later
                ' loads from this same path.
                stream.SinkFile = ("/" + imageName)

                bSuccess = rest.ReadRespBodyStream(stream, True)

                ' If the stream fails, the method returns before the picture box tries to load a
                ' partial or missing file.
                If (bSuccess <> True) Then
                    AddToLog(rest.LastErrorText)
                    Return
                End If

                AddToLog("Successfully received the JPG file.")

                ' Loads from the sink file path, so the image shown is whatever was just written
                ' there.
                picUPC.Load(stream.SinkFile)

            Else

                '  Examine the response body to see the error message.
                Dim responseStr As String
                responseStr = rest.ReadRespBodyString()
                ' LastMethodSuccess separates a failed read from an empty body, since both can
                ' return an empty string.
                If (rest.LastMethodSuccess <> True) Then
                    AddToLog(rest.LastErrorText)
                Else
                    AddToLog(responseStr)
                End If

            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub BtnLoad_Click(sender As Object, e As EventArgs) Handles btnLoad.Click
        Try
            ' Trims the UPC so stray spaces do not become part of the object key.
            Call DownloadImage(txtUPC.Text.Trim)

            ' Copies the whole accumulated log. Nothing here clears it, so earlier attempts stay
            ' visible on later clicks.
            rtbLog.Text = mstrLog

        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
