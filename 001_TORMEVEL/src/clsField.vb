Option Strict Off
Option Explicit On

' **************************************************************************
'	clsField : the metadata of one field (column) of a table: its name,
'	table, data type, size and caption.
' **************************************************************************
Public Class clsField
	Inherits clsDBObjBase

#Region "Local Variables"
	Private m_intTableID As Integer
	Private m_eDataType As SqlDbType
	Private m_intLength As Integer
	Private m_intScale As Integer
	Private m_intSortOrder As Integer
	Private m_intCaptionID As Integer
	Private m_objCaption As clsCaption
	Private m_objSourceTable As clsTable
	Private m_blnIsFixedBackupSort As Boolean
	Private m_intForeignTableID As Integer
	Private m_blnIsFixedField As Boolean
	Private m_blnIsInDB As Boolean = True
	Private m_strDefaultSortOrder As String = "1"
	Private m_blnIsMandatory As Boolean
	Private m_blnIsEncrypted As Boolean
	Private m_intAutoFillID As Integer
#End Region

#Region "Constructors"
	Public Sub New()
		MyBase.New()
	End Sub

	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		MyBase.New(objDR, objDatabase)
		If objDR Is Nothing Then Return
		m_intTableID = GetInt(objDR("TableID"))
		m_eDataType = CType(GetInt(objDR("DataType")), SqlDbType)
		m_intLength = GetInt(objDR("Length"))
		m_intScale = GetInt(objDR("Scale"))
		m_intSortOrder = GetInt(objDR("SortOrder"))
		m_intCaptionID = GetInt(objDR("CaptionID"))
		m_intForeignTableID = CInt(OptionalValue(objDR, "ForeignTableID", 0))
		m_blnIsFixedField = CBool(OptionalValue(objDR, "IsFixedField", False))
		m_blnIsFixedBackupSort = CBool(OptionalValue(objDR, "IsFixedBackupSort", False))
		m_blnIsInDB = CBool(OptionalValue(objDR, "IsInDB", True))
		m_strDefaultSortOrder = CStr(OptionalValue(objDR, "DefaultSortOrder", "1"))
		m_blnIsMandatory = CBool(OptionalValue(objDR, "IsMandatory", False))
		m_blnIsEncrypted = CBool(OptionalValue(objDR, "IsEncrypted", False))
		m_intAutoFillID = CInt(OptionalValue(objDR, "AutoFillID", 0))
	End Sub

	''' <summary>A column only some field tables have, or objDefault.</summary>
	Private Shared Function OptionalValue(ByVal objDR As DataRow, ByVal strColumn As String, ByVal objDefault As Object) As Object
		If Not objDR.Table.Columns.Contains(strColumn) OrElse IsDBNull(objDR(strColumn)) Then Return objDefault
		Return objDR(strColumn)
	End Function

	''' <summary>The field with intFieldID in the application database.</summary>
	Public Sub New(ByVal intFieldID As Integer)
		Me.New(0, intFieldID, gobjDatabase)
	End Sub

	Public Sub New(ByVal intTableID As Integer, ByVal intFieldID As Integer, ByVal objDatabase As clsDatabaseBase)
		Me.New(RowByID(objDatabase.SystemTable.cFIELD, intFieldID, objDatabase), objDatabase)
		m_intID = intFieldID
		If m_intTableID = 0 OrElse m_intTableID = IntegerNull Then m_intTableID = intTableID
	End Sub
#End Region

