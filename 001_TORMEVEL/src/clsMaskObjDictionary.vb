Imports System
Imports System.Collections 
Imports System.Web.UI.WebControls
Imports K1Controls
Imports System.Web.Mail
Imports System.Web

''' <summary>
''' Entries are String keys to clsMaskObj. Table and InnerList are held beside the entries and are
''' not part of them, so Clear, Add and Remove leave them untouched.
''' </summary>
Public Class clsMaskObjDictionary : Inherits DictionaryBase : Implements IDisposable
    ' ==============================================================================================================
    ' 前言:
    ' -----
    ' clsMaskObjDictionary是关于整体字段矩阵的集合,
    ' 它下面放著此页面所有clsMaskObj的集合, 

    ' ==============================================================================================================
    ' 析构升数:
    ' ---------
    'Public Sub New()
    'Public Sub Dispose()

    ' ==============================================================================================================
    ' 属性:
    ' -----
    'Public Property Item(ByVal strKey As String) As clsMaskObj
    '    获取指定clsMaskObj
    'Public ReadOnly Property Keys() As System.Collections.ICollection
    '    获取所有的Key
    'Public ReadOnly Property Values() As System.Collections.ICollection
    '    获取所有的值

    'Public ReadOnly Property InnerList() As System.Collections.ArrayList
    '    获取内部的ArrayList
    'Public Property Table() As clsTable
    '    获取或设置主表(即MaskObjDictionary对应的表)

    ' ==============================================================================================================
    ' 函数和过程: 
    ' -----
    ' Public Sub Add(ByVal strKey As String, ByVal clv As clsMaskObj)
    '    新增一个clsMaskObj(有Key)到此集合内
    'Public Sub Add(ByVal clv As clsMaskObj)
    '    新增一个clsMaskObj(无Key)到此集合内
    'Public Function Contains(ByVal strKey As String) As Boolean
    '    确定是否包含指定的key
    'Public Sub Remove(ByVal strKey As String)
    '    从字典中移除指定的键

    'Public Sub ReloadControls(ByRef objPage As clsPageBase)
    '    根据矩阵(MaskObjDictionary)上的信息给页面重新加载控件
    'ConvertToFilter
    'Public Sub PopulateTitles(ByVal objMultipleSequence As TORMEVEL.clsAutoNumberFormatMultipleSequence)
    '    获取包括前缀后的值

    ' 所有新增修改删除方法都在一个Transaction中
    'Insert First
    '	Insert Middle
    '	Update First
    '	Update Middle
    '	Update Last
    '	Insert Last
    '	Delete First
    'Delete Last

    ' ==============================================================================================================
    ' 用到的私有变量:
    '-------------
    'm_objTable
    '    表示此列是属于那一张表
    '    即为clsMaskObj的m_tableRecord
    'm_arrList
    '    放在当前页面上所有控件(如m_txtPWD1, m_txtRecordNote, ...),也可以包括clsMaskObj
    '    不包括clsControlValue用到的Value属于CV.MaskObj不为空的

    Private m_objTable As clsTable
    Private m_arrList As ArrayList

    Private Enum enumSP_Type As Integer
        INSERT = 0
        UPDATE = 1
        DELETE = 2
    End Enum

    Default Public Property Item(ByVal key As String) As clsMaskObj
        Get
            ' A missing key returns Nothing rather than throwing.
            Return CType(Dictionary.Item(key), clsMaskObj)
        End Get
        Set(ByVal Value As clsMaskObj)
            Dictionary.Item(key) = Value
        End Set
    End Property

    Public ReadOnly Property Keys() As System.Collections.ICollection
        Get
            Return Dictionary.Keys
        End Get
    End Property

    Public ReadOnly Property Values() As System.Collections.ICollection
        Get
            Return Dictionary.Values
        End Get
    End Property

    ''' <summary>
    ''' Returns the held list itself, not a copy, so callers share it. After Dispose it is Nothing.
    ''' </summary>
    Public ReadOnly Property InnerList() As System.Collections.ArrayList
        Get
            Return m_arrList
        End Get
    End Property

    ''' <summary>
    ''' Setting Table does not check or change any entry.
    ''' </summary>
    Public Property Table() As clsTable
        Get
            Return m_objTable
        End Get
        Set(ByVal Value As clsTable)
            m_objTable = Value
        End Set
    End Property

    Protected Overrides Sub OnInsert(ByVal key As Object, ByVal value As Object)
        If Not TypeOf key Is String Then
            Throw New ArgumentException("Wrong type: key must be String", "key")
        End If
        If Not TypeOf value Is clsMaskObj Then
            Throw New ArgumentException("Wrong type: value must be clsMaskObj", "value")
        End If
    End Sub

    Protected Overrides Sub OnRemove(ByVal key As Object, ByVal value As Object)
        If Not TypeOf key Is String Then
            Throw New ArgumentException("Wrong type: key must be String", "key")
        End If
    End Sub

    Protected Overrides Sub OnSet(ByVal key As Object, ByVal oldValue As Object, ByVal newValue As Object)
        If Not TypeOf key Is String Then
            Throw New ArgumentException("Wrong type: key must be String", "key")
        End If
        If Not TypeOf newValue Is clsMaskObj Then
            Throw New ArgumentException("Wrong type: value must be clsMaskObj", "newValue")
        End If
    End Sub

    ''' <summary>
    ''' Runs before OnInsert and OnSet, so Nothing or a wrong type is rejected before the dictionary
    ''' changes.
    ''' </summary>
    Protected Overrides Sub OnValidate(ByVal key As Object, ByVal value As Object)
        If Not TypeOf key Is String Then
            Throw New ArgumentException("Wrong type: key must be String", "key")
        End If
        If Not TypeOf value Is clsMaskObj Then
            Throw New ArgumentException("Wrong type: value must be clsMaskObj", "value")
        End If
    End Sub

    Public Sub Add(ByVal key As String, ByVal value As clsMaskObj)
        ' Throws ArgumentException if the key is already present. Use Item set to replace an
        ' entry.
        Dictionary.Add(key, value)
    End Sub

    Public Function Contains(ByVal key As String) As Boolean
        Return Dictionary.Contains(key)
    End Function

    Public Sub Remove(ByVal key As String)
        Dictionary.Remove(key)
    End Sub

    ''' <summary>
    ''' Drops only the Table and InnerList references. The keyed entries remain, so Count and Item
    ''' still work afterwards, and a second call is harmless.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        m_objTable = Nothing
        m_arrList = Nothing
    End Sub

End Class
