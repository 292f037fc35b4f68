Option Strict On
Option Explicit On

''' <summary>
''' Base type whose every member returns Nothing. It holds no fields, so no getter has side effects
''' and every instance answers the same way. The class is not MustInherit, so it can be created
''' directly, and such an instance returns Nothing from every member. A derived class supplies
''' values only for the members it overrides. Every member it leaves alone still returns Nothing, so
''' code holding this type must be ready for Nothing from any member.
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
            ' Assigning to the property's own name sets the value the getter returns, and Get ends
            ' on the next line, so the result is Nothing. Every getter in this class follows this
            ' pattern. Nothing is not the same as an empty string. The = and <> operators treat
            ' the two as equal, but calling a String member such as Length or Trim on the result
            ' raises NullReferenceException.
            cID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cTYPEID() As String
        Get
            cTYPEID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cEXTERNALID() As String
        Get
            cEXTERNALID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cSECURITYID() As String
        Get
            cSECURITYID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cBARCODE() As String
        Get
            cBARCODE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cENTITYID() As String
        Get
            cENTITYID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cDEPARTMENTID() As String
        Get
            cDEPARTMENTID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cDEPARTMENTDIVSIONID() As String
        Get
            cDEPARTMENTDIVSIONID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLOCATIONID() As String
        Get
            cLOCATIONID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cDIVISIONID() As String
        Get
            cDIVISIONID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cDESCRIPTION() As String
        Get
            cDESCRIPTION = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cSUPPLEMENTALMARKUPID() As String
        Get
            cSUPPLEMENTALMARKUPID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cPREREQUISITEWORKFLOWID() As String
        Get
            cPREREQUISITEWORKFLOWID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cDATATYPE() As String
        Get
            cDATATYPE = Nothing
        End Get
    End Property

    ''' <summary>
    ''' The type is String even though other code may use the value as a number. Under Option Strict
    ''' On any numeric use needs an explicit conversion, and the caller must handle Nothing before
    ''' converting.
    ''' </summary>
    Public Overridable ReadOnly Property cLENGTH() As String
        Get
            cLENGTH = Nothing
        End Get
    End Property

    ''' <summary>
    ''' Like every member here, this returns String, not Boolean. Under Option Strict On, a caller
    ''' that needs a Boolean must convert the text explicitly, and must check for Nothing first in
    ''' case no override supplies a value.
    ''' </summary>
    Public Overridable ReadOnly Property cISMANDATORY() As String
        Get
            cISMANDATORY = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cDATETYPE() As String
        Get
            cDATETYPE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cISENCRYPTED() As String
        Get
            cISENCRYPTED = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cISMULTILINE() As String
        Get
            cISMULTILINE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cISSYSTEMLOCKED() As String
        Get
            cISSYSTEMLOCKED = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cISSYSTEMESSENTIAL() As String
        Get
            cISSYSTEMESSENTIAL = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cPARENTCAPTIONID() As String
        Get
            cPARENTCAPTIONID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cCOLUMNHEADINGCAPTIONID() As String
        Get
            cCOLUMNHEADINGCAPTIONID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cSORTORDER() As String
        Get
            cSORTORDER = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cSCALE() As String
        Get
            cSCALE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cCOLUMNWIDTH() As String
        Get
            cCOLUMNWIDTH = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cISCOLUMN() As String
        Get
            cISCOLUMN = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cISPERCENTAGE() As String
        Get
            cISPERCENTAGE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cAUTOFILLID() As String
        Get
            cAUTOFILLID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cIMAGE() As String
        Get
            cIMAGE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cFILENAME() As String
        Get
            cFILENAME = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cCONTENTTYPE() As String
        Get
            cCONTENTTYPE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cSUFFIX() As String
        Get
            cSUFFIX = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cPUBLISHEDDATE() As String
        Get
            cPUBLISHEDDATE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cVERSIONNUMBER() As String
        Get
            cVERSIONNUMBER = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cORIGINALCOPY() As String
        Get
            cORIGINALCOPY = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cCHECKEDOUT() As String
        Get
            cCHECKEDOUT = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLASTCHECKOUTPERSONID() As String
        Get
            cLASTCHECKOUTPERSONID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLASTCHECKOUTTIME() As String
        Get
            cLASTCHECKOUTTIME = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cPREVIOUSEDOCID() As String
        Get
            cPREVIOUSEDOCID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cCHECKEDINPERSONID() As String
        Get
            cCHECKEDINPERSONID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cORIGINALPATH() As String
        Get
            cORIGINALPATH = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cRECEIVEDDATE() As String
        Get
            cRECEIVEDDATE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cABSTRACT() As String
        Get
            cABSTRACT = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cDOCUMENTTYPEID() As String
        Get
            cDOCUMENTTYPEID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cCCLIST() As String
        Get
            cCCLIST = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cBCCLIST() As String
        Get
            cBCCLIST = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cSENDER() As String
        Get
            cSENDER = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cRECIPIENT() As String
        Get
            cRECIPIENT = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cSUBJECT() As String
        Get
            cSUBJECT = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cISLATESTVERSION() As String
        Get
            cISLATESTVERSION = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cPARENTEDOCID() As String
        Get
            cPARENTEDOCID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cEDOCID() As String
        Get
            cEDOCID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cOVEREDOCID() As String
        Get
            cOVEREDOCID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cDOWNEDOCID() As String
        Get
            cDOWNEDOCID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cBUTTONEDOCID() As String
        Get
            cBUTTONEDOCID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cCLASS() As String
        Get
            cCLASS = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cICONID() As String
        Get
            cICONID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cAUDIT() As String
        Get
            cAUDIT = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cISTYPEDEPENDENT() As String
        Get
            cISTYPEDEPENDENT = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cSTRINGID() As String
        Get
            cSTRINGID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLANGUAGEID() As String
        Get
            cLANGUAGEID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cCAPTIONID() As String
        Get
            cCAPTIONID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cERRORMESSAGEID() As String
        Get
            cERRORMESSAGEID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cBUTTONID() As String
        Get
            cBUTTONID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cTABLEID() As String
        Get
            cTABLEID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cUIFORMID() As String
        Get
            cUIFORMID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cMETHODID() As String
        Get
            cMETHODID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cFIELDID() As String
        Get
            cFIELDID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cSTOREDPROCEDUREID() As String
        Get
            cSTOREDPROCEDUREID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cAPPLICATIONID() As String
        Get
            cAPPLICATIONID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cPROFILEID() As String
        Get
            cPROFILEID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cAPPLICATIONGROUPID() As String
        Get
            cAPPLICATIONGROUPID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cACCESSSECURITYID() As String
        Get
            cACCESSSECURITYID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cACCESSGROUPID() As String
        Get
            cACCESSGROUPID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cPERSONID() As String
        Get
            cPERSONID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cPASSWORD() As String
        Get
            cPASSWORD = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cBACKGROUNDID() As String
        Get
            cBACKGROUNDID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cFONTID() As String
        Get
            cFONTID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cHEADINGFONTID() As String
        Get
            cHEADINGFONTID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cBUTTONFONTID() As String
        Get
            cBUTTONFONTID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cNOMINATEDSECURITYID() As String
        Get
            cNOMINATEDSECURITYID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cUSERGROUPID() As String
        Get
            cUSERGROUPID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cUSERID() As String
        Get
            cUSERID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cFIRSTNAME() As String
        Get
            cFIRSTNAME = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLASTNAME() As String
        Get
            cLASTNAME = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cUSERNAME() As String
        Get
            cUSERNAME = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLASTSIGNON() As String
        Get
            cLASTSIGNON = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLASTSIGNOFF() As String
        Get
            cLASTSIGNOFF = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cISADMINISTRATOR() As String
        Get
            cISADMINISTRATOR = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cISDEFAULT() As String
        Get
            cISDEFAULT = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cDISPLAYTABLELIST() As String
        Get
            cDISPLAYTABLELIST = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cSIZE() As String
        Get
            cSIZE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cCOLOR() As String
        Get
            cCOLOR = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cISBOLD() As String
        Get
            cISBOLD = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cISITALIC() As String
        Get
            cISITALIC = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cFONTNAME() As String
        Get
            cFONTNAME = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cHASDROPSHADOW() As String
        Get
            cHASDROPSHADOW = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cDROPSHADOWCOLORID() As String
        Get
            cDROPSHADOWCOLORID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cDROPSHADOWPIXELOFFSET() As String
        Get
            cDROPSHADOWPIXELOFFSET = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cSTRING() As String
        Get
            cSTRING = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cFOREIGNFIELDID() As String
        Get
            cFOREIGNFIELDID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cPRIMARYFIELDID() As String
        Get
            cPRIMARYFIELDID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cFILLTYPE() As String
        Get
            cFILLTYPE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cISREADONLY() As String
        Get
            cISREADONLY = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cPHYSICALID() As String
        Get
            cPHYSICALID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cMOVEDDATE() As String
        Get
            cMOVEDDATE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cNEWLOCATIONID() As String
        Get
            cNEWLOCATIONID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cARRIVEDDATE() As String
        Get
            cARRIVEDDATE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cSATISFIEDREQUESTID() As String
        Get
            cSATISFIEDREQUESTID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cRECIPIENTPERSONID() As String
        Get
            cRECIPIENTPERSONID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cMOVERPERSONID() As String
        Get
            cMOVERPERSONID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cPREVIOUSMOVEMENTID() As String
        Get
            cPREVIOUSMOVEMENTID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cNEWMETADATAPROFILEID() As String
        Get
            cNEWMETADATAPROFILEID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cFROMBARCODEREADER() As String
        Get
            cFROMBARCODEREADER = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cREQUESTDATE() As String
        Get
            cREQUESTDATE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cREQUIREDDATE() As String
        Get
            cREQUIREDDATE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cSATISFIEDDATE() As String
        Get
            cSATISFIEDDATE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cREQUESTORPERSONID() As String
        Get
            cREQUESTORPERSONID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cREQUESTREASON() As String
        Get
            cREQUESTREASON = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cCREATORPERSONID() As String
        Get
            cCREATORPERSONID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cFILTERBYTABLEID() As String
        Get
            cFILTERBYTABLEID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cFILTERBYFIELDID() As String
        Get
            cFILTERBYFIELDID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cFILTERTYPE() As String
        Get
            cFILTERTYPE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cFOREIGNKEYFIELDID() As String
        Get
            cFOREIGNKEYFIELDID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cPRIMETABLEID() As String
        Get
            cPRIMETABLEID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cFOREIGNTABLEID() As String
        Get
            cFOREIGNTABLEID = Nothing
        End Get
    End Property

    ''' <summary>
    ''' This is separate from cPRIMETABLEID and cPRIMETABLESECURITYID. Overriding any one of the
    ''' three leaves the other two returning Nothing.
    ''' </summary>
    Public Overridable ReadOnly Property cPRIMETABLE() As String
        Get
            cPRIMETABLE = Nothing
        End Get
    End Property

    ''' <summary>
    ''' This is separate from cFOREIGNTABLEID and cFOREIGNTABLESECURITYID, and each needs its own
    ''' override.
    ''' </summary>
    Public Overridable ReadOnly Property cFOREIGNTABLE() As String
        Get
            cFOREIGNTABLE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cPRIMETABLESECURITYID() As String
        Get
            cPRIMETABLESECURITYID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cFOREIGNTABLESECURITYID() As String
        Get
            cFOREIGNTABLESECURITYID = Nothing
        End Get
    End Property

    ''' <summary>
    ''' These four metadata profile members are separate properties, and each returns Nothing until
    ''' a derived class overrides it.
    ''' </summary>
    Public Overridable ReadOnly Property cMETADATAPROFILEID() As String
        Get
            cMETADATAPROFILEID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cSOURCEMETADATAPROFILEID() As String
        Get
            cSOURCEMETADATAPROFILEID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLINKMETADATAPROFILEID() As String
        Get
            cLINKMETADATAPROFILEID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cPARENTMETADATAPROFILEID() As String
        Get
            cPARENTMETADATAPROFILEID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cPARENTRETENTIONCODEID() As String
        Get
            cPARENTRETENTIONCODEID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cCHILDRETENTIONCODEID() As String
        Get
            cCHILDRETENTIONCODEID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cFILLTABLEID() As String
        Get
            cFILLTABLEID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cRECORDCATEGORYID() As String
        Get
            cRECORDCATEGORYID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cISVISIBLE() As String
        Get
            cISVISIBLE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cTACITID() As String
        Get
            cTACITID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cSOLICITATIONID() As String
        Get
            cSOLICITATIONID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cDETAILS() As String
        Get
            cDETAILS = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cKEYWORDS() As String
        Get
            cKEYWORDS = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cCREATEDDATE() As String
        Get
            cCREATEDDATE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cCURRENCYDATE() As String
        Get
            cCURRENCYDATE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cRTF() As String
        Get
            cRTF = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cWEIGHTINGID() As String
        Get
            cWEIGHTINGID = Nothing
        End Get
    End Property

    ''' <summary>
    ''' This is a separate member from cISREAD, and each must be overridden on its own.
    ''' </summary>
    Public Overridable ReadOnly Property cREAD() As String
        Get
            cREAD = Nothing
        End Get
    End Property

    ''' <summary>
    ''' This is a separate member from cISVISIBLE. Overriding one of them does not change what the
    ''' other returns.
    ''' </summary>
    Public Overridable ReadOnly Property cVISIBLE() As String
        Get
            cVISIBLE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cREPLIED() As String
        Get
            cREPLIED = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cISDRAFT() As String
        Get
            cISDRAFT = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cCREATORPERSONFULLNAME() As String
        Get
            cCREATORPERSONFULLNAME = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cCHILDCOUNT() As String
        Get
            cCHILDCOUNT = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cPARENTID() As String
        Get
            cPARENTID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cSTATUSID() As String
        Get
            cSTATUSID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cCORPORATEVOCABULARYID() As String
        Get
            cCORPORATEVOCABULARYID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cMAILLISTID() As String
        Get
            cMAILLISTID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cFORMAT() As String
        Get
            cFORMAT = Nothing
        End Get
    End Property

    ''' <summary>
    ''' The SEQUENTIALNUMBER members and the MULTIPLESEQUENCE members below are typed String like
    ''' the rest. A caller that treats one as a number must convert it explicitly and must handle
    ''' Nothing.
    ''' </summary>
    Public Overridable ReadOnly Property cSEQUENTIALNUMBERLENGTH() As String
        Get
            cSEQUENTIALNUMBERLENGTH = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cSEQUENTIALNUMBERPAD() As String
        Get
            cSEQUENTIALNUMBERPAD = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cSEQUENTIALNUMBERLASTVALUE() As String
        Get
            cSEQUENTIALNUMBERLASTVALUE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cMULTIPLESEQUENCEMASK() As String
        Get
            cMULTIPLESEQUENCEMASK = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cAUTONUMBERFORMATID() As String
        Get
            cAUTONUMBERFORMATID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cMULTIPLESEQUENCELASTVALUE() As String
        Get
            cMULTIPLESEQUENCELASTVALUE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cSECURITYGROUPID() As String
        Get
            cSECURITYGROUPID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cIMPORTANCEORDER() As String
        Get
            cIMPORTANCEORDER = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cMANAGERPERSONID() As String
        Get
            cMANAGERPERSONID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cWORKEMAIL() As String
        Get
            cWORKEMAIL = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cHOMEEMAIL() As String
        Get
            cHOMEEMAIL = Nothing
        End Get
    End Property

    ''' <summary>
    ''' cBEGINDATE and cENDDATE are independent here. No check links them, and overriding one leaves
    ''' the other returning Nothing.
    ''' </summary>
    Public Overridable ReadOnly Property cBEGINDATE() As String
        Get
            cBEGINDATE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cENDDATE() As String
        Get
            cENDDATE = Nothing
        End Get
    End Property

    ''' <summary>
    ''' The underscores are part of the name. An override must match them exactly, and callers must
    ''' write them as they stand.
    ''' </summary>
    Public Overridable ReadOnly Property cTIME_DUE() As String
        Get
            cTIME_DUE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cPERIODID() As String
        Get
            cPERIODID = Nothing
        End Get
    End Property

    ''' <summary>
    ''' The underscores are part of the name. A derived class that drops them declares a new member
    ''' and does not override this one.
    ''' </summary>
    Public Overridable ReadOnly Property cDATE_LAST_RUN() As String
        Get
            cDATE_LAST_RUN = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cRETURNS_MAILLIST() As String
        Get
            cRETURNS_MAILLIST = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cSENDER_EMAIL() As String
        Get
            cSENDER_EMAIL = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cSMTP_SERVER() As String
        Get
            cSMTP_SERVER = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cISACTIVE() As String
        Get
            cISACTIVE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cCODE() As String
        Get
            cCODE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cUIID() As String
        Get
            cUIID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cDATABASENAME() As String
        Get
            cDATABASENAME = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cTABLEMETHODID() As String
        Get
            cTABLEMETHODID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cSQL() As String
        Get
            cSQL = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cONINSERT() As String
        Get
            cONINSERT = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cONUPDATE() As String
        Get
            cONUPDATE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cONDELETE() As String
        Get
            cONDELETE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cTRIGGERACTION() As String
        Get
            cTRIGGERACTION = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cFOREACHROW() As String
        Get
            cFOREACHROW = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cOLDAS() As String
        Get
            cOLDAS = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cNEWAS() As String
        Get
            cNEWAS = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cCONDITION() As String
        Get
            cCONDITION = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cTRIGGERID() As String
        Get
            cTRIGGERID = Nothing
        End Get
    End Property

    ''' <summary>
    ''' The type is String, as in every member of this class. Any numeric use needs an explicit
    ''' conversion under Option Strict On, with Nothing handled first.
    ''' </summary>
    Public Overridable ReadOnly Property cSESSIONTIMEOUT() As String
        Get
            cSESSIONTIMEOUT = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cSESSIONTIMEOUTSCANNING() As String
        Get
            cSESSIONTIMEOUTSCANNING = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cRECORDLOCKTIMEOUT() As String
        Get
            cRECORDLOCKTIMEOUT = Nothing
        End Get
    End Property

    ''' <summary>
    ''' The three audit members are independent properties. Overriding one does not affect the other
    ''' two.
    ''' </summary>
    Public Overridable ReadOnly Property cAUDITLOGINS() As String
        Get
            cAUDITLOGINS = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cAUDITLOGOFFS() As String
        Get
            cAUDITLOGOFFS = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cAUDITUNSUCCESSFULLOGINS() As String
        Get
            cAUDITUNSUCCESSFULLOGINS = Nothing
        End Get
    End Property

    ''' <summary>
    ''' This class does not tie cMINCAPTIONWIDTH to cMAXCAPTIONWIDTH. Nothing here checks that one
    ''' value is not above the other, and either may be Nothing while the other is overridden.
    ''' </summary>
    Public Overridable ReadOnly Property cMINCAPTIONWIDTH() As String
        Get
            cMINCAPTIONWIDTH = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cMAXCAPTIONWIDTH() As String
        Get
            cMAXCAPTIONWIDTH = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cRECORDSPERPAGE() As String
        Get
            cRECORDSPERPAGE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cTACITREFRESHINTERVAL() As String
        Get
            cTACITREFRESHINTERVAL = Nothing
        End Get
    End Property

    ''' <summary>
    ''' The TACIT and SOLICIT members for currency period id and unit are four separate properties.
    ''' Supplying a TACIT value does not supply the matching SOLICIT one.
    ''' </summary>
    Public Overridable ReadOnly Property cTACITCURRENCYPERIODID() As String
        Get
            cTACITCURRENCYPERIODID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cSOLICITCURRENCYPERIODID() As String
        Get
            cSOLICITCURRENCYPERIODID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cTACITCURRENCYPERIODUNIT() As String
        Get
            cTACITCURRENCYPERIODUNIT = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cSOLICITCURRENCYPERIODUNIT() As String
        Get
            cSOLICITCURRENCYPERIODUNIT = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cTACITDEFAULTWEIGHTINGID() As String
        Get
            cTACITDEFAULTWEIGHTINGID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cINSTALLDATE() As String
        Get
            cINSTALLDATE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cADMINEMAIL() As String
        Get
            cADMINEMAIL = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cINSTALLDIR() As String
        Get
            cINSTALLDIR = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cRECORDSETLIMIT() As String
        Get
            cRECORDSETLIMIT = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cAPPLIESTOTYPEID() As String
        Get
            cAPPLIESTOTYPEID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cFIELDLINKID() As String
        Get
            cFIELDLINKID = Nothing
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
            [cDATE] = Nothing
        End Get
    End Property

    ''' <summary>
    ''' This is a separate member from cID, so overriding one does not supply the other.
    ''' </summary>
    Public Overridable ReadOnly Property cRECORDID() As String
        Get
            cRECORDID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cRECORDEXTERNALID() As String
        Get
            cRECORDEXTERNALID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cCREATEDBYAPPLICATION() As String
        Get
            cCREATEDBYAPPLICATION = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cERRORDATE() As String
        Get
            cERRORDATE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cERROR() As String
        Get
            cERROR = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cOCCURREDIN() As String
        Get
            cOCCURREDIN = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cSTACKTRACE() As String
        Get
            cSTACKTRACE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cPARTNUMBER() As String
        Get
            cPARTNUMBER = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cORIGINATINGORGANISATIONENTITYID() As String
        Get
            cORIGINATINGORGANISATIONENTITYID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cHELPFILE() As String
        Get
            cHELPFILE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cPRODUCTSERIALNUMBER() As String
        Get
            cPRODUCTSERIALNUMBER = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cISYSINDEXED() As String
        Get
            cISYSINDEXED = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cTITLEBASE() As String
        Get
            cTITLEBASE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cDATAOBJECTS() As String
        Get
            cDATAOBJECTS = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cFORMATXML() As String
        Get
            cFORMATXML = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cDBTYPE() As String
        Get
            cDBTYPE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cCONNECTION() As String
        Get
            cCONNECTION = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cDATASOURCE() As String
        Get
            cDATASOURCE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cDAYSTORETURN() As String
        Get
            cDAYSTORETURN = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cDATETORETURN() As String
        Get
            cDATETORETURN = Nothing
        End Get
    End Property

    ''' <summary>
    ''' This starts seven blocks of four parallel members, running from ONE to FOUR within each
    ''' block. Each member is a separate Overridable property. Overriding one leaves the other three
    ''' in its block returning Nothing, so a derived class must override each one it needs.
    ''' </summary>
    Public Overridable ReadOnly Property cLIFECYCLEONEPERIODID() As String
        Get
            cLIFECYCLEONEPERIODID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLETWOPERIODID() As String
        Get
            cLIFECYCLETWOPERIODID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLETHREEPERIODID() As String
        Get
            cLIFECYCLETHREEPERIODID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLEFOURPERIODID() As String
        Get
            cLIFECYCLEFOURPERIODID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLEONESTARTINGEVENTID() As String
        Get
            cLIFECYCLEONESTARTINGEVENTID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLETWOSTARTINGEVENTID() As String
        Get
            cLIFECYCLETWOSTARTINGEVENTID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLETHREESTARTINGEVENTID() As String
        Get
            cLIFECYCLETHREESTARTINGEVENTID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLEFOURSTARTINGEVENTID() As String
        Get
            cLIFECYCLEFOURSTARTINGEVENTID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLEONEPERIODAFTERSTARTINGEVENT() As String
        Get
            cLIFECYCLEONEPERIODAFTERSTARTINGEVENT = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLETWOPERIODAFTERSTARTINGEVENT() As String
        Get
            cLIFECYCLETWOPERIODAFTERSTARTINGEVENT = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLETHREEPERIODAFTERSTARTINGEVENT() As String
        Get
            cLIFECYCLETHREEPERIODAFTERSTARTINGEVENT = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLEFOURPERIODAFTERSTARTINGEVENT() As String
        Get
            cLIFECYCLEFOURPERIODAFTERSTARTINGEVENT = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLEONERACTIONID() As String
        Get
            cLIFECYCLEONERACTIONID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLETWORACTIONID() As String
        Get
            cLIFECYCLETWORACTIONID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLETHREERACTIONID() As String
        Get
            cLIFECYCLETHREERACTIONID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLEFOURRACTIONID() As String
        Get
            cLIFECYCLEFOURRACTIONID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLEONECUSTODYENTITYID() As String
        Get
            cLIFECYCLEONECUSTODYENTITYID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLETWOCUSTODYENTITYID() As String
        Get
            cLIFECYCLETWOCUSTODYENTITYID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLETHREECUSTODYENTITYID() As String
        Get
            cLIFECYCLETHREECUSTODYENTITYID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLEFOURCUSTODYENTITYID() As String
        Get
            cLIFECYCLEFOURCUSTODYENTITYID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLEONEDUEDATE() As String
        Get
            cLIFECYCLEONEDUEDATE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLETWODUEDATE() As String
        Get
            cLIFECYCLETWODUEDATE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLETHREEDUEDATE() As String
        Get
            cLIFECYCLETHREEDUEDATE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLEFOURDUEDATE() As String
        Get
            cLIFECYCLEFOURDUEDATE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLEONEACTUALDATE() As String
        Get
            cLIFECYCLEONEACTUALDATE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLETWOACTUALDATE() As String
        Get
            cLIFECYCLETWOACTUALDATE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLETHREEACTUALDATE() As String
        Get
            cLIFECYCLETHREEACTUALDATE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLIFECYCLEFOURACTUALDATE() As String
        Get
            cLIFECYCLEFOURACTUALDATE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cRETENTIONCODEID() As String
        Get
            cRETENTIONCODEID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLEVEL() As String
        Get
            cLEVEL = Nothing
        End Get
    End Property

    ''' <summary>
    ''' A derived class must use this long name exactly as it stands. Any other spelling declares a
    ''' new member and leaves this one returning Nothing.
    ''' </summary>
    Public Overridable ReadOnly Property cDEPARTMENTREPORTSTODEPARTMENTDIVISIONID() As String
        Get
            cDEPARTMENTREPORTSTODEPARTMENTDIVISIONID = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cROW() As String
        Get
            cROW = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cAUTOFILLVALUE() As String
        Get
            cAUTOFILLVALUE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cFILTERVALUE() As String
        Get
            cFILTERVALUE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cAUTOFILLTYPE() As String
        Get
            cAUTOFILLTYPE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cSHOWICON() As String
        Get
            cSHOWICON = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cISGEMADMIN() As String
        Get
            cISGEMADMIN = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cISCAPTUREADMIN() As String
        Get
            cISCAPTUREADMIN = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cTACITLASTSIGNIN() As String
        Get
            cTACITLASTSIGNIN = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cPEOPLE() As String
        Get
            cPEOPLE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cORGANIZATIONS() As String
        Get
            cORGANIZATIONS = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cPRODUCTS() As String
        Get
            cPRODUCTS = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cLASTMODIFIEDDATE() As String
        Get
            cLASTMODIFIEDDATE = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cISREAD() As String
        Get
            cISREAD = Nothing
        End Get
    End Property

    ''' <summary>
    ''' Six separate members, from 50 to 100 in steps of 10. Digits are allowed inside these names
    ''' because none of them starts with a digit. No member derives its value from another, so each
    ''' one a caller reads must be overridden on its own.
    ''' </summary>
    Public Overridable ReadOnly Property cIS50PERCENTUSED() As String
        Get
            cIS50PERCENTUSED = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cIS60PERCENTUSED() As String
        Get
            cIS60PERCENTUSED = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cIS70PERCENTUSED() As String
        Get
            cIS70PERCENTUSED = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cIS80PERCENTUSED() As String
        Get
            cIS80PERCENTUSED = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cIS90PERCENTUSED() As String
        Get
            cIS90PERCENTUSED = Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property cIS100PERCENTUSED() As String
        Get
            cIS100PERCENTUSED = Nothing
        End Get
    End Property

End Class
