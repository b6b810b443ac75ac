''' <summary>
''' Stand-in for Chilkat's Stream class: only the file that a response body is written to.
''' </summary>
Public Class Stream
    Public Property SinkFile As String = ""
End Class
