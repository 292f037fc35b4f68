Imports System.Web.Services
Imports TORMEVEL.Support
Imports TORMEVEL.XmlHelper

Namespace WebService
<WebService(Namespace:="http://localhost/TORMEVEL/MDPTypes")> _
Public Class MDPTypes
    Inherits clsWebServiceBase
#Region " Web Services Designer Generated Code "

    Public Sub New()
        MyBase.New()
    End Sub

    'Required by the Web Services Designer 
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Web Services Designer
    'It can be modified using the Web Services Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    End Sub

#End Region

    <WebMethod(EnableSession:=True)> Public Function GetMDPTypesNoSecurity() As System.Data.DataSet
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Dim objDS As New System.Data.DataSet
        objDS.Tables.Add(clsMetadataProfile.GetTypes(GetDatabaseObject()))
        Return objDS
    End Function


    ''' <summary>compiles and returns data on all MDP's</summary>
    <WebMethod(EnableSession:=True)> Public Function GetMDPXML() As String
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        Return clsMetadataProfile.GetTypesXML(GetDatabaseObject())
    End Function

    <WebMethod(EnableSession:=True)> Public Sub SaveMDPXML(ByVal strXML As String)
        If Not Validate() Then Throw New SoapException(cstrNOT_VALIDATED, SoapException.ClientFaultCode)
        clsMetadataProfile.SaveTypesXML(GetDatabaseObject(), strXML)
    End Sub

End Class
End Namespace
