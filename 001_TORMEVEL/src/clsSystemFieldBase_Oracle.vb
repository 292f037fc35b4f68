' Supplies fixed column-name strings for the Oracle variant of the system field set, each as a
' read-only property that overrides the matching member of clsSystemFieldBase. A caller holding a
' clsSystemFieldBase reference to an instance of this class gets these strings through virtual
' dispatch, so the concrete class decides which names the caller receives. No state is kept: every
' getter returns a literal, so the properties can be read in any order and as often as needed.
' Most values equal the property name without its leading c, and three are wrapped in square
' brackets.
Imports System.Web

''' <summary>
''' Each Overrides below must match a property that the base declares as overridable, with the same
''' name and String type, so renaming one here without the base stops the class from compiling.
''' </summary>
Public Class clsSystemFieldBase_Oracle
  Inherits clsSystemFieldBase

  ''' <summary>
  ''' Inside a Get block, assigning to the property's own name sets the value handed back when End
  ''' Get is reached, and every getter in this class uses that form instead of a Return statement.
  ''' </summary>
  Public Overrides ReadOnly Property cDEPARTMENTDIVSIONID() As String
    Get
      cDEPARTMENTDIVSIONID = "DEPARTMENTDIVSIONID"
    End Get
  End Property

  ''' <summary>
  ''' cAUDIT and cSIZE return single plain words, without the square brackets that appear only on
  ''' the DATE, LEVEL and ROW values further down.
  ''' </summary>
  Public Overrides ReadOnly Property cAUDIT() As String
    Get
      cAUDIT = "AUDIT"
    End Get
  End Property

  Public Overrides ReadOnly Property cSIZE() As String
    Get
      cSIZE = "SIZE"
    End Get
  End Property

  ''' <summary>
  ''' These five properties return different columns that all end in METADATAPROFILEID, and each
  ''' string is the property name minus the c, so cSOURCEMETADATAPROFILEID gives
  ''' SOURCEMETADATAPROFILEID.
  ''' </summary>
  Public Overrides ReadOnly Property cNEWMETADATAPROFILEID() As String
    Get
      cNEWMETADATAPROFILEID = "NEWMETADATAPROFILEID"
    End Get
  End Property

  Public Overrides ReadOnly Property cMETADATAPROFILEID() As String
    Get
      cMETADATAPROFILEID = "METADATAPROFILEID"
    End Get
  End Property

  Public Overrides ReadOnly Property cSOURCEMETADATAPROFILEID() As String
    Get
      cSOURCEMETADATAPROFILEID = "SOURCEMETADATAPROFILEID"
    End Get
  End Property

  Public Overrides ReadOnly Property cLINKMETADATAPROFILEID() As String
    Get
      cLINKMETADATAPROFILEID = "LINKMETADATAPROFILEID"
    End Get
  End Property

  Public Overrides ReadOnly Property cPARENTMETADATAPROFILEID() As String
    Get
      cPARENTMETADATAPROFILEID = "PARENTMETADATAPROFILEID"
    End Get
  End Property

  ''' <summary>
  ''' The parent and child retention code ids are separate columns from the plain RETENTIONCODEID
  ''' returned further down, and each keeps its PARENT or CHILD prefix in the string.
  ''' </summary>
  Public Overrides ReadOnly Property cPARENTRETENTIONCODEID() As String
    Get
      cPARENTRETENTIONCODEID = "PARENTRETENTIONCODEID"
    End Get
  End Property

  Public Overrides ReadOnly Property cCHILDRETENTIONCODEID() As String
    Get
      cCHILDRETENTIONCODEID = "CHILDRETENTIONCODEID"
    End Get
  End Property

  ''' <summary>
  ''' From here to cSECURITYGROUPID each id property returns its own name without the leading c, so
  ''' the identifier and the string can be matched by eye.
  ''' </summary>
  Public Overrides ReadOnly Property cRECORDCATEGORYID() As String
    Get
      cRECORDCATEGORYID = "RECORDCATEGORYID"
    End Get
  End Property

  Public Overrides ReadOnly Property cSUPPLEMENTALMARKUPID() As String
    Get
      cSUPPLEMENTALMARKUPID = "SUPPLEMENTALMARKUPID"
    End Get
  End Property

  Public Overrides ReadOnly Property cPREREQUISITEWORKFLOWID() As String
    Get
      cPREREQUISITEWORKFLOWID = "PREREQUISITEWORKFLOWID"
    End Get
  End Property

  Public Overrides ReadOnly Property cCORPORATEVOCABULARYID() As String
    Get
      cCORPORATEVOCABULARYID = "CORPORATEVOCABULARYID"
    End Get
  End Property

  Public Overrides ReadOnly Property cSECURITYGROUPID() As String
    Get
      cSECURITYGROUPID = "SECURITYGROUPID"
    End Get
  End Property

  ''' <summary>
  ''' The brackets around cDATE are needed because CDate is a reserved Visual Basic conversion
  ''' keyword and identifiers are not case-sensitive, which is also why the assignment inside the
  ''' getter has to use the bracketed form.
  ''' </summary>
  Public Overrides ReadOnly Property [cDATE]() As String
    Get
      ' These brackets are inside the string literal, so they are part of the returned value:
      ' callers get the six characters [DATE], both brackets included.
      [cDATE] = "[DATE]"
    End Get
  End Property

  ''' <summary>
  ''' Both SOLICIT properties share the SOLICITCURRENCYPERIOD stem, and only the ending, ID or UNIT,
  ''' tells the two strings apart.
  ''' </summary>
  Public Overrides ReadOnly Property cSOLICITCURRENCYPERIODID() As String
    Get
      cSOLICITCURRENCYPERIODID = "SOLICITCURRENCYPERIODID"
    End Get
  End Property

  Public Overrides ReadOnly Property cSOLICITCURRENCYPERIODUNIT() As String
    Get
      cSOLICITCURRENCYPERIODUNIT = "SOLICITCURRENCYPERIODUNIT"
    End Get
  End Property

  ''' <summary>
  ''' The lifecycle properties come in sets of four, ONE through FOUR, for period id, starting event
  ''' id, period after starting event, action id, custody entity id, due date and actual date.
  ''' Within a set only the ordinal word changes, so cLIFECYCLETWODUEDATE returns
  ''' LIFECYCLETWODUEDATE.
  ''' </summary>
  Public Overrides ReadOnly Property cLIFECYCLEONEPERIODID() As String
    Get
      cLIFECYCLEONEPERIODID = "LIFECYCLEONEPERIODID"
    End Get
  End Property

  Public Overrides ReadOnly Property cLIFECYCLETWOPERIODID() As String
    Get
      cLIFECYCLETWOPERIODID = "LIFECYCLETWOPERIODID"
    End Get
  End Property

  Public Overrides ReadOnly Property cLIFECYCLETHREEPERIODID() As String
    Get
      cLIFECYCLETHREEPERIODID = "LIFECYCLETHREEPERIODID"
    End Get
  End Property

  Public Overrides ReadOnly Property cLIFECYCLEFOURPERIODID() As String
    Get
      cLIFECYCLEFOURPERIODID = "LIFECYCLEFOURPERIODID"
    End Get
  End Property

  Public Overrides ReadOnly Property cLIFECYCLEONESTARTINGEVENTID() As String
    Get
      cLIFECYCLEONESTARTINGEVENTID = "LIFECYCLEONESTARTINGEVENTID"
    End Get
  End Property

  Public Overrides ReadOnly Property cLIFECYCLETWOSTARTINGEVENTID() As String
    Get
      cLIFECYCLETWOSTARTINGEVENTID = "LIFECYCLETWOSTARTINGEVENTID"
    End Get
  End Property

  Public Overrides ReadOnly Property cLIFECYCLETHREESTARTINGEVENTID() As String
    Get
      cLIFECYCLETHREESTARTINGEVENTID = "LIFECYCLETHREESTARTINGEVENTID"
    End Get
  End Property

  Public Overrides ReadOnly Property cLIFECYCLEFOURSTARTINGEVENTID() As String
    Get
      cLIFECYCLEFOURSTARTINGEVENTID = "LIFECYCLEFOURSTARTINGEVENTID"
    End Get
  End Property

  Public Overrides ReadOnly Property cLIFECYCLEONEPERIODAFTERSTARTINGEVENT() As String
    Get
      cLIFECYCLEONEPERIODAFTERSTARTINGEVENT = "LIFECYCLEONEPERIODAFTERSTARTINGEVENT"
    End Get
  End Property

  Public Overrides ReadOnly Property cLIFECYCLETWOPERIODAFTERSTARTINGEVENT() As String
    Get
      cLIFECYCLETWOPERIODAFTERSTARTINGEVENT = "LIFECYCLETWOPERIODAFTERSTARTINGEVENT"
    End Get
  End Property

  Public Overrides ReadOnly Property cLIFECYCLETHREEPERIODAFTERSTARTINGEVENT() As String
    Get
      cLIFECYCLETHREEPERIODAFTERSTARTINGEVENT = "LIFECYCLETHREEPERIODAFTERSTARTINGEVENT"
    End Get
  End Property

  Public Overrides ReadOnly Property cLIFECYCLEFOURPERIODAFTERSTARTINGEVENT() As String
    Get
      cLIFECYCLEFOURPERIODAFTERSTARTINGEVENT = "LIFECYCLEFOURPERIODAFTERSTARTINGEVENT"
    End Get
  End Property

  ''' <summary>
  ''' Both the property name and the string contain RACTIONID, with an R before ACTION, and the
  ''' returned text is exactly what the literal holds.
  ''' </summary>
  Public Overrides ReadOnly Property cLIFECYCLEONERACTIONID() As String
    Get
      cLIFECYCLEONERACTIONID = "LIFECYCLEONERACTIONID"
    End Get
  End Property

  Public Overrides ReadOnly Property cLIFECYCLETWORACTIONID() As String
    Get
      cLIFECYCLETWORACTIONID = "LIFECYCLETWORACTIONID"
    End Get
  End Property

  Public Overrides ReadOnly Property cLIFECYCLETHREERACTIONID() As String
    Get
      cLIFECYCLETHREERACTIONID = "LIFECYCLETHREERACTIONID"
    End Get
  End Property

  Public Overrides ReadOnly Property cLIFECYCLEFOURRACTIONID() As String
    Get
      cLIFECYCLEFOURRACTIONID = "LIFECYCLEFOURRACTIONID"
    End Get
  End Property

  Public Overrides ReadOnly Property cLIFECYCLEONECUSTODYENTITYID() As String
    Get
      cLIFECYCLEONECUSTODYENTITYID = "LIFECYCLEONECUSTODYENTITYID"
    End Get
  End Property

  Public Overrides ReadOnly Property cLIFECYCLETWOCUSTODYENTITYID() As String
    Get
      cLIFECYCLETWOCUSTODYENTITYID = "LIFECYCLETWOCUSTODYENTITYID"
    End Get
  End Property

  Public Overrides ReadOnly Property cLIFECYCLETHREECUSTODYENTITYID() As String
    Get
      cLIFECYCLETHREECUSTODYENTITYID = "LIFECYCLETHREECUSTODYENTITYID"
    End Get
  End Property

  Public Overrides ReadOnly Property cLIFECYCLEFOURCUSTODYENTITYID() As String
    Get
      cLIFECYCLEFOURCUSTODYENTITYID = "LIFECYCLEFOURCUSTODYENTITYID"
    End Get
  End Property

  Public Overrides ReadOnly Property cLIFECYCLEONEDUEDATE() As String
    Get
      cLIFECYCLEONEDUEDATE = "LIFECYCLEONEDUEDATE"
    End Get
  End Property

  Public Overrides ReadOnly Property cLIFECYCLETWODUEDATE() As String
    Get
      cLIFECYCLETWODUEDATE = "LIFECYCLETWODUEDATE"
    End Get
  End Property

  Public Overrides ReadOnly Property cLIFECYCLETHREEDUEDATE() As String
    Get
      cLIFECYCLETHREEDUEDATE = "LIFECYCLETHREEDUEDATE"
    End Get
  End Property

  Public Overrides ReadOnly Property cLIFECYCLEFOURDUEDATE() As String
    Get
      cLIFECYCLEFOURDUEDATE = "LIFECYCLEFOURDUEDATE"
    End Get
  End Property

  Public Overrides ReadOnly Property cLIFECYCLEONEACTUALDATE() As String
    Get
      cLIFECYCLEONEACTUALDATE = "LIFECYCLEONEACTUALDATE"
    End Get
  End Property

  Public Overrides ReadOnly Property cLIFECYCLETWOACTUALDATE() As String
    Get
      cLIFECYCLETWOACTUALDATE = "LIFECYCLETWOACTUALDATE"
    End Get
  End Property

  Public Overrides ReadOnly Property cLIFECYCLETHREEACTUALDATE() As String
    Get
      cLIFECYCLETHREEACTUALDATE = "LIFECYCLETHREEACTUALDATE"
    End Get
  End Property

  Public Overrides ReadOnly Property cLIFECYCLEFOURACTUALDATE() As String
    Get
      cLIFECYCLEFOURACTUALDATE = "LIFECYCLEFOURACTUALDATE"
    End Get
  End Property

  ''' <summary>
  ''' RETENTIONCODEID has no PARENT or CHILD prefix and is a distinct string from the two prefixed
  ''' retention code values above.
  ''' </summary>
  Public Overrides ReadOnly Property cRETENTIONCODEID() As String
    Get
      cRETENTIONCODEID = "RETENTIONCODEID"
    End Get
  End Property

  ''' <summary>
  ''' Like cDATE, the returned text carries its square brackets, [LEVEL], but the property name
  ''' itself needs none because cLEVEL is not a keyword.
  ''' </summary>
  Public Overrides ReadOnly Property cLEVEL() As String
    Get
      cLEVEL = "[LEVEL]"
    End Get
  End Property

  Public Overrides ReadOnly Property cDEPARTMENTREPORTSTODEPARTMENTDIVISIONID() As String
    Get
      cDEPARTMENTREPORTSTODEPARTMENTDIVISIONID = "DEPARTMENTREPORTSTODEPARTMENTDIVISIONID"
    End Get
  End Property

  Public Overrides ReadOnly Property cORIGINATINGORGANISATIONENTITYID() As String
    Get
      cORIGINATINGORGANISATIONENTITYID = "ORIGINATINGORGANISATIONENTITYID"
    End Get
  End Property

  ''' <summary>
  ''' [ROW] is the third bracketed value. Together with [DATE] and [LEVEL], these are the only
  ''' strings here that differ from their property name by more than the leading c.
  ''' </summary>
  Public Overrides ReadOnly Property cROW() As String
    Get
      cROW = "[ROW]"
    End Get
  End Property

End Class
