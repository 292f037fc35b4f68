''' <summary>
''' Fixed display names, page names, file names, setting keys and code strings, kept as Public Const
''' members in small classes that have no fields, instances or methods. Each class serves only as a
''' grouping, so callers read a value as clsSystemX.cNAME without creating an object. Because the
''' members are Const, the compiler copies each value into every caller, and callers in other
''' assemblies see a changed value only after they are rebuilt. Some text appears in more than one
''' class, such as the icon names in clsSystemEDOC and clsSystemIcon and the background name in
''' clsSystemEDOC and clsSystemBackground, so a change to that text must be made in each place.
''' </summary>
Public Class clsSystemSecurity
    Public Const cBASIC As String = "Basic"
End Class

Public Class clsSystemLanguage
    Public Const cENGLISH As String = "English"
End Class

Public Class clsSystemEDOC
    Public Const cBACKGROUND As String = "Standard Background"
    Public Const cBUTTON_MAIN As String = "Standard Button"
    Public Const cICON_OBJECT As String = "Objects"
    Public Const cICON_BACKGROUND As String = "Backgrounds"
    Public Const cICON_BUTTON As String = "Buttons"
    Public Const cICON_CAPTION As String = "Captions"
    Public Const cICON_EDOC As String = "EDOCs"
    Public Const cICON_ERRORMESSAGE As String = "Error Messages"
    Public Const cICON_FIELD As String = "Fields"
    Public Const cICON_LANGUAGE As String = "Languages"
    Public Const cICON_PERSON As String = "People"
    Public Const cICON_SECURITY As String = "Securities"
    Public Const cICON_TABLE As String = "Tables"
    ''' <summary>
    ''' The hover and down names are the base icon name plus a suffix in parentheses, so "People"
    ''' becomes "People (Over)" and "People (Down)"; only People and Securities have these variants.
    ''' </summary>
    Public Const cICON_HOVER_PERSON As String = "People (Over)"
    Public Const cICON_DOWN_PERSON As String = "People (Down)"
    Public Const cICON_HOVER_SECURITY As String = "Securities (Over)"
    Public Const cICON_DOWN_SECURITY As String = "Securities (Down)"
End Class

Public Class clsSystemBackground
    Public Const cBACKGROUND As String = "Standard Background"
End Class

Public Class clsSystemIcon
    Public Const cICON_OBJECT As String = "Objects"
    Public Const cICON_BACKGROUND As String = "Backgrounds"
    Public Const cICON_BUTTON As String = "Buttons"
    Public Const cICON_CAPTION As String = "Captions"
    Public Const cICON_EDOC As String = "EDOCs"
    Public Const cICON_ERRORMESSAGE As String = "Error Messages"
    Public Const cICON_FIELD As String = "Fields"
    Public Const cICON_LANGUAGE As String = "Languages"
    Public Const cICON_PERSON As String = "People"
    Public Const cICON_SECURITY As String = "Securities"
    Public Const cICON_TABLE As String = "Tables"
    Public Const cICON_HOVER_PERSON As String = "People (Over)"
    Public Const cICON_DOWN_PERSON As String = "People (Down)"
    Public Const cICON_HOVER_SECURITY As String = "Securities (Over)"
    Public Const cICON_DOWN_SECURITY As String = "Securities (Down)"
End Class

Public Class clsSystemFont
    ''' <summary>
    ''' The font name and colour are plain strings, and the colour is a name rather than a colour
    ''' value. The size is an Integer, and bold and italic are Booleans.
    ''' </summary>
    Public Const cFONT As String = "Arial"
    Public Const cSIZE As Integer = 12
    Public Const cCOLOR As String = "Black"
    Public Const cIS_BOLD As Boolean = True
    Public Const cIS_ITALIC As Boolean = False
End Class


Public Class clsSystemString
    Public Const cCAPTION_USERNAME As String = "User Name"
    Public Const cCAPTION_PASSWORD As String = "Password"
    Public Const cBUTTON_LOGIN As String = "Login"
    Public Const cBUTTON_LOGOFF As String = "Logoff"
    Public Const cBUTTON_LIST As String = "List"
    Public Const cBUTTON_FIND As String = "Find"
    Public Const cCAPTION_VERSION As String = "Version"
    Public Const cBUTTON_OK As String = "OK"
    Public Const cBUTTON_BACK As String = "Back"
    Public Const cBUTTON_LINK As String = "Link"
    Public Const cBUTTON_CANCEL As String = "Cancel"
    ''' <summary>
    ''' This caption includes its own trailing colon, which the other captions in this class do not,
    ''' so the colon is part of the stored text.
    ''' </summary>
    Public Const cCAPTION_NEWFILE As String = "New File:"
    Public Const cBUTTON_UPLOAD As String = "Upload"
    Public Const cBUTTON_APPLY As String = "Apply"
End Class

Public Class clsSystemUIForms
    ''' <summary>
    ''' Page names are bare file names with the .aspx extension and no folder. cSTANDARD names a
    ''' ucTopBar page, while the others begin with frm.
    ''' </summary>
    Public Const cLOGIN As String = "frmLogin.aspx"
    Public Const cAPPLICATION As String = "frmApplication.aspx"
    Public Const cMAIN As String = "frmMain.aspx"
    Public Const cMENU As String = "frmMenu.aspx"
    Public Const cSTANDARD As String = "ucTopBar.aspx"
    ''' <summary>
    ''' The search from a menu and the search of a table are one page.
    ''' </summary>
    Public Const cSEARCH_MENU As String = "frmSearch.aspx"
    Public Const cSEARCH As String = "frmSearch.aspx"
    Public Const cMASK As String = "frmMask.aspx"
    Public Const cERROR As String = "frmError.aspx"
    Public Const cLOGOFF As String = "frmLogoff.aspx"
