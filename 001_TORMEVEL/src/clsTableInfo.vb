' Holds the metadata for a set of tables: table, field, stored-procedure and parameter
' dictionaries, plus a DataTable of link tables. The constructor sets nothing, so every member is
' Nothing until assigned through its property.
Imports System.Data.OleDb
Imports K1Controls.K1TextBox
Imports System.Web.UI.WebControls
Imports System.Web
Public Class clsTableInfo
	Implements IDisposable

	Private m_colTables As clsTableDictionary
	Private m_colFields As clsFieldDictionary
	Private m_colSPs As clsStoredProcedureDictionary
	Private m_colParameters As clsParameterDictionary
	Private m_dtLinkTables As DataTable

	Public Sub New()
	End Sub

	Public Property Tables() As clsTableDictionary
		Get
			Return Me.m_colTables
		End Get
		Set(ByVal Value As clsTableDictionary)
			Me.m_colTables = Value
		End Set
	End Property
	Public Property Fields() As clsFieldDictionary
		Get
			Return Me.m_colFields
		End Get
		Set(ByVal Value As clsFieldDictionary)
			Me.m_colFields = Value
		End Set
	End Property
	Public Property StoredProcedures() As clsStoredProcedureDictionary
		Get
			Return Me.m_colSPs
		End Get
		Set(ByVal Value As clsStoredProcedureDictionary)
			Me.m_colSPs = Value
		End Set
	End Property
	Public Property Parameters() As clsParameterDictionary
		Get
			Return Me.m_colParameters
		End Get
		Set(ByVal Value As clsParameterDictionary)
			Me.m_colParameters = Value
		End Set
	End Property
	Public Property LinkTables() As DataTable
		Get
			Return Me.m_dtLinkTables
		End Get
		Set(ByVal Value As DataTable)
			Me.m_dtLinkTables = Value
		End Set
	End Property

#Region " IDisposable Implementation "

	''' <summary>
	''' Disposes only the link-table DataTable, so LinkTables must be assigned before this is
	''' called. The four dictionaries are not touched.
	''' </summary>
	Public Overridable Overloads Sub Dispose() Implements IDisposable.Dispose
		Me.m_dtLinkTables.Dispose()
	End Sub

#End Region
End Class
