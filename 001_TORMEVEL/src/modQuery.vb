Option Explicit On

' **************************************************************************
'	modQuery : the characters, steps, data types and messages that clsQuery
'	reads a search query with.
' **************************************************************************

''' <summary>The four states of clsQuery's reader: field name, value, operator, group.</summary>
Public Enum enumQueryStep
    STEP1 = 1
    STEP2
    STEP3
    STEP4
End Enum

''' <summary>The characters a query is split on, compared with one-character strings.</summary>
Public Class enumQueryChars
    Public Const SPACE As String = " "
    Public Const EQUAL As String = "="
    Public Const QUOTE As String = """"
    Public Const GREATER_THAN As String = ">"
    Public Const LESS_THAN As String = "<"
    Public Const LEFT_PAREN As String = "("
    Public Const RIGHT_PAREN As String = ")"
    Public Const COMMA As String = ","
End Class

''' <summary>The data types of fields, as SqlDbType, and their names in messages.</summary>
Public Class enumDataTypes
    Public Const [Decimal] As SqlDbType = SqlDbType.Decimal

    ''' <summary>The type's name, with the scale for a decimal: "Decimal(2)".</summary>
    Public Shared Function AsString(ByVal eType As SqlDbType, Optional ByVal intScale As Integer = 0) As String
        If eType = SqlDbType.Decimal Then Return eType.ToString & "(" & Math.Abs(intScale).ToString & ")"
        Return eType.ToString
    End Function
End Class

''' <summary>The query text as the user typed it, before clsQuery reads it.</summary>
Public Class clsStatement
    ''' <summary>The text with HTML entities decoded and outer spaces removed.</summary>
    Public Shared Function getOriginalString(ByVal strQuery As String) As String
        Return System.Web.HttpUtility.HtmlDecode(strQuery).Trim
    End Function
End Class

Public Class clsGeneral
    Public Shared Function ConvertStringToArray(ByVal strText As String, ByVal strDelimiter As String) As String()
        Return strText.Split(New String() {strDelimiter}, StringSplitOptions.None)
    End Function
End Class

Public Module modQuery
    ''' <summary>The field name a bare word in a query is searched under: any field.</summary>
    Public Const msYes As String = "YES="

    Public Const gstrERR_DATASCALE As String = "Too many decimal places. "
    Public Const gstrERR_DATAMINLIMIT As String = "Value below the minimum. "
    Public Const gstrERR_DATAMAXLIMIT As String = "Value above the maximum. "
End Module