End Class

Public Class clsSystemMethods
    Public Const cSEARCH As String = "Search"
    Public Const cADD As String = "Add"
    Public Const cMODIFY As String = "Modify"
    Public Const cDELETE As String = "Delete"
    Public Const cPROCESS As String = "Process"
    Public Const cMOVE As String = "Move"
    Public Const cSORT As String = "Sort"
    Public Const cREQUEST As String = "Request"
    Public Const cPRINT As String = "Print"
    Public Const cVIEW As String = "View"
    Public Const cCLONE As String = "Clone"
    Public Const cSELECT As String = "Select"
    ''' <summary>
    ''' "Save As" and "External ID" contain a space, so any string comparison with them must include
    ''' the space. The other method names here are single words.
    ''' </summary>
    Public Const cSAVEAS As String = "Save As"
    Public Const cIMPORT As String = "Import"
    Public Const cEXPORT As String = "Export"
    Public Const cEXTERNALID As String = "External ID"
    Public Const cBARCODE As String = "Barcode"
    Public Const cMETADATA As String = "Metadata"
    Public Const cRANGE As String = "Range"
End Class

Public Class clsSystemApplication
    ' Names of application.
    Public Const cSTANDARD As String = "Standard"

    ' Tacit.
    Public Const cTACIT As String = "Tacit Knowledge"
End Class

Public Class clsSystemPerson
    Public Const cADMIN As String = "Administrator"
    Public Const cADAM As String = "Adam"
    Public Const cTEST As String = "Test"
End Class

Public Class clsSystemProfile
    ''' <summary>
    ''' The administrator entry here is "a", whereas clsSystemPerson.cADMIN is "Administrator".
    ''' cADAM and cTEST hold the same text in both classes.
    ''' </summary>
    Public Const cADMIN As String = "a"
    Public Const cADAM As String = "Adam"
    Public Const cTEST As String = "Test"
End Class

Public Class clsSystemSecurityGroup
    ''' <summary>
    ''' "Administrator" is the same text as clsSystemPerson.cADMIN and clsSystemUserGroup.cADMIN.
    ''' </summary>
    Public Const cADMIN As String = "Administrator"
End Class

Public Class clsSystemType
    ''' <summary>
    ''' These type names are singular ("Button", "Caption"), while the matching icon names above are
    ''' plural ("Buttons", "Captions"), so the two sets cannot be exchanged in comparisons.
    ''' </summary>
    Public Const cSTRING_BUTTON As String = "Button"
    Public Const cSTRING_CAPTION As String = "Caption"
    Public Const cSTRING_ERRORMESSAGE As String = "Error Message"
End Class

Public Class clsSystemUserGroup
    Public Const cADMIN As String = "Administrator"
End Class

Public Class clsSystemWeighting
    ''' <summary>
    ''' The ten weighting strings have no numeric value of their own. Their order of declaration
    ''' does not rank them at run time, and comparisons are by exact text.
    ''' </summary>
    Public Const cRUMOUR As String = "Rumour"
    Public Const cSOME_AUTHORITY As String = "Some authority"
    Public Const cGOOD_AUTHORITY As String = "Good authority"
    Public Const cRESEPECTED_AUTHORITY As String = "Respected authority"
    Public Const cTRUSTED_AUTHORITY As String = "Trusted authority"
    Public Const cGUARANTEED_AUTHORITY As String = "Guaranteed authority"
    Public Const cKNOWN_FACT As String = "Known fact"
    Public Const cPERSONALLY_VERIFIED As String = "Personally verified"
    Public Const cMULTIPLE_VERIFICATIONS As String = "Multiple written verifications, including personal"
    Public Const cABSOLUTELY_VERIFIABLE As String = "Absolutely verifiable, evidence standard"
End Class

Public Class clsSystemPeriod

    ' Hours.
    Public Const cH As String = "H"
    ''' <summary>
    ''' Each period code is a unit letter, either alone or followed by a count starting at 2; cH2 is
    ''' "H2". Hours go up to H23, days to D7, weeks to W4 and months to M12. Years have only the
    ''' bare letter "Y".
    ''' </summary>
    Public Const cH2 As String = "H2"
    Public Const cH3 As String = "H3"
    Public Const cH4 As String = "H4"
    Public Const cH5 As String = "H5"
    Public Const cH6 As String = "H6"
    Public Const cH7 As String = "H7"
    Public Const cH8 As String = "H8"
    Public Const cH9 As String = "H9"
    Public Const cH10 As String = "H10"
    Public Const cH11 As String = "H11"
    Public Const cH12 As String = "H12"
    Public Const cH13 As String = "H13"
    Public Const cH14 As String = "H14"
    Public Const cH15 As String = "H15"
    Public Const cH16 As String = "H16"
    Public Const cH17 As String = "H17"
    Public Const cH18 As String = "H18"
    Public Const cH19 As String = "H19"
    Public Const cH20 As String = "H20"
    Public Const cH21 As String = "H21"
    Public Const cH22 As String = "H22"
    Public Const cH23 As String = "H23"

    ' Days.
    Public Const cD As String = "D"
    Public Const cD2 As String = "D2"
    Public Const cD3 As String = "D3"
    Public Const cD4 As String = "D4"
    Public Const cD5 As String = "D5"
    Public Const cD6 As String = "D6"
    Public Const cD7 As String = "D7"

    ' Weeks.
    Public Const cW As String = "W"
    Public Const cW2 As String = "W2"
    Public Const cW3 As String = "W3"
    Public Const cW4 As String = "W4"

    ' Months.
    Public Const cM As String = "M"
    Public Const cM2 As String = "M2"
    Public Const cM3 As String = "M3"
    Public Const cM4 As String = "M4"
    Public Const cM5 As String = "M5"
    Public Const cM6 As String = "M6"
    Public Const cM7 As String = "M7"
    Public Const cM8 As String = "M8"
    Public Const cM9 As String = "M9"
    Public Const cM10 As String = "M10"
    Public Const cM11 As String = "M11"
    Public Const cM12 As String = "M12"

    ' Years.
    Public Const cY As String = "Y"
