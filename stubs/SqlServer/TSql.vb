' Stand-in for Microsoft SQL Server, used because SQL Server can't be had on this machine.
' This file rewrites the few T-SQL forms the site sends into SQLite's; everything else is handed on to SQLite as it is.
Module TSql
    Private Const I = RegexOptions.IgnoreCase Or RegexOptions.Multiline

    Private ReadOnly Rules As (Find As Regex, Put As String)() = {
        (New Regex("\[dbo\]\.|\bdbo\.", I), ""),
        (New Regex("\bGETDATE\s*\(\s*\)", I), "(strftime('%Y-%m-%d %H:%M:%f','now','localtime'))"),
        (New Regex("\bSCOPE_IDENTITY\s*\(\s*\)|@@IDENTITY\b", I), "last_insert_rowid()"),
        (New Regex("\bISNULL\s*\(", I), "IFNULL("),
        (New Regex("\bN'"), "'"),
        (New Regex("\(\s*max\s*\)", I), ""),
        (New Regex("\[?\b(?:big)?int\b\]?\s+IDENTITY\b(?:\s*\(\s*\d+\s*,\s*\d+\s*\))?(?:\s+NOT\s+NULL)?(?:\s+PRIMARY\s+KEY(?:\s+(?:NON)?CLUSTERED)?)?", I),
            "INTEGER PRIMARY KEY AUTOINCREMENT"),
        (New Regex("\bSET\s+(?:(?:NOCOUNT|ANSI_NULLS|ANSI_PADDING|ANSI_WARNINGS|QUOTED_IDENTIFIER|ARITHABORT|XACT_ABORT|CONCAT_NULL_YIELDS_NULL|IDENTITY_INSERT\s+\S+)\s+(?:ON|OFF)|DATEFORMAT\s+\w+)\b\s*;?", I), ""),
        (New Regex("^\s*USE\s+\S+\s*;?\s*$", I), "")}

    ' SELECT [DISTINCT] TOP n / TOP (n) at the start of a statement.
    Private ReadOnly Top As New Regex("^(\s*SELECT\s+(?:DISTINCT\s+)?)TOP\s*(?:\(\s*([^)\s]+)\s*\)|(\S+))", I)

    Function ToSqlite(sql As String) As String
        For Each rule In Rules
            sql = rule.Find.Replace(sql, rule.Put)
        Next
        Dim parts = Statements(sql)
        For k = 0 To parts.Count - 1
            Dim m = Top.Match(parts(k))
            If m.Success Then
                parts(k) = m.Groups(1).Value & parts(k).Substring(m.Length).TrimEnd() & vbLf & "LIMIT " & m.Groups(2).Value & m.Groups(3).Value
            End If
        Next
        Return String.Join(";", parts)
    End Function

    Function IsEmpty(sql As String) As Boolean
        Return sql.Trim(";"c, " "c, ChrW(13), ChrW(10), ChrW(9)) = ""
    End Function

    ' Splits at the semicolons that are outside quotes and comments.
    Private Function Statements(sql As String) As List(Of String)
        Dim parts As New List(Of String), start = 0, k = 0
        While k < sql.Length
            Dim c = sql(k)
            If c = "'"c OrElse c = """"c OrElse c = "["c Then
                Dim close = If(c = "["c, "]"c, c)
                k = sql.IndexOf(close, k + 1)
                If k < 0 Then k = sql.Length
            ElseIf c = "-"c AndAlso k + 1 < sql.Length AndAlso sql(k + 1) = "-"c Then
                k = sql.IndexOf(ChrW(10), k)
                If k < 0 Then k = sql.Length
            ElseIf c = "/"c AndAlso k + 1 < sql.Length AndAlso sql(k + 1) = "*"c Then
                k = sql.IndexOf("*/", k + 2)
                If k < 0 Then k = sql.Length Else k += 1
            ElseIf c = ";"c Then
                parts.Add(sql.Substring(start, k - start))
                start = k + 1
            End If
            k += 1
        End While
        parts.Add(sql.Substring(Math.Min(start, sql.Length)))
        Return parts
    End Function
End Module
