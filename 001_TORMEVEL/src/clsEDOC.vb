' Holds a stored document's file name, extension, content type, size and pixel width and height,
' and can write its binary Image column to a disk file. GetItem builds instances through
' GetObjectByID, and loaded rows go through the private row constructor; the parameterless
' constructor only sets the object type. FullFileExtension turns the loaded fields into an inline
' markup token, while SaveImageToFile reads the bytes through its own connection.
Imports System.Data.SqlTypes
Imports System.Data.SqlClient

Public Class clsEDOC
	Inherits clsDBObjBase

	Private m_strContentType As String
	Private m_intSize As Integer
	Private m_strFileName As String
	Private m_strFileExtension As String
	Private m_intWidth As Integer
	Private m_intHeight As Integer

	Public Sub New()
		MyBase.New()
		m_eObjectType = clsDBConstants.clsObjectTypes.eEDOC
	End Sub

	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		MyBase.New(objDR, objDatabase)
		m_eObjectType = clsDBConstants.clsObjectTypes.eEDOC

		' Each field is read by the column name held in m_objPDBConstants, and GetString and
		' GetInt convert the raw cell values.
		With m_objPDBConstants
			m_strFileName = GetString(objDR(.FileName))
			m_strContentType = GetString(objDR(.ContentType))
			m_intSize = GetInt(objDR(.Size))
			m_strFileExtension = GetString(objDR(.FileExtension))
			m_intWidth = GetInt(objDR(.Width))
			m_intHeight = GetInt(objDR(.Height))
		End With
	End Sub

	Public Property ContentType() As String
		Get
			Return m_strContentType
		End Get
		Set(ByVal Value As String)
			m_strContentType = Value
		End Set
	End Property

	Public Property Size() As Integer
		Get
			Return m_intSize
		End Get
		Set(ByVal Value As Integer)
			m_intSize = Value
		End Set
	End Property

	Public Property FileName() As String
		Get
			Return m_strFileName
		End Get
		Set(ByVal Value As String)
			m_strFileName = Value
		End Set
	End Property

	Public ReadOnly Property FileExtension() As String
		Get
			Return m_strFileExtension
		End Get
	End Property


	Public ReadOnly Property FullFileExtension() As String
		Get
			' If the width, height or extension equals the IntegerNull or StringNull marker, the
			' result is StringNull and no token is built.
			If (Me.m_intHeight = IntegerNull) OrElse (Me.m_intWidth = IntegerNull) OrElse (Me.m_strFileExtension = StringNull) Then
				Return StringNull
			End If

			' Extensions are compared in lower case, so "JPG" matches. For ID 12, width 40, height
			' 30 and extension "JPG" the result is {#IMG(12,40,30)}. A "pdf" file named report
			' gives [#LNK(tblEDOC,12,report.pdf,40,30)].
			Dim strImageExt() As String = New String() {"gif", "jpg", "jpeg"}

			If strImageExt.Contains(Me.m_strFileExtension.ToLower) Then
				Return "{#IMG(" & Me.ID.ToString & "," & Me.m_intWidth.ToString & "," & m_intHeight.ToString & ")}"
			Else
				Return "[#LNK(tblEDOC," & Me.ID.ToString & "," & Me.m_strFileName & "." & Me.m_strFileExtension & "," & Me.m_intWidth.ToString & "," & Me.m_intHeight.ToString & ")]"
			End If
		End Get
	End Property

	Public Overloads Shared Function GetItem(ByVal intID As Integer, ByVal objDatabase As clsDatabaseBase) As clsEDOC
		Return CType(GetObjectByID(New clsEDOC, intID, objDatabase), clsEDOC)
	End Function

	Public Sub SaveImageToFile(ByVal strFile As String)
		Dim loCMD As SqlCommand = New SqlCommand("", CType(ObjectDBCommands.DB().CreateConnection(), SqlConnection))
		'Make sure the command is CLOSED and the file is open.
		If loCMD.Connection.State = ConnectionState.Open Then loCMD.Connection.Close()
		With loCMD
			.CommandText = "SELECT [Image] FROM tblEDOC WHERE tblEDOC.ID = " & Me.ID.ToString
			.Connection.Open()

			Dim loRdr As SqlDataReader
			loRdr = loCMD.ExecuteReader

			Dim lngSize, lngBufferSize, lngStartByte As Long
			Dim lbytOutByte(99) As Byte
			Dim lstrmData As New System.IO.FileStream(strFile, System.IO.FileMode.Create, System.IO.FileAccess.Write)

			loRdr.Read()
			lngSize = 0
			lngBufferSize = 100
			lngStartByte = 0
			' Copies the column 100 bytes at a time and moves the start offset forward by the
			' count read; a short read ends the loop. For 250 bytes the reads return 100, 100 and
			' 50. For exactly 200 bytes a third read returns 0 and writes nothing.
			Do
				lngSize = loRdr.GetBytes(0, lngStartByte, lbytOutByte, 0, CInt(lngBufferSize))
				lstrmData.Write(lbytOutByte, 0, CInt(lngSize))
				lstrmData.Flush()

				lngStartByte = lngStartByte + lngSize
			Loop While lngSize = lngBufferSize
			lstrmData.Close()
		End With
		loCMD.Connection.Close()
	End Sub

End Class
