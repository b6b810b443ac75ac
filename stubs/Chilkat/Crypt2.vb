''' <summary>
''' Stand-in for Chilkat's Crypt2 class: encodes text in the given charset as base64.
''' </summary>
Public Class Crypt2
    Public Function EncodeString(pstrText As String, pstrCharset As String, pstrEncoding As String) As String
        If pstrEncoding.ToLowerInvariant <> "base64" Then Return Nothing
        Return Convert.ToBase64String(System.Text.Encoding.GetEncoding(pstrCharset).GetBytes(pstrText))
    End Function
End Class
