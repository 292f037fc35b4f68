Option Strict Off
Option Explicit On

''' <summary>
''' Every table of the database, keyed by ID; a table can also be looked up by its name.
''' </summary>
Public Class clsTableDictionary
    Inherits DictionaryBase

    Private m_objDatabase As clsDatabaseBase

    Public Sub New()
        m_objDatabase = gobjDatabase
    End Sub

    ''' <summary>A dictionary for the application; its tables come from the application database.</summary>
    Public Sub New(ByVal Application As System.Web.HttpApplicationState)
        Me.New()
    End Sub

    ''' <summary>The table with an Integer ID, or with a name given as text; Nothing when absent.</summary>
    Default Public ReadOnly Property Item(ByVal objKey As Object) As clsTable
        Get
            If TypeOf objKey Is String AndAlso Not IsNumeric(objKey) Then
                For Each objTable As clsTable In Dictionary.Values
                    If String.Equals(objTable.Name, CStr(objKey), StringComparison.OrdinalIgnoreCase) Then Return objTable
                Next
                Return Nothing
            End If
            Return DirectCast(Dictionary.Item(CInt(objKey)), clsTable)
        End Get
    End Property

    ReadOnly Property Values() As ICollection
        Get
            Return Dictionary.Values
        End Get
    End Property

    Public Sub Add(ByVal objTable As clsTable)
        Dictionary.Add(objTable.ID, objTable)
    End Sub

    ''' <summary>Loads every table of the database, replacing what the dictionary held.</summary>
    Public Sub LoadAll()
        Dictionary.Clear()
        For Each objDR As DataRow In m_objDatabase.GetList(m_objDatabase.SystemTable.cTABLE, "", 0).Rows
            Me.Add(CType(clsTable.c_objCreator(objDR, m_objDatabase), clsTable))
        Next
    End Sub

End Class
