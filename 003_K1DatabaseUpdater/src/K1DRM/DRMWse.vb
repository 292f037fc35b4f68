' Wraps a remote SOAP service in one client class, turning each remote operation into a blocking
' call plus a Begin/End pair for asynchronous use. Each method packs its arguments into an object
' array in parameter order and passes it, with a method name, to the inherited Invoke or
' BeginInvoke. It then unpacks the returned array: slot 0 holds the return value and later slots
' hold the updated ByRef values in declaration order. Invoke finds the attributes on the named
' blocking method, and those attributes fix the SOAP action, element names and literal wrapped
' encoding. Overloads are told apart by MessageName, and each Begin/End pair passes the same name
' as its blocking counterpart.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace K1DRM

    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these thin wrappers, and
    ''' DesignerCategory("code") keeps the class opening as code rather than in a designer. The
    ''' binding name ties every operation below to one SOAP binding. XmlInclude of an object array
    ''' lets the XML serializer recognise object arrays, which GET_TABLE_FIELDS returns as its
    ''' result.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="DRMSoap", [Namespace]:="http://localhost/TORMEVEL/DRM"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Object()))>  _
    Public Class DRMWse
        Inherits Microsoft.Web.Services2.WebServicesClientProtocol

        ''' <summary>
        ''' Nothing here assigns Url, so a caller must set the endpoint address before making any
        ''' call. Inheriting from WebServicesClientProtocol instead of the plain SOAP client sends
        ''' every call through the Web Services Enhancements pipeline, so anything placed on the
        ''' request SOAP context applies to all the operations below.
        ''' </summary>
        Public Sub New()
            ' The base constructor prepares the protocol state, such as the default timeout and
            ' the empty request context, that Invoke and BeginInvoke later rely on.
            MyBase.New
        End Sub

        ''' <summary>
        ''' The action string becomes the SOAPAction header that the server matches on. Literal plus
        ''' Wrapped means the body holds a single element named after the operation, with one child
        ''' element per parameter, in the given request namespace. The response uses the same
        ''' wrapping in the response namespace.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/ReloadApplicationVariables", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReloadApplicationVariables() As Boolean
            ' New Object(-1) {} is an array with no elements, because the operation takes no
            ' parameters. Invoke uses the string to find this method's attributes, so the string
            ' must exactly match a method name or MessageName on this class. An error response
            ' from the server surfaces as a SoapException thrown here, before any result is read.
            Dim results() As Object = Me.Invoke("ReloadApplicationVariables", New Object(-1) {})
            ' Slot 0 of the response array always carries the return value. There are no ByRef
            ' parameters, so the array has no other slots.
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' Returns at once with an IAsyncResult. The callback runs when the response arrives, and
        ''' asyncState comes back unchanged through IAsyncResult.AsyncState, so the caller can carry
        ''' its own context across the call.
        ''' </summary>
        Public Function BeginReloadApplicationVariables(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ReloadApplicationVariables", New Object(-1) {}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Must receive the IAsyncResult from the matching BeginReloadApplicationVariables. It
        ''' blocks until the call completes, and it raises any server error or transport error here
        ''' rather than in Begin.
        ''' </summary>
        Public Function EndReloadApplicationVariables(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' The base64Binary data type on the parameter makes the byte array travel as one base64
        ''' text element instead of a sequence of separate byte elements. The blocking and Begin
        ''' variants both send it that way, because both resolve to this method's attributes.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/SendActivationKey", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendActivationKey(<System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal arrBytes() As Byte) As Boolean
            ' The whole byte array fills slot 0, so the request carries exactly one parameter
            ' element. Passing arrBytes directly as the parameter array would not work, because a
            ' Byte() cannot act as an Object() of arguments.
            Dim results() As Object = Me.Invoke("SendActivationKey", New Object() {arrBytes})
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' Begin takes the same byte array and sends it with the encoding declared on
        ''' SendActivationKey. The response Boolean is read only in EndSendActivationKey.
        ''' </summary>
        Public Function BeginSendActivationKey(ByVal arrBytes() As Byte, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SendActivationKey", New Object() {arrBytes}, callback, asyncState)
        End Function

        ''' <summary>
        ''' The Boolean in slot 0 is the only content of the response.
        ''' </summary>
        Public Function EndSendActivationKey(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' Both parameters are ByRef, so their current values are sent in the request and then
        ''' overwritten with the values from the response. A caller passing variables sees them
        ''' change, even though the Boolean result may report failure.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/SetConnectionInfo", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetConnectionInfo(ByRef strConn As String, ByRef eType As Integer) As Boolean
            ' Argument order must follow the parameter order in the declaration: slot 0 becomes
            ' the strConn element and slot 1 becomes the eType element.
            Dim results() As Object = Me.Invoke("SetConnectionInfo", New Object() {strConn, eType})
            ' The response array is return value, strConn, eType. strConn therefore comes from
            ' slot 1 and eType from slot 2, which is one past their positions in the request.
            strConn = CType(results(1),String)
            eType = CType(results(2),Integer)
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' In the Begin form the ByRef parameters become ByVal, because nothing can be written back
        ''' until the call finishes. The updated values are delivered by EndSetConnectionInfo.
        ''' </summary>
        Public Function BeginSetConnectionInfo(ByVal strConn As String, ByVal eType As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("SetConnectionInfo", New Object() {strConn, eType}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Pass the variables that should receive the returned strConn and eType. They are filled
        ''' from slots 1 and 2 of the same response layout the blocking call uses.
        ''' </summary>
        Public Function EndSetConnectionInfo(ByVal asyncResult As System.IAsyncResult, ByRef strConn As String, ByRef eType As Integer) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            strConn = CType(results(1),String)
            eType = CType(results(2),Integer)
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' Only strUser and intSessionTimeout are ByRef, so only they come back in the response.
        ''' blnInUse is sent but never returned.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/DRMStart", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DRMStart(ByRef strUser As String, ByVal blnInUse As Boolean, ByRef intSessionTimeout As Integer) As String
            ' All three values are sent in declaration order, including the current values of the
            ' two ByRef variables.
            Dim results() As Object = Me.Invoke("DRMStart", New Object() {strUser, blnInUse, intSessionTimeout})
            ' The ByVal blnInUse is skipped in the response, so parameters 1 and 3 come back in
            ' slots 1 and 2. For example, the response array holds the result string, then
            ' strUser, then intSessionTimeout.
            strUser = CType(results(1),String)
            intSessionTimeout = CType(results(2),Integer)
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Takes all three values ByVal. The two values the server may change are read back only
        ''' through EndDRMStart.
        ''' </summary>
        Public Function BeginDRMStart(ByVal strUser As String, ByVal blnInUse As Boolean, ByVal intSessionTimeout As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DRMStart", New Object() {strUser, blnInUse, intSessionTimeout}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Fills strUser and intSessionTimeout from slots 1 and 2 and returns the string in slot 0,
        ''' matching the blocking DRMStart.
        ''' </summary>
        Public Function EndDRMStart(ByVal asyncResult As System.IAsyncResult, ByRef strUser As String, ByRef intSessionTimeout As Integer) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            strUser = CType(results(1),String)
            intSessionTimeout = CType(results(2),Integer)
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' Both arguments are ByVal, so the response carries only the Boolean result. Any change
        ''' the server makes is not reflected in the caller's variables.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/DRMRefresh", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DRMRefresh(ByVal strUser As String, ByVal blnInUse As Boolean) As Boolean
            ' strUser goes in slot 0 and blnInUse in slot 1, matching the declared order.
            Dim results() As Object = Me.Invoke("DRMRefresh", New Object() {strUser, blnInUse})
            Return CType(results(0),Boolean)
        End Function

        Public Function BeginDRMRefresh(ByVal strUser As String, ByVal blnInUse As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DRMRefresh", New Object() {strUser, blnInUse}, callback, asyncState)
        End Function

        Public Function EndDRMRefresh(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' Takes no parameters, so the request body is an empty wrapper element. Any identification
        ''' of the caller has to travel outside this message, for example through the request
        ''' context of the base class.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/DRMClose", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DRMClose() As Boolean
            Dim results() As Object = Me.Invoke("DRMClose", New Object(-1) {})
            Return CType(results(0),Boolean)
        End Function

        Public Function BeginDRMClose(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DRMClose", New Object(-1) {}, callback, asyncState)
        End Function

        Public Function EndDRMClose(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' Returns a DataSet. The response carries the DataSet's schema together with its data, and
        ''' the client rebuilds the DataSet from them.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GetLoggedInUsers", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLoggedInUsers(ByVal strAppVar As String) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GetLoggedInUsers", New Object() {strAppVar})
            ' The DataSet deserialized from slot 0 is handed back as is. Callers receive a fresh
            ' object for each call.
            Return CType(results(0),System.Data.DataSet)
        End Function

        Public Function BeginGetLoggedInUsers(ByVal strAppVar As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetLoggedInUsers", New Object() {strAppVar}, callback, asyncState)
        End Function

        Public Function EndGetLoggedInUsers(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function

        ''' <summary>
        ''' A Sub: no return value is read from the response. A server error still surfaces as an
        ''' exception from Invoke, so a call that returns normally means the server reported no
        ''' error.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/RemoveLicence", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub RemoveLicence(ByVal strSessionID As String, ByVal strAppVar As String)
            ' The result array of Invoke is discarded, because the operation returns nothing and
            ' has no ByRef parameters. strSessionID fills slot 0 and strAppVar fills slot 1.
            Me.Invoke("RemoveLicence", New Object() {strSessionID, strAppVar})
        End Sub

        Public Function BeginRemoveLicence(ByVal strSessionID As String, ByVal strAppVar As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("RemoveLicence", New Object() {strSessionID, strAppVar}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Calling EndRemoveLicence is still required to complete the call and to observe any error
        ''' raised by the server. Its returned array is ignored.
        ''' </summary>
        Public Sub EndRemoveLicence(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub

        ''' <summary>
        ''' Takes no parameters and returns nothing, so the only signal of failure is an exception.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/RemoveAllLicences", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub RemoveAllLicences()
            ' Same empty-array convention as the other parameterless operations.
            Me.Invoke("RemoveAllLicences", New Object(-1) {})
        End Sub

        Public Function BeginRemoveAllLicences(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("RemoveAllLicences", New Object(-1) {}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Completes the asynchronous call and rethrows any server error. There is nothing to
        ''' return.
        ''' </summary>
        Public Sub EndRemoveAllLicences(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub

        ''' <summary>
        ''' There are two Booleans with different roles. The function result comes from slot 0 and
        ''' the ByRef flag from slot 1, so a true result does not mean the flag is true.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/IsysInstalled", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IsysInstalled(ByRef blnIsysInstalled As Boolean) As Boolean
            ' The current value of the flag is sent even though the server's reply replaces it.
            Dim results() As Object = Me.Invoke("IsysInstalled", New Object() {blnIsysInstalled})
            ' The value is overwritten from the response. For example, if the caller passes True
            ' and the server answers False, the variable ends as False.
            blnIsysInstalled = CType(results(1),Boolean)
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' Sends the flag ByVal. The server's value for it comes back through EndIsysInstalled.
        ''' </summary>
        Public Function BeginIsysInstalled(ByVal blnIsysInstalled As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("IsysInstalled", New Object() {blnIsysInstalled}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Fills the flag from slot 1 and returns slot 0, with the same layout as the blocking
        ''' call.
        ''' </summary>
        Public Function EndIsysInstalled(ByVal asyncResult As System.IAsyncResult, ByRef blnIsysInstalled As Boolean) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            blnIsysInstalled = CType(results(1),Boolean)
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' intStatus and strMessage are both ByVal, so the call only reports them to the server.
        ''' The response carries just the Boolean result.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/UpdateReindexStatus", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateReindexStatus(ByVal intStatus As Integer, ByVal strMessage As String) As Boolean
            Dim results() As Object = Me.Invoke("UpdateReindexStatus", New Object() {intStatus, strMessage})
            Return CType(results(0),Boolean)
        End Function

        Public Function BeginUpdateReindexStatus(ByVal intStatus As Integer, ByVal strMessage As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateReindexStatus", New Object() {intStatus, strMessage}, callback, asyncState)
        End Function

        Public Function EndUpdateReindexStatus(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' All three parameters are ByRef, so the response array holds four slots: result,
        ''' intStatus, strMessage, dtlastUpdated.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/CheckIsysReIndexStatus", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckIsysReIndexStatus(ByRef intStatus As Integer, ByRef strMessage As String, ByRef dtlastUpdated As Date) As Boolean
            ' The caller's current values are sent as well, so variables that start at their
            ' defaults are still transmitted.
            Dim results() As Object = Me.Invoke("CheckIsysReIndexStatus", New Object() {intStatus, strMessage, dtlastUpdated})
            intStatus = CType(results(1),Integer)
            strMessage = CType(results(2),String)
            ' Slot 3 is converted to Date. The deserializer has already parsed the XML date-time,
            ' so this step only unboxes it.
            dtlastUpdated = CType(results(3),Date)
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' All three values are ByVal here. The three updated values arrive only through
        ''' EndCheckIsysReIndexStatus.
        ''' </summary>
        Public Function BeginCheckIsysReIndexStatus(ByVal intStatus As Integer, ByVal strMessage As String, ByVal dtlastUpdated As Date, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CheckIsysReIndexStatus", New Object() {intStatus, strMessage, dtlastUpdated}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Writes slots 1 to 3 into the three ByRef variables in declaration order, then returns
        ''' slot 0.
        ''' </summary>
        Public Function EndCheckIsysReIndexStatus(ByVal asyncResult As System.IAsyncResult, ByRef intStatus As Integer, ByRef strMessage As String, ByRef dtlastUpdated As Date) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            intStatus = CType(results(1),Integer)
            strMessage = CType(results(2),String)
            dtlastUpdated = CType(results(3),Date)
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' Takes no parameters and reports success through the Boolean in slot 0.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/DeleteReIndex", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteReIndex() As Boolean
            Dim results() As Object = Me.Invoke("DeleteReIndex", New Object(-1) {})
            Return CType(results(0),Boolean)
        End Function

        Public Function BeginDeleteReIndex(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("DeleteReIndex", New Object(-1) {}, callback, asyncState)
        End Function

        Public Function EndDeleteReIndex(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' Returns a bare Integer with no ByRef parameters, so the response array holds only slot
        ''' 0.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GET_DATABASE_TYPE", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GET_DATABASE_TYPE() As Integer
            Dim results() As Object = Me.Invoke("GET_DATABASE_TYPE", New Object(-1) {})
            Return CType(results(0),Integer)
        End Function

        Public Function BeginGET_DATABASE_TYPE(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GET_DATABASE_TYPE", New Object(-1) {}, callback, asyncState)
        End Function

        Public Function EndGET_DATABASE_TYPE(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function

        ''' <summary>
        ''' The return value and the two ByRef strings all come back. The response array is result
        ''' string, strServer, strDatabase.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GET_DATABASE_INFO", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GET_DATABASE_INFO(ByRef strServer As String, ByRef strDatabase As String) As String
            ' The current strServer and strDatabase values are sent in this order before being
            ' replaced.
            Dim results() As Object = Me.Invoke("GET_DATABASE_INFO", New Object() {strServer, strDatabase})
            strServer = CType(results(1),String)
            strDatabase = CType(results(2),String)
            ' The string result comes from slot 0, separately from the two strings written back
            ' above.
            Return CType(results(0),String)
        End Function

        Public Function BeginGET_DATABASE_INFO(ByVal strServer As String, ByVal strDatabase As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GET_DATABASE_INFO", New Object() {strServer, strDatabase}, callback, asyncState)
        End Function

        Public Function EndGET_DATABASE_INFO(ByVal asyncResult As System.IAsyncResult, ByRef strServer As String, ByRef strDatabase As String) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            strServer = CType(results(1),String)
            strDatabase = CType(results(2),String)
            Return CType(results(0),String)
        End Function

        ''' <summary>
        ''' intProfileID and strTableName are sent in that order. Only the Boolean comes back.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/HAS_TABLE_ACCESS", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function HAS_TABLE_ACCESS(ByVal intProfileID As Integer, ByVal strTableName As String) As Boolean
            Dim results() As Object = Me.Invoke("HAS_TABLE_ACCESS", New Object() {intProfileID, strTableName})
            Return CType(results(0),Boolean)
        End Function

        Public Function BeginHAS_TABLE_ACCESS(ByVal intProfileID As Integer, ByVal strTableName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("HAS_TABLE_ACCESS", New Object() {intProfileID, strTableName}, callback, asyncState)
        End Function

        Public Function EndHAS_TABLE_ACCESS(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' The third argument is of type Methods and is placed in slot 2. The XML serializer writes
        ''' it using that type's own serialization rules.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/HAS_TABLEMETHOD_ACCESS", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function HAS_TABLEMETHOD_ACCESS(ByVal intProfileID As Integer, ByVal strTableName As String, ByVal eMethod As Methods) As Boolean
            Dim results() As Object = Me.Invoke("HAS_TABLEMETHOD_ACCESS", New Object() {intProfileID, strTableName, eMethod})
            Return CType(results(0),Boolean)
        End Function

        Public Function BeginHAS_TABLEMETHOD_ACCESS(ByVal intProfileID As Integer, ByVal strTableName As String, ByVal eMethod As Methods, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("HAS_TABLEMETHOD_ACCESS", New Object() {intProfileID, strTableName, eMethod}, callback, asyncState)
        End Function

        Public Function EndHAS_TABLEMETHOD_ACCESS(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' Four strings are sent in declaration order. Reordering the array would put each value
        ''' under the wrong element name, because elements are named by position from this
        ''' signature.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/REPORT_ERROR", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function REPORT_ERROR(ByVal strProgramName As String, ByVal strFunctionName As String, ByVal strErrorMessage As String, ByVal strStackTrace As String) As Boolean
            Dim results() As Object = Me.Invoke("REPORT_ERROR", New Object() {strProgramName, strFunctionName, strErrorMessage, strStackTrace})
            Return CType(results(0),Boolean)
        End Function

        Public Function BeginREPORT_ERROR(ByVal strProgramName As String, ByVal strFunctionName As String, ByVal strErrorMessage As String, ByVal strStackTrace As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("REPORT_ERROR", New Object() {strProgramName, strFunctionName, strErrorMessage, strStackTrace}, callback, asyncState)
        End Function

        Public Function EndREPORT_ERROR(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' The five values mix strings and integers and are sent in declaration order. For example,
        ''' slot 1 (intDocsLastPurchased) and slot 3 (intDocsRemaining) are both Integers, so
        ''' swapping them would still serialize without error but would send each value under the
        ''' other's element name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/RECCAPTURE_EMAIL_WARNING", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RECCAPTURE_EMAIL_WARNING(ByVal strPercentage As String, ByVal intDocsLastPurchased As Integer, ByVal strOrderDate As String, ByVal intDocsRemaining As Integer, ByVal strCustomerNumber As String) As Boolean
            Dim results() As Object = Me.Invoke("RECCAPTURE_EMAIL_WARNING", New Object() {strPercentage, intDocsLastPurchased, strOrderDate, intDocsRemaining, strCustomerNumber})
            Return CType(results(0),Boolean)
        End Function

        Public Function BeginRECCAPTURE_EMAIL_WARNING(ByVal strPercentage As String, ByVal intDocsLastPurchased As Integer, ByVal strOrderDate As String, ByVal intDocsRemaining As Integer, ByVal strCustomerNumber As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("RECCAPTURE_EMAIL_WARNING", New Object() {strPercentage, intDocsLastPurchased, strOrderDate, intDocsRemaining, strCustomerNumber}, callback, asyncState)
        End Function

        Public Function EndRECCAPTURE_EMAIL_WARNING(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' strErrorMessage is ByRef, so it is both sent and replaced by the server's value.
        ''' dblDBVersion travels as a Double.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/CAN_WORK_WITH_K1", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CAN_WORK_WITH_K1(ByVal strK1Version As String, ByVal dblDBVersion As Double, ByRef strErrorMessage As String) As Boolean
            Dim results() As Object = Me.Invoke("CAN_WORK_WITH_K1", New Object() {strK1Version, dblDBVersion, strErrorMessage})
            ' The only ByRef parameter is the third one, but it comes back in slot 1, because
            ' ByVal parameters never appear in the response.
            strErrorMessage = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' Takes strErrorMessage ByVal. The message the server returns is read through
        ''' EndCAN_WORK_WITH_K1.
        ''' </summary>
        Public Function BeginCAN_WORK_WITH_K1(ByVal strK1Version As String, ByVal dblDBVersion As Double, ByVal strErrorMessage As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CAN_WORK_WITH_K1", New Object() {strK1Version, dblDBVersion, strErrorMessage}, callback, asyncState)
        End Function

        Public Function EndCAN_WORK_WITH_K1(ByVal asyncResult As System.IAsyncResult, ByRef strErrorMessage As String) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            strErrorMessage = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' Uses the same pattern as CAN_WORK_WITH_K1: a Boolean result in slot 0 and the ByRef
        ''' message in slot 1.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/IS_TABLE_TYPE_DEPENDENT", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function IS_TABLE_TYPE_DEPENDENT(ByVal strTableName As String, ByRef strErrorMessage As String) As Boolean
            ' strTableName fills slot 0 and the current strErrorMessage fills slot 1 of the
            ' request.
            Dim results() As Object = Me.Invoke("IS_TABLE_TYPE_DEPENDENT", New Object() {strTableName, strErrorMessage})
            strErrorMessage = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function

        Public Function BeginIS_TABLE_TYPE_DEPENDENT(ByVal strTableName As String, ByVal strErrorMessage As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("IS_TABLE_TYPE_DEPENDENT", New Object() {strTableName, strErrorMessage}, callback, asyncState)
        End Function

        Public Function EndIS_TABLE_TYPE_DEPENDENT(ByVal asyncResult As System.IAsyncResult, ByRef strErrorMessage As String) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            strErrorMessage = CType(results(1),String)
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' Returns an untyped object array. Decoding it depends on the object-array type registered
        ''' through XmlInclude on the class.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GET_TABLE_FIELDS", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GET_TABLE_FIELDS(ByVal strTableName As String, ByVal intUserProfileID As Integer) As Object()
            Dim results() As Object = Me.Invoke("GET_TABLE_FIELDS", New Object() {strTableName, intUserProfileID})
            ' The elements of the array may be of different types. Callers must check each
            ' element's type before use.
            Return CType(results(0),Object())
        End Function

        Public Function BeginGET_TABLE_FIELDS(ByVal strTableName As String, ByVal intUserProfileID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GET_TABLE_FIELDS", New Object() {strTableName, intUserProfileID}, callback, asyncState)
        End Function

        Public Function EndGET_TABLE_FIELDS(ByVal asyncResult As System.IAsyncResult) As Object()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Object())
        End Function

        ''' <summary>
        ''' The request and response element names are overridden to GET_SECURITIES1. This overload
        ''' has no MessageName, so its own lookup name stays GET_SECURITIES. The local name
        ''' GET_SECURITIES therefore sends the element GET_SECURITIES1.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GET_SECURITIES1", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped, RequestElementName:="GET_SECURITIES1", ResponseElementName:="GET_SECURITIES1Response")>  _
        Public Function GET_SECURITIES(ByRef strNomiatedSecurity As String) As <System.Xml.Serialization.XmlElementAttribute("GET_SECURITIES1Result")> System.Data.DataSet
            ' Two methods are named GET_SECURITIES, but only this one keeps GET_SECURITIES as its
            ' message name. This string therefore resolves to this overload and its attributes.
            Dim results() As Object = Me.Invoke("GET_SECURITIES", New Object() {strNomiatedSecurity})
            strNomiatedSecurity = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function

        ''' <summary>
        ''' BeginGET_SECURITIES uses the same lookup name as the one-argument overload, so it sends
        ''' the GET_SECURITIES1 element.
        ''' </summary>
        Public Function BeginGET_SECURITIES(ByVal strNomiatedSecurity As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GET_SECURITIES", New Object() {strNomiatedSecurity}, callback, asyncState)
        End Function

        Public Function EndGET_SECURITIES(ByVal asyncResult As System.IAsyncResult, ByRef strNomiatedSecurity As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            strNomiatedSecurity = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function

        ''' <summary>
        ''' MessageName gives this overload the lookup name GET_SECURITIES1, while its element names
        ''' on the wire are GET_SECURITIES2. Each local name is thus one step behind the wire name:
        ''' GET_SECURITIES sends GET_SECURITIES1, and GET_SECURITIES1 sends GET_SECURITIES2.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GET_SECURITIES2", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped, RequestElementName:="GET_SECURITIES2", ResponseElementName:="GET_SECURITIES2Response"),  _
         System.Web.Services.WebMethodAttribute(MessageName:="GET_SECURITIES1")>  _
        Public Function GET_SECURITIES(ByVal intProfileID As Integer, ByRef strNominatedSecurity As String) As <System.Xml.Serialization.XmlElementAttribute("GET_SECURITIES2Result")> System.Data.DataSet
            ' GET_SECURITIES1 here is the MessageName of this overload, not its element name.
            ' Using GET_SECURITIES instead would pick the one-argument overload, which expects a
            ' different argument count.
            Dim results() As Object = Me.Invoke("GET_SECURITIES1", New Object() {intProfileID, strNominatedSecurity})
            ' Only strNominatedSecurity is ByRef, so it is in slot 1 even though it is the second
            ' parameter.
            strNominatedSecurity = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function

        ''' <summary>
        ''' The suffix 1 matches this overload's MessageName, so Begin and End build the
        ''' two-argument request.
        ''' </summary>
        Public Function BeginGET_SECURITIES1(ByVal intProfileID As Integer, ByVal strNominatedSecurity As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GET_SECURITIES1", New Object() {intProfileID, strNominatedSecurity}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Reads the DataSet from slot 0 and the returned security string from slot 1, the same as
        ''' the blocking overload.
        ''' </summary>
        Public Function EndGET_SECURITIES1(ByVal asyncResult As System.IAsyncResult, ByRef strNominatedSecurity As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            strNominatedSecurity = CType(results(1),String)
            Return CType(results(0),System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Returns a string array decoded from slot 0. The four arguments are sent in declaration
        ''' order and none are returned.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GET_FIELD_INFO", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GET_FIELD_INFO(ByVal strTableName As String, ByVal strFieldName As String, ByVal intTypeID As Integer, ByVal intUserProfileID As Integer) As String()
            Dim results() As Object = Me.Invoke("GET_FIELD_INFO", New Object() {strTableName, strFieldName, intTypeID, intUserProfileID})
            Return CType(results(0),String())
        End Function

        Public Function BeginGET_FIELD_INFO(ByVal strTableName As String, ByVal strFieldName As String, ByVal intTypeID As Integer, ByVal intUserProfileID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GET_FIELD_INFO", New Object() {strTableName, strFieldName, intTypeID, intUserProfileID}, callback, asyncState)
        End Function

        Public Function EndGET_FIELD_INFO(ByVal asyncResult As System.IAsyncResult) As String()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String())
        End Function

        ''' <summary>
        ''' Takes no parameters. The Boolean only reflects what the server reports; a transport
        ''' failure raises an exception instead of returning False.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/TEST_CONNECTION", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TEST_CONNECTION() As Boolean
            Dim results() As Object = Me.Invoke("TEST_CONNECTION", New Object(-1) {})
            Return CType(results(0),Boolean)
        End Function

        Public Function BeginTEST_CONNECTION(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("TEST_CONNECTION", New Object(-1) {}, callback, asyncState)
        End Function

        Public Function EndTEST_CONNECTION(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' Three strings are sent positionally and only the Boolean result comes back.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/ISYSSearchDocument", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ISYSSearchDocument(ByVal strIndexDirectory As String, ByVal strID As String, ByVal strCriteria As String) As Boolean
            Dim results() As Object = Me.Invoke("ISYSSearchDocument", New Object() {strIndexDirectory, strID, strCriteria})
            Return CType(results(0),Boolean)
        End Function

        Public Function BeginISYSSearchDocument(ByVal strIndexDirectory As String, ByVal strID As String, ByVal strCriteria As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ISYSSearchDocument", New Object() {strIndexDirectory, strID, strCriteria}, callback, asyncState)
        End Function

        Public Function EndISYSSearchDocument(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' strIndexDirectory is the single request element, and success comes back as a Boolean.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/UpdateISYSIndex", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateISYSIndex(ByVal strIndexDirectory As String) As Boolean
            Dim results() As Object = Me.Invoke("UpdateISYSIndex", New Object() {strIndexDirectory})
            Return CType(results(0),Boolean)
        End Function

        Public Function BeginUpdateISYSIndex(ByVal strIndexDirectory As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UpdateISYSIndex", New Object() {strIndexDirectory}, callback, asyncState)
        End Function

        Public Function EndUpdateISYSIndex(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' Same shape as UpdateISYSIndex: a different action with the same one-string request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/ReindexISYSIndex", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReindexISYSIndex(ByVal strIndexDirectory As String) As Boolean
            Dim results() As Object = Me.Invoke("ReindexISYSIndex", New Object() {strIndexDirectory})
            Return CType(results(0),Boolean)
        End Function

        Public Function BeginReindexISYSIndex(ByVal strIndexDirectory As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ReindexISYSIndex", New Object() {strIndexDirectory}, callback, asyncState)
        End Function

        Public Function EndReindexISYSIndex(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' Returns a DataSet built from the response. strTableName fills slot 0 and intProfileID
        ''' fills slot 1.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GET_LIST", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GET_LIST(ByVal strTableName As String, ByVal intProfileID As Integer) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GET_LIST", New Object() {strTableName, intProfileID})
            Return CType(results(0),System.Data.DataSet)
        End Function

        Public Function BeginGET_LIST(ByVal strTableName As String, ByVal intProfileID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GET_LIST", New Object() {strTableName, intProfileID}, callback, asyncState)
        End Function

        Public Function EndGET_LIST(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function

        ''' <summary>
        ''' All seven parameters are ByVal, so the response array holds only the Integer count.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GET_COUNT", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GET_COUNT(ByVal strTableName As String, ByVal intProfileID As Integer, ByVal strSearchField As String, ByVal blnForward As Boolean, ByVal intPageSize As Integer, ByVal strFilterValue As String, ByVal intRecordID As Integer) As Integer
            ' The array order must match the seven declared parameters exactly, because each slot
            ' is serialized under the element name of the parameter at the same position.
            Dim results() As Object = Me.Invoke("GET_COUNT", New Object() {strTableName, intProfileID, strSearchField, blnForward, intPageSize, strFilterValue, intRecordID})
            Return CType(results(0),Integer)
        End Function

        Public Function BeginGET_COUNT(ByVal strTableName As String, ByVal intProfileID As Integer, ByVal strSearchField As String, ByVal blnForward As Boolean, ByVal intPageSize As Integer, ByVal strFilterValue As String, ByVal intRecordID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GET_COUNT", New Object() {strTableName, intProfileID, strSearchField, blnForward, intPageSize, strFilterValue, intRecordID}, callback, asyncState)
        End Function

        Public Function EndGET_COUNT(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function

        ''' <summary>
        ''' The wire element names are GET_PAGE1, while the lookup name stays GET_PAGE, because this
        ''' overload sets no MessageName. Of the eleven parameters, only intFirstRow and strSort are
        ''' ByRef.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GET_PAGE1", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped, RequestElementName:="GET_PAGE1", ResponseElementName:="GET_PAGE1Response")>  _
        Public Function GET_PAGE(ByVal strTableName As String, ByVal intProfileID As Integer, ByVal strSearchField As String, ByVal blnForward As Boolean, ByVal intPageSize As Integer, ByVal intRecordCount As Integer, ByRef intFirstRow As Integer, ByVal strFilterValue As String, ByVal intRecordID As Integer, ByRef strSort As String, ByVal blnSortDate As Boolean) As <System.Xml.Serialization.XmlElementAttribute("GET_PAGE1Result")> System.Data.DataSet
            ' All eleven values are sent, including the current values of intFirstRow and strSort.
            Dim results() As Object = Me.Invoke("GET_PAGE", New Object() {strTableName, intProfileID, strSearchField, blnForward, intPageSize, intRecordCount, intFirstRow, strFilterValue, intRecordID, strSort, blnSortDate})
            ' intFirstRow is parameter 7 and strSort is parameter 10. Because the ByVal parameters
            ' are left out of the response, they return in slots 1 and 2.
            intFirstRow = CType(results(1),Integer)
            strSort = CType(results(2),String)
            Return CType(results(0),System.Data.DataSet)
        End Function

        ''' <summary>
        ''' The ByRef values are taken ByVal here. The server's intFirstRow and strSort come back
        ''' through EndGET_PAGE.
        ''' </summary>
        Public Function BeginGET_PAGE(ByVal strTableName As String, ByVal intProfileID As Integer, ByVal strSearchField As String, ByVal blnForward As Boolean, ByVal intPageSize As Integer, ByVal intRecordCount As Integer, ByVal intFirstRow As Integer, ByVal strFilterValue As String, ByVal intRecordID As Integer, ByVal strSort As String, ByVal blnSortDate As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GET_PAGE", New Object() {strTableName, intProfileID, strSearchField, blnForward, intPageSize, intRecordCount, intFirstRow, strFilterValue, intRecordID, strSort, blnSortDate}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Reads the DataSet from slot 0, intFirstRow from slot 1 and strSort from slot 2.
        ''' </summary>
        Public Function EndGET_PAGE(ByVal asyncResult As System.IAsyncResult, ByRef intFirstRow As Integer, ByRef strSort As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            intFirstRow = CType(results(1),Integer)
            strSort = CType(results(2),String)
            Return CType(results(0),System.Data.DataSet)
        End Function

        ''' <summary>
        ''' Extends the eleven-parameter form with blnEqualTo. MessageName GET_PAGE1 is the lookup
        ''' name for this overload, and its wire element is GET_PAGE2.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GET_PAGE2", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped, RequestElementName:="GET_PAGE2", ResponseElementName:="GET_PAGE2Response"),  _
         System.Web.Services.WebMethodAttribute(MessageName:="GET_PAGE1")>  _
        Public Function GET_PAGE(ByVal strTableName As String, ByVal intProfileID As Integer, ByVal strSearchField As String, ByVal blnForward As Boolean, ByVal intPageSize As Integer, ByVal intRecordCount As Integer, ByRef intFirstRow As Integer, ByVal strFilterValue As String, ByVal intRecordID As Integer, ByRef strSort As String, ByVal blnSortDate As Boolean, ByVal blnEqualTo As Boolean) As <System.Xml.Serialization.XmlElementAttribute("GET_PAGE2Result")> System.Data.DataSet
            ' Twelve values are sent, and blnEqualTo goes last as in the declaration. The response
            ' layout is unchanged, because blnEqualTo is ByVal.
            Dim results() As Object = Me.Invoke("GET_PAGE1", New Object() {strTableName, intProfileID, strSearchField, blnForward, intPageSize, intRecordCount, intFirstRow, strFilterValue, intRecordID, strSort, blnSortDate, blnEqualTo})
            intFirstRow = CType(results(1),Integer)
            strSort = CType(results(2),String)
            Return CType(results(0),System.Data.DataSet)
        End Function

        ''' <summary>
        ''' The suffix 1 matches the MessageName of the twelve-parameter overload, so this pair
        ''' sends the GET_PAGE2 element.
        ''' </summary>
        Public Function BeginGET_PAGE1(ByVal strTableName As String, ByVal intProfileID As Integer, ByVal strSearchField As String, ByVal blnForward As Boolean, ByVal intPageSize As Integer, ByVal intRecordCount As Integer, ByVal intFirstRow As Integer, ByVal strFilterValue As String, ByVal intRecordID As Integer, ByVal strSort As String, ByVal blnSortDate As Boolean, ByVal blnEqualTo As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GET_PAGE1", New Object() {strTableName, intProfileID, strSearchField, blnForward, intPageSize, intRecordCount, intFirstRow, strFilterValue, intRecordID, strSort, blnSortDate, blnEqualTo}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Uses the same three-slot response as EndGET_PAGE: DataSet, intFirstRow, strSort.
        ''' </summary>
        Public Function EndGET_PAGE1(ByVal asyncResult As System.IAsyncResult, ByRef intFirstRow As Integer, ByRef strSort As String) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            intFirstRow = CType(results(1),Integer)
            strSort = CType(results(2),String)
            Return CType(results(0),System.Data.DataSet)
        End Function

        ''' <summary>
        ''' strTableName fills slot 0 and intProfileID fills slot 1, and a DataSet is returned from
        ''' slot 0.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GET_TYPES", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GET_TYPES(ByVal strTableName As String, ByVal intProfileID As Integer) As System.Data.DataSet
            Dim results() As Object = Me.Invoke("GET_TYPES", New Object() {strTableName, intProfileID})
            Return CType(results(0),System.Data.DataSet)
        End Function

        Public Function BeginGET_TYPES(ByVal strTableName As String, ByVal intProfileID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GET_TYPES", New Object() {strTableName, intProfileID}, callback, asyncState)
        End Function

        Public Function EndGET_TYPES(ByVal asyncResult As System.IAsyncResult) As System.Data.DataSet
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),System.Data.DataSet)
        End Function

        ''' <summary>
        ''' This overload has no MessageName and keeps the lookup name GetConnectionInfo, but it
        ''' sends the element GetConnectionInfo1. Both parameters are ByRef and come back in slots 1
        ''' and 2.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GetConnectionInfo1", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped, RequestElementName:="GetConnectionInfo1", ResponseElementName:="GetConnectionInfo1Response")>  _
        Public Function GetConnectionInfo(ByRef strConn As String, ByRef eType As Integer) As <System.Xml.Serialization.XmlElementAttribute("GetConnectionInfo1Result")> Boolean
            Dim results() As Object = Me.Invoke("GetConnectionInfo", New Object() {strConn, eType})
            strConn = CType(results(1),String)
            eType = CType(results(2),Integer)
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' Because the lookup string is GetConnectionInfo, this pair drives the two-parameter
        ''' overload.
        ''' </summary>
        Public Function BeginGetConnectionInfo(ByVal strConn As String, ByVal eType As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetConnectionInfo", New Object() {strConn, eType}, callback, asyncState)
        End Function

        Public Function EndGetConnectionInfo(ByVal asyncResult As System.IAsyncResult, ByRef strConn As String, ByRef eType As Integer) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            strConn = CType(results(1),String)
            eType = CType(results(2),Integer)
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' MessageName GetConnectionInfo1 selects this three-parameter overload, which sends
        ''' GetConnectionInfo2. The pattern runs across all three overloads: local names
        ''' GetConnectionInfo, GetConnectionInfo1 and GetConnectionInfo2 map to wire names
        ''' GetConnectionInfo1, GetConnectionInfo2 and GetConnectionInfo3.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GetConnectionInfo2", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped, RequestElementName:="GetConnectionInfo2", ResponseElementName:="GetConnectionInfo2Response"),  _
         System.Web.Services.WebMethodAttribute(MessageName:="GetConnectionInfo1")>  _
        Public Function GetConnectionInfo(ByRef strConn As String, ByRef eType As Integer, ByRef blnIsDRMInUse As Boolean) As <System.Xml.Serialization.XmlElementAttribute("GetConnectionInfo2Result")> Boolean
            ' The lookup string is this overload's MessageName. Passing GetConnectionInfo instead
            ' would select the two-parameter overload and mismatch the three-element array.
            Dim results() As Object = Me.Invoke("GetConnectionInfo1", New Object() {strConn, eType, blnIsDRMInUse})
            strConn = CType(results(1),String)
            eType = CType(results(2),Integer)
            ' blnIsDRMInUse is added as slot 3 after the two values shared with the shorter
            ' overload.
            blnIsDRMInUse = CType(results(3),Boolean)
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' The suffix 1 matches the MessageName of the three-parameter overload.
        ''' </summary>
        Public Function BeginGetConnectionInfo1(ByVal strConn As String, ByVal eType As Integer, ByVal blnIsDRMInUse As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetConnectionInfo1", New Object() {strConn, eType, blnIsDRMInUse}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Fills three ByRef variables from slots 1 to 3, in declaration order.
        ''' </summary>
        Public Function EndGetConnectionInfo1(ByVal asyncResult As System.IAsyncResult, ByRef strConn As String, ByRef eType As Integer, ByRef blnIsDRMInUse As Boolean) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            strConn = CType(results(1),String)
            eType = CType(results(2),Integer)
            blnIsDRMInUse = CType(results(3),Boolean)
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' The widest overload: four ByRef parameters, with MessageName GetConnectionInfo2 and wire
        ''' element GetConnectionInfo3.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://localhost/TORMEVEL/DRM/GetConnectionInfo3", RequestNamespace:="http://localhost/TORMEVEL/DRM", ResponseNamespace:="http://localhost/TORMEVEL/DRM", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped, RequestElementName:="GetConnectionInfo3", ResponseElementName:="GetConnectionInfo3Response"),  _
         System.Web.Services.WebMethodAttribute(MessageName:="GetConnectionInfo2")>  _
        Public Function GetConnectionInfo(ByRef strConn As String, ByRef eType As Integer, ByRef blnIsDRMInUse As Boolean, ByRef strISYSConnectionString As String) As <System.Xml.Serialization.XmlElementAttribute("GetConnectionInfo3Result")> Boolean
            ' All four current values are sent. The response array then holds five slots: the
            ' result followed by the four updated values.
            Dim results() As Object = Me.Invoke("GetConnectionInfo2", New Object() {strConn, eType, blnIsDRMInUse, strISYSConnectionString})
            strConn = CType(results(1),String)
            eType = CType(results(2),Integer)
            blnIsDRMInUse = CType(results(3),Boolean)
            ' strISYSConnectionString comes from slot 4, the last slot, after the three values
            ' shared with the smaller overloads.
            strISYSConnectionString = CType(results(4),String)
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' The suffix 2 matches this overload's MessageName, so Begin sends the four-parameter
        ''' request.
        ''' </summary>
        Public Function BeginGetConnectionInfo2(ByVal strConn As String, ByVal eType As Integer, ByVal blnIsDRMInUse As Boolean, ByVal strISYSConnectionString As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetConnectionInfo2", New Object() {strConn, eType, blnIsDRMInUse, strISYSConnectionString}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Writes slots 1 to 4 back into the four ByRef variables and returns the Boolean in slot
        ''' 0.
        ''' </summary>
        Public Function EndGetConnectionInfo2(ByVal asyncResult As System.IAsyncResult, ByRef strConn As String, ByRef eType As Integer, ByRef blnIsDRMInUse As Boolean, ByRef strISYSConnectionString As String) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            strConn = CType(results(1),String)
            eType = CType(results(2),Integer)
            blnIsDRMInUse = CType(results(3),Boolean)
            strISYSConnectionString = CType(results(4),String)
            Return CType(results(0),Boolean)
        End Function
    End Class
End Namespace
