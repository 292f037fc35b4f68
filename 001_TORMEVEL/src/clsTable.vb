Option Strict Off
Option Explicit On

''' <summary>
''' How a table is opened: Normal loads its row and fields as they are stored.
''' </summary>
Public Enum enumTableAccessType
	Normal = 1
End Enum

' **************************************************************************
'	clsTable : the metadata of one table of the database: its name, class,
'	caption and fields.
' **************************************************************************
Public Class clsTable
	Inherits clsDBObjBase

	''' <summary>The words an INSERT ... SELECT of a table's rows is built with.</summary>
	Public Const cINSERT_INTO As String = "INSERT INTO"
	Public Const cSELECT_FROM As String = "SELECT"


#Region "Local Variables"
	Private m_intCaptionID As Integer
	Private m_objCaption As clsCaption
	Private m_intIconID As Integer
	Private m_colFields As clsFieldDictionary
	Private m_eAccessType As enumTableAccessType = enumTableAccessType.Normal
	Private m_blnAudit As Boolean
	Private m_blnIsTypeDependent As Boolean
#End Region

#Region "Constructors"
	Public Sub New()
		MyBase.New()
	End Sub

	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		MyBase.New(objDR, objDatabase)
		If objDR IsNot Nothing AndAlso objDR.Table.Columns.Contains("CaptionID") Then m_intCaptionID = GetInt(objDR("CaptionID"))
		If objDR IsNot Nothing AndAlso objDR.Table.Columns.Contains("IconID") Then m_intIconID = GetInt(objDR("IconID"))
		If objDR IsNot Nothing AndAlso objDR.Table.Columns.Contains("Audit") Then m_blnAudit = blnConvToBoo(objDR("Audit"))
		If objDR IsNot Nothing AndAlso objDR.Table.Columns.Contains("IsTypeDependent") Then m_blnIsTypeDependent = blnConvToBoo(objDR("IsTypeDependent"))
	End Sub

	Public Sub New(ByVal intTableID As Integer, ByVal objDatabase As clsDatabaseBase, ByVal eAccessType As enumTableAccessType)
		Me.New(RowByID(objDatabase.SystemTable.cTABLE, intTableID, objDatabase), objDatabase)
		m_intID = intTableID
		m_eAccessType = eAccessType
	End Sub

	Public Sub New(ByVal intTableID As Integer, ByVal objProfile As clsProfile, ByVal objDatabase As clsDatabaseBase, ByVal eAccessType As enumTableAccessType)
		Me.New(intTableID, objDatabase, eAccessType)
	End Sub

	''' <summary>Builds a table from its row, for the table dictionary.</summary>
	Friend Shared Function c_objCreator(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase) As clsDBObjBase
		Return New clsTable(objDR, objDatabase)
	End Function
#End Region

#Region "Properties"
	''' <summary>The table's fields keyed by name, loaded on first use.</summary>
	Public ReadOnly Property Fields() As clsFieldDictionary
		Get
			If m_colFields Is Nothing Then m_colFields = clsField.GetFields(m_intID, m_objDatabase)
			Return m_colFields
		End Get
	End Property

	Public ReadOnly Property CaptionClass() As clsCaption
		Get
			If m_objCaption Is Nothing Then m_objCaption = clsCaption.GetCaption(m_intCaptionID, m_intID, m_objDatabase)
			Return m_objCaption
		End Get
	End Property

	''' <summary>The images the table is shown with; Nothing when it has none.</summary>
	Public ReadOnly Property Icon() As clsIcon
		Get
			If m_intIconID <= 0 Then Return Nothing
			Return clsIcon.GetItem(m_intIconID, m_objDatabase)
		End Get
	End Property

	''' <summary>Whether the methods run on the table's records are audited.</summary>
	Public ReadOnly Property Audit() As Boolean
		Get
			Return m_blnAudit
		End Get
	End Property

	''' <summary>Whether the table's records have types (Type), whose fields may differ.</summary>
	Public ReadOnly Property IsTypeDependent() As Boolean
		Get
			Return m_blnIsTypeDependent
		End Get
	End Property

	''' <summary>The field holding each record's unique identifier (the table's identity field).</summary>
	Public ReadOnly Property UniqueIdentifierField() As clsField
		Get
			Return Me.Fields.GetIdentityField()
		End Get
	End Property
#End Region

#Region "IDisposable Implementation"
	Public Overrides Sub Dispose()
		If m_colFields IsNot Nothing Then m_colFields.Dispose()
		m_colFields = Nothing
		m_objCaption = Nothing
		MyBase.Dispose()
	End Sub
#End Region

End Class
