Option Strict On
Option Explicit On

''' <summary>
''' Base type whose every member returns the SQL Server column name. It holds no fields, so no
''' getter has side effects and every instance answers the same way. The class is not MustInherit,
''' so it can be created directly. A derived class supplies values only for the members it
''' overrides; every member it leaves alone keeps the name here.
''' </summary>
Public Class clsSystemFieldBase
    ''' <summary>
    ''' Every property in this class is Overridable and ReadOnly. An override must use the same name
    ''' exactly as it stands here, must repeat ReadOnly, and cannot add a setter. A call through a
    ''' clsSystemFieldBase reference reaches the derived override at run time. Renaming or removing
    ''' any member here breaks every derived class that overrides it.
    ''' </summary>
    Public Overridable ReadOnly Property cID() As String
        Get
            ' Assigning to the property's own name sets the value the getter returns. Every
            ' getter in this class follows this pattern.
            cID = "ID"
        End Get
    End Property

    ''' <summary>
    ''' A derived class changes this value with Public Overrides ReadOnly Property cTYPEID() As
    ''' String and can reach the text here through MyBase.cTYPEID; an override returning "T_" &amp;
    ''' MyBase.cTYPEID yields "T_TYPEID", 8 characters. If Overrides is left out, the derived member
    ''' implicitly shadows this one and the compiler gives only a warning. A call through a
    ''' clsSystemFieldBase reference then still returns "TYPEID", while a call through the derived
    ''' type returns the new text.
    ''' </summary>
    Public Overridable ReadOnly Property cTYPEID() As String
        Get
            ' If this assignment is removed, the getter still compiles, with only a warning, and
            ' falls off its end returning Nothing rather than an empty string. A caller that then
            ' reads cTYPEID.Length would throw a NullReferenceException instead of getting 0.
            cTYPEID = "TYPEID"
        End Get
    End Property

    ''' <summary>
    ''' No constructor is declared anywhere in the class, so Visual Basic supplies a public
    ''' parameterless Sub New. Every derived constructor calls it implicitly, and it does nothing
    ''' beyond creating the object.
    ''' </summary>
    Public Overridable ReadOnly Property cEXTERNALID() As String
        Get
            ' These are instance properties, not Const members, so a value cannot appear where
            ' Visual Basic needs a constant: a Const declaration, an Optional parameter default or
            ' an attribute argument. Writing clsSystemFieldBase.cEXTERNALID through the type name
            ' also fails to compile. Each read needs an object, as in New
            ' clsSystemFieldBase().cEXTERNALID.
            cEXTERNALID = "EXTERNALID"
        End Get
    End Property

    Public Overridable ReadOnly Property cSECURITYID() As String
        Get
            ' Among the values this class returns, five end in SECURITYID: this one,
            ' ACCESSSECURITYID, NOMINATEDSECURITYID, PRIMETABLESECURITYID and
            ' FOREIGNTABLESECURITYID. A caller that tests with EndsWith(cSECURITYID) therefore
            ' matches all five, so it must compare the whole text to single out this member.
            cSECURITYID = "SECURITYID"
        End Get
    End Property

    Public Overridable ReadOnly Property cBARCODE() As String
        Get
            ' String.Equals and a Dictionary(Of String, ...) that uses its default comparer both
            ' compare ordinally and case-sensitively. A key of "Barcode" therefore does not match
            ' the "BARCODE" returned here. A caller whose names may arrive in other casing needs a
            ' comparer such as StringComparer.OrdinalIgnoreCase.
            cBARCODE = "BARCODE"
        End Get
    End Property

    Public Overridable ReadOnly Property cENTITYID() As String
        Get
            ' Six base values end in ENTITYID: this one, the four LIFECYCLE...CUSTODYENTITYID
            ' members and ORIGINATINGORGANISATIONENTITYID. A suffix match on cENTITYID catches all
            ' six, so it cannot tell them apart.
            cENTITYID = "ENTITYID"
        End Get
    End Property

    Public Overridable ReadOnly Property cDEPARTMENTID() As String
        Get
            ' Three base values begin with DEPARTMENT: this one, the value of cDEPARTMENTDIVSIONID
            ' and the value of cDEPARTMENTREPORTSTODEPARTMENTDIVISIONID. A
            ' StartsWith("DEPARTMENT") test accepts all three, so lookups have to compare the full
            ' text.
            cDEPARTMENTID = "DEPARTMENTID"
        End Get
    End Property

    Public Overridable ReadOnly Property cDEPARTMENTDIVSIONID() As String
        Get
            cDEPARTMENTDIVSIONID = "DEPARTMENTDIVSIONID"
        End Get
    End Property

    Public Overridable ReadOnly Property cLOCATIONID() As String
        Get
            ' "LOCATIONID" is also the tail of cNEWLOCATIONID's "NEWLOCATIONID".
            ' EndsWith(cLOCATIONID) is therefore True for both values, while an equality test
            ' matches only this one.
            cLOCATIONID = "LOCATIONID"
        End Get
    End Property

    Public Overridable ReadOnly Property cDIVISIONID() As String
        Get
            cDIVISIONID = "DIVISIONID"
        End Get
    End Property

    Public Overridable ReadOnly Property cDESCRIPTION() As String
        Get
            ' The text carries no brackets, quotes or prefix, and nothing in this class adds any.
            ' "T." & cDESCRIPTION gives "T.DESCRIPTION", 13 characters. If an override returns a
            ' name containing a space, the space is passed on unquoted as well.
            cDESCRIPTION = "DESCRIPTION"
        End Get
    End Property

    Public Overridable ReadOnly Property cSUPPLEMENTALMARKUPID() As String
        Get
            ' An override must keep the Public access, the String return type and the empty
            ' parameter list. Changing the return type or the access level under Overrides fails
            ' to compile.
            cSUPPLEMENTALMARKUPID = "SUPPLEMENTALMARKUPID"
        End Get
    End Property

    Public Overridable ReadOnly Property cPREREQUISITEWORKFLOWID() As String
        Get
            ' Each call runs the getter again, and nothing is cached. Because .NET interns string
            ' literals, every call here hands back the same String object. An override that builds
            ' its text, for example by concatenation, may return a new object on each call, so
            ' callers should compare by value rather than by reference.
            cPREREQUISITEWORKFLOWID = "PREREQUISITEWORKFLOWID"
        End Get
    End Property

    Public Overridable ReadOnly Property cDATATYPE() As String
        Get
            ' A derived class can declare its override as NotOverridable Overrides to stop classes
            ' further down from replacing the value again. That choice is made per member and
            ' affects no other member here.
            cDATATYPE = "DATATYPE"
        End Get
    End Property

    ''' <summary>
    ''' The type is String even though other code may use the value as a number. Under Option Strict
    ''' On any numeric use needs an explicit conversion.
    ''' </summary>
    Public Overridable ReadOnly Property cLENGTH() As String
        Get
            cLENGTH = "LENGTH"
        End Get
    End Property

    ''' <summary>
    ''' Like every member here, this returns String, not Boolean. Under Option Strict On, a caller
    ''' that needs a Boolean must convert the text explicitly.
    ''' </summary>
    Public Overridable ReadOnly Property cISMANDATORY() As String
        Get
            cISMANDATORY = "ISMANDATORY"
        End Get
    End Property

    Public Overridable ReadOnly Property cDATETYPE() As String
        Get
            ' cDATETYPE and cDATATYPE differ only in their fourth letter, and both exist as valid
            ' members. Picking the wrong one compiles cleanly under Option Strict On and returns
            ' "DATATYPE" where "DATETYPE" was meant, or the reverse, and the compiler cannot flag
            ' the mix-up.
            cDATETYPE = "DATETYPE"
        End Get
    End Property

    Public Overridable ReadOnly Property cISENCRYPTED() As String
        Get
            cISENCRYPTED = "ISENCRYPTED"
        End Get
    End Property

    Public Overridable ReadOnly Property cISMULTILINE() As String
        Get
            cISMULTILINE = "ISMULTILINE"
        End Get
    End Property

    Public Overridable ReadOnly Property cISSYSTEMLOCKED() As String
        Get
            ' "ISSYSTEMLOCKED" and "ISSYSTEMESSENTIAL" share their first eight characters,
            ' "ISSYSTEM". A prefix test of that length or shorter cannot tell them apart.
            cISSYSTEMLOCKED = "ISSYSTEMLOCKED"
        End Get
    End Property

    Public Overridable ReadOnly Property cISSYSTEMESSENTIAL() As String
        Get
            cISSYSTEMESSENTIAL = "ISSYSTEMESSENTIAL"
        End Get
    End Property

    Public Overridable ReadOnly Property cPARENTCAPTIONID() As String
        Get
            cPARENTCAPTIONID = "PARENTCAPTIONID"
        End Get
    End Property

    Public Overridable ReadOnly Property cCOLUMNHEADINGCAPTIONID() As String
        Get
            cCOLUMNHEADINGCAPTIONID = "COLUMNHEADINGCAPTIONID"
        End Get
    End Property

    Public Overridable ReadOnly Property cSORTORDER() As String
        Get
            ' The members are declared in source order, but that order has no meaning at run time.
            ' Type.GetProperties does not guarantee to return properties in declaration order, so
            ' code that walks these members by reflection must not depend on their sequence.
            cSORTORDER = "SORTORDER"
        End Get
    End Property

    Public Overridable ReadOnly Property cSCALE() As String
        Get
            cSCALE = "SCALE"
        End Get
    End Property

    Public Overridable ReadOnly Property cCOLUMNWIDTH() As String
        Get
            cCOLUMNWIDTH = "COLUMNWIDTH"
        End Get
    End Property

    Public Overridable ReadOnly Property cISCOLUMN() As String
        Get
            cISCOLUMN = "ISCOLUMN"
        End Get
    End Property

    Public Overridable ReadOnly Property cISPERCENTAGE() As String
        Get
            cISPERCENTAGE = "ISPERCENTAGE"
        End Get
    End Property

    Public Overridable ReadOnly Property cAUTOFILLID() As String
        Get
            cAUTOFILLID = "AUTOFILLID"
        End Get
    End Property

    Public Overridable ReadOnly Property cIMAGE() As String
        Get
            cIMAGE = "IMAGE"
        End Get
    End Property

    Public Overridable ReadOnly Property cFILENAME() As String
        Get
            ' The getter returns only the column name text. It holds no file name and never reads
            ' from the file system, so calling it cannot fail on a missing path.
            cFILENAME = "FILENAME"
        End Get
    End Property

    Public Overridable ReadOnly Property cCONTENTTYPE() As String
        Get
            cCONTENTTYPE = "CONTENTTYPE"
        End Get
    End Property

    Public Overridable ReadOnly Property cSUFFIX() As String
        Get
            cSUFFIX = "SUFFIX"
        End Get
    End Property

    Public Overridable ReadOnly Property cPUBLISHEDDATE() As String
        Get
            cPUBLISHEDDATE = "PUBLISHEDDATE"
        End Get
    End Property

    Public Overridable ReadOnly Property cVERSIONNUMBER() As String
        Get
            ' "VERSIONNUMBER" and cISLATESTVERSION's "ISLATESTVERSION" both contain "VERSION". A
            ' Contains("VERSION") search therefore returns both values.
            cVERSIONNUMBER = "VERSIONNUMBER"
        End Get
    End Property

    Public Overridable ReadOnly Property cORIGINALCOPY() As String
        Get
            cORIGINALCOPY = "ORIGINALCOPY"
        End Get
    End Property

    Public Overridable ReadOnly Property cCHECKEDOUT() As String
        Get
            cCHECKEDOUT = "CHECKEDOUT"
        End Get
    End Property

    Public Overridable ReadOnly Property cLASTCHECKOUTPERSONID() As String
        Get
            cLASTCHECKOUTPERSONID = "LASTCHECKOUTPERSONID"
        End Get
    End Property

    Public Overridable ReadOnly Property cLASTCHECKOUTTIME() As String
        Get
            cLASTCHECKOUTTIME = "LASTCHECKOUTTIME"
        End Get
    End Property

    Public Overridable ReadOnly Property cPREVIOUSEDOCID() As String
        Get
            cPREVIOUSEDOCID = "PREVIOUSEDOCID"
        End Get
    End Property

    Public Overridable ReadOnly Property cCHECKEDINPERSONID() As String
        Get
            cCHECKEDINPERSONID = "CHECKEDINPERSONID"
        End Get
    End Property

    Public Overridable ReadOnly Property cORIGINALPATH() As String
        Get
            cORIGINALPATH = "ORIGINALPATH"
        End Get
    End Property

    Public Overridable ReadOnly Property cRECEIVEDDATE() As String
        Get
            cRECEIVEDDATE = "RECEIVEDDATE"
        End Get
    End Property

    Public Overridable ReadOnly Property cABSTRACT() As String
        Get
            cABSTRACT = "ABSTRACT"
        End Get
    End Property

    Public Overridable ReadOnly Property cDOCUMENTTYPEID() As String
        Get
            cDOCUMENTTYPEID = "DOCUMENTTYPEID"
        End Get
    End Property

    Public Overridable ReadOnly Property cCCLIST() As String
        Get
            ' "CCLIST" is the tail of cBCCLIST's "BCCLIST", so EndsWith(cCCLIST) is True for both
            ' base values. Only an equality test separates them.
            cCCLIST = "CCLIST"
        End Get
    End Property

    Public Overridable ReadOnly Property cBCCLIST() As String
        Get
            cBCCLIST = "BCCLIST"
        End Get
    End Property

    Public Overridable ReadOnly Property cSENDER() As String
        Get
            ' "SENDER" is a prefix of cSENDER_EMAIL's "SENDER_EMAIL", so StartsWith(cSENDER)
            ' accepts both values.
            cSENDER = "SENDER"
        End Get
    End Property

    Public Overridable ReadOnly Property cRECIPIENT() As String
        Get
            ' "RECIPIENT" likewise begins "RECIPIENTPERSONID", the value of cRECIPIENTPERSONID, so
            ' a StartsWith test on this value matches two members.
            cRECIPIENT = "RECIPIENT"
        End Get
    End Property

    Public Overridable ReadOnly Property cSUBJECT() As String
        Get
            cSUBJECT = "SUBJECT"
        End Get
    End Property

    Public Overridable ReadOnly Property cISLATESTVERSION() As String
        Get
            cISLATESTVERSION = "ISLATESTVERSION"
        End Get
    End Property

    Public Overridable ReadOnly Property cPARENTEDOCID() As String
        Get
            cPARENTEDOCID = "PARENTEDOCID"
        End Get
    End Property

    Public Overridable ReadOnly Property cEDOCID() As String
        Get
            ' Six base values end in EDOCID: this one plus PREVIOUSEDOCID, PARENTEDOCID,
            ' OVEREDOCID, DOWNEDOCID and BUTTONEDOCID. EndsWith(cEDOCID) therefore matches all
            ' six.
            cEDOCID = "EDOCID"
        End Get
    End Property

    Public Overridable ReadOnly Property cOVEREDOCID() As String
        Get
            cOVEREDOCID = "OVEREDOCID"
        End Get
    End Property

    Public Overridable ReadOnly Property cDOWNEDOCID() As String
        Get
            cDOWNEDOCID = "DOWNEDOCID"
        End Get
    End Property

    Public Overridable ReadOnly Property cBUTTONEDOCID() As String
        Get
            cBUTTONEDOCID = "BUTTONEDOCID"
        End Get
    End Property

    Public Overridable ReadOnly Property cCLASS() As String
        Get
            cCLASS = "CLASS"
        End Get
    End Property

    Public Overridable ReadOnly Property cICONID() As String
        Get
            cICONID = "ICONID"
        End Get
    End Property

    Public Overridable ReadOnly Property cAUDIT() As String
        Get
            ' StartsWith(cAUDIT) matches four base values: "AUDIT", "AUDITLOGINS", "AUDITLOGOFFS"
            ' and "AUDITUNSUCCESSFULLOGINS". A caller that wants only this member must test for
            ' equality.
            cAUDIT = "AUDIT"
        End Get
    End Property

    Public Overridable ReadOnly Property cISTYPEDEPENDENT() As String
        Get
            cISTYPEDEPENDENT = "ISTYPEDEPENDENT"
        End Get
    End Property

    Public Overridable ReadOnly Property cSTRINGID() As String
        Get
            cSTRINGID = "STRINGID"
        End Get
    End Property

    Public Overridable ReadOnly Property cLANGUAGEID() As String
        Get
            cLANGUAGEID = "LANGUAGEID"
        End Get
    End Property

    Public Overridable ReadOnly Property cCAPTIONID() As String
        Get
            cCAPTIONID = "CAPTIONID"
        End Get
    End Property

    Public Overridable ReadOnly Property cERRORMESSAGEID() As String
        Get
            cERRORMESSAGEID = "ERRORMESSAGEID"
        End Get
    End Property

    Public Overridable ReadOnly Property cBUTTONID() As String
        Get
            cBUTTONID = "BUTTONID"
        End Get
    End Property

    Public Overridable ReadOnly Property cTABLEID() As String
        Get
            ' Five base values end in TABLEID: this one, FILTERBYTABLEID, PRIMETABLEID,
            ' FOREIGNTABLEID and FILLTABLEID.
            cTABLEID = "TABLEID"
        End Get
    End Property

    Public Overridable ReadOnly Property cUIFORMID() As String
        Get
            cUIFORMID = "UIFORMID"
        End Get
    End Property

    Public Overridable ReadOnly Property cMETHODID() As String
        Get
            ' Under Option Strict On, late binding is not allowed. Dim o As Object = New
            ' clsSystemFieldBase() followed by o.cMETHODID does not compile, so callers must hold
            ' a variable typed as clsSystemFieldBase or a derived class.
            cMETHODID = "METHODID"
        End Get
    End Property

    Public Overridable ReadOnly Property cFIELDID() As String
        Get
            ' Five base values end in FIELDID: this one, FOREIGNFIELDID, PRIMARYFIELDID,
            ' FILTERBYFIELDID and FOREIGNKEYFIELDID. cFIELDLINKID's "FIELDLINKID" does not end in
            ' FIELDID.
            cFIELDID = "FIELDID"
        End Get
    End Property

    Public Overridable ReadOnly Property cSTOREDPROCEDUREID() As String
        Get
            ' CallByName(obj, "cSTOREDPROCEDUREID", CallType.Get) reaches a derived override just
            ' as a direct call does, but it returns Object. Under Option Strict On the result
            ' needs CStr or DirectCast before it can be used as a String.
            cSTOREDPROCEDUREID = "STOREDPROCEDUREID"
        End Get
    End Property

    Public Overridable ReadOnly Property cAPPLICATIONID() As String
        Get
            cAPPLICATIONID = "APPLICATIONID"
        End Get
    End Property

    Public Overridable ReadOnly Property cPROFILEID() As String
        Get
            ' Six base values end in PROFILEID: this one, METADATAPROFILEID,
            ' SOURCEMETADATAPROFILEID, LINKMETADATAPROFILEID, PARENTMETADATAPROFILEID and
            ' NEWMETADATAPROFILEID.
            cPROFILEID = "PROFILEID"
        End Get
    End Property

    Public Overridable ReadOnly Property cAPPLICATIONGROUPID() As String
        Get
            cAPPLICATIONGROUPID = "APPLICATIONGROUPID"
        End Get
    End Property

    Public Overridable ReadOnly Property cACCESSSECURITYID() As String
        Get
            cACCESSSECURITYID = "ACCESSSECURITYID"
        End Get
    End Property

    Public Overridable ReadOnly Property cACCESSGROUPID() As String
        Get
            cACCESSGROUPID = "ACCESSGROUPID"
        End Get
    End Property

    Public Overridable ReadOnly Property cPERSONID() As String
        Get
            ' Eight base values end in PERSONID: this one plus the LASTCHECKOUT, CHECKEDIN,
            ' RECIPIENT, MOVER, REQUESTOR, CREATOR and MANAGER variants. CREATORPERSONFULLNAME is
            ' not among them.
            cPERSONID = "PERSONID"
        End Get
    End Property

    Public Overridable ReadOnly Property cPASSWORD() As String
        Get
            ' The getter returns only the word "PASSWORD" as a name. No password or other stored
            ' value is held or read by this class.
            cPASSWORD = "PASSWORD"
        End Get
    End Property

    Public Overridable ReadOnly Property cBACKGROUNDID() As String
        Get
            cBACKGROUNDID = "BACKGROUNDID"
        End Get
    End Property

    Public Overridable ReadOnly Property cFONTID() As String
        Get
            ' EndsWith(cFONTID) matches three base values: "FONTID", "HEADINGFONTID" and
            ' "BUTTONFONTID".
            cFONTID = "FONTID"
        End Get
    End Property

    Public Overridable ReadOnly Property cHEADINGFONTID() As String
        Get
            cHEADINGFONTID = "HEADINGFONTID"
        End Get
    End Property

    Public Overridable ReadOnly Property cBUTTONFONTID() As String
        Get
            cBUTTONFONTID = "BUTTONFONTID"
        End Get
    End Property

    Public Overridable ReadOnly Property cNOMINATEDSECURITYID() As String
        Get
            cNOMINATEDSECURITYID = "NOMINATEDSECURITYID"
        End Get
    End Property

    Public Overridable ReadOnly Property cUSERGROUPID() As String
        Get
            cUSERGROUPID = "USERGROUPID"
        End Get
    End Property

    Public Overridable ReadOnly Property cUSERID() As String
        Get
            cUSERID = "USERID"
        End Get
    End Property

    Public Overridable ReadOnly Property cFIRSTNAME() As String
        Get
            ' Seven base values end in NAME: FIRSTNAME, LASTNAME, USERNAME, FONTNAME, FILENAME,
            ' DATABASENAME and CREATORPERSONFULLNAME.
            cFIRSTNAME = "FIRSTNAME"
        End Get
    End Property

    Public Overridable ReadOnly Property cLASTNAME() As String
        Get
            cLASTNAME = "LASTNAME"
        End Get
    End Property

    Public Overridable ReadOnly Property cUSERNAME() As String
        Get
            cUSERNAME = "USERNAME"
        End Get
    End Property

    Public Overridable ReadOnly Property cLASTSIGNON() As String
        Get
            cLASTSIGNON = "LASTSIGNON"
        End Get
    End Property

    Public Overridable ReadOnly Property cLASTSIGNOFF() As String
        Get
            cLASTSIGNOFF = "LASTSIGNOFF"
        End Get
    End Property

    Public Overridable ReadOnly Property cISADMINISTRATOR() As String
        Get
            cISADMINISTRATOR = "ISADMINISTRATOR"
        End Get
    End Property

    Public Overridable ReadOnly Property cISDEFAULT() As String
        Get
            cISDEFAULT = "ISDEFAULT"
        End Get
    End Property

    Public Overridable ReadOnly Property cDISPLAYTABLELIST() As String
        Get
            cDISPLAYTABLELIST = "DISPLAYTABLELIST"
        End Get
    End Property

    Public Overridable ReadOnly Property cSIZE() As String
        Get
            ' The Visual Basic = operator on strings follows the Option Compare setting. This file
            ' sets none, so whether "SIZE" = "size" is True depends on the project setting, while
            ' String.Equals stays ordinal and case-sensitive.
            cSIZE = "SIZE"
        End Get
    End Property

    Public Overridable ReadOnly Property cCOLOR() As String
        Get
            cCOLOR = "COLOR"
        End Get
    End Property

    Public Overridable ReadOnly Property cISBOLD() As String
        Get
            cISBOLD = "ISBOLD"
        End Get
    End Property

    Public Overridable ReadOnly Property cISITALIC() As String
        Get
            cISITALIC = "ISITALIC"
        End Get
    End Property

    Public Overridable ReadOnly Property cFONTNAME() As String
        Get
            cFONTNAME = "FONTNAME"
        End Get
    End Property

    Public Overridable ReadOnly Property cHASDROPSHADOW() As String
        Get
            cHASDROPSHADOW = "HASDROPSHADOW"
        End Get
    End Property

    Public Overridable ReadOnly Property cDROPSHADOWCOLORID() As String
        Get
            cDROPSHADOWCOLORID = "DROPSHADOWCOLORID"
        End Get
    End Property

    Public Overridable ReadOnly Property cDROPSHADOWPIXELOFFSET() As String
        Get
            cDROPSHADOWPIXELOFFSET = "DROPSHADOWPIXELOFFSET"
        End Get
    End Property

    Public Overridable ReadOnly Property cSTRING() As String
        Get
            ' "STRING" is a prefix of cSTRINGID's "STRINGID", so StartsWith(cSTRING) accepts both
            ' values.
            cSTRING = "STRING"
        End Get
    End Property

    Public Overridable ReadOnly Property cFOREIGNFIELDID() As String
        Get
            cFOREIGNFIELDID = "FOREIGNFIELDID"
        End Get
    End Property

    Public Overridable ReadOnly Property cPRIMARYFIELDID() As String
        Get
            cPRIMARYFIELDID = "PRIMARYFIELDID"
        End Get
    End Property

    Public Overridable ReadOnly Property cFILLTYPE() As String
        Get
            cFILLTYPE = "FILLTYPE"
        End Get
    End Property

    Public Overridable ReadOnly Property cISREADONLY() As String
        Get
            cISREADONLY = "ISREADONLY"
        End Get
    End Property

    Public Overridable ReadOnly Property cPHYSICALID() As String
        Get
            cPHYSICALID = "PHYSICALID"
        End Get
    End Property

    Public Overridable ReadOnly Property cMOVEDDATE() As String
        Get
            cMOVEDDATE = "MOVEDDATE"
        End Get
    End Property

    Public Overridable ReadOnly Property cNEWLOCATIONID() As String
        Get
            cNEWLOCATIONID = "NEWLOCATIONID"
        End Get
    End Property

    Public Overridable ReadOnly Property cARRIVEDDATE() As String
        Get
            cARRIVEDDATE = "ARRIVEDDATE"
        End Get
    End Property

    Public Overridable ReadOnly Property cSATISFIEDREQUESTID() As String
        Get
            cSATISFIEDREQUESTID = "SATISFIEDREQUESTID"
        End Get
    End Property

    Public Overridable ReadOnly Property cRECIPIENTPERSONID() As String
        Get
            cRECIPIENTPERSONID = "RECIPIENTPERSONID"
        End Get
    End Property

    Public Overridable ReadOnly Property cMOVERPERSONID() As String
        Get
            cMOVERPERSONID = "MOVERPERSONID"
        End Get
    End Property

    Public Overridable ReadOnly Property cPREVIOUSMOVEMENTID() As String
        Get
            cPREVIOUSMOVEMENTID = "PREVIOUSMOVEMENTID"
        End Get
    End Property

    Public Overridable ReadOnly Property cNEWMETADATAPROFILEID() As String
        Get
            cNEWMETADATAPROFILEID = "NEWMETADATAPROFILEID"
        End Get
    End Property

    Public Overridable ReadOnly Property cFROMBARCODEREADER() As String
        Get
            cFROMBARCODEREADER = "FROMBARCODEREADER"
        End Get
    End Property

    Public Overridable ReadOnly Property cREQUESTDATE() As String
        Get
            cREQUESTDATE = "REQUESTDATE"
        End Get
    End Property

    Public Overridable ReadOnly Property cREQUIREDDATE() As String
        Get
            cREQUIREDDATE = "REQUIREDDATE"
        End Get
    End Property

    Public Overridable ReadOnly Property cSATISFIEDDATE() As String
        Get
            cSATISFIEDDATE = "SATISFIEDDATE"
        End Get
    End Property

    Public Overridable ReadOnly Property cREQUESTORPERSONID() As String
        Get
            cREQUESTORPERSONID = "REQUESTORPERSONID"
        End Get
    End Property

    Public Overridable ReadOnly Property cREQUESTREASON() As String
        Get
            cREQUESTREASON = "REQUESTREASON"
        End Get
    End Property

    Public Overridable ReadOnly Property cCREATORPERSONID() As String
        Get
            cCREATORPERSONID = "CREATORPERSONID"
        End Get
    End Property

    Public Overridable ReadOnly Property cFILTERBYTABLEID() As String
        Get
            cFILTERBYTABLEID = "FILTERBYTABLEID"
        End Get
    End Property

    Public Overridable ReadOnly Property cFILTERBYFIELDID() As String
        Get
            cFILTERBYFIELDID = "FILTERBYFIELDID"
        End Get
    End Property

    Public Overridable ReadOnly Property cFILTERTYPE() As String
        Get
            cFILTERTYPE = "FILTERTYPE"
        End Get
    End Property

    Public Overridable ReadOnly Property cFOREIGNKEYFIELDID() As String
        Get
            cFOREIGNKEYFIELDID = "FOREIGNKEYFIELDID"
        End Get
    End Property

    Public Overridable ReadOnly Property cPRIMETABLEID() As String
        Get
            cPRIMETABLEID = "PRIMETABLEID"
        End Get
    End Property

    Public Overridable ReadOnly Property cFOREIGNTABLEID() As String
        Get
            cFOREIGNTABLEID = "FOREIGNTABLEID"
        End Get
    End Property

    ''' <summary>
    ''' This is separate from cPRIMETABLEID and cPRIMETABLESECURITYID. Overriding any one of the
    ''' three leaves the other two as they are.
    ''' </summary>
    Public Overridable ReadOnly Property cPRIMETABLE() As String
        Get
            cPRIMETABLE = "PRIMETABLE"
        End Get
    End Property

    ''' <summary>
    ''' This is separate from cFOREIGNTABLEID and cFOREIGNTABLESECURITYID, and each needs its own
    ''' override.
    ''' </summary>
    Public Overridable ReadOnly Property cFOREIGNTABLE() As String
        Get
            ' "FOREIGNTABLE" begins three base values: this one, "FOREIGNTABLEID" and
            ' "FOREIGNTABLESECURITYID". StartsWith(cFOREIGNTABLE) matches all three, and
            ' StartsWith("FOREIGN") matches five once FOREIGNFIELDID and FOREIGNKEYFIELDID are
            ' added.
            cFOREIGNTABLE = "FOREIGNTABLE"
        End Get
    End Property

    Public Overridable ReadOnly Property cPRIMETABLESECURITYID() As String
        Get
            cPRIMETABLESECURITYID = "PRIMETABLESECURITYID"
        End Get
    End Property

    Public Overridable ReadOnly Property cFOREIGNTABLESECURITYID() As String
        Get
            cFOREIGNTABLESECURITYID = "FOREIGNTABLESECURITYID"
        End Get
    End Property

    ''' <summary>
    ''' These four metadata profile members are separate properties, each overridden on its own.
    ''' </summary>
    Public Overridable ReadOnly Property cMETADATAPROFILEID() As String
        Get
            ' EndsWith(cMETADATAPROFILEID) is True for five base values: this one, the SOURCE,
            ' LINK and PARENT members below, and cNEWMETADATAPROFILEID.
            cMETADATAPROFILEID = "METADATAPROFILEID"
        End Get
    End Property

    Public Overridable ReadOnly Property cSOURCEMETADATAPROFILEID() As String
        Get
            cSOURCEMETADATAPROFILEID = "SOURCEMETADATAPROFILEID"
        End Get
    End Property

    Public Overridable ReadOnly Property cLINKMETADATAPROFILEID() As String
        Get
            cLINKMETADATAPROFILEID = "LINKMETADATAPROFILEID"
        End Get
    End Property

    Public Overridable ReadOnly Property cPARENTMETADATAPROFILEID() As String
        Get
            cPARENTMETADATAPROFILEID = "PARENTMETADATAPROFILEID"
        End Get
    End Property

    Public Overridable ReadOnly Property cPARENTRETENTIONCODEID() As String
        Get
            cPARENTRETENTIONCODEID = "PARENTRETENTIONCODEID"
        End Get
    End Property

    Public Overridable ReadOnly Property cCHILDRETENTIONCODEID() As String
        Get
            cCHILDRETENTIONCODEID = "CHILDRETENTIONCODEID"
        End Get
    End Property

    Public Overridable ReadOnly Property cFILLTABLEID() As String
        Get
            cFILLTABLEID = "FILLTABLEID"
        End Get
    End Property

    Public Overridable ReadOnly Property cRECORDCATEGORYID() As String
        Get
            cRECORDCATEGORYID = "RECORDCATEGORYID"
        End Get
    End Property

    Public Overridable ReadOnly Property cISVISIBLE() As String
        Get
            cISVISIBLE = "ISVISIBLE"
        End Get
    End Property

    Public Overridable ReadOnly Property cTACITID() As String
        Get
            cTACITID = "TACITID"
        End Get
    End Property

    Public Overridable ReadOnly Property cSOLICITATIONID() As String
        Get
            cSOLICITATIONID = "SOLICITATIONID"
        End Get
    End Property

    Public Overridable ReadOnly Property cDETAILS() As String
        Get
            cDETAILS = "DETAILS"
        End Get
    End Property

    Public Overridable ReadOnly Property cKEYWORDS() As String
        Get
            cKEYWORDS = "KEYWORDS"
        End Get
    End Property

    Public Overridable ReadOnly Property cCREATEDDATE() As String
        Get
            ' "CREATEDDATE" and cCREATEDBYAPPLICATION's "CREATEDBYAPPLICATION" share the prefix
            ' CREATED. "CREATORPERSONID" begins CREATOR and so does not share it.
            cCREATEDDATE = "CREATEDDATE"
        End Get
    End Property

    Public Overridable ReadOnly Property cCURRENCYDATE() As String
        Get
            cCURRENCYDATE = "CURRENCYDATE"
        End Get
    End Property

    Public Overridable ReadOnly Property cRTF() As String
        Get
            cRTF = "RTF"
        End Get
    End Property

    Public Overridable ReadOnly Property cWEIGHTINGID() As String
        Get
            cWEIGHTINGID = "WEIGHTINGID"
        End Get
    End Property

    ''' <summary>
    ''' This is a separate member from cISREAD, and each must be overridden on its own.
    ''' </summary>
    Public Overridable ReadOnly Property cREAD() As String
        Get
            cREAD = "READ"
        End Get
    End Property

    ''' <summary>
    ''' This is a separate member from cISVISIBLE. Overriding one of them does not change what the
    ''' other returns.
    ''' </summary>
    Public Overridable ReadOnly Property cVISIBLE() As String
        Get
            cVISIBLE = "VISIBLE"
        End Get
    End Property

    Public Overridable ReadOnly Property cREPLIED() As String
        Get
            cREPLIED = "REPLIED"
        End Get
    End Property

    Public Overridable ReadOnly Property cISDRAFT() As String
        Get
            cISDRAFT = "ISDRAFT"
        End Get
    End Property

    Public Overridable ReadOnly Property cCREATORPERSONFULLNAME() As String
        Get
            cCREATORPERSONFULLNAME = "CREATORPERSONFULLNAME"
        End Get
    End Property

    Public Overridable ReadOnly Property cCHILDCOUNT() As String
        Get
            cCHILDCOUNT = "CHILDCOUNT"
        End Get
    End Property

    Public Overridable ReadOnly Property cPARENTID() As String
        Get
            ' Five base values begin with PARENT: PARENTCAPTIONID, PARENTEDOCID,
            ' PARENTMETADATAPROFILEID, PARENTRETENTIONCODEID and this one.
            cPARENTID = "PARENTID"
        End Get
    End Property

    Public Overridable ReadOnly Property cSTATUSID() As String
        Get
            cSTATUSID = "STATUSID"
        End Get
    End Property

    Public Overridable ReadOnly Property cCORPORATEVOCABULARYID() As String
        Get
            cCORPORATEVOCABULARYID = "CORPORATEVOCABULARYID"
        End Get
    End Property

    Public Overridable ReadOnly Property cMAILLISTID() As String
        Get
            cMAILLISTID = "MAILLISTID"
        End Get
    End Property

    Public Overridable ReadOnly Property cFORMAT() As String
        Get
            ' Contains(cFORMAT) is True for three base values: "FORMAT", "AUTONUMBERFORMATID" and
            ' "FORMATXML".
            cFORMAT = "FORMAT"
        End Get
    End Property

    ''' <summary>
    ''' The SEQUENTIALNUMBER members and the MULTIPLESEQUENCE members below are typed String like
    ''' the rest. A caller that treats one as a number must convert it explicitly.
    ''' </summary>
    Public Overridable ReadOnly Property cSEQUENTIALNUMBERLENGTH() As String
        Get
            cSEQUENTIALNUMBERLENGTH = "SEQUENTIALNUMBERLENGTH"
        End Get
    End Property

    Public Overridable ReadOnly Property cSEQUENTIALNUMBERPAD() As String
        Get
            cSEQUENTIALNUMBERPAD = "SEQUENTIALNUMBERPAD"
        End Get
    End Property

    Public Overridable ReadOnly Property cSEQUENTIALNUMBERLASTVALUE() As String
        Get
            cSEQUENTIALNUMBERLASTVALUE = "SEQUENTIALNUMBERLASTVALUE"
        End Get
    End Property

    Public Overridable ReadOnly Property cMULTIPLESEQUENCEMASK() As String
        Get
            cMULTIPLESEQUENCEMASK = "MULTIPLESEQUENCEMASK"
        End Get
    End Property

    Public Overridable ReadOnly Property cAUTONUMBERFORMATID() As String
        Get
            cAUTONUMBERFORMATID = "AUTONUMBERFORMATID"
        End Get
    End Property

    Public Overridable ReadOnly Property cMULTIPLESEQUENCELASTVALUE() As String
        Get
            cMULTIPLESEQUENCELASTVALUE = "MULTIPLESEQUENCELASTVALUE"
        End Get
    End Property

    Public Overridable ReadOnly Property cSECURITYGROUPID() As String
        Get
            ' Four base values end in GROUPID: USERGROUPID, APPLICATIONGROUPID, ACCESSGROUPID and
            ' this one.
            cSECURITYGROUPID = "SECURITYGROUPID"
        End Get
    End Property

    Public Overridable ReadOnly Property cIMPORTANCEORDER() As String
        Get
            cIMPORTANCEORDER = "IMPORTANCEORDER"
        End Get
    End Property

    Public Overridable ReadOnly Property cMANAGERPERSONID() As String
        Get
            cMANAGERPERSONID = "MANAGERPERSONID"
        End Get
    End Property

    Public Overridable ReadOnly Property cWORKEMAIL() As String
        Get
            ' Four base values end in EMAIL: WORKEMAIL, HOMEEMAIL, ADMINEMAIL and SENDER_EMAIL,
            ' the last with its underscore.
            cWORKEMAIL = "WORKEMAIL"
        End Get
    End Property

    Public Overridable ReadOnly Property cHOMEEMAIL() As String
        Get
            cHOMEEMAIL = "HOMEEMAIL"
        End Get
    End Property

    ''' <summary>
    ''' cBEGINDATE and cENDDATE are independent here. No check links them, and overriding one leaves
    ''' the other as it is.
    ''' </summary>
    Public Overridable ReadOnly Property cBEGINDATE() As String
        Get
            cBEGINDATE = "BEGINDATE"
        End Get
    End Property

    Public Overridable ReadOnly Property cENDDATE() As String
        Get
            cENDDATE = "ENDDATE"
        End Get
    End Property

    ''' <summary>
    ''' The underscores are part of the name. An override must match them exactly, and callers must
    ''' write them as they stand.
    ''' </summary>
    Public Overridable ReadOnly Property cTIME_DUE() As String
        Get
            ' Reflection sees the name exactly as declared, so GetProperty("cTIME_DUE") finds this
            ' member but GetProperty("cTIMEDUE") returns Nothing. Reflection also matches
            ' case-sensitively by default, so "ctime_due" returns Nothing unless
            ' BindingFlags.IgnoreCase is passed.
            cTIME_DUE = "TIME_DUE"
        End Get
    End Property

    Public Overridable ReadOnly Property cPERIODID() As String
        Get
            cPERIODID = "PERIODID"
        End Get
    End Property

    ''' <summary>
    ''' The underscores are part of the name. A derived class that drops them declares a new member
    ''' and does not override this one.
    ''' </summary>
    Public Overridable ReadOnly Property cDATE_LAST_RUN() As String
        Get
            cDATE_LAST_RUN = "DATE_LAST_RUN"
        End Get
    End Property

    Public Overridable ReadOnly Property cRETURNS_MAILLIST() As String
        Get
            cRETURNS_MAILLIST = "RETURNS_MAILLIST"
        End Get
    End Property

    Public Overridable ReadOnly Property cSENDER_EMAIL() As String
        Get
            cSENDER_EMAIL = "SENDER_EMAIL"
        End Get
    End Property

    Public Overridable ReadOnly Property cSMTP_SERVER() As String
        Get
            cSMTP_SERVER = "SMTP_SERVER"
        End Get
    End Property

    Public Overridable ReadOnly Property cISACTIVE() As String
        Get
            cISACTIVE = "ISACTIVE"
        End Get
    End Property

    Public Overridable ReadOnly Property cCODE() As String
        Get
            cCODE = "CODE"
        End Get
    End Property

    Public Overridable ReadOnly Property cUIID() As String
        Get
            cUIID = "UIID"
        End Get
    End Property

    ''' <summary>
    ''' XmlSerializer writes only public properties it can both read and write. Serializing an
    ''' instance of this class or of a derived class that adds nothing settable therefore emits none
    ''' of these values.
    ''' </summary>
    Public Overridable ReadOnly Property cDATABASENAME() As String
        Get
            cDATABASENAME = "DATABASENAME"
        End Get
    End Property

    Public Overridable ReadOnly Property cTABLEMETHODID() As String
        Get
            cTABLEMETHODID = "TABLEMETHODID"
        End Get
    End Property

    Public Overridable ReadOnly Property cSQL() As String
        Get
            cSQL = "SQL"
        End Get
    End Property

    Public Overridable ReadOnly Property cONINSERT() As String
        Get
            ' The three trigger-event members are independent. Joining them as cONINSERT & "," &
            ' cONUPDATE & "," & cONDELETE gives "ONINSERT,ONUPDATE,ONDELETE", 26 characters, and
            ' overriding one changes only its own part.
            cONINSERT = "ONINSERT"
        End Get
    End Property

    Public Overridable ReadOnly Property cONUPDATE() As String
        Get
            cONUPDATE = "ONUPDATE"
        End Get
    End Property

    Public Overridable ReadOnly Property cONDELETE() As String
        Get
            cONDELETE = "ONDELETE"
        End Get
    End Property

    Public Overridable ReadOnly Property cTRIGGERACTION() As String
        Get
            cTRIGGERACTION = "TRIGGERACTION"
        End Get
    End Property

    Public Overridable ReadOnly Property cFOREACHROW() As String
        Get
            cFOREACHROW = "FOREACHROW"
        End Get
    End Property

    Public Overridable ReadOnly Property cOLDAS() As String
        Get
            cOLDAS = "OLDAS"
        End Get
    End Property

    Public Overridable ReadOnly Property cNEWAS() As String
        Get
            ' cOLDAS and cNEWAS return separate texts, and overriding one leaves the other
            ' returning its base value.
            cNEWAS = "NEWAS"
        End Get
    End Property

    Public Overridable ReadOnly Property cCONDITION() As String
        Get
            cCONDITION = "CONDITION"
        End Get
    End Property

    Public Overridable ReadOnly Property cTRIGGERID() As String
        Get
            cTRIGGERID = "TRIGGERID"
        End Get
    End Property

    ''' <summary>
    ''' The type is String, as in every member of this class. Any numeric use needs an explicit
    ''' conversion under Option Strict On.
    ''' </summary>
    Public Overridable ReadOnly Property cSESSIONTIMEOUT() As String
        Get
            cSESSIONTIMEOUT = "SESSIONTIMEOUT"
        End Get
    End Property

    Public Overridable ReadOnly Property cSESSIONTIMEOUTSCANNING() As String
        Get
            ' "SESSIONTIMEOUT" is a prefix of "SESSIONTIMEOUTSCANNING", so
            ' StartsWith(cSESSIONTIMEOUT) accepts both values.
            cSESSIONTIMEOUTSCANNING = "SESSIONTIMEOUTSCANNING"
        End Get
    End Property

    Public Overridable ReadOnly Property cRECORDLOCKTIMEOUT() As String
        Get
            cRECORDLOCKTIMEOUT = "RECORDLOCKTIMEOUT"
        End Get
    End Property

    ''' <summary>
    ''' The three audit members are independent properties. Overriding one does not affect the other
    ''' two.
    ''' </summary>
    Public Overridable ReadOnly Property cAUDITLOGINS() As String
        Get
            cAUDITLOGINS = "AUDITLOGINS"
        End Get
    End Property

    Public Overridable ReadOnly Property cAUDITLOGOFFS() As String
        Get
            cAUDITLOGOFFS = "AUDITLOGOFFS"
        End Get
    End Property

    Public Overridable ReadOnly Property cAUDITUNSUCCESSFULLOGINS() As String
        Get
            cAUDITUNSUCCESSFULLOGINS = "AUDITUNSUCCESSFULLOGINS"
        End Get
    End Property

    ''' <summary>
    ''' This class does not tie cMINCAPTIONWIDTH to cMAXCAPTIONWIDTH. Nothing here checks that one
    ''' value is not above the other.
    ''' </summary>
    Public Overridable ReadOnly Property cMINCAPTIONWIDTH() As String
        Get
            cMINCAPTIONWIDTH = "MINCAPTIONWIDTH"
        End Get
    End Property

    Public Overridable ReadOnly Property cMAXCAPTIONWIDTH() As String
        Get
            cMAXCAPTIONWIDTH = "MAXCAPTIONWIDTH"
        End Get
    End Property

    Public Overridable ReadOnly Property cRECORDSPERPAGE() As String
        Get
            cRECORDSPERPAGE = "RECORDSPERPAGE"
        End Get
    End Property

    Public Overridable ReadOnly Property cTACITREFRESHINTERVAL() As String
        Get
            cTACITREFRESHINTERVAL = "TACITREFRESHINTERVAL"
        End Get
    End Property

    ''' <summary>
    ''' The TACIT and SOLICIT members for currency period id and unit are four separate properties.
    ''' Supplying a TACIT value does not supply the matching SOLICIT one.
    ''' </summary>
    Public Overridable ReadOnly Property cTACITCURRENCYPERIODID() As String
        Get
            cTACITCURRENCYPERIODID = "TACITCURRENCYPERIODID"
        End Get
    End Property

    Public Overridable ReadOnly Property cSOLICITCURRENCYPERIODID() As String
        Get
            cSOLICITCURRENCYPERIODID = "SOLICITCURRENCYPERIODID"
        End Get
    End Property

    Public Overridable ReadOnly Property cTACITCURRENCYPERIODUNIT() As String
        Get
            cTACITCURRENCYPERIODUNIT = "TACITCURRENCYPERIODUNIT"
        End Get
    End Property

    Public Overridable ReadOnly Property cSOLICITCURRENCYPERIODUNIT() As String
        Get
            cSOLICITCURRENCYPERIODUNIT = "SOLICITCURRENCYPERIODUNIT"
        End Get
    End Property

    Public Overridable ReadOnly Property cTACITDEFAULTWEIGHTINGID() As String
        Get
            cTACITDEFAULTWEIGHTINGID = "TACITDEFAULTWEIGHTINGID"
        End Get
    End Property

    Public Overridable ReadOnly Property cINSTALLDATE() As String
        Get
            ' "INSTALLDATE" and cINSTALLDIR's "INSTALLDIR" share the prefix INSTALL, so they only
            ' separate at the eighth character.
            cINSTALLDATE = "INSTALLDATE"
        End Get
    End Property

    Public Overridable ReadOnly Property cADMINEMAIL() As String
        Get
            cADMINEMAIL = "ADMINEMAIL"
        End Get
    End Property

    Public Overridable ReadOnly Property cINSTALLDIR() As String
        Get
            cINSTALLDIR = "INSTALLDIR"
        End Get
    End Property

    Public Overridable ReadOnly Property cRECORDSETLIMIT() As String
        Get
            ' Six base values begin with RECORD: RECORDCATEGORYID, RECORDLOCKTIMEOUT,
            ' RECORDSPERPAGE, this one, RECORDID and RECORDEXTERNALID.
            cRECORDSETLIMIT = "RECORDSETLIMIT"
        End Get
    End Property

    Public Overridable ReadOnly Property cAPPLIESTOTYPEID() As String
        Get
            ' Three base values end in TYPEID: "TYPEID", "DOCUMENTTYPEID" and "APPLIESTOTYPEID".
            cAPPLIESTOTYPEID = "APPLIESTOTYPEID"
        End Get
    End Property

    Public Overridable ReadOnly Property cFIELDLINKID() As String
        Get
            cFIELDLINKID = "FIELDLINKID"
        End Get
    End Property

    ''' <summary>
    ''' The brackets are required. Visual Basic ignores case, so an unbracketed cDATE is the CDate
    ''' conversion keyword and this declaration would not compile. A derived class must also declare
    ''' its override as [cDATE]. Callers can write it without brackets after a dot, as in obj.cDATE,
    ''' because a member name that follows a dot does not clash with the keyword.
    ''' </summary>
    Public Overridable ReadOnly Property [cDATE]() As String
        Get
            ' The brackets are needed here too. The getter's implicit return variable has the same
            ' name as the property, and without brackets that name is the conversion keyword
            ' again, so the line would no longer set the returned value.
            [cDATE] = "DATE"
        End Get
    End Property

    ''' <summary>
    ''' This is a separate member from cID, so overriding one does not supply the other.
    ''' </summary>
    Public Overridable ReadOnly Property cRECORDID() As String
        Get
            cRECORDID = "RECORDID"
        End Get
    End Property

    Public Overridable ReadOnly Property cRECORDEXTERNALID() As String
        Get
            cRECORDEXTERNALID = "RECORDEXTERNALID"
        End Get
    End Property

    Public Overridable ReadOnly Property cCREATEDBYAPPLICATION() As String
        Get
            cCREATEDBYAPPLICATION = "CREATEDBYAPPLICATION"
        End Get
    End Property

    Public Overridable ReadOnly Property cERRORDATE() As String
        Get
            cERRORDATE = "ERRORDATE"
        End Get
    End Property

    Public Overridable ReadOnly Property cERROR() As String
        Get
            ' StartsWith(cERROR) matches three base values: "ERRORMESSAGEID", "ERRORDATE" and
            ' "ERROR".
            cERROR = "ERROR"
        End Get
    End Property

    Public Overridable ReadOnly Property cOCCURREDIN() As String
        Get
            cOCCURREDIN = "OCCURREDIN"
        End Get
    End Property

    Public Overridable ReadOnly Property cSTACKTRACE() As String
        Get
            cSTACKTRACE = "STACKTRACE"
        End Get
    End Property

    Public Overridable ReadOnly Property cPARTNUMBER() As String
        Get
            cPARTNUMBER = "PARTNUMBER"
        End Get
    End Property

    Public Overridable ReadOnly Property cORIGINATINGORGANISATIONENTITYID() As String
        Get
            cORIGINATINGORGANISATIONENTITYID = "ORIGINATINGORGANISATIONENTITYID"
        End Get
    End Property

    Public Overridable ReadOnly Property cHELPFILE() As String
        Get
            cHELPFILE = "HELPFILE"
        End Get
    End Property

    Public Overridable ReadOnly Property cPRODUCTSERIALNUMBER() As String
        Get
            cPRODUCTSERIALNUMBER = "PRODUCTSERIALNUMBER"
        End Get
    End Property

    Public Overridable ReadOnly Property cISYSINDEXED() As String
        Get
            cISYSINDEXED = "ISYSINDEXED"
        End Get
    End Property

    Public Overridable ReadOnly Property cTITLEBASE() As String
        Get
            cTITLEBASE = "TITLEBASE"
        End Get
    End Property

    Public Overridable ReadOnly Property cDATAOBJECTS() As String
        Get
            cDATAOBJECTS = "DATAOBJECTS"
        End Get
    End Property

    Public Overridable ReadOnly Property cFORMATXML() As String
        Get
            cFORMATXML = "FORMATXML"
        End Get
    End Property

    Public Overridable ReadOnly Property cDBTYPE() As String
        Get
            cDBTYPE = "DBTYPE"
        End Get
    End Property

    Public Overridable ReadOnly Property cCONNECTION() As String
        Get
            ' Only the word "CONNECTION" is returned. This class holds no connection string and
            ' opens nothing.
            cCONNECTION = "CONNECTION"
        End Get
    End Property

    Public Overridable ReadOnly Property cDATASOURCE() As String
        Get
            cDATASOURCE = "DATASOURCE"
        End Get
    End Property

    Public Overridable ReadOnly Property cDAYSTORETURN() As String
        Get
            cDAYSTORETURN = "DAYSTORETURN"
        End Get
    End Property

    Public Overridable ReadOnly Property cDATETORETURN() As String
        Get
            ' "DATETORETURN" and cDAYSTORETURN's "DAYSTORETURN" differ only in their third and
            ' fourth letters. Both members exist, so choosing the wrong one still compiles.
            cDATETORETURN = "DATETORETURN"
        End Get
    End Property

    ''' <summary>
    ''' This starts seven blocks of four parallel members, running from ONE to FOUR within each
    ''' block. Each member is a separate Overridable property. Overriding one leaves the other three
    ''' in its block as they are, so a derived class must override each one it needs.
    ''' </summary>
    Public Overridable ReadOnly Property cLIFECYCLEONEPERIODID() As String
        Get
            ' Because the ordinal sits in the middle of each name, an ordinal sort of the four
            ' PERIODID values puts them in the order FOUR, ONE, THREE, TWO. "F" sorts before "O",
            ' and "TH" sorts before "TW". Code that needs stage order must not rely on sorting
            ' these names.
            cLIFECYCLEONEPERIODID = "LIFECYCLEONEPERIODID"
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLETWOPERIODID() As String
        Get
            cLIFECYCLETWOPERIODID = "LIFECYCLETWOPERIODID"
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLETHREEPERIODID() As String
        Get
            cLIFECYCLETHREEPERIODID = "LIFECYCLETHREEPERIODID"
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLEFOURPERIODID() As String
        Get
            cLIFECYCLEFOURPERIODID = "LIFECYCLEFOURPERIODID"
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLEONESTARTINGEVENTID() As String
        Get
            cLIFECYCLEONESTARTINGEVENTID = "LIFECYCLEONESTARTINGEVENTID"
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLETWOSTARTINGEVENTID() As String
        Get
            cLIFECYCLETWOSTARTINGEVENTID = "LIFECYCLETWOSTARTINGEVENTID"
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLETHREESTARTINGEVENTID() As String
        Get
            cLIFECYCLETHREESTARTINGEVENTID = "LIFECYCLETHREESTARTINGEVENTID"
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLEFOURSTARTINGEVENTID() As String
        Get
            cLIFECYCLEFOURSTARTINGEVENTID = "LIFECYCLEFOURSTARTINGEVENTID"
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLEONEPERIODAFTERSTARTINGEVENT() As String
        Get
            cLIFECYCLEONEPERIODAFTERSTARTINGEVENT = "LIFECYCLEONEPERIODAFTERSTARTINGEVENT"
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLETWOPERIODAFTERSTARTINGEVENT() As String
        Get
            cLIFECYCLETWOPERIODAFTERSTARTINGEVENT = "LIFECYCLETWOPERIODAFTERSTARTINGEVENT"
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLETHREEPERIODAFTERSTARTINGEVENT() As String
        Get
            cLIFECYCLETHREEPERIODAFTERSTARTINGEVENT = "LIFECYCLETHREEPERIODAFTERSTARTINGEVENT"
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLEFOURPERIODAFTERSTARTINGEVENT() As String
        Get
            cLIFECYCLEFOURPERIODAFTERSTARTINGEVENT = "LIFECYCLEFOURPERIODAFTERSTARTINGEVENT"
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLEONERACTIONID() As String
        Get
            cLIFECYCLEONERACTIONID = "LIFECYCLEONERACTIONID"
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLETWORACTIONID() As String
        Get
            cLIFECYCLETWORACTIONID = "LIFECYCLETWORACTIONID"
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLETHREERACTIONID() As String
        Get
            cLIFECYCLETHREERACTIONID = "LIFECYCLETHREERACTIONID"
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLEFOURRACTIONID() As String
        Get
            cLIFECYCLEFOURRACTIONID = "LIFECYCLEFOURRACTIONID"
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLEONECUSTODYENTITYID() As String
        Get
            cLIFECYCLEONECUSTODYENTITYID = "LIFECYCLEONECUSTODYENTITYID"
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLETWOCUSTODYENTITYID() As String
        Get
            cLIFECYCLETWOCUSTODYENTITYID = "LIFECYCLETWOCUSTODYENTITYID"
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLETHREECUSTODYENTITYID() As String
        Get
            cLIFECYCLETHREECUSTODYENTITYID = "LIFECYCLETHREECUSTODYENTITYID"
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLEFOURCUSTODYENTITYID() As String
        Get
            cLIFECYCLEFOURCUSTODYENTITYID = "LIFECYCLEFOURCUSTODYENTITYID"
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLEONEDUEDATE() As String
        Get
            cLIFECYCLEONEDUEDATE = "LIFECYCLEONEDUEDATE"
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLETWODUEDATE() As String
        Get
            cLIFECYCLETWODUEDATE = "LIFECYCLETWODUEDATE"
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLETHREEDUEDATE() As String
        Get
            cLIFECYCLETHREEDUEDATE = "LIFECYCLETHREEDUEDATE"
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLEFOURDUEDATE() As String
        Get
            cLIFECYCLEFOURDUEDATE = "LIFECYCLEFOURDUEDATE"
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLEONEACTUALDATE() As String
        Get
            cLIFECYCLEONEACTUALDATE = "LIFECYCLEONEACTUALDATE"
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLETWOACTUALDATE() As String
        Get
            cLIFECYCLETWOACTUALDATE = "LIFECYCLETWOACTUALDATE"
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLETHREEACTUALDATE() As String
        Get
            cLIFECYCLETHREEACTUALDATE = "LIFECYCLETHREEACTUALDATE"
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLEFOURACTUALDATE() As String
        Get
            cLIFECYCLEFOURACTUALDATE = "LIFECYCLEFOURACTUALDATE"
        End Get
    End Property

    Public Overridable ReadOnly Property cRETENTIONCODEID() As String
        Get
            ' EndsWith(cRETENTIONCODEID) matches three base values: this one,
            ' PARENTRETENTIONCODEID and CHILDRETENTIONCODEID. Contains("CODE") matches six values
            ' once BARCODE, CODE and FROMBARCODEREADER are added.
            cRETENTIONCODEID = "RETENTIONCODEID"
        End Get
    End Property

    Public Overridable ReadOnly Property cLEVEL() As String
        Get
            cLEVEL = "LEVEL"
        End Get
    End Property

    ''' <summary>
    ''' A derived class must use this long name exactly as it stands. Any other spelling declares a
    ''' new member and leaves this one as it is.
    ''' </summary>
    Public Overridable ReadOnly Property cDEPARTMENTREPORTSTODEPARTMENTDIVISIONID() As String
        Get
            ' The returned text is 39 characters long, well beyond the other department values. A
            ' caller that stores names in a fixed-width field narrower than 39 would cut it short.
            cDEPARTMENTREPORTSTODEPARTMENTDIVISIONID = "DEPARTMENTREPORTSTODEPARTMENTDIVISIONID"
        End Get
    End Property

    Public Overridable ReadOnly Property cROW() As String
        Get
            ' "ROW" is the tail of cFOREACHROW's "FOREACHROW", so EndsWith(cROW) is True for both
            ' values.
            cROW = "ROW"
        End Get
    End Property

    Public Overridable ReadOnly Property cAUTOFILLVALUE() As String
        Get
            cAUTOFILLVALUE = "AUTOFILLVALUE"
        End Get
    End Property

    Public Overridable ReadOnly Property cFILTERVALUE() As String
        Get
            ' Four base values end in VALUE: SEQUENTIALNUMBERLASTVALUE, MULTIPLESEQUENCELASTVALUE,
            ' AUTOFILLVALUE and this one.
            cFILTERVALUE = "FILTERVALUE"
        End Get
    End Property

    Public Overridable ReadOnly Property cAUTOFILLTYPE() As String
        Get
            ' StartsWith("AUTOFILL") accepts three base values: "AUTOFILLID", "AUTOFILLVALUE" and
            ' "AUTOFILLTYPE".
            cAUTOFILLTYPE = "AUTOFILLTYPE"
        End Get
    End Property

    Public Overridable ReadOnly Property cSHOWICON() As String
        Get
            cSHOWICON = "SHOWICON"
        End Get
    End Property

    Public Overridable ReadOnly Property cISGEMADMIN() As String
        Get
            ' Contains("ADMIN") matches four base values: "ISADMINISTRATOR", "ADMINEMAIL",
            ' "ISGEMADMIN" and "ISCAPTUREADMIN".
            cISGEMADMIN = "ISGEMADMIN"
        End Get
    End Property

    Public Overridable ReadOnly Property cISCAPTUREADMIN() As String
        Get
            cISCAPTUREADMIN = "ISCAPTUREADMIN"
        End Get
    End Property

    Public Overridable ReadOnly Property cTACITLASTSIGNIN() As String
        Get
            cTACITLASTSIGNIN = "TACITLASTSIGNIN"
        End Get
    End Property

    Public Overridable ReadOnly Property cPEOPLE() As String
        Get
            cPEOPLE = "PEOPLE"
        End Get
    End Property

    Public Overridable ReadOnly Property cORGANIZATIONS() As String
        Get
            cORGANIZATIONS = "ORGANIZATIONS"
        End Get
    End Property

    Public Overridable ReadOnly Property cPRODUCTS() As String
        Get
            ' "PRODUCTS" is a prefix of cPRODUCTSERIALNUMBER's "PRODUCTSERIALNUMBER", so
            ' StartsWith(cPRODUCTS) is True for both values.
            cPRODUCTS = "PRODUCTS"
        End Get
    End Property

    Public Overridable ReadOnly Property cLASTMODIFIEDDATE() As String
        Get
            ' Six base values begin with LAST: LASTCHECKOUTPERSONID, LASTCHECKOUTTIME, LASTNAME,
            ' LASTSIGNON, LASTSIGNOFF and this one. TACITLASTSIGNIN does not begin with LAST.
            cLASTMODIFIEDDATE = "LASTMODIFIEDDATE"
        End Get
    End Property

    Public Overridable ReadOnly Property cISREAD() As String
        Get
            ' "ISREAD" is a prefix of cISREADONLY's "ISREADONLY", so StartsWith(cISREAD) accepts
            ' both values, and only an equality test tells them apart.
            cISREAD = "ISREAD"
        End Get
    End Property

    ''' <summary>
    ''' Six separate members, from 50 to 100 in steps of 10. Digits are allowed inside these names
    ''' because none of them starts with a digit. No member derives its value from another, so each
    ''' one a caller reads must be overridden on its own.
    ''' </summary>
    Public Overridable ReadOnly Property cIS50PERCENTUSED() As String
        Get
            ' An ordinal sort of the six values does not follow the numbers. "IS100PERCENTUSED"
            ' comes first because "1" sorts before "5", and it is followed by the 50 to 90 values
            ' in order.
            cIS50PERCENTUSED = "IS50PERCENTUSED"
        End Get
    End Property

    Public Overridable ReadOnly Property cIS60PERCENTUSED() As String
        Get
            cIS60PERCENTUSED = "IS60PERCENTUSED"
        End Get
    End Property

    Public Overridable ReadOnly Property cIS70PERCENTUSED() As String
        Get
            cIS70PERCENTUSED = "IS70PERCENTUSED"
        End Get
    End Property

    Public Overridable ReadOnly Property cIS80PERCENTUSED() As String
        Get
            cIS80PERCENTUSED = "IS80PERCENTUSED"
        End Get
    End Property

    Public Overridable ReadOnly Property cIS90PERCENTUSED() As String
        Get
            cIS90PERCENTUSED = "IS90PERCENTUSED"
        End Get
    End Property

    Public Overridable ReadOnly Property cIS100PERCENTUSED() As String
        Get
            ' This value is 16 characters long, one more than each of the five others in the
            ' group, which are 15. Code that slices these names at a fixed width would misread
            ' this one.
            cIS100PERCENTUSED = "IS100PERCENTUSED"
        End Get
    End Property

End Class
