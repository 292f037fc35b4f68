' Maps a method row that carries a button ID and a UI ID. GetItem fetches one row by ID, and
' GetList fetches every row of the method table with no filter; both build objects through
' c_objCreator. The Button property loads its clsButton only when it is first read.
Option Strict Off
Option Explicit On

Public Class clsMethod
	Inherits clsDBObjBase

	Private m_intButtonID As Integer
	Private m_objButton As clsButton
	Private m_intUIID As Integer

	Public Sub New()
		MyBase.new()

		m_strTableName = cnstrMethodTableName

	End Sub


	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		MyBase.new(objDR, objDatabase)

		m_strTableName = cnstrMethodTableName

		'***************** Add special items here *********************
		m_intButtonID = GetInt(objDR("ButtonID"))
		' GetInt turns each column value into the integers that the Button and UIID properties
		' use.
		m_intUIID = GetInt(objDR("UIID"))

	End Sub


	Public Property Button() As clsButton
		Get
			' Lazy load. The button is fetched on first read only when ButtonID is positive; with
			' ButtonID 0 the getter returns Nothing and no query is made.
			If m_objButton Is Nothing AndAlso m_intButtonID > 0 Then m_objButton = clsButton.GetItem(m_intButtonID, m_objDatabase)
			Return m_objButton
		End Get
		Set(ByVal Value As clsButton)
			m_objButton = Value
			' Setting the button updates its ID as well. Assigning Nothing throws, because
			' Value.ID is read.
			m_intButtonID = Value.ID
		End Set
	End Property

	Public ReadOnly Property UIID() As Integer
		Get
			Return m_intUIID
		End Get
	End Property


	Public Shared Function GetItem(ByVal intID As Integer, ByVal objDatabase As clsDatabaseBase) As clsMethod

    Return DirectCast(clsDBObjBase.GetItem(intID, cnstrMethodTableName, _
    AddressOf c_objCreator, objDatabase), clsMethod)

  End Function


  Public Shared Function GetList(ByVal objDatabase As clsDatabaseBase) As clsMethodDictionary

    ' The optional filter arguments are left empty, so the dictionary holds every method row.
    Return clsDBObjBase.GetListDictionary(cnstrMethodTableName, GetType(clsMethodDictionary), _
     AddressOf c_objCreator, objDatabase, , , , )

  End Function


	Private Shared Function c_objCreator(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase) As clsDBObjBase
		Return New clsMethod(objDR, objDatabase)
	End Function

End Class
