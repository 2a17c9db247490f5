Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace com.zalmetro.www
    
    ''' <summary>
    ''' Client proxy for a remote SOAP service. Each operation has a blocking form plus a Begin/End
    ''' pair for asynchronous use. Every operation sends one string and returns one string.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ManagerSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class Manager
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        '''<remarks/>
        Public Sub New()
            MyBase.New()
            ' Default endpoint. Callers may set Url before any call to reach another server.
            Me.Url = "http://grabber.seldaren.net/authentication/Manager.asmx"
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getInfoOnUser", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getInfoOnUser(ByVal strParamDatasetXml As String) As String
            ' Invoke serializes the argument under the operation named in the attribute and blocks
            ' until the reply arrives. The single return value comes back as the first array
            ' element.
            Dim results() As Object = Me.Invoke("getInfoOnUser", New Object() {strParamDatasetXml})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BegingetInfoOnUser(ByVal strParamDatasetXml As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Returns at once. The IAsyncResult must later go to EndgetInfoOnUser to obtain the
            ' string.
            Return Me.BeginInvoke("getInfoOnUser", New Object() {strParamDatasetXml}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndgetInfoOnUser(ByVal asyncResult As System.IAsyncResult) As String
            ' Blocks until the call started by BegingetInfoOnUser completes, rethrowing any SOAP
            ' or transport error.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getInfoOnUser64", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getInfoOnUser64(ByVal strParamDatasetXml As String) As String
            ' Same string-in, string-out contract as getInfoOnUser, but sent as a separate SOAP
            ' action.
            Dim results() As Object = Me.Invoke("getInfoOnUser64", New Object() {strParamDatasetXml})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BegingetInfoOnUser64(ByVal strParamDatasetXml As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Pairs only with EndgetInfoOnUser64. Passing this result to EndgetInfoOnUser would
            ' mismatch the operation.
            Return Me.BeginInvoke("getInfoOnUser64", New Object() {strParamDatasetXml}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndgetInfoOnUser64(ByVal asyncResult As System.IAsyncResult) As String
            ' Completes BegingetInfoOnUser64 and returns the reply string, or throws the error
            ' that call raised.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
    End Class
End Namespace
