''' -----------------------------------------------------------------------------
''' <summary>
''' 	An Icon is 1 of the 3 status icons (t/m/b).  
''' </summary>
''' -----------------------------------------------------------------------------
Public Class clsIcon
	Inherits clsDBObjBase

	''' <summary>
	''' Each of the three button states (up, hover and down) has an ID field and a loaded clsEDOC
	''' image.
	''' </summary>
	Private m_intUpEDOCID As Integer
	Private m_objUpEDOC As clsEDOC

	Private m_intHoverEDOCID As Integer
	Private m_objHoverEDOC As clsEDOC

	Private m_intDownEDOCID As Integer
	Private m_objDownEDOC As clsEDOC

	''' <summary>
	''' Only the object type is set here, so the three images stay Nothing until they are assigned.
	''' </summary>
	Public Sub New()
		MyBase.New()
		m_eObjectType = clsDBConstants.clsObjectTypes.eIcon
	End Sub

	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		MyBase.New(objDR, objDatabase)
		m_eObjectType = clsDBConstants.clsObjectTypes.eIcon
		With m_objPDBConstants
			' Each image is fetched by the ID in its own column through ObjectDBCommands.GetItem
			' and stored through its property, so building one icon loads three document objects.
			Me.UpEDOC = CType(ObjectDBCommands.GetItem(GetInt(objDR(.UpEDOCID)), GetType(clsEDOC)), clsEDOC)
			Me.HoverEDOC = CType(ObjectDBCommands.GetItem(GetInt(objDR(.HoverEDOCID)), GetType(clsEDOC)), clsEDOC)
			Me.DownEDOC = CType(ObjectDBCommands.GetItem(GetInt(objDR(.DownEDOCID)), GetType(clsEDOC)), clsEDOC)
		End With
	End Sub

	Public Property UpEDOC() As clsEDOC
		Get
			Return m_objUpEDOC
		End Get
		Set(ByVal Value As clsEDOC)
			m_objUpEDOC = Value
		End Set
	End Property

	Public Property HoverEDOC() As clsEDOC
		Get
			Return m_objHoverEDOC
		End Get
		Set(ByVal Value As clsEDOC)
			m_objHoverEDOC = Value
		End Set
	End Property

	Public Property DownEDOC() As clsEDOC
		Get
			Return m_objDownEDOC
		End Get
		Set(ByVal Value As clsEDOC)
			m_objDownEDOC = Value
		End Set
	End Property

	Public Overloads Shared Function GetItem(ByVal intID As Integer, ByVal objDatabase As clsDatabaseBase) As clsIcon
		Return CType(GetObjectByID(New clsIcon, intID, objDatabase), clsIcon)
	End Function

End Class
