''' <summary>
''' Stand-in for Chilkat's Email class: builds a real MIME message (From, To with the name, Subject,
''' the HTML body and base64-encoded file attachments).
''' </summary>
Public Class Email
    Private mstrHtmlBody As String = ""
    Private mlstTo As New List(Of String)
    Private mlstAttachments As New List(Of String())
    Private mstrLastErrorText As String = ""
    Private mblnLastMethodSuccess As Boolean = True

    Public Property Subject As String = ""
    Public Property From As String = ""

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

    Public Sub SetHtmlBody(pstrHtml As String)
        mstrHtmlBody = pstrHtml
    End Sub

    Public Function AddTo(pstrName As String, pstrAddress As String) As Boolean
        mlstTo.Add("""" & pstrName.Replace("""", "'") & """ <" & pstrAddress & ">")
        Return True
    End Function

    ''' <summary>
    ''' Reads the file and returns the content type, which is set from the file's extension. The
    ''' attachment is named after the part of the path that follows its last \ or /.
    ''' </summary>
    Public Function AddFileAttachment(pstrPath As String) As String
        Try
            Dim strData As String = Convert.ToBase64String(IO.File.ReadAllBytes(pstrPath), Base64FormattingOptions.InsertLineBreaks)
            Dim strName As String = pstrPath.Substring(pstrPath.LastIndexOfAny({"\"c, "/"c}) + 1)
            Dim strContentType As String
            ' Only these extensions are mapped. Any other file, such as a .png or .docx, goes out
            ' as application/octet-stream in this stub, unlike Chilkat, which knows the usual
            ' types of many more extensions.
            Select Case IO.Path.GetExtension(strName).ToLowerInvariant
                Case ".csv"
                    strContentType = "text/csv"
                Case ".txt"
                    strContentType = "text/plain"
                Case ".xml"
                    strContentType = "text/xml"
                Case ".htm", ".html"
                    strContentType = "text/html"
                Case ".jpg", ".jpeg"
                    strContentType = "image/jpeg"
                Case ".pdf"
                    strContentType = "application/pdf"
                Case Else
                    strContentType = "application/octet-stream"
            End Select
            mlstAttachments.Add({strName, strContentType, strData})
            mblnLastMethodSuccess = True
            Return strContentType
        Catch ex As Exception
            mstrLastErrorText = "AddFileAttachment: " & ex.Message
            mblnLastMethodSuccess = False
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The whole message as RFC 822 text.
    ''' </summary>
    Public Function GetMime() As String
        Dim strBoundary As String = "----=_Part_" & Guid.NewGuid.ToString("N")
        Dim sb As New System.Text.StringBuilder
        sb.Append("MIME-Version: 1.0" & vbCrLf)
        sb.Append("Date: " & DateTime.Now.ToString("ddd, dd MMM yyyy HH:mm:ss ", Globalization.CultureInfo.InvariantCulture) & DateTime.Now.ToString("zzz").Replace(":", "") & vbCrLf)
        sb.Append("From: " & From & vbCrLf)
        sb.Append("To: " & String.Join(", ", mlstTo) & vbCrLf)
        sb.Append("Subject: =?utf-8?B?" & Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(Subject)) & "?=" & vbCrLf)
        sb.Append("Content-Type: multipart/mixed; boundary=""" & strBoundary & """" & vbCrLf & vbCrLf)
        sb.Append("--" & strBoundary & vbCrLf)
        sb.Append("Content-Type: text/html; charset=utf-8" & vbCrLf)
        sb.Append("Content-Transfer-Encoding: base64" & vbCrLf & vbCrLf)
        sb.Append(Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(mstrHtmlBody), Base64FormattingOptions.InsertLineBreaks) & vbCrLf)
        For Each strAttachment As String() In mlstAttachments
            sb.Append("--" & strBoundary & vbCrLf)
            sb.Append("Content-Type: " & strAttachment(1) & "; name=""" & strAttachment(0) & """" & vbCrLf)
            sb.Append("Content-Transfer-Encoding: base64" & vbCrLf)
            sb.Append("Content-Disposition: attachment; filename=""" & strAttachment(0) & """" & vbCrLf & vbCrLf)
            sb.Append(strAttachment(2) & vbCrLf)
        Next
        sb.Append("--" & strBoundary & "--" & vbCrLf)
        Return sb.ToString
    End Function
End Class
