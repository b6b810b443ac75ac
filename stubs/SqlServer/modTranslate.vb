Imports System.Text.RegularExpressions

''' <summary>
''' Part of the SQL Server stand-in: rewrites the T-SQL forms that the program's statements use
''' into SQLite's: isnull(a,b), getdate(), "select top N" in a scalar subquery and the "Name=expr"
''' select-list alias. [Name] brackets and @name parameters work in SQLite as they are.
''' </summary>
Module modTranslate
    Function TranslateSql(pstrSql As String) As String
        Dim strSql As String = Regex.Replace(pstrSql, "\bisnull\s*\(", "ifnull(", RegexOptions.IgnoreCase)
        strSql = Regex.Replace(strSql, "\bgetdate\s*\(\s*\)", "datetime('now','localtime')", RegexOptions.IgnoreCase)
        ' (select top N ...) becomes (select ... limit N).
        Dim objTop As Match = Regex.Match(strSql, "\(\s*select\s+top\s+(\d+)\s", RegexOptions.IgnoreCase)
        While objTop.Success
            Dim intClose As Integer = MatchingParen(strSql, objTop.Index)
            strSql = strSql.Substring(0, intClose) & " limit " & objTop.Groups(1).Value & strSql.Substring(intClose)
            strSql = strSql.Substring(0, objTop.Index) & "(select " & strSql.Substring(objTop.Index + objTop.Length)
            objTop = Regex.Match(strSql, "\(\s*select\s+top\s+(\d+)\s", RegexOptions.IgnoreCase)
        End While
        Return RewriteAliases(strSql)
    End Function

    ''' <summary>
    ''' In the outer select list, an item "Name=expr" becomes "expr as Name".
    ''' </summary>
    Private Function RewriteAliases(pstrSql As String) As String
        Dim objSelect As Match = Regex.Match(pstrSql, "^\s*select\s", RegexOptions.IgnoreCase)
        If Not objSelect.Success Then Return pstrSql
        Dim lstItems As New List(Of String)
        Dim intDepth As Integer = 0
        Dim intStart As Integer = objSelect.Length
        For intPos As Integer = intStart To pstrSql.Length
            Dim blnEnd As Boolean = intPos = pstrSql.Length OrElse (intDepth = 0 AndAlso Regex.IsMatch(pstrSql.Substring(intPos), "^\sfrom\s", RegexOptions.IgnoreCase))
            If blnEnd OrElse (intDepth = 0 AndAlso pstrSql(intPos) = ","c) Then
                lstItems.Add(Regex.Replace(pstrSql.Substring(intStart, intPos - intStart), "^(\s*)(\w+)\s*=(?!=)(.*)$", "$1$3 as $2", RegexOptions.Singleline))
                intStart = intPos + 1
                If blnEnd Then Return objSelect.Value & String.Join(",", lstItems) & pstrSql.Substring(Math.Min(intPos, pstrSql.Length))
            ElseIf pstrSql(intPos) = "("c Then
                intDepth += 1
            ElseIf pstrSql(intPos) = ")"c Then
                intDepth -= 1
            ElseIf pstrSql(intPos) = "'"c Then
                intPos = pstrSql.IndexOf("'"c, intPos + 1)
            End If
        Next
        Return pstrSql
    End Function

    Private Function MatchingParen(pstrSql As String, pintOpen As Integer) As Integer
        Dim intDepth As Integer = 0
        For intPos As Integer = pintOpen To pstrSql.Length - 1
            If pstrSql(intPos) = "("c Then intDepth += 1
            If pstrSql(intPos) = ")"c Then intDepth -= 1
            If intDepth = 0 Then Return intPos
        Next
        Return pstrSql.Length
    End Function
End Module
