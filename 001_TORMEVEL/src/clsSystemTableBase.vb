Imports K1Fields.k1fields
Imports System.Xml.Serialization


''' <summary>
''' This is the base for the table-name lookup and gives the SQL Server names. It is not
''' MustInherit, so it can be created directly. Each property is Overridable rather than
''' MustOverride, so a derived class that leaves one out still compiles and inherits the name here.
''' </summary>
Public Class clsSystemTableBase

#Region " Table names "
    ''' <summary>
    ''' Every property in this region has the same shape: an instance member, ReadOnly, with no
    ''' parameters, returning the table's name. An override must keep that shape, because VB will not let a
    ''' read-write or parameterised property override a ReadOnly one that takes no arguments. Calls
    ''' made through a reference typed as this base still reach the derived override at run time.
    ''' </summary>
    Public overridable ReadOnly  Property 	cACCESSGROUP() as string 
	    Get
		    ' The getter reads no field and takes no argument, so it returns the same text on
		    ' every call and in any order of calls. Every property in this class works this way,
		    ' and the class holds no state, so one instance returns exactly what any other does.
		    Return "ACCESSGROUP"
	    End Get
    End Property
    
    ''' <summary>
    ''' A derived class that declares cACCESSRIGHT with Shadows instead of Overrides hides this
    ''' member only for calls made through the derived type. A call through a clsSystemTableBase
    ''' reference would still return "ACCESSRIGHT" from here.
    ''' </summary>
    Public  overridable ReadOnly  Property 	cACCESSRIGHT() as string 
	    Get
		    Return "ACCESSRIGHT"
	    End Get
    End Property
    ''' <summary>
    ''' An override can reach this literal through MyBase.cAUTOFILL and build on it. For example,
    ''' MyBase.cAUTOFILL &amp; "2" yields "AUTOFILL2".
    ''' </summary>
    Public  overridable ReadOnly  Property 	cAUTOFILL() as string 
	    Get
		    Return "AUTOFILL"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cAUTONUMBERFORMAT() as string 
	    Get
		    Return "AUTONUMBERFORMAT"
	    End Get
    End Property
    ''' <summary>
    ''' At 32 characters this text is well inside the 128-character limit that SQL Server sets for
    ''' identifiers. So is every other name returned in this class, the longest being 38.
    ''' </summary>
    Public  overridable ReadOnly  Property 	cAUTONUMBERFORMATMULTIPLESEQUENCE() as string 
	    Get
		    Return "AUTONUMBERFORMATMULTIPLESEQUENCE"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cBACKGROUND() as string 
	    Get
		    Return "BACKGROUND"
	    End Get
    End Property
    ''' <summary>
    ''' VB names are not case sensitive, so the mixed case of cBoxType and cTask does not matter to
    ''' callers or overrides. A new member that differs from an existing one only in case is a
    ''' duplicate declaration and will not compile.
    ''' </summary>
    Public  overridable ReadOnly  Property 	cBoxType() as string 
	    Get
		    ' The literal keeps its mixed case. An ordinal comparison with "BOXTYPE" fails, while
		    ' String.Equals with StringComparison.OrdinalIgnoreCase matches.
		    Return "BoxType"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cBUTTON() as string 
	    Get
		    Return "BUTTON"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cCAPTION() as string 
	    Get
		    Return "CAPTION"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cCLOSETYPE() as string 
	    Get
		    Return "CLOSETYPE"
	    End Get
    End Property
    ''' <summary>
    ''' The text returned here is not the member name without its leading c: it carries a tblPROSK
    ''' prefix and mixed case. cCOLOR, cEDOC and cFILTER are the three members where the two differ,
    ''' so a name taken from the member name would give "COLOR" here instead of this property's
    ''' value.
    ''' </summary>
    Public  overridable ReadOnly  Property 	cCOLOR() as string 
	    Get
		    Return "tblPROSKColor"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cCORPORATEVOCABULARY() as string 
	    Get
		    Return "CORPORATEVOCABULARY"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cDEPARTMENT() as string 
	    Get
		    Return "DEPARTMENT"
	    End Get
    End Property
    ''' <summary>
    ''' cDEPARTMENTDIVISION returns its own literal. An override of cDEPARTMENT or cDIVISION leaves
    ''' it returning "DEPARTMENTDIVISION".
    ''' </summary>
    Public  overridable ReadOnly  Property 	cDEPARTMENTDIVISION() as string 
	    Get
		    Return "DEPARTMENTDIVISION"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cDIVISION() as string 
	    Get
		    Return "DIVISION"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cDOCUMENTTYPE() as string 
	    Get
		    Return "DOCUMENTTYPE"
	    End Get
    End Property
    ''' <summary>
    ''' As with cCOLOR, the result differs from the member name: "tblEDOC" against "EDOC", here with
    ''' a tbl prefix alone.
    ''' </summary>
    Public  overridable ReadOnly  Property 	cEDOC() as string 
	    Get
		    Return "tblEDOC"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cEMAILNOTIFICATION() as string 
	    Get
		    Return "EMAILNOTIFICATION"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cENTITY() as string 
	    Get
		    Return "ENTITY"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cERRORMESSAGE() as string 
	    Get
		    Return "ERRORMESSAGE"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cFIELD() as string 
	    Get
		    Return "FIELD"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cFIELDLINK() as string 
	    Get
		    Return "FIELDLINK"
	    End Get
    End Property
    ''' <summary>
    ''' This is the third member whose text carries a prefix. It returns "tblPROSKFILTER", which
    ''' shares the tblPROSK prefix with cCOLOR's "tblPROSKColor" but is written in capitals after
    ''' it.
    ''' </summary>
    Public  overridable ReadOnly  Property 	cFILTER() as string 
	    Get
		    Return "tblPROSKFILTER"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cFONT() as string 
	    Get
		    Return "FONT"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cICON() as string 
	    Get
		    Return "ICON"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cINCIDENT() as string 
	    Get
		    Return "INCIDENT"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cLANGUAGE() as string 
	    Get
		    Return "LANGUAGE"
	    End Get
    End Property
    ''' <summary>
    ''' cLANGUAGESTRING neither calls cLANGUAGE nor cSTRING. Its text is one fixed literal, so
    ''' overriding either shorter name leaves "LANGUAGESTRING" unchanged.
    ''' </summary>
    Public  overridable ReadOnly  Property 	cLANGUAGESTRING() as string 
	    Get
		    Return "LANGUAGESTRING"
	    End Get
    End Property
    ''' <summary>
    ''' Each cLINK name is its own property, independent of the single-table names it shares words
    ''' with. Overriding cDEPARTMENT or cMAILLIST, for example, gives no value to
    ''' cLINKMAILLISTDEPARTMENT, which needs its own override.
    ''' </summary>
    Public  overridable ReadOnly  Property 	cLINKMAILLISTDEPARTMENT() as string 
	    Get
		    Return "LINKMAILLISTDEPARTMENT"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cLINKMAILLISTPERSON() as string 
	    Get
		    Return "LINKMAILLISTPERSON"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cLINKMETADATAPROFILE() as string 
	    Get
		    Return "LINKMETADATAPROFILE"
	    End Get
    End Property
    ''' <summary>
    ''' This text is 37 characters long: LINK 4, METADATA 8, PROFILE 7, SUPPLEMENTAL 12, MARKUP 6.
    ''' </summary>
    Public  overridable ReadOnly  Property 	cLINKMETADATAPROFILESUPPLEMENTALMARKUP() as string 
	    Get
		    Return "LINKMETADATAPROFILESUPPLEMENTALMARKUP"
	    End Get
    End Property
    
    Public  overridable ReadOnly  Property 	cLINKMETADATAPROFILECODES() as string 
	    Get
		    Return "LINKMETADATAPROFILECODES"
	    End Get
    End Property

    Public  overridable ReadOnly  Property 	cLINKPROFILEACCESSGROUP() as string 
	    Get
		    Return "LINKPROFILEACCESSGROUP"
	    End Get
    End Property
    ''' <summary>
    ''' The repeated word is written into the literal itself, so the result is exactly
    ''' "LINKTITLETITLE", 14 characters, with no joining at run time.
    ''' cLINKRETENTIONCODERETENTIONCODE below works the same way.
    ''' </summary>
    Public  overridable ReadOnly  Property 	cLINKTITLETITLE() as string 
	    Get
		    Return "LINKTITLETITLE"
	    End Get
    End Property

    Public  overridable ReadOnly  Property 	cLINKRETENTIONCODERETENTIONCODE() as string 
	    Get
		    Return "LINKRETENTIONCODERETENTIONCODE"
	    End Get
    End Property

    Public  overridable ReadOnly  Property 	cLINKCORPORATEVOCABULARYPREFERREDTERMS() as string 
	    Get
		    Return "LINKCORPORATEVOCABULARYPREFERREDTERMS"
	    End Get
    End Property
    ''' <summary>
    ''' At 38 characters (LINK 4, CORPORATE 9, VOCABULARY 10, BROADER 7, NARROWER 8), this is the
    ''' longest text any member of the class returns.
    ''' </summary>
    Public  overridable ReadOnly  Property 	cLINKCORPORATEVOCABULARYBROADERNARROWER() as string 
	    Get
		    Return "LINKCORPORATEVOCABULARYBROADERNARROWER"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cLINKCORPORATEVOCABULARYRELATEDTERMS() as string 
	    Get
		    Return "LINKCORPORATEVOCABULARYRELATEDTERMS"
	    End Get
    End Property
    ''' <summary>
    ''' Where a property sits in this region has no effect at run time. cTABLEMETHOD sitting among
    ''' the cLINK names changes nothing, and new names can be added anywhere.
    ''' </summary>
    Public  overridable ReadOnly  Property 	cTABLEMETHOD() as string 
	    Get
		    Return "TABLEMETHOD"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cLINKTACITCORPORATEVOCABULARY() as string 
	    Get
		    Return "LINKTACITCORPORATEVOCABULARY"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cLINKTACITENTITY() as string 
	    Get
		    Return "LINKTACITENTITY"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cLINKTACITPERSON() as string 
	    Get
		    Return "LINKTACITPERSON"
	    End Get
    End Property
    ''' <summary>
    ''' This literal is fixed here and shares nothing at run time with cDEPARTMENTDIVISION or
    ''' cLOCATION. A derived class that renames either of those still gets
    ''' "LINKDEPARTMENTDIVISIONLOCATION" unless it overrides this member as well.
    ''' </summary>
    Public  overridable ReadOnly  Property 	cLINKDEPARTMENTDIVISIONLOCATION() as string 
	    Get
		    Return "LINKDEPARTMENTDIVISIONLOCATION"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cLINKMETADATAPROFILEWORKFLOW() as string 
	    Get
		    Return "LINKMETADATAPROFILEWORKFLOW"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cLINKTACITPRODUCTSERVICE() as string 
	    Get
		    Return "LINKTACITPRODUCTSERVICE"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cLINKTACITWWW() as string 
	    Get
		    Return "LINKTACITWWW"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cLINKSECURITYGROUPTABLE() as string 
	    Get
		    Return "LINKSECURITYGROUPTABLE"
	    End Get
    End Property
    ''' <summary>
    ''' cLINKSECURITYGROUPTABLEMETHOD, cLINKSECURITYGROUPTABLE, cTABLEMETHOD and
    ''' cSECURITYGROUPMETHOD are four separate members. Overriding any one of them leaves the other
    ''' three returning their literals from this class.
    ''' </summary>
    Public  overridable ReadOnly  Property 	cLINKSECURITYGROUPTABLEMETHOD() as string 
	    Get
		    Return "LINKSECURITYGROUPTABLEMETHOD"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cLINKSECURITYGROUPFIELD() as string 
	    Get
		    Return "LINKSECURITYGROUPFIELD"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cLINKSECURITYGROUPSECURITY() as string 
	    Get
		    Return "LINKSECURITYGROUPSECURITY"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cLINKSOLICITATIONCORPORATEVOCABULARY() as string 
	    Get
		    Return "LINKSOLICITATIONCORPORATEVOCABULARY"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cLINKSOLICITATIONMAILLIST() as string 
	    Get
		    Return "LINKSOLICITATIONMAILLIST"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cLINKUIFORMBUTTON() as string 
	    Get
		    Return "LINKUIFORMBUTTON"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cLINKUIFORMCAPTION() as string 
	    Get
		    Return "LINKUIFORMCAPTION"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cLINKUIFORMERRORMESSAGE() as string 
	    Get
		    Return "LINKUIFORMERRORMESSAGE"
	    End Get
    End Property
    ''' <summary>
    ''' None of the four cLINKUIFORM members reads cUIFORM or cMETHOD. An override of cUIFORM that
    ''' returns, say, "UIFORM2" still leaves this getter returning "LINKUIFORMMETHOD".
    ''' </summary>
    Public  overridable ReadOnly  Property 	cLINKUIFORMMETHOD() as string 
	    Get
		    Return "LINKUIFORMMETHOD"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cLOCATION() as string 
	    Get
		    Return "LOCATION"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cMAILLIST() as string 
	    Get
		    Return "MAILLIST"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cMEDIATYPE() as string 
	    Get
		    Return "MEDIATYPE"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cMETADATAPROFILE() as string 
	    Get
		    Return "METADATAPROFILE"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cMETHOD() as string 
	    Get
		    Return "METHOD"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cMOVEMENT() as string 
	    Get
		    Return "MOVEMENT"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cPARAMETER() as string 
	    Get
		    Return "PARAMETER"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cPERIOD() as string 
	    Get
		    Return "PERIOD"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cPERSON() as string 
	    Get
		    Return "PERSON"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cPRODUCT() as string 
	    Get
		    Return "PRODUCT"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cPRODUCTSERVICE() as string 
	    Get
		    Return "PRODUCTSERVICE"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cRECORDCATEGORY() as string 
	    Get
		    Return "RECORDCATEGORY"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cREQUEST() as string 
	    Get
		    Return "REQUEST"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cRETENTIONCODE() as string 
	    Get
		    Return "RETENTIONCODE"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cSECURITY() as string 
	    Get
		    Return "SECURITY"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cSECURITYGROUP() as string 
	    Get
		    Return "SECURITYGROUP"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cSECURITYGROUPMETHOD() as string 
	    Get
		    Return "SECURITYGROUPMETHOD"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cSERIES() as string 
	    Get
		    Return "SERIES"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cSERVICE() as string 
	    Get
		    Return "SERVICE"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cSOLICITATION() as string 
	    Get
		    Return "SOLICITATION"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cSPACE() as string 
	    Get
		    Return "SPACE"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cSUPPLEMENTALMARKUP() as string 
	    Get
		    Return "SUPPLEMENTALMARKUP"
	    End Get
    End Property
    ''' <summary>
    ''' The result is "CODES" alone, with no prefix, even though cLINKMETADATAPROFILECODES ends in
    ''' the same word. The two are changed independently.
    ''' </summary>
    Public  overridable ReadOnly  Property 	cCODES() as string 
	    Get
		    Return "CODES"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cSTOREDPROCEDURE() as string 
	    Get
		    Return "STOREDPROCEDURE"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cSTRING() as string 
	    Get
		    Return "STRING"
	    End Get
    End Property
    ''' <summary>
    ''' TABLE is a reserved keyword in T-SQL. Wherever this value is placed into SQL text as an
    ''' identifier, it has to be quoted, as in [TABLE], for the statement to parse.
    ''' </summary>
    Public  overridable ReadOnly  Property 	cTABLE() as string 
	    Get
		    Return "TABLE"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cTACIT() as string 
	    Get
		    Return "TACIT"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cTKQUEUE() as string 
	    Get
		    Return "TKQUEUE"
	    End Get
    End Property
    ''' <summary>
    ''' The brackets only escape the identifier, and the property is still named cTYPE. Overrides
    ''' and callers may write it with or without them.
    ''' </summary>
    Public  overridable ReadOnly  Property 	[cTYPE]() as string 
	    Get
		    ' The returned text is "TYPE" with no brackets. The brackets on the declaration belong
		    ' only to VB and never reach the string.
		    Return "TYPE"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cUIFORM() as string 
	    Get
		    Return "UIFORM"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cUSERGROUP() as string 
	    Get
		    Return "USERGROUP"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cUSERPROFILE() as string 
	    Get
		    Return "USERPROFILE"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cWEIGHTING() as string 
	    Get
		    Return "WEIGHTING"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cWWW() as string 
	    Get
		    Return "WWW"
	    End Get
    End Property
    
    ''' <summary>
    ''' The underscore is part of this name, and it is the only name in the region that has one. An
    ''' override spelled without the underscore matches nothing here. Declared with Overrides it
    ''' fails to compile, and declared without it, the base version here keeps its own name.
    ''' </summary>
    Public  overridable ReadOnly  Property 	cSCHEDULED_TASK() as string 
	    Get
		    ' The underscore is part of the returned text as well: "SCHEDULED_TASK", 14
		    ' characters. It is not a separator added at run time.
		    Return "SCHEDULED_TASK"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cTRIGGER() as string 
	    Get
		    ' TRIGGER is also a reserved keyword in T-SQL. Wherever this value is placed into SQL
		    ' text as an identifier, it has to be quoted, as in [TRIGGER].
		    Return "TRIGGER"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cTRIGGERCOLUMN() as string 
	    Get
		    Return "TRIGGERCOLUMN"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cTYPEFIELDINFO() as string 
	    Get
		    Return "TYPEFIELDINFO"
	    End Get
    End Property
    ''' <summary>
    ''' cTYPEFIELDLINKINFO and cTYPEFIELDINFO are separate members whose literals differ only by
    ''' LINK. Overriding one leaves the other as written here.
    ''' </summary>
    Public  overridable ReadOnly  Property 	cTYPEFIELDLINKINFO() as string 
	    Get
		    Return "TYPEFIELDLINKINFO"
	    End Get
    End Property
    ''' <summary>
    ''' VB allows a digit after the first character of an identifier, and the literal keeps it too.
    ''' The result is "K1CONFIGURATION", 15 characters.
    ''' </summary>
    Public  overridable ReadOnly  Property 	cK1CONFIGURATION() as string 
	    Get
		    Return "K1CONFIGURATION"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cSAVEDREPORT() as string 
	    Get
		    Return "SAVEDREPORT"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cSAVEDSEARCH() as string 
	    Get
		    Return "SAVEDSEARCH"
	    End Get
    End Property

	''' <summary>
	''' The tab indentation on this and the next few declarations differs from the rest. VB ignores
	''' leading whitespace, so it has no effect on compilation.
	''' </summary>
	Public  overridable ReadOnly  Property 	cAUDITTRAIL() as string 
	    Get
		    Return "AUDITTRAIL"
	    End Get
    End Property
	Public  overridable ReadOnly  Property 	cERROR() as string 
	    Get
		    ' ERROR is returned exactly as written, in capitals. Like every getter here, it cannot
		    ' return Nothing or an empty string unless a derived override does.
		    Return "ERROR"
	    End Get
    End Property
	''' <summary>
	''' As with cBoxType, declaring a cTASK alongside this property would clash with it, because the
	''' two names differ only in case.
	''' </summary>
	Public  overridable ReadOnly  Property 	cTask() as string 
	    Get
		    ' The result keeps its mixed case, "Task". An ordinal comparison with "TASK" fails,
		    ' while one using StringComparison.OrdinalIgnoreCase matches.
		    Return "Task"
	    End Get
    End Property

    ''' <summary>
    ''' cTITLE and cLINKTITLETITLE are independent. Overriding cTITLE to return "TITLE2" still
    ''' leaves the link member returning "LINKTITLETITLE".
    ''' </summary>
    Public  overridable ReadOnly  Property 	cTITLE() as string 
	    Get
		    Return "TITLE"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cHELPSCREEN() as string 
	    Get
		    Return "HELPSCREEN"
	    End Get
    End Property
    ''' <summary>
    ''' The spelling in this literal is exactly what callers receive. Any text compared against it
    ''' must use the same letters, since neither this getter nor the comparison in String.Equals
    ''' alters spelling.
    ''' </summary>
    Public  overridable ReadOnly  Property 	cLICENCEFILE() as string 
	    Get
		    Return "LICENCEFILE"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cVITALRECORD() as string 
	    Get
		    Return "VITALRECORD"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cXCHANGEIMPORT() as string 
	    Get
		    Return "XCHANGEIMPORT"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cXCHANGEEXPORT() as string 
	    Get
		    ' cXCHANGEEXPORT and cXCHANGEIMPORT are overridden separately. A derived class that
		    ' changes one still gets the other's literal from here.
		    Return "XCHANGEEXPORT"
	    End Get
    End Property

    ''' <summary>
    ''' The cCAPTURE names below are separate members from cCAPTION and cEDOC, even though they
    ''' share leading letters. Each one is overridden on its own.
    ''' </summary>
    Public  overridable ReadOnly  Property 	cCAPTUREADMINEMAILS() as string 
	    Get
		    Return "CAPTUREADMINEMAILS"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cCAPTUREAGENTS() as string 
	    Get
		    Return "CAPTUREAGENTS"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cCAPTURECONFIGURATION() as string 
	    Get
		    ' cCAPTURECONFIGURATION and cK1CONFIGURATION return different literals. Neither is
		    ' built from the other, so changing one leaves the other as written.
		    Return "CAPTURECONFIGURATION"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cCAPTUREEDOCATTRIBUTES() as string 
	    Get
		    Return "CAPTUREEDOCATTRIBUTES"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cCAPTUREEXCEPTIONS() as string 
	    Get
		    Return "CAPTUREEXCEPTIONS"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cCAPTUREEXTENSIONS() as string 
	    Get
		    Return "CAPTUREEXTENSIONS"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cCAPTUREFILTERS() as string 
	    Get
		    Return "CAPTUREFILTERS"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cCAPTUREFILTERRULES() as string 
	    Get
		    Return "CAPTUREFILTERRULES"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cCAPTUREKEYWORDS() as string 
	    Get
		    Return "CAPTUREKEYWORDS"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cCAPTURELINEPARAGRAPH() as string 
	    Get
		    Return "CAPTURELINEPARAGRAPH"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cCAPTURELINKRULETAGS() as string 
	    Get
		    Return "CAPTURELINKRULETAGS"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cCAPTUREQUEUE() as string 
	    Get
		    Return "CAPTUREQUEUE"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cCAPTURERULES() as string 
	    Get
		    Return "CAPTURERULES"
	    End Get
    End Property
    ''' <summary>
    ''' cCAPTURERULESSEEDLIST is a single literal of 20 characters. It is not formed from
    ''' cCAPTURERULES plus cCAPTURESEEDLIST, which would give "CAPTURERULESCAPTURESEEDLIST", 27
    ''' characters.
    ''' </summary>
    Public  overridable ReadOnly  Property 	cCAPTURERULESSEEDLIST() as string 
	    Get
		    Return "CAPTURERULESSEEDLIST"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cCAPTURESEEDLIST() as string 
	    Get
		    Return "CAPTURESEEDLIST"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cCAPTURESTATISTICS() as string 
	    Get
		    Return "CAPTURESTATISTICS"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cCAPTURESTOPWORDS() as string 
	    Get
		    Return "CAPTURESTOPWORDS"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cCAPTURETAGS() as string 
	    Get
		    Return "CAPTURETAGS"
	    End Get
    End Property
    Public  overridable ReadOnly  Property 	cCAPTURESYSINFO() as string 
	    Get
		    ' New names can follow this last member before #End Region. Region markers only group
		    ' code in the editor and do not change how the class compiles.
		    Return "CAPTURESYSINFO"
	    End Get
    End Property


#End Region
End Class
