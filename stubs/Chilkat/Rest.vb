Imports System.Net
Imports System.Security.Cryptography

''' <summary>
''' Stand-in for Chilkat's Rest class. It sends real HTTP requests, signed with AWS Signature
''' Version 4 from the AuthAws values, and reads back the status, headers and body. Requests go to
''' the host and port given to Connect, unless the setting AWS_ENDPOINT_URL_&lt;SERVICE&gt; (the
''' service of AuthAws.ServiceName in upper case) points the service at another address, the same
''' convention by which the AWS SDK finds its endpoints.
''' </summary>
Public Class Rest
    Private mstrConnectHost As String = ""
    Private mintConnectPort As Integer = 443
    Private mblnTls As Boolean = True
    Private mobjAuth As New AuthAws
    Private mlstParams As New List(Of KeyValuePair(Of String, String))
    Private mobjResponse As HttpWebResponse
    Private mlstHeaders As New List(Of KeyValuePair(Of String, String))
    Private mintStatusCode As Integer = 0
    Private mstrLastErrorText As String = ""
    Private mblnLastMethodSuccess As Boolean = True

    ''' <summary>
    ''' When set, sent as the Host header (and signed as such) in place of the connected host.
    ''' </summary>
    Public Property Host As String = ""

    Public ReadOnly Property LastErrorText As String
        Get
            Return mstrLastErrorText
        End Get
    End Property

    Public ReadOnly Property LastMethodSuccess As Boolean
        Get
            Return mblnLastMethodSuccess
        End Get
    End Property

    Public ReadOnly Property ResponseStatusCode As Integer
        Get
            Return mintStatusCode
        End Get
    End Property

    Public ReadOnly Property NumResponseHeaders As Integer
        Get
            Return mlstHeaders.Count
        End Get
    End Property

    Public ReadOnly Property ResponseHeader As String
        Get
            Dim strHeader As String = ""
            For Each kvp As KeyValuePair(Of String, String) In mlstHeaders
                strHeader &= kvp.Key & ": " & kvp.Value & vbCrLf
            Next
            Return strHeader
        End Get
    End Property

    Public Function ResponseHdrName(pintIndex As Integer) As String
        Return mlstHeaders(pintIndex).Key
    End Function

    Public Function ResponseHdrValue(pintIndex As Integer) As String
        Return mlstHeaders(pintIndex).Value
    End Function

    Public Function ResponseHdrByName(pstrName As String) As String
        For Each kvp As KeyValuePair(Of String, String) In mlstHeaders
            If String.Equals(kvp.Key, pstrName, StringComparison.OrdinalIgnoreCase) Then Return kvp.Value
        Next
        Return ""
    End Function

    ''' <summary>
    ''' This stub only records the host, port and TLS choice and opens nothing, so it returns True
    ''' even for an unreachable host. Chilkat's Connect opens the connection and fails there. The
    ''' auto-reconnect flag is ignored here.
    ''' </summary>
    Public Function Connect(pstrHost As String, pintPort As Integer, pblnTls As Boolean, pblnAutoReconnect As Boolean) As Boolean
        mstrConnectHost = pstrHost
        mintConnectPort = pintPort
        mblnTls = pblnTls
        mblnLastMethodSuccess = True
        Return True
    End Function

    Public Function SetAuthAws(pobjAuth As AuthAws) As Boolean
        mobjAuth = pobjAuth
        Return True
    End Function

    Public Function AddQueryParam(pstrName As String, pstrValue As String) As Boolean
        mlstParams.Add(New KeyValuePair(Of String, String)(pstrName, pstrValue))
        Return True
    End Function

    ''' <summary>
    ''' Sends the query parameters form-urlencoded as the body and returns the response body.
    ''' </summary>
    Public Function FullRequestFormUrlEncoded(pstrVerb As String, pstrPath As String) As String
        Dim lstPairs As New List(Of String)
        For Each kvp As KeyValuePair(Of String, String) In mlstParams
            lstPairs.Add(UriEncode(kvp.Key) & "=" & UriEncode(kvp.Value))
        Next
        If Not Send(pstrVerb, pstrPath, System.Text.Encoding.UTF8.GetBytes(String.Join("&", lstPairs))) Then Return Nothing
        Return ReadRespBodyString()
    End Function

    ''' <summary>
    ''' This stub sends the request and receives the whole response at once, so ReadResponseHeader
    ''' only returns the stored status. With Chilkat, SendReqNoBody sends just the request, and
    ''' ReadResponseHeader then reads the reply.
    ''' </summary>
    Public Function SendReqNoBody(pstrVerb As String, pstrPath As String) As Boolean
        Return Send(pstrVerb, pstrPath, Nothing)
    End Function

    ''' <summary>
    ''' The status code of the response to the last request, or -1 when there is none.
    ''' </summary>
    Public Function ReadResponseHeader() As Integer
        If mobjResponse Is Nothing Then
            mstrLastErrorText = "ReadResponseHeader: no response to read."
            Return -1
        End If
        Return mintStatusCode
    End Function

    Public Function ReadRespBodyString() As String
        Try
            Using objReader As New IO.StreamReader(mobjResponse.GetResponseStream(), System.Text.Encoding.UTF8)
                mblnLastMethodSuccess = True
                Return objReader.ReadToEnd()
            End Using
        Catch ex As Exception
            mstrLastErrorText = "ReadRespBodyString: " & ex.Message
            mblnLastMethodSuccess = False
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Writes the response body to the stream's SinkFile.
    ''' </summary>
    Public Function ReadRespBodyStream(pobjStream As Stream, pblnAutoSetStreamCharset As Boolean) As Boolean
        ' The charset flag is ignored in this stub.
        Try
            Using objBody As IO.Stream = mobjResponse.GetResponseStream(), objFile As IO.FileStream = IO.File.Create(pobjStream.SinkFile)
                objBody.CopyTo(objFile)
            End Using
            mblnLastMethodSuccess = True
            Return True
        Catch ex As Exception
            mstrLastErrorText = "ReadRespBodyStream: " & ex.Message
            mblnLastMethodSuccess = False
            Return False
        End Try
    End Function

    Private Function Send(pstrVerb As String, pstrPath As String, pbytBody As Byte()) As Boolean
        Try
            mobjResponse = Nothing
            mlstHeaders.Clear()
            mintStatusCode = 0
            Dim strEndpoint As String = Environment.GetEnvironmentVariable("AWS_ENDPOINT_URL_" & mobjAuth.ServiceName.ToUpperInvariant)
            If String.IsNullOrEmpty(strEndpoint) Then strEndpoint = If(mblnTls, "https://", "http://") & mstrConnectHost & ":" & mintConnectPort
            Dim objUri As New Uri(strEndpoint.TrimEnd("/"c) & pstrPath)
            Dim objRequest As HttpWebRequest = CType(WebRequest.Create(objUri), HttpWebRequest)
            objRequest.Method = pstrVerb
            objRequest.ServicePoint.Expect100Continue = False
            Dim strHost As String = If(Host <> "", Host, objUri.Authority)
            objRequest.Host = strHost
            Sign(objRequest, strHost, objUri.AbsolutePath, If(pbytBody, New Byte() {}))
            If pbytBody IsNot Nothing Then
                objRequest.ContentType = "application/x-www-form-urlencoded; charset=utf-8"
                objRequest.ContentLength = pbytBody.Length
                Using objBody As IO.Stream = objRequest.GetRequestStream()
                    objBody.Write(pbytBody, 0, pbytBody.Length)
                End Using
            End If
            Try
                mobjResponse = CType(objRequest.GetResponse(), HttpWebResponse)
            Catch ex As WebException When ex.Response IsNot Nothing
                mobjResponse = CType(ex.Response, HttpWebResponse)
            End Try
            mintStatusCode = CInt(mobjResponse.StatusCode)
            For Each strName As String In mobjResponse.Headers.AllKeys
                mlstHeaders.Add(New KeyValuePair(Of String, String)(strName, mobjResponse.Headers(strName)))
            Next
            mblnLastMethodSuccess = True
            Return True
        Catch ex As Exception
            mstrLastErrorText = pstrVerb & " " & pstrPath & ": " & ex.Message
            mblnLastMethodSuccess = False
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds x-amz-date (and x-amz-content-sha256 for S3) and the AWS Signature Version 4
    ''' Authorization header, signing the host, those headers and the payload.
    ''' </summary>
    Private Sub Sign(pobjRequest As HttpWebRequest, pstrHost As String, pstrPath As String, pbytBody As Byte())
        Dim dtNow As DateTime = DateTime.UtcNow
        Dim strAmzDate As String = dtNow.ToString("yyyyMMdd\THHmmss\Z", Globalization.CultureInfo.InvariantCulture)
        Dim strDate As String = strAmzDate.Substring(0, 8)
        Dim strPayloadHash As String = ToHex(SHA256.Create().ComputeHash(pbytBody))
        Dim strHeaders As String = "host:" & pstrHost & vbLf
        Dim strSigned As String = "host"
        If mobjAuth.ServiceName.ToLowerInvariant = "s3" Then
            pobjRequest.Headers.Add("x-amz-content-sha256", strPayloadHash)
            strHeaders &= "x-amz-content-sha256:" & strPayloadHash & vbLf
            strSigned &= ";x-amz-content-sha256"
        End If
        pobjRequest.Headers.Add("x-amz-date", strAmzDate)
        strHeaders &= "x-amz-date:" & strAmzDate & vbLf
        strSigned &= ";x-amz-date"
        Dim strCanonicalPath As String = String.Join("/", pstrPath.Split("/"c).Select(Function(s) UriEncode(Uri.UnescapeDataString(s))))
        Dim strCanonical As String = pobjRequest.Method & vbLf & strCanonicalPath & vbLf & "" & vbLf & strHeaders & vbLf & strSigned & vbLf & strPayloadHash
        Dim strScope As String = strDate & "/" & mobjAuth.Region & "/" & mobjAuth.ServiceName & "/aws4_request"
        Dim strToSign As String = "AWS4-HMAC-SHA256" & vbLf & strAmzDate & vbLf & strScope & vbLf & ToHex(SHA256.Create().ComputeHash(System.Text.Encoding.UTF8.GetBytes(strCanonical)))
        Dim bytKey As Byte() = System.Text.Encoding.UTF8.GetBytes("AWS4" & mobjAuth.SecretKey)
        For Each strPart As String In {strDate, mobjAuth.Region, mobjAuth.ServiceName, "aws4_request", strToSign}
            bytKey = New HMACSHA256(bytKey).ComputeHash(System.Text.Encoding.UTF8.GetBytes(strPart))
        Next
        pobjRequest.Headers.Add("Authorization", "AWS4-HMAC-SHA256 Credential=" & mobjAuth.AccessKey & "/" & strScope & ", SignedHeaders=" & strSigned & ", Signature=" & ToHex(bytKey))
    End Sub

    Private Shared Function ToHex(pbytData As Byte()) As String
        Return BitConverter.ToString(pbytData).Replace("-", "").ToLowerInvariant
    End Function

    ''' <summary>
    ''' Percent-encodes every byte of the UTF-8 text but the unreserved characters of RFC 3986.
    ''' </summary>
    Private Shared Function UriEncode(pstrText As String) As String
        Dim sb As New System.Text.StringBuilder
        For Each bytChar As Byte In System.Text.Encoding.UTF8.GetBytes(pstrText)
            Dim chr As Char = ChrW(bytChar)
            If (chr >= "A"c AndAlso chr <= "Z"c) OrElse (chr >= "a"c AndAlso chr <= "z"c) OrElse (chr >= "0"c AndAlso chr <= "9"c) OrElse "-_.~".IndexOf(chr) >= 0 Then
                sb.Append(chr)
            Else
                sb.Append("%" & bytChar.ToString("X2"))
            End If
        Next
        Return sb.ToString
    End Function
End Class
