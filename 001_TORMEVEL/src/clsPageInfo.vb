''' <summary>
''' Holds the state of one page: its URL and table name, a stop-page flag, an index, an on-load
''' script, a message object and the files attached per field. The two-argument constructor sets
''' only the URL and table name. Every other member starts at its default (Nothing, False or 0)
''' until it is set. AddFileInfo creates the file collection on the first add, so FileInfos returns
''' Nothing until a file is added or the property is assigned. Assigning FileInfos replaces the
''' collection that later AddFileInfo calls add into. IsStopPage's field is Protected, so subclasses
''' such as clsSearchPageInfo can reach it directly.
''' </summary>
Public Class clsPageInfo
    Public sub New()

    End Sub
    Public Sub New(ByVal strURL As String, ByVal strTableName As String)
        m_strURL = strURL
        m_strTableName = strTableName
    End Sub
    Private m_strURL As String
    Public Property [URL]() As String
        Get
            Return m_strURL
        End Get
        Set(Value As String)
            m_strURL = Value
        End Set
    End Property
    Private m_strTableName As String
    Public Property [TableName]() As String
        Get
            Return m_strTableName
        End Get
        Set(value As String)
            m_strTableName = Value
        End Set
    End Property
    Protected m_blnIsStopPage As Boolean
    Public Property [IsStopPage]() As Boolean
        Get
            Return m_blnIsStopPage
        End Get
        Set(ByVal blnValue As Boolean)
            m_blnIsStopPage = blnValue
        End Set
    End Property
    Private m_intPageIndex As Integer
    Public Property [PageIndex]() As Integer
        Get
            Return m_intPageIndex
        End Get
        Set(ByVal intPageIndex As Integer)
            m_intPageIndex = intPageIndex
        End Set
    End Property
    Private m_colFileInfos As clsFileInfoCollection
    Public Property [FileInfos]() As clsFileInfoCollection
        Get
            Return m_colFileInfos
        End Get
        Set(ByVal colFileInfos As clsFileInfoCollection)
            m_colFileInfos = colFileInfos
        End Set
    End Property
    Private m_strOnLoadScript As String
    Public Property [OnLoadScript]() As String
        Get
            Return m_strOnLoadScript
        End Get
        Set(ByVal strScript As String)
            m_strOnLoadScript = strScript
        End Set
    End Property
    Public Sub AddFileInfo(ByVal objFileInfo As clsFileInfo, ByVal strFieldID As String)
        If m_colFileInfos Is Nothing Then
            m_colFileInfos = New clsFileInfoCollection
        End If
        ' Stored under the field ID; a field's newer file replaces its older one.
        m_colFileInfos.Add(objFileInfo, strFieldID)
    End Sub
    Private m_objMessageInfo As clsMessageInfo
    Public Property [MessageInfo]() As clsMessageInfo
        Get
            Return m_objMessageInfo
        End Get
        Set(ByVal objMessageInfo As clsMessageInfo)
            m_objMessageInfo = objMessageInfo
        End Set
    End Property
End Class
