' Part of the SQL Server stand-in: rewrites the T-SQL that NorreLor's statements use and SQLite
' lacks. String literals are left as they are.
Imports System.Text.RegularExpressions

Friend Module TSql
    Private ReadOnly Literal As New Regex("('(?:[^']|'')*')")
    ' The N of an N'…' literal, at the end of the code before the literal.
    Private ReadOnly UnicodePrefix As New Regex("(?<!\w)N$", RegexOptions.IgnoreCase)
    Private ReadOnly Rules As (Pattern As Regex, Replacement As String)() = {
        (New Regex("\[dbo\]\.|\bdbo\.", RegexOptions.IgnoreCase), ""),
        (New Regex("(\[\w+\]|\w+)(\s*\(\s*\d+\s*(,\s*\d+\s*)?\))?\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)", RegexOptions.IgnoreCase), "INTEGER PRIMARY KEY AUTOINCREMENT"),
        (New Regex("\s*\bON\s+\[PRIMARY\]", RegexOptions.IgnoreCase), ""),
        (New Regex("\)\s*WITH\s*\([^()]*\)", RegexOptions.IgnoreCase), ")"),
        (New Regex("\bNONCLUSTERED\b", RegexOptions.IgnoreCase), ""),
        (New Regex("\bINFORMATION_SCHEMA\.TABLES\b", RegexOptions.IgnoreCase), "(SELECT name AS TABLE_NAME FROM sqlite_master WHERE type = 'table')")}

    Public Function ToSqlite(sql As String) As String
        ' Split keeps the literals, at the odd places.
        Dim parts As String() = Literal.Split(sql)
        For i As Integer = 0 To parts.Length - 1 Step 2
            For Each rule In Rules
                parts(i) = rule.Pattern.Replace(parts(i), rule.Replacement)
            Next
            If i < parts.Length - 1 Then parts(i) = UnicodePrefix.Replace(parts(i), "")
        Next
        Return String.Concat(parts)
    End Function
End Module
