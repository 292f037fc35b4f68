''' <summary>
''' Holds one counter of a multiple-sequence auto-number format: the format it belongs to, the last
''' number handed out and an auto-created flag. Rows come in through the private DataRow constructor
''' and go out through Save. clsAutoNumberFormat reloads a row by ID with GetItem, raises
''' MultipleSequenceLastValue and saves it, and also creates new rows whose ID it sets itself.
''' GetList reads the rows of one format; the overload without a format passes 0 as the format ID.
''' </summary>
Public Class clsAutoNumberFormatMultipleSequence
  Inherits clsDBObjBase
  Private m_intAutoNumberFormatID As Integer
  Private m_intMultipleSequenceLastValue As Integer
  Private m_blnAutoCreated As Boolean
  ''' <summary>
  ''' UsesTitling is True whenever this list is set, even when the list is empty.
  ''' </summary>
  Private m_arrTitleIDs As System.Collections.ArrayList


  Public Property AutoNumberFormatID() As Integer
    Get
      Return Me.m_intAutoNumberFormatID
    End Get
    Set(Value As Integer)
      Me.m_intAutoNumberFormatID = Value
    End Set
  End Property
  Public Property MultipleSequenceLastValue() As Integer
    Get
      Return Me.m_intMultipleSequenceLastValue
    End Get
    Set(Value As Integer)
      Me.m_intMultipleSequenceLastValue = Value
    End Set
  End Property
  Public Property AutoCreated() As Boolean
    Get
      Return Me.m_blnAutoCreated
    End Get
    Set(Value As Boolean)
      Me.m_blnAutoCreated = Value
    End Set
  End Property
  Public ReadOnly Property TitleIDs() As System.Collections.ArrayList
    Get
      Return Me.m_arrTitleIDs
    End Get
  End Property
  Public ReadOnly Property UsesTitling() As Boolean
    Get
      Return (Me.m_arrTitleIDs IsNot Nothing)
    End Get
  End Property


  Public Sub New()
    MyBase.New()

  End Sub

  Private Sub New(objDR As System.Data.DataRow, objDatabase As clsDatabaseBase)
    MyBase.New(objDR, objDatabase)
    ' Columns are read here by literal name, whereas clsAutoNumberFormat takes them from
    ' SystemField; CBool on AutoCreated needs a non-null value.
    m_intAutoNumberFormatID = GetInt(objDR("AutoNumberFormatID"))
    m_intMultipleSequenceLastValue = GetInt(objDR("MultipleSequenceLastValue"))
    m_blnAutoCreated = CBool(objDR("AutoCreated"))
  End Sub

  ''' <summary>The common columns, then the format, the counter and the flag: what Generate keeps of a sequence.</summary>
  Public Overrides Sub Save(ByVal objTransaction As clsTransaction)
    MyBase.Save(objTransaction)
    ' The base Save runs first, then this UPDATE writes the three own columns, with p0 to p3 bound
    ' in array order and the ID last for the WHERE clause.
    Me.Database.ExecuteByValues("UPDATE " & Me.Database.SQLWord(Me.TableName) & " SET AutoNumberFormatID = " & Me.Database.ParameterName("p0") & ", MultipleSequenceLastValue = " _
     & Me.Database.ParameterName("p1") & ", AutoCreated = " & Me.Database.ParameterName("p2") & " WHERE ID = " & Me.Database.ParameterName("p3"), _
     New Object() {m_intAutoNumberFormatID, m_intMultipleSequenceLastValue, m_blnAutoCreated, Me.ID}, objTransaction)
  End Sub

  ''' <summary>
  ''' Passes the common identity values straight to the base class; the sequence's own fields keep
  ''' their defaults, a zero counter and a False flag, until they are set.
  ''' </summary>
  Public Sub New(objDatabase As clsDatabaseBase, intID As Integer, strExternalID As String, intSecurityID As Integer, intTypeID As Integer)
    MyBase.New(objDatabase, intID, strExternalID, intSecurityID, intTypeID)
  End Sub

  Public Shared Function GetItem(intID As Integer, objDatabase As clsDatabaseBase) As clsAutoNumberFormatMultipleSequence
    Dim objAutoNumberFormatMultipleSequence As clsAutoNumberFormatMultipleSequence

    objAutoNumberFormatMultipleSequence = objDatabase.ExecSP_fnclsAutoNumberFormatMultipleSequence_Get(clsOrigin.OriginTypes.giORIGIN_DATABASE, intID)

    Return objAutoNumberFormatMultipleSequence
  End Function

  Public Shared Function GetList(objAutoNumberFormat As clsAutoNumberFormat, objDatabase As clsDatabaseBase) As clsAutoNumberFormatMultipleSequenceDictionary
    Dim objAutoNumberFormatMultipleSequences As clsAutoNumberFormatMultipleSequenceDictionary

    objAutoNumberFormatMultipleSequences = objDatabase.ExecSPCol_fnclsAutoNumberFormatMultipleSequences_Get(clsOrigin.OriginTypes.giORIGIN_DATABASE, objAutoNumberFormat.ID)

    Return objAutoNumberFormatMultipleSequences
  End Function

  Public Shared Function GetList(objDatabase As clsDatabaseBase) As clsAutoNumberFormatMultipleSequenceDictionary
    Dim objAutoNumberFormatMultipleSequences As clsAutoNumberFormatMultipleSequenceDictionary

    ' 0 is passed where the other overload passes a format's ID.
    objAutoNumberFormatMultipleSequences = objDatabase.ExecSPCol_fnclsAutoNumberFormatMultipleSequences_Get(clsOrigin.OriginTypes.giORIGIN_DATABASE, 0)

    Return objAutoNumberFormatMultipleSequences
  End Function

End Class
