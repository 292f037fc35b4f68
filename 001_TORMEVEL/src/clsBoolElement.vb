#Region "clsBoolElement"
''' <summary>
''' Holds one condition of a clsQuery as four values: an operator type, a field name, a value
''' operator type and the value as text. The constructor sets all four private fields, and only
''' read-only properties expose them, so an element never changes after it is built.
''' </summary>
Public Class clsBoolElement
#Region "Declarations"
  Private m_eOpType As clsQuery.enumOpType
  Private m_strField As String
  Private m_eValueOpType As clsQuery.enumValueOpType
  Private m_strValue As String
#End Region
#Region "Properties"
  Public ReadOnly Property [OpType]() As clsQuery.enumOpType
    Get
      Return m_eOpType
    End Get
  End Property
  Public ReadOnly Property [FieldName]() As String
    Get
      Return m_strField
    End Get
  End Property
  Public ReadOnly Property [ValueOpType]() As clsQuery.enumValueOpType
    Get
      Return m_eValueOpType
    End Get
  End Property
  Public ReadOnly Property [Value]() As String
    Get
      Return m_strValue
    End Get
  End Property

#End Region

#Region "Constructors"
  ''' <summary>
  ''' Arguments are stored without checks, so a Nothing field name or value is kept and later
  ''' returned as given.
  ''' </summary>
  Public Sub New(ByVal eOpType As clsQuery.enumOpType, ByVal strField As String, _
                 ByVal eValueOpType As clsQuery.enumValueOpType, ByVal strValue As String)
    m_eOpType = eOpType
    m_strField = strField
    m_eValueOpType = eValueOpType
    m_strValue = strValue
  End Sub
#End Region

End Class
#End Region
