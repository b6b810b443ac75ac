''' <summary>
''' Stand-in for Chilkat's Xml class: parses a document and writes it back as text.
''' </summary>
Public Class Xml
    Private mobjDoc As XDocument

    Public Function LoadXml(pstrXml As String) As Boolean
        Try
            mobjDoc = XDocument.Parse(pstrXml)
            Return True
        Catch ex As Exception
            mobjDoc = Nothing
            Return False
        End Try
    End Function

    Public Function GetXml() As String
        If mobjDoc Is Nothing Then Return ""
        Return "<?xml version=""1.0"" encoding=""utf-8""?>" & vbCrLf & mobjDoc.ToString()
    End Function
End Class
