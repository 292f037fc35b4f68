Public Class clsDBConstants

    ''' <summary>
    ''' Equal to Integer.MinValue, the lowest Integer, so it can mark an unset Integer; a real value
    ''' of -2147483648 can't be told apart from it.
    ''' </summary>
    Public Const cintNULL_INT As Integer = -2147483648
    Public Const cstrNULL_STR As String = ""

    ' Add your new methods here
    Public Enum Methods
        ''' <summary>
        ''' Members without a value take the previous one plus one, so a member inserted mid-list
        ''' renumbers every member after it. For example, cMOVE = 8 leaves 7 unused and cBOOLEAN
        ''' ends at 27.
        ''' </summary>
        cSELECT = 1
        cSEARCH
        cADD
        cMODIFY
        cDELETE
        cPROCESS
        cMOVE = 8
        cSORT
        cREQUEST
        cPRINT
        cVIEW
        cCLONE
        cSAVEAS = 16
        cIMPORT
        cEXTERNALID = 19
        cBARCODE
        cMETADATA
        cRANGE
        cSAVESEARCH
        cREPLAY
        cEXPORT
        cNEWPART
        cBOOLEAN
    End Enum

    ' Add your new ui forms here
    Public Enum UIForms
        cLOGIN = 1
        cAPPLICATION
        cMAIN
        cSTANDARD
        cMENU
        cSEARCH_MENU
        cSEARCH
        cMASK
        cERROR
        cLOGOFF
    End Enum

    'Add your buttons here
    Public Enum Buttons
        ' METHODS
        cMETHOD_SEARCH = 1
        ''' <summary>
        ''' Numbers here don't match Methods: cMETHOD_ADD is 2 but Methods.cADD is 3, so a cast
        ''' between the two enums names a different action.
        ''' </summary>
        cMETHOD_ADD
        cMETHOD_MODIFY
        cMETHOD_DELETE
        cMETHOD_PROCESS
        cMETHOD_MOVE
        cMETHOD_SORT
        cMETHOD_REQUEST
        cMETHOD_PRINT
        cMETHOD_VIEW
        cMETHOD_CLONE
        cMETHOD_SELECT
        cMETHOD_SAVEAS
        cMETHOD_IMPORT
        cMETHOD_EXPORT
        cMETHOD_EXTERNALID
        cMETHOD_BARCODE
        cMETHOD_METADATA
        cMETHOD_RANGE
        ' LOGIN FORM
        cFRMLOGIN_LOGIN
        ' MAIN FORM
        cFRMMAIN_LOGOFF
        ' SEARCH FORM
        cFRMSEARCH_FIND
        ' MASK SEARCH
        cBTNOK
        cBTNBACK
        cBTNCANCEL
        cFRMMASK_UPLOAD
        cBTNAPPLY
        cBTNCALENDAR
        cBTNERASER
        cBTNHIDEPANEL
        cBTNSHOWPANEL
        cBTNHIDETABLE
        cBTNSHOWTABLE
        cBTNLINK
        cBTNNEXTPAGE
        cBTNPREVPAGE
        cBTNPREVOBJ
        cBTNVIEW
        cFRMBACK
        ' Calendar Popup Buttons
        cBTN_CAL_OK
        cBTN_CAL_CANCEL
        cBTN_TYPE_SELECT
        'MessageBox
        cBTN_MESSAGEBOX_OK = 45
        cBTN_MESSAGEBOX_YES
        cBTN_MESSAGEBOX_NO

    End Enum

    ' Add your captions ...
    Public Enum Captions
        cFRMLOGIN_USERNAME = 1
        cFRMLOGIN_PASSWORD
        cFRMLOGIN_VERSION
        cFRMMASK_NEWFILE
    End Enum

    'Add your new defined field types here.
    Public Enum clsAutoFillTypes
        'TODAY_DATE is used for Access DB as TODAY is a reserved word.
        TODAY_DATE = 1
        LOGGED_IN_PERSON
        SELECTED_ITEM_EXTERNALID
        SELECTED_ITEM_ID
        SELECTED_ITEM_TABLE
        LAST_MOVEMENT
        MONTHS_FROM_DATE
        LOGGED_PERSON_SECURITYID
        LOGGED_IN_USER_PROFILE
        AUTO_NUMBER_FORMAT
        USER_VALUE
        'Types for days, week and year
        WEEKS_FROM_DATE
        DAYS_FROM_DATE
        YEARS_FROM_DATE
    End Enum

    ' Filter types.
    Public Enum clsFilterTypes
        TABLE = 1
        IS_NULL 'Ie. Is there anything entered here.
        LOGGED_IN_PERSON
        LOGGED_IN_USERPROFILE
        PARENT_FIELD
        USER_VALUE
        TODAY
        CURRENT_MONTH
        CURRENT_YEAR
    End Enum

    Public Enum clsTableClassTypes
        ''' <summary>
        ''' No member has 1 or 4, so a stored 1 or 4 casts to an unnamed value.
        ''' </summary>
        SYSTEM_ESSENTIAL = 2
        SYSTEM_LOCKED = 3
        APPLICATION = 5
        LINK_TABLE = 6
        LINK_TABLE_ESSENTIAL = 7
    End Enum

    Public Enum clsDateTypes
        DATE_ONLY = 1
        DATE_AND_TIME = 2
        TIME_ONLY = 3
    End Enum

    ' Types of the objects that name their table by type rather than by table name.
    Public Enum clsObjectTypes
        eColor = 1
        eEDOC
        eErrorMessage
        eFilter
        eHelpScreen
        eIcon
    End Enum

    ' This enumeration lists the values assigned here to Tacit Knowledge plug-in
    'Compent.  The values are those given out by Tacit and they should not be
    'modified
    Enum enmSpellCheck_TypeID
        None = 0
        Ocx = 1
        Word = 2
        All = 3
    End Enum
End Class
