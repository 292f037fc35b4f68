Option Explicit On

''' <summary>
''' Display details of a form: which of the profile's fonts a control takes.
''' </summary>
Public Class clsUIFormInfo

    Public Enum enumFontType
        NORMAL = 1
        HEADING = 2
        BUTTON = 3
    End Enum

    ''' <summary>The columns a form shows for related records, for link lists that have none of their own.</summary>
    Public Property RelationDataTable() As DataTable

End Class
