''' <summary>
''' Holds one auto-fill rule: a fill type, the ID of an auto-number format, and a Value that the
''' USER_VALUE and FROM_DATE rules use. The private DataRow constructor builds each object, taking
''' column names from the database's SystemField. GetList fetches the rules from the database origin
''' as a dictionary.
''' </summary>
Public Class clsAutoFill
  Inherits clsDBObjBase
  Private m_eFillType As clsDBConstants.clsAutoFillTypes
  Private m_intAutoNumberFormatID As Integer


  Public Property FillType() As clsDBConstants.clsAutoFillTypes
    Get
      Return Me.m_eFillType
    End Get
    Set(Value As clsDBConstants.clsAutoFillTypes)
      Me.m_eFillType = Value
    End Set
  End Property

  Public Property AutoNumberFormatID() As Integer
    Get
      Return Me.m_intAutoNumberFormatID
    End Get
    Set(Value As Integer)
      Me.m_intAutoNumberFormatID = Value
    End Set
  End Property


  Public Sub New()
    MyBase.New()

  End Sub

  Private Sub New(objDR As System.Data.DataRow, objDatabase As clsDatabaseBase)
    MyBase.New(objDR, objDatabase)
    With objDatabase.SystemField
      ' The stored integer is cast straight to the enum, and VB does not check that it names a
      ' defined member.
      m_eFillType = CType(GetInt(objDR(.cFILLTYPE)), clsDBConstants.clsAutoFillTypes)
      m_intAutoNumberFormatID = GetInt(objDR(.cAUTONUMBERFORMATID))
      Me.Value = GetString(objDR(.cAUTOFILLVALUE))
    End With
  End Sub

  ''' <summary>The value a USER_VALUE rule fills in, or the count of a FROM_DATE rule.</summary>
  Public Property Value() As String

  Public Shared Function GetList(objDatabase As clsDatabaseBase) As clsAutoFillDictionary
    Dim colClsAutoFill As clsAutoFillDictionary

    colClsAutoFill = objDatabase.ExecSPCol_fnclsAutoFills_Get(clsOrigin.OriginTypes.giORIGIN_DATABASE)

    Return colClsAutoFill
  End Function

End Class
