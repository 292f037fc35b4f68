' Gives default stored procedure names through overridable read-only String properties, each
' returning a fixed literal. A subclass can override any of them to supply another name. Callers
' holding a clsSystemStoredProcedureBase reference get whichever value the runtime type provides,
' and any property a subclass leaves alone falls back to the literal here. There is no state, so
' the properties may be read in any order. Names follow prefixes: SPSys for general operations,
' SPTk for the queue, solicitation and tacit entries, SPDrm for table, field and error-message
' entries, SPLon for the CAPTURE entries, and SPTask or SPSysUtility for two task entries.
Imports System.Web

''' <summary>
''' The class is not marked MustInherit, so it can be created directly and then yields exactly these
''' literals, and clsSystemStoredProcedureBase_Oracle derives from it.
''' </summary>
Public Class clsSystemStoredProcedureBase

  ''' <summary>
  ''' Overridable is what lets a derived class replace the name. The generic list, item, insert,
  ''' update and delete procedures share the SPSys_ prefix and end in a full word such as _Insert.
  ''' </summary>
  Public Overridable ReadOnly Property cGETLIST() As String
    Get
      cGETLIST = "SPSys_Get_List"
    End Get
  End Property

  Public Overridable ReadOnly Property cGETITEM() As String
    Get
      cGETITEM = "SPSys_Get_Item"
    End Get
  End Property

  Public Overridable ReadOnly Property cINSERT() As String
    Get
      cINSERT = "SPSys_Insert"
    End Get
  End Property

  Public Overridable ReadOnly Property cUPDATE() As String
    Get
      cUPDATE = "SPSys_Update"
    End Get
  End Property

  Public Overridable ReadOnly Property cDELETE() As String
    Get
      cDELETE = "SPSys_Delete"
    End Get
  End Property

  Public Overridable ReadOnly Property cINCREMENT() As String
    Get
      cINCREMENT = "SPSys_Increment"
    End Get
  End Property

  ''' <summary>
  ''' The login procedure name is SPSys_Login_Get_Item, which follows the same Get_Item ending as
  ''' cGETITEM but under a Login segment.
  ''' </summary>
  Public Overridable ReadOnly Property cLOGIN() As String
    Get
      cLOGIN = "SPSys_Login_Get_Item"
    End Get
  End Property

  Public Overridable ReadOnly Property cPROFILE_GETDEFAULT() As String
    Get
      cPROFILE_GETDEFAULT = "SPSys_Profile_Get_Default"
    End Get
  End Property

  Public Overridable ReadOnly Property cGETLASTMOVEMENT() As String
    Get
      cGETLASTMOVEMENT = "SPSys_Log_Get_LastMovement"
    End Get
  End Property

  Public Overridable ReadOnly Property cLINKTABLE_GETLIST() As String
    Get
      cLINKTABLE_GETLIST = "SPSys_LinkTable_Get_List"
    End Get
  End Property

  ''' <summary>
  ''' cLINK_INSERT and cLINK_DELETE have no Oracle override, so an instance of that subclass also
  ''' returns SPSys_Link_Insert and SPSys_Link_Delete with the full verbs.
  ''' </summary>
  Public Overridable ReadOnly Property cLINK_INSERT() As String
    Get
      cLINK_INSERT = "SPSys_Link_Insert"
    End Get
  End Property

  Public Overridable ReadOnly Property cLINK_DELETE() As String
    Get
      cLINK_DELETE = "SPSys_Link_Delete"
    End Get
  End Property

  Public Overridable ReadOnly Property cK1CONFIG_GETDEFAULT() As String
    Get
      cK1CONFIG_GETDEFAULT = "SPSys_K1Config_Get_Default"
    End Get
  End Property

  ''' <summary>
  ''' The task activation value uses the SPSysUtility prefix rather than SPSys, while cTASK below
  ''' uses plain SPSys_Task.
  ''' </summary>
  Public Overridable ReadOnly Property cTASK_ACTIVATION() As String
    Get
      cTASK_ACTIVATION = "SPSysUtility_Task_Activation"
    End Get
  End Property

  ''' <summary>
  ''' cGETMULTIPLESEQUENCE and cTASK are also left to this class by the Oracle subclass, so both
  ''' types return these literals.
  ''' </summary>
  Public Overridable ReadOnly Property cGETMULTIPLESEQUENCE() As String
    Get
      cGETMULTIPLESEQUENCE = "SPSys_Get_MultipleSequence"
    End Get
  End Property

  Public Overridable ReadOnly Property cTASK() As String
    Get
      cTASK = "SPSys_Task"
    End Get
  End Property

  ''' <summary>
  ''' The eleven SPTk entries from here through cTKUserSolicitations_Responses_GetList have no
  ''' override in the Oracle subclass, so instances of both classes return these exact strings.
  ''' Their property names use mixed case, unlike the upper-case names elsewhere.
  ''' </summary>
  Public Overridable ReadOnly Property cTKQueue_Solicitation_Read() As String
    Get
      cTKQueue_Solicitation_Read = "SPTkQueue_Solicitation_Read"
    End Get
  End Property

  Public Overridable ReadOnly Property cTKQueue_SolicitationMailList_Insert() As String
    Get
      cTKQueue_SolicitationMailList_Insert = "SPTkQueue_SolicitationMailList_Insert"
    End Get
  End Property

  Public Overridable ReadOnly Property cTKQueue_SolicitationMailList_Update() As String
    Get
      cTKQueue_SolicitationMailList_Update = "SPTkQueue_SolicitationMailList_Update"
    End Get
  End Property

  Public Overridable ReadOnly Property cTKQueue_Replied_Update() As String
    Get
      cTKQueue_Replied_Update = "SPTkQueue_Replied_Update"
    End Get
  End Property

  Public Overridable ReadOnly Property cTKQueue_User_GetList() As String
    Get
      cTKQueue_User_GetList = "SPTkQueue_User_GetList"
    End Get
  End Property

  Public Overridable ReadOnly Property cTKSolicitations_GetList() As String
    Get
      cTKSolicitations_GetList = "SPTkSolicitations_GetList"
    End Get
  End Property

  Public Overridable ReadOnly Property cTKSolicitation_Visible() As String
    Get
      cTKSolicitation_Visible = "SPTkSolicitation_Visible"
    End Get
  End Property

  Public Overridable ReadOnly Property cTKTacit_User_GetList() As String
    Get
      cTKTacit_User_GetList = "SPTkTacit_User_GetList"
    End Get
  End Property

  Public Overridable ReadOnly Property cTKTacit_Responses_GetList() As String
    Get
      cTKTacit_Responses_GetList = "SPTkTacit_Responses_GetList"
    End Get
  End Property

  Public Overridable ReadOnly Property cTKTacit_Visible() As String
    Get
      cTKTacit_Visible = "SPTkTacit_Visible"
    End Get
  End Property

  Public Overridable ReadOnly Property cTKUserSolicitations_Responses_GetList() As String
    Get
      cTKUserSolicitations_Responses_GetList = "SPTkUserSolicitations_Responses_GetList"
    End Get
  End Property

  ''' <summary>
  ''' The property name repeats the SPTask_ prefix of its value. The Oracle subclass overrides it
  ''' with a name ending in _Send_Del instead of _Send_Delete.
  ''' </summary>
  Public Overridable ReadOnly Property cSPTask_EmailAnnouncement_Send_Delete() As String
    Get
      cSPTask_EmailAnnouncement_Send_Delete = "SPTask_EmailAnnouncement_Send_Delete"
    End Get
  End Property

  ''' <summary>
  ''' Each of the 22 SPDrm properties from here to cDRM_UPDATEFIELDMINOR ends in _Insert, _Update or
  ''' _Delete, except cDRM_MOVEINDEX. The Oracle subclass overrides all 22 and shortens those verbs
  ''' to _Ins, _Upd and _Del.
  ''' </summary>
  Public Overridable ReadOnly Property cDRM_ACHECK() As String
    Get
      cDRM_ACHECK = "SPDrm_aCheck_Insert"
    End Get
  End Property

  Public Overridable ReadOnly Property cDRM_DELETEERRORMESSAGE() As String
    Get
      cDRM_DELETEERRORMESSAGE = "SPDrm_ErrorMessage_Delete"
    End Get
  End Property

  Public Overridable ReadOnly Property cDRM_INSERTERRORMESSAGE() As String
    Get
      cDRM_INSERTERRORMESSAGE = "SPDrm_ErrorMessage_Insert"
    End Get
  End Property

  Public Overridable ReadOnly Property cDRM_UPDATEERRORMESSAGE() As String
    Get
      cDRM_UPDATEERRORMESSAGE = "SPDrm_ErrorMessage_Update"
    End Get
  End Property

  Public Overridable ReadOnly Property cDRM_DELETEFIELD() As String
    Get
      cDRM_DELETEFIELD = "SPDrm_Field_Delete"
    End Get
  End Property

  Public Overridable ReadOnly Property cDRM_INSERTFIELD() As String
    Get
      cDRM_INSERTFIELD = "SPDrm_Field_Insert"
    End Get
  End Property

  Public Overridable ReadOnly Property cDRM_UPDATEFIELD() As String
    Get
      cDRM_UPDATEFIELD = "SPDrm_Field_Update"
    End Get
  End Property

  Public Overridable ReadOnly Property cDRM_INSERTFIELDLINK() As String
    Get
      cDRM_INSERTFIELDLINK = "SPDrm_FieldLink_Insert"
    End Get
  End Property

  Public Overridable ReadOnly Property cDRM_UPDATEFIELDLINK() As String
    Get
      cDRM_UPDATEFIELDLINK = "SPDrm_FieldLink_Update"
    End Get
  End Property

  Public Overridable ReadOnly Property cDRM_DELETETABLE() As String
    Get
      cDRM_DELETETABLE = "SPDrm_Table_Delete"
    End Get
  End Property

  Public Overridable ReadOnly Property cDRM_INSERTTABLE() As String
    Get
      cDRM_INSERTTABLE = "SPDrm_Table_Insert"
    End Get
  End Property

  Public Overridable ReadOnly Property cDRM_UPDATETABLE() As String
    Get
      cDRM_UPDATETABLE = "SPDrm_Table_Update"
    End Get
  End Property

  Public Overridable ReadOnly Property cDRM_SYSTEMCHECK() As String
    Get
      cDRM_SYSTEMCHECK = "SPDrm_SystemCheck_Insert"
    End Get
  End Property

  ''' <summary>
  ''' The property says MOVEINDEX, but the procedure is SPDrm_Table_Move. As the one SPDrm name
  ''' without an insert, update or delete verb, it comes back unchanged from the Oracle subclass.
  ''' </summary>
  Public Overridable ReadOnly Property cDRM_MOVEINDEX() As String
    Get
      cDRM_MOVEINDEX = "SPDrm_Table_Move"
    End Get
  End Property

  Public Overridable ReadOnly Property cDRM_INSERTTYPEFIELD() As String
    Get
      cDRM_INSERTTYPEFIELD = "SPDrm_TypeField_Insert"
    End Get
  End Property

  Public Overridable ReadOnly Property cDRM_INSERTTYPEFIELDLINK() As String
    Get
      cDRM_INSERTTYPEFIELDLINK = "SPDrm_TypeFieldLink_Insert"
    End Get
  End Property

  Public Overridable ReadOnly Property cDRM_UPDATETYPEFIELD() As String
    Get
      cDRM_UPDATETYPEFIELD = "SPDrm_TypeField_Update"
    End Get
  End Property

  Public Overridable ReadOnly Property cDRM_UPDATETYPEFIELDLINK() As String
    Get
      cDRM_UPDATETYPEFIELDLINK = "SPDrm_TypeFieldLink_Update"
    End Get
  End Property

  Public Overridable ReadOnly Property cDRM_DELETETYPEFIELD() As String
    Get
      cDRM_DELETETYPEFIELD = "SPDrm_TypeField_Delete"
    End Get
  End Property

  Public Overridable ReadOnly Property cDRM_DELETETYPEFIELDLINK() As String
    Get
      cDRM_DELETETYPEFIELDLINK = "SPDrm_TypeFieldLink_Delete"
    End Get
  End Property

  Public Overridable ReadOnly Property cDRM_DELETEFIELDLINK() As String
    Get
      cDRM_DELETEFIELDLINK = "SPDrm_FieldLink_Delete"
    End Get
  End Property

  ''' <summary>
  ''' Minor sits between Field and the verb, giving SPDrm_Field_Minor_Update here and
  ''' SPDrm_Field_Minor_Upd in the Oracle subclass.
  ''' </summary>
  Public Overridable ReadOnly Property cDRM_UPDATEFIELDMINOR() As String
    Get
      cDRM_UPDATEFIELDMINOR = "SPDrm_Field_Minor_Update"
    End Get
  End Property

  ''' <summary>
  ''' Of the three SPLon names, only cCAPTURE_SYSTEMCHECK is left to this class by the Oracle
  ''' subclass, which overrides the other two with identical text.
  ''' </summary>
  Public Overridable ReadOnly Property cCAPTURE_SYSTEMCHECK() As String
    Get
      cCAPTURE_SYSTEMCHECK = "SPLon_SystemCheck"
    End Get
  End Property

  Public Overridable ReadOnly Property cCAPTURE_GETORPHAN() As String
    Get
      cCAPTURE_GETORPHAN = "SPLon_Orphan_Get_List"
    End Get
  End Property

  Public Overridable ReadOnly Property cCAPTURE_SYNCHRONISE() As String
    Get
      cCAPTURE_SYNCHRONISE = "SPLon_Synchronise_Get_List"
    End Get
  End Property

End Class
