Imports System
Imports System.Collections 
Imports System.Web.UI.WebControls

''' <summary>
''' Typed list of clsSortObj that keeps insertion order. Add, Insert and Item set are type-checked,
''' so Nothing or another type raises ArgumentException.
''' </summary>
Public Class clsSortObjCollection : Inherits CollectionBase
    ' ==============================================================================================================
    ' 属性
    '----------
    ' Public Property Item(ByVal index As Integer) As clsSortObj
    '      获取任意位置的clsSortObj
    'Public Function Add(ByVal value As clsSortObj) As Integer
    'Public Sub Insert(ByVal index As Integer, ByVal value As clsSortObj)
    '      插入新的clsSortObj到某位置
    'Public Function IndexOf(ByVal value As clsSortObj) As Integer
    '      搜寻指定clsSortObj所在的index
    'Public Function Contains(ByVal value As clsSortObj) As Boolean
    '      确定是否包含指定的clsSortObj
    'Public Sub Remove(ByVal value As clsSortObj)
    'Public Overloads Sub CopyTo(ByVal array() As clsSortObj, ByVal index As Integer)

    Private ReadOnly m_objPage As clsPageBase

    Public Sub New()
    End Sub

    ''' <summary>A list for the sort controls of a page.</summary>
    Public Sub New(ByVal objPage As clsPageBase)
        m_objPage = objPage
    End Sub

    ''' <summary>The sort object of a field, or Nothing when the list has none.</summary>
    Default Public ReadOnly Property Item(ByVal strField As String) As clsSortObj
        Get
            For Each objSort As clsSortObj In List
                If objSort.Field = strField Then Return objSort
            Next
            Return Nothing
        End Get
    End Property

    Default Public Property Item(ByVal index As Integer) As clsSortObj
        Get
            ' An index outside 0 to Count - 1 throws ArgumentOutOfRangeException.
            Return CType(List.Item(index), clsSortObj)
        End Get
        Set(ByVal Value As clsSortObj)
            List.Item(index) = Value
        End Set
    End Property

    Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
        If Not TypeOf value Is clsSortObj Then
            Throw New ArgumentException("Wrong type: value must be clsSortObj", "value")
        End If
    End Sub

    Protected Overrides Sub OnSet(ByVal index As Integer, _
                                  ByVal oldValue As Object, ByVal newValue As Object)
        If Not TypeOf newValue Is clsSortObj Then
            Throw New ArgumentException("Wrong type: value must be clsSortObj", "newValue")
        End If
    End Sub

    ''' <summary>
    ''' Runs before OnInsert and OnSet, so a wrong value never enters the list.
    ''' </summary>
    Protected Overrides Sub OnValidate(ByVal value As Object)
        If Not TypeOf value Is clsSortObj Then
            Throw New ArgumentException("Wrong type: value must be clsSortObj", "value")
        End If
    End Sub

    Public Function Add(ByVal value As clsSortObj) As Integer
        Return List.Add(value)
    End Function

    ''' <summary>
    ''' Shifts later entries up by one. An index equal to Count appends, and anything beyond throws.
    ''' </summary>
    ''' <summary>Adds a field's sort object; a field already listed keeps its first one.</summary>
    Public Function Add(ByVal value As clsSortObj, ByVal strField As String) As Integer
        If Me.Item(strField) IsNot Nothing Then Return List.IndexOf(Me.Item(strField))
        Return List.Add(value)
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As clsSortObj)
        List.Insert(index, value)
    End Sub

    Public Function IndexOf(ByVal value As clsSortObj) As Integer
        Return List.IndexOf(value)
    End Function

    Public Function Contains(ByVal value As clsSortObj) As Boolean
        Return List.Contains(value)
    End Function

    ''' <summary>
    ''' Throws ArgumentException if the value is absent.
    ''' </summary>
    Public Sub Remove(ByVal value As clsSortObj)
        List.Remove(value)
    End Sub

    Public Overloads Sub CopyTo(ByVal array() As clsSortObj, ByVal index As Integer)
        List.CopyTo(array, index)
    End Sub

End Class
