Option Strict On

Imports System.Collections 
Imports System.Web.UI.WebControls.WebControl 

''' <summary>
''' List of clsParameters that can also be searched by Name. Unlike the other lists here, a bad
''' index does not throw.
''' </summary>
Public Class clsParametersCollection : Inherits CollectionBase
    ' ==============================================================================================================
    ' 属性:
    ' -----
    'Public Property Item(ByVal key As Integer) As clsParameters
    'Public ReadOnly Property Names() As System.Collections.ArrayList
    '	获取所有名字组成的数组

    'Public Function Add(ByVal value As clsParameters) As Integer
    'Public Sub Insert(ByVal index As Integer, ByVal value As clsParameters)
    'Public Function IndexOf(ByVal value As clsParameters) As Integer
    'Public Function IndexOf(ByVal constraintName As String) As Integer
    '	确定clsParameters（应为clsParameters的Name）的索引
    'Public Function Contains(ByVal value As clsParameters) As Boolean
    'Public Function Contains(ByVal constraintName As String) As Boolean
    'Public Sub Remove(ByVal value As clsParameters)
    'Public Sub CopyTo(ByVal array() As clsParameters, ByVal index As Integer)

    Private m_arrList As ArrayList

    Default Public Property Item(ByVal key As Integer) As clsParameters
        Get
            ' An index outside 0 to Count - 1 returns Nothing, so callers must test the result.
            If key >= 0 AndAlso key < List.Count Then
                Return CType(List.Item(key), clsParameters)
            End If
            Return Nothing
        End Get
        Set(ByVal Value As clsParameters)
            ' An out-of-range set is ignored without error and never appends.
            If key >= 0 AndAlso key < List.Count Then
                List.Item(key) = Value
            End If
        End Set
    End Property

    Public ReadOnly Property names() As ArrayList
        Get
            ' Builds a fresh list on every read, in list order. For example, entries named "A"
            ' then "B" give {"A", "B"}. A list returned earlier does not follow later changes.
            m_arrList = New ArrayList
            Dim index As Integer
            For index = 0 To List.Count - 1
                m_arrList.Add(CType(List(index), clsParameters).Name)
            Next
            Return m_arrList
        End Get
    End Property

    ''' <summary>
    ''' Only inserts are type-checked here. The base class still rejects Nothing with
    ''' ArgumentNullException before this runs.
    ''' </summary>
    Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal field As Object)
        If Not TypeOf field Is clsParameters Then
            Throw New ArgumentException("Wrong type: value must be clsParameters", "field")
        End If
    End Sub

    ''' <summary>
    ''' Removal runs no check, so any entry present can be removed.
    ''' </summary>
    Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal field As Object)
    End Sub

    ' ==============================================================================================================
    ' Public Property Set Methods
    '--------------------
    Public Function Add(ByVal value As clsParameters) As Integer
        Return List.Add(value)
    End Function

    ''' <summary>A parameter whose type is the value's own type.</summary>
    Public Function Add(ByVal strName As String, ByVal objValue As Object) As Integer
        Dim eType As TypeCode = If(objValue Is Nothing, TypeCode.Empty, Type.GetTypeCode(objValue.GetType))
        Return List.Add(New clsParameters(strName, eType, objValue))
    End Function

    ' ==============================================================================================================
    ' Public Insert Method
    '--------------------
    Public Sub Insert(ByVal index As Integer, ByVal value As clsParameters)
        List.Insert(index, value)
    End Sub

    ' ==============================================================================================================
    ' Public Index Of Method
    '--------------------
    Public Function IndexOf(ByVal value As clsParameters) As Integer
        Return List.IndexOf(value)
    End Function

    ' ==============================================================================================================
    ' Public Index Of By ConstraintName Method
    '-----------------------------------------
    Public Function IndexOf(ByVal constraintName As String) As Integer
        ' Linear scan that returns the first match, so later entries with a duplicate name are
        ' never found. Returns -1 when none match. VB string = treats Nothing as "", so a Name of
        ' Nothing matches "".
        Dim index As Integer
        For index = 0 To List.Count - 1
            If CType(List.Item(index), clsParameters).Name = constraintName Then
                Return index
            End If
        Next
        Return -1
    End Function

    ' ==============================================================================================================
    ' Public Contains Methods
    '------------------------
    Public Function Contains(ByVal value As clsParameters) As Boolean
        Return List.Contains(value)
    End Function

    Public Function Contains(ByVal constraintName As String) As Boolean
        Return (IndexOf(constraintName) >= 0)
    End Function

    ' ==============================================================================================================
    ' Public Remove Method
    '---------------------
    Public Sub Remove(ByVal value As clsParameters)
        List.Remove(value)
    End Sub

    ' ==============================================================================================================
    ' Public Copy Methods
    '--------------------
    Public Overloads Sub CopyTo(ByVal array() As clsParameters, ByVal index As Integer)
        List.CopyTo(array, index)
    End Sub

End Class
