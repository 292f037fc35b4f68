' Overrides stored procedure names for the Oracle variant. A caller reading a property through a
' clsSystemStoredProcedureBase reference to this class gets the value here when the property is
' overridden, and the base literal otherwise. The overrides are of two kinds: some repeat the base
' text exactly, and others shorten a trailing verb, turning _Insert into _Ins, _Update into _Upd
' and _Delete into _Del. No state is kept, and each getter returns a literal.
Imports System.Web

''' <summary>
''' Only a subset of the base properties is overridden. The link, multiple sequence, task, SPTk and
''' CAPTURE_SYSTEMCHECK names come straight from clsSystemStoredProcedureBase.
''' </summary>
Public Class clsSystemStoredProcedureBase_Oracle
  Inherits clsSystemStoredProcedureBase

  ''' <summary>
  ''' From here through cTASK_ACTIVATION, apart from the email announcement entry, the strings equal
  ''' the base values. Editing only the base literal would therefore leave the name unchanged for
  ''' instances of this class.
  ''' </summary>
  Public Overrides ReadOnly Property cGETLIST() As String
    Get
      cGETLIST = "SPSys_Get_List"
    End Get
  End Property

  Public Overrides ReadOnly Property cGETITEM() As String
    Get
      cGETITEM = "SPSys_Get_Item"
    End Get
  End Property

  Public Overrides ReadOnly Property cINSERT() As String
    Get
      cINSERT = "SPSys_Insert"
    End Get
  End Property

  Public Overrides ReadOnly Property cUPDATE() As String
    Get
      cUPDATE = "SPSys_Update"
    End Get
  End Property

  Public Overrides ReadOnly Property cDELETE() As String
    Get
      cDELETE = "SPSys_Delete"
    End Get
  End Property

  Public Overrides ReadOnly Property cINCREMENT() As String
    Get
      cINCREMENT = "SPSys_Increment"
    End Get
  End Property

  Public Overrides ReadOnly Property cLOGIN() As String
    Get
      cLOGIN = "SPSys_Login_Get_Item"
    End Get
  End Property

  Public Overrides ReadOnly Property cPROFILE_GETDEFAULT() As String
    Get
      cPROFILE_GETDEFAULT = "SPSys_Profile_Get_Default"
    End Get
  End Property

  Public Overrides ReadOnly Property cGETLASTMOVEMENT() As String
    Get
      cGETLASTMOVEMENT = "SPSys_Log_Get_LastMovement"
    End Get
  End Property

  Public Overrides ReadOnly Property cLINKTABLE_GETLIST() As String
    Get
      cLINKTABLE_GETLIST = "SPSys_LinkTable_Get_List"
    End Get
  End Property

  Public Overrides ReadOnly Property cK1CONFIG_GETDEFAULT() As String
    Get
      cK1CONFIG_GETDEFAULT = "SPSys_K1Config_Get_Default"
    End Get
  End Property

  ''' <summary>
  ''' The base returns SPTask_EmailAnnouncement_Send_Delete and this override returns
  ''' SPTask_EmailAnnouncement_Send_Del, so only the final Delete becomes Del while the property
  ''' name keeps the long form.
  ''' </summary>
  Public Overrides ReadOnly Property cSPTask_EmailAnnouncement_Send_Delete() As String
    Get
      cSPTask_EmailAnnouncement_Send_Delete = "SPTask_EmailAnnouncement_Send_Del"
    End Get
  End Property

  Public Overrides ReadOnly Property cTASK_ACTIVATION() As String
    Get
      cTASK_ACTIVATION = "SPSysUtility_Task_Activation"
    End Get
  End Property

  ''' <summary>
  ''' The SPDrm overrides start here. Each keeps the base text up to the last underscore and
  ''' shortens the verb, so cDRM_INSERTFIELD gives SPDrm_Field_Insert on a base instance and
  ''' SPDrm_Field_Ins on an instance of this class.
  ''' </summary>
  Public Overrides ReadOnly Property cDRM_ACHECK() As String
    Get
      cDRM_ACHECK = "SPDrm_aCheck_Ins"
    End Get
  End Property

  Public Overrides ReadOnly Property cDRM_DELETEERRORMESSAGE() As String
    Get
      cDRM_DELETEERRORMESSAGE = "SPDrm_ErrorMessage_Del"
    End Get
  End Property

  Public Overrides ReadOnly Property cDRM_INSERTERRORMESSAGE() As String
    Get
      cDRM_INSERTERRORMESSAGE = "SPDrm_ErrorMessage_Ins"
    End Get
  End Property

  Public Overrides ReadOnly Property cDRM_UPDATEERRORMESSAGE() As String
    Get
      cDRM_UPDATEERRORMESSAGE = "SPDrm_ErrorMessage_Upd"
    End Get
  End Property

  Public Overrides ReadOnly Property cDRM_DELETEFIELD() As String
    Get
      cDRM_DELETEFIELD = "SPDrm_Field_Del"
    End Get
  End Property

  Public Overrides ReadOnly Property cDRM_INSERTFIELD() As String
    Get
      cDRM_INSERTFIELD = "SPDrm_Field_Ins"
    End Get
  End Property

  Public Overrides ReadOnly Property cDRM_UPDATEFIELD() As String
    Get
      cDRM_UPDATEFIELD = "SPDrm_Field_Upd"
    End Get
  End Property

  Public Overrides ReadOnly Property cDRM_INSERTFIELDLINK() As String
    Get
      cDRM_INSERTFIELDLINK = "SPDrm_FieldLink_Ins"
    End Get
  End Property

  Public Overrides ReadOnly Property cDRM_UPDATEFIELDLINK() As String
    Get
      cDRM_UPDATEFIELDLINK = "SPDrm_FieldLink_Upd"
    End Get
  End Property

  Public Overrides ReadOnly Property cDRM_DELETETABLE() As String
    Get
      cDRM_DELETETABLE = "SPDrm_Table_Del"
    End Get
  End Property

  Public Overrides ReadOnly Property cDRM_INSERTTABLE() As String
    Get
      cDRM_INSERTTABLE = "SPDrm_Table_Ins"
    End Get
  End Property

  Public Overrides ReadOnly Property cDRM_UPDATETABLE() As String
    Get
      cDRM_UPDATETABLE = "SPDrm_Table_Upd"
    End Get
  End Property

  Public Overrides ReadOnly Property cDRM_SYSTEMCHECK() As String
    Get
      cDRM_SYSTEMCHECK = "SPDrm_SystemCheck_Ins"
    End Get
  End Property

  ''' <summary>
  ''' SPDrm_Table_Move has no insert, update or delete verb, so this override returns the same text
  ''' as the base.
  ''' </summary>
  Public Overrides ReadOnly Property cDRM_MOVEINDEX() As String
    Get
      cDRM_MOVEINDEX = "SPDrm_Table_Move"
    End Get
  End Property

  Public Overrides ReadOnly Property cDRM_INSERTTYPEFIELD() As String
    Get
      cDRM_INSERTTYPEFIELD = "SPDrm_TypeField_Ins"
    End Get
  End Property

  Public Overrides ReadOnly Property cDRM_INSERTTYPEFIELDLINK() As String
    Get
      cDRM_INSERTTYPEFIELDLINK = "SPDrm_TypeFieldLink_Ins"
    End Get
  End Property

  Public Overrides ReadOnly Property cDRM_UPDATETYPEFIELD() As String
    Get
      cDRM_UPDATETYPEFIELD = "SPDrm_TypeField_Upd"
    End Get
  End Property

  Public Overrides ReadOnly Property cDRM_UPDATETYPEFIELDLINK() As String
    Get
      cDRM_UPDATETYPEFIELDLINK = "SPDrm_TypeFieldLink_Upd"
    End Get
  End Property

  Public Overrides ReadOnly Property cDRM_DELETETYPEFIELD() As String
    Get
      cDRM_DELETETYPEFIELD = "SPDrm_TypeField_Del"
    End Get
  End Property

  Public Overrides ReadOnly Property cDRM_DELETETYPEFIELDLINK() As String
    Get
      cDRM_DELETETYPEFIELDLINK = "SPDrm_TypeFieldLink_Del"
    End Get
  End Property

  Public Overrides ReadOnly Property cDRM_DELETEFIELDLINK() As String
    Get
      cDRM_DELETEFIELDLINK = "SPDrm_FieldLink_Del"
    End Get
  End Property

  ''' <summary>
  ''' The verb is shortened after the Minor segment, giving SPDrm_Field_Minor_Upd against the base's
  ''' SPDrm_Field_Minor_Update.
  ''' </summary>
  Public Overrides ReadOnly Property cDRM_UPDATEFIELDMINOR() As String
    Get
      cDRM_UPDATEFIELDMINOR = "SPDrm_Field_Minor_Upd"
    End Get
  End Property

  ''' <summary>
  ''' Both CAPTURE overrides repeat the base text, and cCAPTURE_SYSTEMCHECK has no override here, so
  ''' it still resolves to SPLon_SystemCheck.
  ''' </summary>
  Public Overrides ReadOnly Property cCAPTURE_GETORPHAN() As String
    Get
      cCAPTURE_GETORPHAN = "SPLon_Orphan_Get_List"
    End Get
  End Property

  Public Overrides ReadOnly Property cCAPTURE_SYNCHRONISE() As String
    Get
      cCAPTURE_SYNCHRONISE = "SPLon_Synchronise_Get_List"
    End Get
  End Property

End Class
