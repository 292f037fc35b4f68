' **************************************************************************
'	modRewrite : part of the SQL Server stand-in (stubs/sqlserver).
'	Rewrites the T-SQL forms that the program sends and MariaDB (in
'	sql_mode=MSSQL, which already takes [name] quoting) lacks:
'	  CONVERT(varchar(n), x)       ->  CAST(x AS CHAR(n))
'	  'text' + x, x + 'text'       ->  'text' || x   (string concatenation)
'	Text inside string literals is left as it is.
' **************************************************************************

Public Module modRewrite

    Private ReadOnly m_objConvert As New Regex("\bCONVERT\s*\(\s*n?varchar\s*\(\s*(\d+)\s*\)\s*,\s*([^()]+?)\s*\)", RegexOptions.IgnoreCase)
    Private ReadOnly m_objConcat As New Regex("(?<=(\x01\d+\x01|\bCHAR\(\d+\)\))\s*)\+|\+(?=\s*(\x01\d+\x01|CAST\())", RegexOptions.IgnoreCase)
    Private ReadOnly m_objLiteral As New Regex("'(?:[^']|'')*'")

    Public Function Rewrite(ByVal strSql As String) As String
        ' Literals are set aside while the patterns run, so that nothing inside them changes.
        Dim colLiterals As New List(Of String)
        Dim strWork As String = m_objLiteral.Replace(strSql, Function(m)
                                                                 colLiterals.Add(m.Value)
                                                                 Return ChrW(1) & (colLiterals.Count - 1).ToString & ChrW(1)
                                                             End Function)
        strWork = m_objConvert.Replace(strWork, "CAST($2 AS CHAR($1))")
        strWork = m_objConcat.Replace(strWork, "||")
        Return Regex.Replace(strWork, "\x01(\d+)\x01", Function(m) colLiterals(CInt(m.Groups(1).Value)))
    End Function

End Module
