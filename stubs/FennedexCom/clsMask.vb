' **************************************************************************
'	Stand-in for FennedexCom (not available): a mask (a record's field
'	definition kept as a TORMEVEL mask object), its parameter, its value's
'	SQL and the labels of a parameter. Data holders only: the members the
'	database updater sets and reads.
' **************************************************************************

''' <summary>A parameter of a mask: its field, type, control and labels.</summary>
Public Class clsParam
    Public Property ID As Integer
    Public Property TableID As Integer
    Public Property Description As String = ""
    Public Property DataType As Integer
    Public Property ControlID As Integer
    Public ReadOnly Property Labels As New ArrayList
    ''' <summary>The mask the parameter belongs to.</summary>
    Public Property Mask As clsMask
End Class

''' <summary>The SQL a mask's value is written with, and how many placeholders (?n?) it takes.</summary>
Public Class clsMaskValue
    Public Property Sql As String = ""
    Public Property Count As Integer
End Class

''' <summary>A mask: a field of a table with its parameter and value; a trigger's mask structure by its type.</summary>
Public Class clsMask
    Inherits TORMEVEL.clsMaskObj

    Public Sub New()
        Param.Mask = Me
    End Sub

    ''' <summary>A parameter stands for its mask.</summary>
    Public Shared Narrowing Operator CType(ByVal objParam As clsParam) As clsMask
        Return objParam.Mask
    End Operator

    Public Property ID As String
    Public Property TableID As Integer
    Public Property Contents As String = ""
    Public Property DataControl As Integer
    Public ReadOnly Property Param As New clsParam
    Public ReadOnly Property Value As New clsMaskValue
    Public Property TypeAbbr As String = ""
    Public Property Osid As Integer
    Public Property [Structure] As String = ""
    Public Property MaskID As Integer
End Class

''' <summary>A label of a parameter in one language.</summary>
Public Class clsLabel
    Public Property LanguageID As Integer
    Public Property Index As Integer
    Public Property Description As String = ""

    Public Overrides Function ToString() As String
        Return Description
    End Function
End Class
