Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace K1DRM

    ''' <summary>
    ''' Proxy for the DRMSoap binding. Every method below uses the same namespace string, so the
    ''' binding namespace and each method attribute have to change together. XmlInclude of Object()
    ''' lets the serializer handle the Object() that GET_TABLE_FIELDS returns.
    ''' DesignerCategory("code") makes Visual Studio open this file as code rather than in a
    ''' designer. DebuggerStepThrough makes the debugger step over these members.
    ''' </summary>
    <System.Web.Services.WebServiceBindingAttribute(Name:="DRMSoap", [Namespace]:="http://localhost/TORMEVEL/DRM"), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Object())), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class DRM
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Only runs the base constructor. No Url, credentials or timeout are set here, so whoever
        ''' creates the proxy has to supply them.
        ''' </summary>
        Public Sub New()
            ' MyBase.New leaves the inherited Url, Credentials and Timeout at the
            ' SoapHttpClientProtocol defaults, and no other member of this class assigns them.
            MyBase.New
        End Sub

        ''' <summary>
        ''' In Literal/Wrapped style, the parameters travel inside an element named after the method
        ''' (or RequestElementName when given), in the request namespace. Each parameter's element
        ''' is named after the parameter. Renaming a method or parameter changes the message, unless
        ''' the name is pinned in an attribute. The first string is the SOAPAction header value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/ReloadApplicationVariables", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ReloadApplicationVariables() As Boolean
            ' The body returns the constant False and builds no request from the attribute above.
            ' A caller therefore cannot tell this value apart from a False sent by a server.
            Return False
        End Function

        ''' <summary>
        ''' Each Begin/End pair is one asynchronous form of the call above it. The IAsyncResult from
        ''' Begin must be handed to the matching End of the same pair.
        ''' </summary>
        Public Function BeginReloadApplicationVariables(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Returns Nothing and never calls callback, so asyncState reaches no callback. The
            ' caller also gets no IAsyncResult to wait on.
            Return Nothing
        End Function

        ''' <summary>
        ''' The body does not read asyncResult, so the Nothing that BeginReloadApplicationVariables
        ''' returns gives the same False as any other value.
        ''' </summary>
        Public Function EndReloadApplicationVariables(ByVal asyncResult As System.IAsyncResult) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' The base64Binary DataType makes the serializer write arrBytes as a single element of
        ''' base64 text, not as one element per byte. Three bytes become four characters, and every
        ''' further three bytes add four more, so a 300-byte key is sent as 400 characters.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/SendActivationKey", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SendActivationKey(<System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal arrBytes() As Byte) As Boolean
            ' Gives False for every arrBytes, Nothing and an empty array included, because the
            ' body never reads the argument.
            Return False
        End Function

        ''' <summary>
        ''' Takes the same arrBytes as SendActivationKey, followed by callback and asyncState in the
        ''' usual Begin order. Those two trailing parameters belong to the async pattern, not to the
        ''' SOAP message.
        ''' </summary>
        Public Function BeginSendActivationKey(ByVal arrBytes() As Byte, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns False whatever asyncResult holds.
        ''' </summary>
        Public Function EndSendActivationKey(ByVal asyncResult As System.IAsyncResult) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' strConn and eType are ByRef, so in this wrapped Literal style each one is a child of the
        ''' SetConnectionInfo request. Each appears again inside SetConnectionInfoResponse, next to
        ''' the SetConnectionInfoResult Boolean.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/SetConnectionInfo", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function SetConnectionInfo(ByRef strConn As String, ByRef eType As Integer) As Boolean
            ' The body assigns neither ByRef argument, so after the call strConn and eType hold
            ' what the caller passed. An eType of 2 comes back as 2, and a Nothing strConn stays
            ' Nothing.
            Return False
        End Function

        ''' <summary>
        ''' Begin takes strConn and eType ByVal because it only sends them. The values that come
        ''' back are read through the ByRef parameters of EndSetConnectionInfo.
        ''' </summary>
        Public Function BeginSetConnectionInfo(ByVal strConn As String, ByVal eType As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        ''' <summary>
        ''' The ByRef strConn and eType here mirror the ByRef pair of the synchronous form. The body
        ''' leaves both untouched and returns False.
        ''' </summary>
        Public Function EndSetConnectionInfo(ByVal asyncResult As System.IAsyncResult, ByRef strConn As String, ByRef eType As Integer) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' strUser and intSessionTimeout are ByRef, so they travel in both directions. blnInUse is
        ''' ByVal and appears only in the request. The String result is carried in DRMStartResult.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/DRMStart", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function DRMStart(ByRef strUser As String, ByVal blnInUse As Boolean, ByRef intSessionTimeout As Integer) As String
            ' Returns Nothing, so calling a member such as Length on the result throws
            ' NullReferenceException. strUser and intSessionTimeout keep their inputs, so a
            ' timeout of 20 stays 20.
            Return Nothing
        End Function

        ''' <summary>
        ''' Begin sends all three DRMStart values ByVal. EndDRMStart takes back only strUser and
        ''' intSessionTimeout, because blnInUse is sent in the request only.
        ''' </summary>
        Public Function BeginDRMStart(ByVal strUser As String, ByVal blnInUse As Boolean, ByVal intSessionTimeout As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns Nothing and leaves strUser and intSessionTimeout as the caller's variables held
        ''' them.
        ''' </summary>
        Public Function EndDRMStart(ByVal asyncResult As System.IAsyncResult, ByRef strUser As String, ByRef intSessionTimeout As Integer) As String
            Return Nothing
        End Function

        ''' <summary>
        ''' Both arguments are ByVal, so the response holds only DRMRefreshResult. Unlike DRMStart,
        ''' strUser is not sent back here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/DRMRefresh", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function DRMRefresh(ByVal strUser As String, ByVal blnInUse As Boolean) As Boolean
            ' Returns False for any strUser, Nothing and the empty string included, and for either
            ' value of blnInUse.
            Return False
        End Function

        ''' <summary>
        ''' Takes the same two ByVal inputs as DRMRefresh. It returns Nothing without running
        ''' callback.
        ''' </summary>
        Public Function BeginDRMRefresh(ByVal strUser As String, ByVal blnInUse As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns False regardless of asyncResult.
        ''' </summary>
        Public Function EndDRMRefresh(ByVal asyncResult As System.IAsyncResult) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' With no parameters, the DRMClose request wrapper is empty. The SOAPAction ending in
        ''' /DRMClose and the wrapper name alone tell this call apart from the other calls without
        ''' parameters.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/DRMClose", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function DRMClose() As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Receives only callback and asyncState. Like the other Begin methods, it returns Nothing
        ''' and does not invoke callback.
        ''' </summary>
        Public Function BeginDRMClose(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns False for any asyncResult.
        ''' </summary>
        Public Function EndDRMClose(ByVal asyncResult As System.IAsyncResult) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' The DataSet result is written inside GetLoggedInUsersResult through the DataSet's own
        ''' IXmlSerializable support: an inline schema followed by the data. strAppVar is sent in
        ''' the request only.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GetLoggedInUsers", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetLoggedInUsers(ByVal strAppVar As String) As DataSet
            ' Returns Nothing rather than an empty DataSet, so a caller that reads Tables must
            ' test for Nothing first.
            Return Nothing
        End Function

        ''' <summary>
        ''' Sends strAppVar ByVal. The DataSet would come back only through EndGetLoggedInUsers.
        ''' </summary>
        Public Function BeginGetLoggedInUsers(ByVal strAppVar As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns Nothing whatever asyncResult holds.
        ''' </summary>
        Public Function EndGetLoggedInUsers(ByVal asyncResult As System.IAsyncResult) As DataSet
            Return Nothing
        End Function

        ''' <summary>
        ''' A Sub, so there is no result element. EndRemoveLicence is also a Sub and only completes
        ''' the call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/RemoveLicence", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Sub RemoveLicence(ByVal strSessionID As String, ByVal strAppVar As String)
        End Sub

        ''' <summary>
        ''' Sends strSessionID and strAppVar. The IAsyncResult it gives back, Nothing here, goes to
        ''' EndRemoveLicence, which has no value to return.
        ''' </summary>
        Public Function BeginRemoveLicence(ByVal strSessionID As String, ByVal strAppVar As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        ''' <summary>
        ''' The body is empty, so EndRemoveLicence returns at once for any asyncResult, Nothing
        ''' included.
        ''' </summary>
        Public Sub EndRemoveLicence(ByVal asyncResult As System.IAsyncResult)
        End Sub

        ''' <summary>
        ''' This method has no parameters and no result, so both RemoveAllLicences and
        ''' RemoveAllLicencesResponse are empty elements. The Sub body below is empty too, so
        ''' calling it does nothing locally.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/RemoveAllLicences", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Sub RemoveAllLicences()
        End Sub

        ''' <summary>
        ''' Returns Nothing and does not call callback. EndRemoveAllLicences expects this value.
        ''' </summary>
        Public Function BeginRemoveAllLicences(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        ''' <summary>
        ''' The body is empty and returns immediately.
        ''' </summary>
        Public Sub EndRemoveAllLicences(ByVal asyncResult As System.IAsyncResult)
        End Sub

        ''' <summary>
        ''' Two Booleans come back from this call: the ByRef blnIsysInstalled, which is also sent in
        ''' the request, and the separate IsysInstalledResult element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/IsysInstalled", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function IsysInstalled(ByRef blnIsysInstalled As Boolean) As Boolean
            ' Returns False and does not assign blnIsysInstalled, so a caller that passed True
            ' still sees True afterwards.
            Return False
        End Function

        ''' <summary>
        ''' Begin must be given a starting blnIsysInstalled, because the synchronous form sends it.
        ''' The value returned would come only through EndIsysInstalled.
        ''' </summary>
        Public Function BeginIsysInstalled(ByVal blnIsysInstalled As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        ''' <summary>
        ''' The ByRef blnIsysInstalled is left as the caller passed it, and the result is False.
        ''' </summary>
        Public Function EndIsysInstalled(ByVal asyncResult As System.IAsyncResult, ByRef blnIsysInstalled As Boolean) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' intStatus and strMessage are both ByVal and sent only. CheckIsysReIndexStatus below has
        ''' parameters with the same names and types, but ByRef.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/UpdateReindexStatus", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function UpdateReindexStatus(ByVal intStatus As Integer, ByVal strMessage As String) As Boolean
            ' Returns False for any intStatus, zero and negative values included, and for a
            ' Nothing strMessage.
            Return False
        End Function

        ''' <summary>
        ''' Sends intStatus and strMessage ByVal, followed by callback and asyncState.
        ''' </summary>
        Public Function BeginUpdateReindexStatus(ByVal intStatus As Integer, ByVal strMessage As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns False regardless of asyncResult.
        ''' </summary>
        Public Function EndUpdateReindexStatus(ByVal asyncResult As System.IAsyncResult) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' All three parameters are ByRef, so each is both sent and expected back. dtlastUpdated is
        ''' a Date, which the XML serializer writes as xs:dateTime. A caller who only wants to read
        ''' it must still pass some Date, for example Date.MinValue.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/CheckIsysReIndexStatus", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function CheckIsysReIndexStatus(ByRef intStatus As Integer, ByRef strMessage As String, ByRef dtlastUpdated As Date) As Boolean
            ' Returns False and writes none of the three ByRef values. An intStatus of 3 and a
            ' dtlastUpdated of Date.MinValue therefore come back as 3 and Date.MinValue.
            Return False
        End Function

        ''' <summary>
        ''' Begin takes intStatus, strMessage and dtlastUpdated ByVal. EndCheckIsysReIndexStatus is
        ''' where the three are returned ByRef.
        ''' </summary>
        Public Function BeginCheckIsysReIndexStatus(ByVal intStatus As Integer, ByVal strMessage As String, ByVal dtlastUpdated As Date, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        ''' <summary>
        ''' Leaves intStatus, strMessage and dtlastUpdated unchanged and returns False.
        ''' </summary>
        Public Function EndCheckIsysReIndexStatus(ByVal asyncResult As System.IAsyncResult, ByRef intStatus As Integer, ByRef strMessage As String, ByRef dtlastUpdated As Date) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' This method has no parameters, and the Boolean DeleteReIndexResult is its only output.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/DeleteReIndex", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function DeleteReIndex() As Boolean
            ' Returns False.
            Return False
        End Function

        ''' <summary>
        ''' Returns Nothing without calling callback.
        ''' </summary>
        Public Function BeginDeleteReIndex(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        Public Function EndDeleteReIndex(ByVal asyncResult As System.IAsyncResult) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' The Integer result is written as xs:int inside GET_DATABASE_TYPEResult. The SOAPAction
        ''' and the element names copy the upper-case, underscored method name exactly, so changing
        ''' its case or spelling changes the message.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GET_DATABASE_TYPE", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GET_DATABASE_TYPE() As Integer
            ' Returns 0, so a caller that branches on the returned code always takes its branch
            ' for 0.
            Return 0
        End Function

        Public Function BeginGET_DATABASE_TYPE(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns 0 whatever asyncResult holds.
        ''' </summary>
        Public Function EndGET_DATABASE_TYPE(ByVal asyncResult As System.IAsyncResult) As Integer
            Return 0
        End Function

        ''' <summary>
        ''' strServer and strDatabase are ByRef and travel in both directions. The String return is
        ''' a third value, carried in GET_DATABASE_INFOResult.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GET_DATABASE_INFO", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GET_DATABASE_INFO(ByRef strServer As String, ByRef strDatabase As String) As String
            ' Returns Nothing and does not assign strServer or strDatabase, so each keeps the
            ' caller's input.
            Return Nothing
        End Function

        ''' <summary>
        ''' Sends strServer and strDatabase ByVal. EndGET_DATABASE_INFO is where they would come
        ''' back ByRef.
        ''' </summary>
        Public Function BeginGET_DATABASE_INFO(ByVal strServer As String, ByVal strDatabase As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns Nothing and leaves both ByRef strings as passed.
        ''' </summary>
        Public Function EndGET_DATABASE_INFO(ByVal asyncResult As System.IAsyncResult, ByRef strServer As String, ByRef strDatabase As String) As String
            Return Nothing
        End Function

        ''' <summary>
        ''' Both arguments are ByVal, so only the Boolean comes back. HAS_TABLEMETHOD_ACCESS below
        ''' takes the same two arguments plus eMethod.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/HAS_TABLE_ACCESS", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function HAS_TABLE_ACCESS(ByVal intProfileID As Integer, ByVal strTableName As String) As Boolean
            ' Returns False for every intProfileID and strTableName, so each access check made
            ' through this method reads as no access.
            Return False
        End Function

        Public Function BeginHAS_TABLE_ACCESS(ByVal intProfileID As Integer, ByVal strTableName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns False for any asyncResult.
        ''' </summary>
        Public Function EndHAS_TABLE_ACCESS(ByVal asyncResult As System.IAsyncResult) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Takes the same ByVal intProfileID and strTableName as HAS_TABLE_ACCESS, plus eMethod
        ''' typed Methods. All three are request-only, and the reply holds just
        ''' HAS_TABLEMETHOD_ACCESSResult.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/HAS_TABLEMETHOD_ACCESS", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function HAS_TABLEMETHOD_ACCESS(ByVal intProfileID As Integer, ByVal strTableName As String, ByVal eMethod As Methods) As Boolean
            ' Returns False for every combination of profile, table and eMethod.
            Return False
        End Function

        ''' <summary>
        ''' Passes eMethod in the same position as the synchronous form, before callback and
        ''' asyncState.
        ''' </summary>
        Public Function BeginHAS_TABLEMETHOD_ACCESS(ByVal intProfileID As Integer, ByVal strTableName As String, ByVal eMethod As Methods, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns False regardless of asyncResult.
        ''' </summary>
        Public Function EndHAS_TABLEMETHOD_ACCESS(ByVal asyncResult As System.IAsyncResult) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' All four strings are ByVal. None of their elements is marked nullable, so a Nothing
        ''' string is left out of the request rather than sent as an empty element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/REPORT_ERROR", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function REPORT_ERROR(ByVal strProgramName As String, ByVal strFunctionName As String, ByVal strErrorMessage As String, ByVal strStackTrace As String) As Boolean
            ' Returns False for any input, empty or Nothing strings included.
            Return False
        End Function

        ''' <summary>
        ''' Sends the same four strings in the same order, then callback and asyncState.
        ''' </summary>
        Public Function BeginREPORT_ERROR(ByVal strProgramName As String, ByVal strFunctionName As String, ByVal strErrorMessage As String, ByVal strStackTrace As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns False for any asyncResult.
        ''' </summary>
        Public Function EndREPORT_ERROR(ByVal asyncResult As System.IAsyncResult) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' strPercentage and strOrderDate are Strings, so they go out as text exactly as the caller
        ''' formats them, not as xs:decimal or xs:dateTime. intDocsLastPurchased and
        ''' intDocsRemaining are written as xs:int.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/RECCAPTURE_EMAIL_WARNING", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function RECCAPTURE_EMAIL_WARNING(ByVal strPercentage As String, ByVal intDocsLastPurchased As Integer, ByVal strOrderDate As String, ByVal intDocsRemaining As Integer, ByVal strCustomerNumber As String) As Boolean
            ' Returns False for every combination of the five inputs.
            Return False
        End Function

        ''' <summary>
        ''' Takes the five values in the synchronous order, then callback and asyncState.
        ''' </summary>
        Public Function BeginRECCAPTURE_EMAIL_WARNING(ByVal strPercentage As String, ByVal intDocsLastPurchased As Integer, ByVal strOrderDate As String, ByVal intDocsRemaining As Integer, ByVal strCustomerNumber As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns False regardless of asyncResult.
        ''' </summary>
        Public Function EndRECCAPTURE_EMAIL_WARNING(ByVal asyncResult As System.IAsyncResult) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' dblDBVersion is a Double written as xs:double, so 3.5 goes out as 3.5, while
        ''' strK1Version is sent as free text. strErrorMessage is ByRef and comes back next to the
        ''' Boolean.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/CAN_WORK_WITH_K1", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function CAN_WORK_WITH_K1(ByVal strK1Version As String, ByVal dblDBVersion As Double, ByRef strErrorMessage As String) As Boolean
            ' Returns False and does not assign strErrorMessage, so a caller that passed Nothing
            ' still holds Nothing.
            Return False
        End Function

        ''' <summary>
        ''' Begin sends strErrorMessage ByVal as the request copy. EndCAN_WORK_WITH_K1 is where the
        ''' reply copy would be returned ByRef.
        ''' </summary>
        Public Function BeginCAN_WORK_WITH_K1(ByVal strK1Version As String, ByVal dblDBVersion As Double, ByVal strErrorMessage As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        ''' <summary>
        ''' Leaves strErrorMessage as passed and returns False.
        ''' </summary>
        Public Function EndCAN_WORK_WITH_K1(ByVal asyncResult As System.IAsyncResult, ByRef strErrorMessage As String) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Uses the same pattern as CAN_WORK_WITH_K1: strTableName is sent ByVal, and
        ''' strErrorMessage is ByRef and returned alongside the Boolean.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/IS_TABLE_TYPE_DEPENDENT", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function IS_TABLE_TYPE_DEPENDENT(ByVal strTableName As String, ByRef strErrorMessage As String) As Boolean
            ' Returns False for any strTableName, and strErrorMessage keeps the caller's value.
            Return False
        End Function

        ''' <summary>
        ''' Sends strTableName and strErrorMessage ByVal, followed by callback and asyncState.
        ''' </summary>
        Public Function BeginIS_TABLE_TYPE_DEPENDENT(ByVal strTableName As String, ByVal strErrorMessage As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns False without assigning strErrorMessage.
        ''' </summary>
        Public Function EndIS_TABLE_TYPE_DEPENDENT(ByVal asyncResult As System.IAsyncResult, ByRef strErrorMessage As String) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Each item of the Object() result is written as an element of the GET_TABLE_FIELDSResult
        ''' array with an xsi:type. Only types the serializer knows can be read back into the array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GET_TABLE_FIELDS", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GET_TABLE_FIELDS(ByVal strTableName As String, ByVal intUserProfileID As Integer) As Object()
            ' Returns Nothing, not an empty array, so For Each over the result or reading Length
            ' throws NullReferenceException.
            Return Nothing
        End Function

        ''' <summary>
        ''' Sends strTableName and intUserProfileID ByVal.
        ''' </summary>
        Public Function BeginGET_TABLE_FIELDS(ByVal strTableName As String, ByVal intUserProfileID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns Nothing whatever asyncResult holds.
        ''' </summary>
        Public Function EndGET_TABLE_FIELDS(ByVal asyncResult As System.IAsyncResult) As Object()
            Return Nothing
        End Function

        ''' <summary>
        ''' First of two GET_SECURITIES overloads. It is pinned to the request element
        ''' GET_SECURITIES1, response element GET_SECURITIES1Response and result element
        ''' GET_SECURITIES1Result. Its parameter element is strNomiatedSecurity, spelled as it
        ''' stands, and this differs from the second overload's strNominatedSecurity. Renaming
        ''' either parameter changes its element name on the wire.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GET_SECURITIES1", RequestElementName:="GET_SECURITIES1", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseElementName:="GET_SECURITIES1Response", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GET_SECURITIES(ByRef strNomiatedSecurity As String) As <System.Xml.Serialization.XmlElementAttribute("GET_SECURITIES1Result")> DataSet
            ' Returns Nothing and leaves strNomiatedSecurity as the caller passed it.
            Return Nothing
        End Function

        ''' <summary>
        ''' BeginGET_SECURITIES belongs to the one-argument overload. Its parameter keeps the
        ''' strNomiatedSecurity spelling of that overload.
        ''' </summary>
        Public Function BeginGET_SECURITIES(ByVal strNomiatedSecurity As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns Nothing and leaves strNomiatedSecurity unchanged.
        ''' </summary>
        Public Function EndGET_SECURITIES(ByVal asyncResult As System.IAsyncResult, ByRef strNomiatedSecurity As String) As DataSet
            Return Nothing
        End Function

        ''' <summary>
        ''' Second GET_SECURITIES overload. MessageName "GET_SECURITIES1" keeps it apart from the
        ''' first overload, yet its elements are GET_SECURITIES2, GET_SECURITIES2Response and
        ''' GET_SECURITIES2Result. Its async pair is Begin/EndGET_SECURITIES1. The suffixes are one
        ''' apart, so match by parameter list rather than by number.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GET_SECURITIES2", RequestElementName:="GET_SECURITIES2", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseElementName:="GET_SECURITIES2Response", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
         System.Web.Services.WebMethodAttribute(MessageName:="GET_SECURITIES1")> _
        Public Function GET_SECURITIES(ByVal intProfileID As Integer, ByRef strNominatedSecurity As String) As <System.Xml.Serialization.XmlElementAttribute("GET_SECURITIES2Result")> DataSet
            ' Returns Nothing. intProfileID is not read, and strNominatedSecurity is not assigned.
            Return Nothing
        End Function

        ''' <summary>
        ''' BeginGET_SECURITIES1 is for the two-argument overload. intProfileID is only sent, just
        ''' as it is ByVal in the synchronous form.
        ''' </summary>
        Public Function BeginGET_SECURITIES1(ByVal intProfileID As Integer, ByVal strNominatedSecurity As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        ''' <summary>
        ''' Only strNominatedSecurity comes back ByRef, because intProfileID is ByVal in the
        ''' synchronous overload.
        ''' </summary>
        Public Function EndGET_SECURITIES1(ByVal asyncResult As System.IAsyncResult, ByRef strNominatedSecurity As String) As DataSet
            Return Nothing
        End Function

        ''' <summary>
        ''' The String() result is written as a GET_FIELD_INFOResult element with one string child
        ''' per entry. All four inputs are ByVal, so nothing else comes back.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GET_FIELD_INFO", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GET_FIELD_INFO(ByVal strTableName As String, ByVal strFieldName As String, ByVal intTypeID As Integer, ByVal intUserProfileID As Integer) As String()
            ' Returns Nothing, so indexing the result, even at 0, throws NullReferenceException
            ' unless the caller checks first.
            Return Nothing
        End Function

        ''' <summary>
        ''' Sends the four GET_FIELD_INFO inputs in the same order, then callback and asyncState.
        ''' </summary>
        Public Function BeginGET_FIELD_INFO(ByVal strTableName As String, ByVal strFieldName As String, ByVal intTypeID As Integer, ByVal intUserProfileID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns Nothing whatever asyncResult holds.
        ''' </summary>
        Public Function EndGET_FIELD_INFO(ByVal asyncResult As System.IAsyncResult) As String()
            Return Nothing
        End Function

        ''' <summary>
        ''' This method has no parameters, and the Boolean TEST_CONNECTIONResult is its only output.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/TEST_CONNECTION", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function TEST_CONNECTION() As Boolean
            ' Returns False on every call, so each connection test made through this method
            ' reports False.
            Return False
        End Function

        Public Function BeginTEST_CONNECTION(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns False for any asyncResult.
        ''' </summary>
        Public Function EndTEST_CONNECTION(ByVal asyncResult As System.IAsyncResult) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' All three strings are sent ByVal, and only the Boolean is returned. UpdateISYSIndex and
        ''' ReindexISYSIndex below take just strIndexDirectory.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/ISYSSearchDocument", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ISYSSearchDocument(ByVal strIndexDirectory As String, ByVal strID As String, ByVal strCriteria As String) As Boolean
            ' Returns False for any directory, ID and criteria.
            Return False
        End Function

        Public Function BeginISYSSearchDocument(ByVal strIndexDirectory As String, ByVal strID As String, ByVal strCriteria As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        Public Function EndISYSSearchDocument(ByVal asyncResult As System.IAsyncResult) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Sends only strIndexDirectory, and only the Boolean comes back.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/UpdateISYSIndex", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function UpdateISYSIndex(ByVal strIndexDirectory As String) As Boolean
            ' Returns False for any strIndexDirectory.
            Return False
        End Function

        Public Function BeginUpdateISYSIndex(ByVal strIndexDirectory As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        Public Function EndUpdateISYSIndex(ByVal asyncResult As System.IAsyncResult) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' This call has the same one-string message shape as UpdateISYSIndex. On the wire the two
        ''' differ only by SOAPAction and wrapper element name, so swapping those strings would
        ''' silently swap the calls.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/ReindexISYSIndex", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function ReindexISYSIndex(ByVal strIndexDirectory As String) As Boolean
            ' Returns False for any strIndexDirectory.
            Return False
        End Function

        Public Function BeginReindexISYSIndex(ByVal strIndexDirectory As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        Public Function EndReindexISYSIndex(ByVal asyncResult As System.IAsyncResult) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Takes the same strTableName and intProfileID pair as GET_TYPES and returns a DataSet in
        ''' GET_LISTResult.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GET_LIST", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GET_LIST(ByVal strTableName As String, ByVal intProfileID As Integer) As DataSet
            ' Returns Nothing rather than an empty DataSet.
            Return Nothing
        End Function

        Public Function BeginGET_LIST(ByVal strTableName As String, ByVal intProfileID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        Public Function EndGET_LIST(ByVal asyncResult As System.IAsyncResult) As DataSet
            Return Nothing
        End Function

        ''' <summary>
        ''' All seven inputs are ByVal. Each has the same name and type as a parameter of the first
        ''' GET_PAGE overload, which also takes intRecordCount, intFirstRow, strSort and
        ''' blnSortDate.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GET_COUNT", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GET_COUNT(ByVal strTableName As String, ByVal intProfileID As Integer, ByVal strSearchField As String, ByVal blnForward As Boolean, ByVal intPageSize As Integer, ByVal strFilterValue As String, ByVal intRecordID As Integer) As Integer
            ' Returns 0 for every table and filter, so a loop that runs from 1 to the returned
            ' count runs no times.
            Return 0
        End Function

        ''' <summary>
        ''' Sends the seven GET_COUNT inputs in order, then callback and asyncState.
        ''' </summary>
        Public Function BeginGET_COUNT(ByVal strTableName As String, ByVal intProfileID As Integer, ByVal strSearchField As String, ByVal blnForward As Boolean, ByVal intPageSize As Integer, ByVal strFilterValue As String, ByVal intRecordID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns 0 regardless of asyncResult.
        ''' </summary>
        Public Function EndGET_COUNT(ByVal asyncResult As System.IAsyncResult) As Integer
            Return 0
        End Function

        ''' <summary>
        ''' First GET_PAGE overload, pinned to GET_PAGE1 and GET_PAGE1Response with result element
        ''' GET_PAGE1Result. intFirstRow and strSort are ByRef and come back with the DataSet, so a
        ''' caller can keep them for the next page request. The other nine arguments are sent only.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GET_PAGE1", RequestElementName:="GET_PAGE1", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseElementName:="GET_PAGE1Response", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GET_PAGE(ByVal strTableName As String, ByVal intProfileID As Integer, ByVal strSearchField As String, ByVal blnForward As Boolean, ByVal intPageSize As Integer, ByVal intRecordCount As Integer, ByRef intFirstRow As Integer, ByVal strFilterValue As String, ByVal intRecordID As Integer, ByRef strSort As String, ByVal blnSortDate As Boolean) As <System.Xml.Serialization.XmlElementAttribute("GET_PAGE1Result")> DataSet
            ' Returns Nothing and assigns neither ByRef value. An intFirstRow of 41 and a strSort
            ' of "Name" therefore come back as 41 and "Name".
            Return Nothing
        End Function

        ''' <summary>
        ''' The async form of the first GET_PAGE overload. EndGET_PAGE returns intFirstRow and
        ''' strSort ByRef, because those are the two ByRef values.
        ''' </summary>
        Public Function BeginGET_PAGE(ByVal strTableName As String, ByVal intProfileID As Integer, ByVal strSearchField As String, ByVal blnForward As Boolean, ByVal intPageSize As Integer, ByVal intRecordCount As Integer, ByVal intFirstRow As Integer, ByVal strFilterValue As String, ByVal intRecordID As Integer, ByVal strSort As String, ByVal blnSortDate As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Returns Nothing. intFirstRow and strSort are taken ByVal here as the values to send.
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns Nothing and leaves intFirstRow and strSort as the caller's variables held them.
        ''' </summary>
        Public Function EndGET_PAGE(ByVal asyncResult As System.IAsyncResult, ByRef intFirstRow As Integer, ByRef strSort As String) As DataSet
            Return Nothing
        End Function

        ''' <summary>
        ''' Second GET_PAGE overload. It adds blnEqualTo, uses MessageName "GET_PAGE1" to stay
        ''' distinct, and is pinned to the GET_PAGE2 elements. Its async pair is Begin/EndGET_PAGE1,
        ''' so the suffixes run one behind the element names, as with GET_SECURITIES.
        ''' </summary>
        <System.Web.Services.WebMethodAttribute(MessageName:="GET_PAGE1"), _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GET_PAGE2", RequestElementName:="GET_PAGE2", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseElementName:="GET_PAGE2Response", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GET_PAGE(ByVal strTableName As String, ByVal intProfileID As Integer, ByVal strSearchField As String, ByVal blnForward As Boolean, ByVal intPageSize As Integer, ByVal intRecordCount As Integer, ByRef intFirstRow As Integer, ByVal strFilterValue As String, ByVal intRecordID As Integer, ByRef strSort As String, ByVal blnSortDate As Boolean, ByVal blnEqualTo As Boolean) As <System.Xml.Serialization.XmlElementAttribute("GET_PAGE2Result")> DataSet
            ' Returns Nothing. blnEqualTo is not read, like the other ByVal inputs.
            Return Nothing
        End Function

        ''' <summary>
        ''' BeginGET_PAGE1 has twelve message arguments, with blnEqualTo last before callback and
        ''' asyncState, matching the synchronous order.
        ''' </summary>
        Public Function BeginGET_PAGE1(ByVal strTableName As String, ByVal intProfileID As Integer, ByVal strSearchField As String, ByVal blnForward As Boolean, ByVal intPageSize As Integer, ByVal intRecordCount As Integer, ByVal intFirstRow As Integer, ByVal strFilterValue As String, ByVal intRecordID As Integer, ByVal strSort As String, ByVal blnSortDate As Boolean, ByVal blnEqualTo As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        ''' <summary>
        ''' EndGET_PAGE1 has the same signature as EndGET_PAGE, so the compiler accepts a result
        ''' from either Begin in either End. Keep the pairs matched by name.
        ''' </summary>
        Public Function EndGET_PAGE1(ByVal asyncResult As System.IAsyncResult, ByRef intFirstRow As Integer, ByRef strSort As String) As DataSet
            Return Nothing
        End Function

        ''' <summary>
        ''' Takes the same strTableName and intProfileID pair as GET_LIST, and returns its DataSet
        ''' in GET_TYPESResult.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GET_TYPES", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GET_TYPES(ByVal strTableName As String, ByVal intProfileID As Integer) As DataSet
            ' Returns Nothing.
            Return Nothing
        End Function

        Public Function BeginGET_TYPES(ByVal strTableName As String, ByVal intProfileID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        Public Function EndGET_TYPES(ByVal asyncResult As System.IAsyncResult) As DataSet
            Return Nothing
        End Function

        ''' <summary>
        ''' First of three GetConnectionInfo overloads, pinned to the GetConnectionInfo1 elements.
        ''' It has no MessageName, so it keeps the method name itself. strConn and eType are ByRef
        ''' and are refreshed from the reply beside the Boolean.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GetConnectionInfo1", RequestElementName:="GetConnectionInfo1", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseElementName:="GetConnectionInfo1Response", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetConnectionInfo(ByRef strConn As String, ByRef eType As Integer) As <System.Xml.Serialization.XmlElementAttribute("GetConnectionInfo1Result")> Boolean
            ' Returns False, and strConn and eType keep the caller's values.
            Return False
        End Function

        ''' <summary>
        ''' Has the same parameter list as BeginSetConnectionInfo, so only the method name tells the
        ''' two apart.
        ''' </summary>
        Public Function BeginGetConnectionInfo(ByVal strConn As String, ByVal eType As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        ''' <summary>
        ''' Leaves strConn and eType as passed and returns False.
        ''' </summary>
        Public Function EndGetConnectionInfo(ByVal asyncResult As System.IAsyncResult, ByRef strConn As String, ByRef eType As Integer) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' The three-argument overload. It has MessageName "GetConnectionInfo1", uses the
        ''' GetConnectionInfo2 elements, and its async pair is Begin/EndGetConnectionInfo1. It also
        ''' returns blnIsDRMInUse ByRef.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GetConnectionInfo2", RequestElementName:="GetConnectionInfo2", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseElementName:="GetConnectionInfo2Response", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
         System.Web.Services.WebMethodAttribute(MessageName:="GetConnectionInfo1")> _
        Public Function GetConnectionInfo(ByRef strConn As String, ByRef eType As Integer, ByRef blnIsDRMInUse As Boolean) As <System.Xml.Serialization.XmlElementAttribute("GetConnectionInfo2Result")> Boolean
            ' Returns False and assigns none of the three ByRef values.
            Return False
        End Function

        ''' <summary>
        ''' The async pair for the three-argument overload. Begin sends all three values ByVal and
        ''' End returns all three ByRef.
        ''' </summary>
        Public Function BeginGetConnectionInfo1(ByVal strConn As String, ByVal eType As Integer, ByVal blnIsDRMInUse As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Nothing
        End Function

        ''' <summary>
        ''' Differs from EndGetConnectionInfo only by the ByRef blnIsDRMInUse. The body assigns
        ''' nothing and returns False.
        ''' </summary>
        Public Function EndGetConnectionInfo1(ByVal asyncResult As System.IAsyncResult, ByRef strConn As String, ByRef eType As Integer, ByRef blnIsDRMInUse As Boolean) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' The four-argument overload. It has MessageName "GetConnectionInfo2", uses the
        ''' GetConnectionInfo3 elements, and its async pair is Begin/EndGetConnectionInfo2. It adds
        ''' strISYSConnectionString as a fourth ByRef value. Adding another overload means choosing
        ''' a MessageName and element names that none of these three already use.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GetConnectionInfo3", RequestElementName:="GetConnectionInfo3", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseElementName:="GetConnectionInfo3Response", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped), _
         System.Web.Services.WebMethodAttribute(MessageName:="GetConnectionInfo2")> _
        Public Function GetConnectionInfo(ByRef strConn As String, ByRef eType As Integer, ByRef blnIsDRMInUse As Boolean, ByRef strISYSConnectionString As String) As <System.Xml.Serialization.XmlElementAttribute("GetConnectionInfo3Result")> Boolean
            ' Returns False. strISYSConnectionString keeps whatever the caller passed, Nothing
            ' included.
            Return False
        End Function

        ''' <summary>
        ''' The async pair for the four-argument overload. Every ByRef value of the synchronous form
        ''' reappears ByRef on End.
        ''' </summary>
        Public Function BeginGetConnectionInfo2(ByVal strConn As String, ByVal eType As Integer, ByVal blnIsDRMInUse As Boolean, ByVal strISYSConnectionString As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Returns Nothing without calling callback.
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns False and assigns none of the four ByRef values.
        ''' </summary>
        Public Function EndGetConnectionInfo2(ByVal asyncResult As System.IAsyncResult, ByRef strConn As String, ByRef eType As Integer, ByRef blnIsDRMInUse As Boolean, ByRef strISYSConnectionString As String) As Boolean
            Return False
        End Function
    End Class
End Namespace
