' Supplies the Oracle variant of clsSystemTableBase's table-name properties, and every property it
' overrides returns Nothing. Since they are overrides, code that holds this object through a
' clsSystemTableBase reference also receives Nothing for each of these names, in place of whatever
' the base class returns. No state is read, so each call gives the same result and the properties
' need no particular order of use.
Option Strict On
Option Explicit On 


Imports System.Web.Mail

Imports System.Management

Imports System.Data.SqlClient


Imports TORMEVEL.Controls.About

Public Class clsSystemTableBase_Oracle
	Inherits clsSystemTableBase

#Region " Constants "

#Region " Table Names "

#Region " Base Tables "
	''' <summary>
	''' Callers that build a query or a lookup from one of these names have to test for Nothing
	''' first, since this class makes no table name available.
	''' </summary>
	Public Overrides ReadOnly Property cACCESSRIGHT() As String
		Get
			Return Nothing
		End Get
	End Property

	''' <summary>
	''' Like the rest, this name is not supplied here. Only the members listed in this class are
	''' replaced; the base's other members stay in effect.
	''' </summary>
	Public Overrides ReadOnly Property cAUTONUMBERFORMATMULTIPLESEQUENCE() As String
		Get
			Return Nothing
		End Get
	End Property
	Public Overrides ReadOnly Property cCORPORATEVOCABULARY() As String
		Get
			Return Nothing
		End Get
	End Property
	Public Overrides ReadOnly Property cDEPARTMENTDIVISION() As String
		Get
			Return Nothing
		End Get
	End Property
	''' <summary>
	''' The link-table names from here down to cLINKPROFILEACCESSGROUP carry no value either. Each
	''' getter is a constant with no side effects.
	''' </summary>
	Public Overrides ReadOnly Property cLINKMAILLISTDEPARTMENT() As String
		Get
			Return Nothing
		End Get
	End Property
	Public Overrides ReadOnly Property cLINKMAILLISTPERSON() As String
		Get
			Return Nothing
		End Get
	End Property
	Public Overrides ReadOnly Property cLINKMETADATAPROFILE() As String
		Get
			Return Nothing
		End Get
	End Property
	Public Overrides ReadOnly Property cLINKMETADATAPROFILESUPPLEMENTALMARKUP() As String
		Get
			Return Nothing
		End Get
	End Property
	Public Overrides ReadOnly Property cLINKMETADATAPROFILECODES() As String
		Get
			Return Nothing
		End Get
	End Property
	Public Overrides ReadOnly Property cLINKRETENTIONCODERETENTIONCODE() As String
		Get
			Return Nothing
		End Get
	End Property
	Public Overrides ReadOnly Property cLINKCORPORATEVOCABULARYPREFERREDTERMS() As String
		Get
			Return Nothing
		End Get
	End Property
	Public Overrides ReadOnly Property cLINKCORPORATEVOCABULARYBROADERNARROWER() As String
		Get
			Return Nothing
		End Get
	End Property
	Public Overrides ReadOnly Property cLINKCORPORATEVOCABULARYRELATEDTERMS() As String
		Get
			Return Nothing
		End Get
	End Property
	Public Overrides ReadOnly Property cLINKTITLETITLE() As String
		Get
			Return Nothing
		End Get
	End Property
   Public Overrides ReadOnly Property cLINKDEPARTMENTDIVISIONLOCATION() As String
     Get
       Return Nothing
     End Get
   End Property
	Public Overrides ReadOnly Property cLINKMETADATAPROFILEWORKFLOW() As String
		Get
			Return Nothing
		End Get
	End Property
	Public Overrides ReadOnly Property cLINKPROFILEACCESSGROUP() As String
		Get
			Return Nothing
		End Get
	End Property

	''' <summary>
	''' The five tacit link names below behave the same way, returning Nothing.
	''' </summary>
	Public Overrides ReadOnly Property cLINKTACITCORPORATEVOCABULARY() As String
		Get
			Return Nothing
		End Get
	End Property

	Public Overrides ReadOnly Property cLINKTACITENTITY() As String
		Get
			Return Nothing
		End Get
	End Property

	Public Overrides ReadOnly Property cLINKTACITPERSON() As String
		Get
			Return Nothing
		End Get
	End Property

	Public Overrides ReadOnly Property cLINKTACITPRODUCTSERVICE() As String
		Get
			Return Nothing
		End Get
	End Property

	Public Overrides ReadOnly Property cLINKTACITWWW() As String
		Get
			Return Nothing
		End Get
	End Property

	''' <summary>
	''' The four security-group link names below also return Nothing.
	''' </summary>
	Public Overrides ReadOnly Property cLINKSECURITYGROUPTABLE() As String
		Get
			Return Nothing
		End Get
	End Property

	Public Overrides ReadOnly Property cLINKSECURITYGROUPTABLEMETHOD() As String
		Get
			Return Nothing
		End Get
	End Property

	Public Overrides ReadOnly Property cLINKSECURITYGROUPFIELD() As String
		Get
			Return Nothing
		End Get
	End Property

	Public Overrides ReadOnly Property cLINKSECURITYGROUPSECURITY() As String
		Get
			Return Nothing
		End Get
	End Property

	''' <summary>
	''' The solicitation link names return Nothing too.
	''' </summary>
	Public Overrides ReadOnly Property cLINKSOLICITATIONCORPORATEVOCABULARY() As String
		Get
			Return Nothing
		End Get
	End Property

	Public Overrides ReadOnly Property cLINKSOLICITATIONMAILLIST() As String
		Get
			Return Nothing
		End Get
	End Property

   ''' <summary>
   ''' The four UI-form link names, for buttons, captions, error messages and methods, return
   ''' Nothing like the rest.
   ''' </summary>
   Public Overrides ReadOnly Property cLINKUIFORMBUTTON() As String
     Get
       Return Nothing
     End Get
   End Property
   Public Overrides ReadOnly Property cLINKUIFORMCAPTION() As String
     Get
       Return Nothing
     End Get
   End Property
   Public Overrides ReadOnly Property cLINKUIFORMERRORMESSAGE() As String
     Get
       Return Nothing
     End Get
   End Property
   Public Overrides ReadOnly Property cLINKUIFORMMETHOD() As String
     Get
       Return Nothing
     End Get
   End Property
	''' <summary>
	''' The remaining base-table names, down to cTRIGGER at the end, likewise return Nothing.
	''' </summary>
	Public Overrides ReadOnly Property cMETADATAPROFILE() As String
		Get
			Return Nothing
		End Get
	End Property
   Public Overrides ReadOnly Property cRECORDCATEGORY() As String
     Get
       Return Nothing
     End Get
   End Property
	Public Overrides ReadOnly Property cRETENTIONCODE() As String
		Get
			Return Nothing
		End Get
	End Property
	Public Overrides ReadOnly Property cSECURITYGROUP() As String
		Get
			Return Nothing
		End Get
	End Property
	Public Overrides ReadOnly Property cSECURITYGROUPMETHOD() As String
		Get
			Return Nothing
		End Get
	End Property
	Public Overrides ReadOnly Property cSUPPLEMENTALMARKUP() As String
		Get
			Return Nothing
		End Get
	End Property
	Public Overrides ReadOnly Property cTABLE() As String
		Get
			Return Nothing
		End Get
	End Property
	''' <summary>
	''' This is the last override in the class. Any further overridable name in the base keeps the
	''' base's value for this class unless an override is added here.
	''' </summary>
	Public Overrides ReadOnly Property cTRIGGER() As String
		Get
			Return Nothing
		End Get
	End Property
#End Region

#End Region

#End Region

End Class