#Region "Properties"
	Public ReadOnly Property TableID() As Integer
		Get
			Return m_intTableID
		End Get
	End Property

	Public ReadOnly Property DataType() As SqlDbType
		Get
			Return m_eDataType
		End Get
	End Property

	Public ReadOnly Property Length() As Integer
		Get
			Return m_intLength
		End Get
	End Property

	Public ReadOnly Property Scale() As Integer
		Get
			Return m_intScale
		End Get
	End Property

	Public ReadOnly Property SortOrder() As Integer
		Get
			Return m_intSortOrder
		End Get
	End Property

	Public ReadOnly Property Caption() As clsCaption
		Get
			If m_objCaption Is Nothing Then m_objCaption = clsCaption.GetCaption(m_intCaptionID, m_intTableID, m_objDatabase)
			Return m_objCaption
		End Get
	End Property

	''' <summary>The table a foreign-key field refers to; 0 for other fields.</summary>
	Public ReadOnly Property ForeignTableID() As Integer
		Get
			Return m_intForeignTableID
		End Get
	End Property

	''' <summary>Whether the field's value is fixed and not chosen by the user.</summary>
	Public ReadOnly Property IsFixedField() As Boolean
		Get
			Return m_blnIsFixedField
		End Get
	End Property

	''' <summary>The table the field belongs to, loaded on first use.</summary>
	Public ReadOnly Property SourceTable() As clsTable
		Get
			If m_objSourceTable Is Nothing Then m_objSourceTable = New clsTable(m_intTableID, m_objDatabase, enumTableAccessType.Normal)
			Return m_objSourceTable
		End Get
	End Property

	''' <summary>The field links that lead through this field to the table it refers to.</summary>
	Public ReadOnly Property FieldLinks() As ArrayList
		Get
			Dim colLinks As New ArrayList
			For Each objLink As clsFieldLink In clsFieldLink.GetForeignLinks(Me.SourceTable, m_objDatabase).Values
				If objLink.ForeignFieldID = m_intID Then colLinks.Add(objLink)
			Next
			Return colLinks
		End Get
	End Property

	''' <summary>Whether lists are always sorted on this field after the chosen sort fields.</summary>
	Public ReadOnly Property IsFixedBackupSort() As Boolean
		Get
			Return m_blnIsFixedBackupSort
		End Get
	End Property

	''' <summary>Whether the field is a column of the table, rather than worked out.</summary>
	Public ReadOnly Property IsInDB() As Boolean
		Get
			Return m_blnIsInDB
		End Get
	End Property

	''' <summary>"0" sorts the field descending, anything else ascending.</summary>
	Public ReadOnly Property DefaultSortOrder() As String
		Get
			Return m_strDefaultSortOrder
		End Get
	End Property

	''' <summary>The text the field is shown with: its caption, or its name when it has none.</summary>
	Public ReadOnly Property CaptionText() As String
		Get
			Return If(Me.Caption Is Nothing, m_strName, Me.Caption.Name)
		End Get
	End Property

	''' <summary>Whether a record must have a value in the field.</summary>
	Public ReadOnly Property IsMandatory() As Boolean
		Get
			Return m_blnIsMandatory
		End Get
	End Property

	''' <summary>Whether the field's value is kept encrypted.</summary>
	Public ReadOnly Property IsEncrypted() As Boolean
		Get
			Return m_blnIsEncrypted
		End Get
	End Property

	''' <summary>The rule that gives the field its value on Add; Nothing when it has none.</summary>
	Public ReadOnly Property AutoFill() As clsAutoFill
		Get
			If m_intAutoFillID <= 0 Then Return Nothing
			Return clsAutoFill.GetList(m_objDatabase).Item(m_intAutoFillID.ToString)
		End Get
	End Property

	''' <summary>The auto-number format that numbers the field; Nothing for other fields.</summary>
	Public ReadOnly Property AutoNumberFormat() As clsAutoNumberFormat
		Get
			Dim objAutoFill As clsAutoFill = Me.AutoFill
			If objAutoFill Is Nothing OrElse objAutoFill.FillType <> clsDBConstants.clsAutoFillTypes.AUTO_NUMBER_FORMAT Then Return Nothing
			Return clsAutoNumberFormat.GetItem(objAutoFill.AutoNumberFormatID, m_objDatabase)
		End Get
	End Property

	''' <summary>The table's own record ID, the field every other one hangs on.</summary>
	Public ReadOnly Property IsIdentityField() As Boolean
		Get
			Return String.Equals(m_strName, "ID", StringComparison.OrdinalIgnoreCase)
		End Get
	End Property

	''' <summary>Numbers and dates are searched for between a low and a high value.</summary>
	Public ReadOnly Property IsRangeControl() As Boolean
		Get
			Select Case m_eDataType
				Case SqlDbType.Int, SqlDbType.BigInt, SqlDbType.SmallInt, SqlDbType.TinyInt, SqlDbType.Decimal, _
				 SqlDbType.Float, SqlDbType.Real, SqlDbType.Money, SqlDbType.Date, SqlDbType.DateTime, SqlDbType.SmallDateTime
					Return Not Me.IsIdentityField
			End Select
			Return False
		End Get
	End Property
#End Region

#Region "Functions"
	''' <summary>The field's value in a record, for the field's control on a record page.</summary>
	Public Function GetMaskValue(ByVal objTransaction As clsTransaction, ByVal objRecord As clsRecord, ByVal objProfile As clsProfile, ByVal objMaskPageInfo As clsMaskPageInfo, _
	 ByVal Session As System.Web.SessionState.HttpSessionState, ByVal Application As System.Web.HttpApplicationState, ByVal blnCheckModified As Boolean) As clsMaskControlValue
		Dim objValue As Object = objRecord(m_strName)
		' A document's text is its size in bytes.
		If TypeOf objValue Is Byte() Then Return New clsMaskControlValue(CType(objValue, Byte()).Length.ToString)
		' A date is shown day/month/year, as the mask takes it.
		If TypeOf objValue Is Date Then Return New clsMaskControlValue(CDate(objValue).ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture))
		Return New clsMaskControlValue(If(objValue Is Nothing, "", CStr(objValue)))
	End Function
#End Region

#Region "Shared Functions"
	''' <summary>The fields of a table, keyed by name.</summary>
	Public Shared Function GetFields(ByVal intTableID As Integer, ByVal objDatabase As clsDatabaseBase) As clsFieldDictionary
		Dim colFields As New clsFieldDictionary
		For Each objDR As DataRow In objDatabase.GetList(objDatabase.SystemTable.cFIELD, "TableID", intTableID).Rows
			colFields.Add(New clsField(objDR, objDatabase))
		Next
		Return colFields
	End Function
#End Region

End Class
