''' <summary>
''' Stand-in for Chilkat's AuthAws class: the credentials, region and service with which Rest signs
''' its requests (AWS Signature Version 4).
''' </summary>
Public Class AuthAws
    Public Property AccessKey As String = ""
    Public Property SecretKey As String = ""
    Public Property Region As String = ""
    Public Property ServiceName As String = ""
End Class
