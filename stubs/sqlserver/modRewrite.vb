' **************************************************************************
'	modRewrite : part of the SQL Server stand-in (stubs/sqlserver).
'	Rewrites the T-SQL forms that the program sends and MariaDB (in
'	sql_mode=MSSQL, which already takes [name] quoting) lacks:
'	  CONVERT(varchar(n), x)       ->  CAST(x AS CHAR(n))
'	  'text' + x, x + 'text'       ->  'text' || x   (string concatenation)
'	  SELECT TOP n ...             ->  SELECT ... LIMIT n   (one SELECT per batch)
'	  DATALENGTH(x)                ->  OCTET_LENGTH(x)
'	  DATEPART(part, x)            ->  EXTRACT(part FROM x)   (millisecond from microseconds)
'	  LIKE '..[%]..[_]..[[]..'     ->  LIKE '..\%..\_..[..'   (T-SQL bracket escapes)
'	  sp_RENAME 't', 'n'           ->  RENAME TABLE t TO n
'	  sp_RENAME 't.c', 'n', 'COLUMN'  ->  ALTER TABLE t RENAME COLUMN c TO n
'	  exec sp_MSforeachtable "ALTER TABLE ? NOCHECK|CHECK CONSTRAINT all"
'	                               ->  SET FOREIGN_KEY_CHECKS = 0|1
'	Text inside string literals is left as it is.
' **************************************************************************

Public Module modRewrite

    Private ReadOnly m_objConvert As New Regex("\bCONVERT\s*\(\s*n?varchar\s*\(\s*(\d+)\s*\)\s*,\s*([^()]+?)\s*\)", RegexOptions.IgnoreCase)
    Private ReadOnly m_objConcat As New Regex("(?<=(\x01\d+\x01|\bCHAR\(\d+\)\))\s*)\+|\+(?=\s*(\x01\d+\x01|CAST\())", RegexOptions.IgnoreCase)
    Private ReadOnly m_objLiteral As New Regex("'(?:[^']|'')*'")
    Private ReadOnly m_objTop As New Regex("^(\s*SELECT\s+)TOP\s+(\d+)\s+(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
    Private ReadOnly m_objDatePart As New Regex("\bDATEPART\s*\(\s*(year|month|day|hour|minute|second|millisecond)\s*,\s*([^()]+?)\s*\)", RegexOptions.IgnoreCase)
    Private ReadOnly m_objLikeLiteral As New Regex("(\bLIKE\s+)\x01(\d+)\x01", RegexOptions.IgnoreCase)

    Private ReadOnly m_objRename As New Regex("^\s*(?:exec\s+)?sp_RENAME\s+'([^'.]+)(?:\.([^']+))?'\s*,\s*'([^']+)'(\s*,\s*'COLUMN')?\s*$", RegexOptions.IgnoreCase)
    Private ReadOnly m_objForEachTable As New Regex("^\s*exec\s+sp_MSforeachtable\s+""ALTER TABLE \? (NOCHECK|CHECK) CONSTRAINT all""\s*$", RegexOptions.IgnoreCase)

    Public Function Rewrite(ByVal strSql As String) As String
        ' Whole statements of their own first: a renaming, and the constraints of every table.
        Dim objStatement As Match = m_objRename.Match(strSql)
        If objStatement.Success AndAlso objStatement.Groups(2).Success Then Return "ALTER TABLE " & objStatement.Groups(1).Value & " RENAME COLUMN " & objStatement.Groups(2).Value & " TO " & objStatement.Groups(3).Value
        If objStatement.Success Then Return "RENAME TABLE " & objStatement.Groups(1).Value & " TO " & objStatement.Groups(3).Value
        objStatement = m_objForEachTable.Match(strSql)
        If objStatement.Success Then Return "SET FOREIGN_KEY_CHECKS = " & If(objStatement.Groups(1).Value.Equals("NOCHECK", StringComparison.OrdinalIgnoreCase), "0", "1")
        ' Literals are set aside while the patterns run, so that nothing inside them changes.
        Dim colLiterals As New List(Of String)
        Dim strWork As String = m_objLiteral.Replace(strSql, Function(m)
                                                                 colLiterals.Add(m.Value)
                                                                 Return ChrW(1) & (colLiterals.Count - 1).ToString & ChrW(1)
                                                             End Function)
        strWork = m_objConvert.Replace(strWork, "CAST($2 AS CHAR($1))")
        strWork = m_objConcat.Replace(strWork, "||")
        strWork = m_objDatePart.Replace(strWork, Function(m) If(m.Groups(1).Value.Equals("millisecond", StringComparison.OrdinalIgnoreCase),
            "(EXTRACT(MICROSECOND FROM " & m.Groups(2).Value & ") DIV 1000)", "EXTRACT(" & m.Groups(1).Value & " FROM " & m.Groups(2).Value & ")"))
        strWork = Regex.Replace(strWork, "\bDATALENGTH\s*\(", "OCTET_LENGTH(", RegexOptions.IgnoreCase)
        strWork = m_objTop.Replace(strWork, "$1$3 LIMIT $2")
        For Each objMatch As Match In m_objLikeLiteral.Matches(strWork)
            Dim intIndex As Integer = CInt(objMatch.Groups(2).Value)
            colLiterals(intIndex) = colLiterals(intIndex).Replace("[%]", "\%").Replace("[_]", "\_").Replace("[[]", "[")
        Next
        Return Regex.Replace(strWork, "\x01(\d+)\x01", Function(m) colLiterals(CInt(m.Groups(1).Value)))
    End Function

End Module