End Class

''' <summary>
''' The value is the name of a format, not a numbering pattern itself.
''' </summary>
Public Class clsSystemAutoNumberFormat
    ' Incident Format name.
    Public Const cIncident As String = "Incident Format Number"
End Class

Public Class clsSystemFiles
    ''' <summary>
    ''' The licence file names have no directory part, so the folder must be supplied wherever a
    ''' file is opened. The licence files differ only by extension: .one, .but, .tac, .gem, .cap,
    ''' .hss and .api.
    ''' </summary>
    Public Const cstrLICENCE_FILE_K1 As String = "LicenceFile.one"
    Public Const cstrLICENCE_FILE_BUTTON As String = "LicenceFile.but"
    Public Const cstrLICENCE_FILE_TACIT As String = "LicenceFile.tac"
    Public Const cstrLICENCE_FILE_GEM As String = "LicenceFile.gem"
    Public Const cstrLICENCE_FILE_CAPTURE As String = "LicenceFile.cap"
    Public Const cstrLICENCE_FILE_HSSM As String = "LicenceFile.hss"
    Public Const cstrLICENCE_FILE_MINIAPI As String = "LicenceFile.api"
    Public Const cstrINSTALLATION_FILE As String = "InstallationFile.txt"
    Public Const cstrACTIVATIONKEY_FILE As String = "ActivationKey.txt"
    Public Const cstrCONNECTION_FILE As String = "TORMEVEL.ecs"
    Public Const cstrINSTALLINFO_FILE As String = "K1Instll.inf"
End Class

Public Class clsSystemCode
    ''' <summary>
    ''' Only two status codes are defined, and they are compared as text.
    ''' </summary>
    Public Const cACTIVE As String = "Active"
    Public Const cINACTIVE As String = "Inactive"
End Class

Public Class clsSystemSettings
    ''' <summary>
    ''' These are the names under which settings are looked up, not the setting values. For example,
    ''' cCONNECTIONSTRING is the key "ConnectionString", not a connection string.
    ''' </summary>
    Public Const cCONNECTIONSTRING As String = "ConnectionString"
    Public Const cCONNECTIONTYPE As String = "ConnectionType"
    Public Const cWEBSERVICEURL As String = "WebServiceURL"
    Public Const cINSTALLDIR As String = "InstallDir"
    Public Const cGEMINDEXDIR As String = "GEMIndex"
    Public Const cISYSINDEXDIR As String = "ISYSIndex"
End Class

Public Class clsSystemLicenceInfo
    ''' <summary>
    ''' The spelling differs across keys: cK1, cTACIT and cRECCAPTURE use "Licence", while cBUTTON
    ''' and cSCAN use "License", and cGEM has no "Info" suffix. Lookups depend on the exact text, so
    ''' keep each key exactly as written.
    ''' </summary>
    Public Const cK1 As String = "K1LicenceInfo"
    Public Const cBUTTON As String = "ButtonLicenseInfo"
    Public Const cSCAN As String = "HSSMLicenseInfo"
    Public Const cTACIT As String = "TacitLicenceInfo"
    Public Const cGEM As String = "GEMLicence"
    Public Const cRECCAPTURE As String = "RecCaptureLicenceInfo"
End Class
