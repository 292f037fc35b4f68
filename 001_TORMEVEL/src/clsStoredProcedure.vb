Option Strict On
Option Explicit On

''' <summary>
''' Class to represent a stored procedure.
''' </summary>
''' <remarks></remarks>
Public Class clsStoredProcedure
	Inherits clsDBObjBase

	#Region "Member variables"

	Private m_intTableID As Integer
	Private m_strDatabaseName As String

	#End Region

   #Region "Constructors"

   ''' <summary>
	''' Create a new stored procedure object.
	''' </summary>
	''' <remarks></remarks>
	Public Sub New()

		' Nothing to do yet.

	End Sub

	''' <summary>
	''' Create an existing stored procedure object.
	''' </summary>
	''' <remarks></remarks>
	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)

     ' The row-based constructor is private, so code outside this class gets existing stored
     ' procedures through GetItem rather than building one from a DataRow.
     MyBase.New(objDR, objDatabase)

	End Sub

	#End Region

	#Region "Properties"

	''' <summary>
	''' Get the name of the database for this stored procedure.
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Public ReadOnly Property DatabaseName() As String
		Get
			Return m_strDatabaseName
		End Get
	End Property

	#End Region

	#Region "Shared methods"

	''' <summary>
	''' Get a stored procedure.
	''' </summary>
	''' <param name="intID">The ID of the stored procedure object.</param>
	''' <param name="objDatabase">The database object.</param>
	''' <returns>The stored procedure object.</returns>
	''' <remarks></remarks>
	Public Shared Function GetItem(ByVal intID As Integer, ByVal objDatabase As clsDatabaseBase) As clsStoredProcedure

		' The blank instance tells GetObjectByID which type to load. CType throws
		' InvalidCastException if any other type comes back.
		Return CType(GetObjectByID(New clsStoredProcedure, intID, objDatabase), clsStoredProcedure)

	End Function

   ''' <summary>
   ''' Get a populated collection of database objects.
   ''' </summary>
   ''' <param name="objDatabase"> Database object.</param>
   ''' <returns> Populated collection of database objects.</returns>
   ''' <remarks></remarks>
   Public Shared Function GetList(ByVal objDatabase As clsDatabaseBase) As clsStoredProcedureDictionary

     ' objDatabase is not read here, and every call returns a new, separate dictionary.
     Return New clsStoredProcedureDictionary()

   End Function

#End Region

 End Class
