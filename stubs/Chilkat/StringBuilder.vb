''' <summary>
''' Stand-in for Chilkat's StringBuilder class, with the members the program calls.
''' </summary>
Public Class StringBuilder
    Private mstrValue As String = ""

    Public Function SetString(pstrValue As String) As Boolean
        mstrValue = If(pstrValue, "")
        Return True
    End Function

    Public Function StartsWith(pstrText As String, pblnCaseSensitive As Boolean) As Boolean
        Return mstrValue.StartsWith(pstrText, If(pblnCaseSensitive, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase))
    End Function

    Public Function GetAsString() As String
        Return mstrValue
    End Function
End Class
