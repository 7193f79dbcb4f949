' WCF client proxy and service contracts for two SOAP services. LicenseSoapClient derives from
' ClientBase and opens a channel for the LicenseSoap contract. Each operation comes in two forms.
' The message-contract form sends a request object straight down the channel. The convenience form
' builds the request and its Body from plain arguments, calls the message-contract form through
' the interface, and returns only the result inside the response body. The LicenseSoap and
' advRegSvcSoap interfaces carry the SOAP action of each operation and a ConfigurationName, and
' that name is what links the contract to an endpoint entry in the application configuration.
Option Strict On
Option Explicit On



Namespace LicenseServer
    
    ''' <summary>
    ''' Every call goes through the channel that ClientBase creates from the chosen constructor's
    ''' binding and address, so the constructor decides which server is contacted.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class LicenseSoapClient
        Inherits System.ServiceModel.ClientBase(Of ProFileStart.LicenseServer.LicenseSoap)
        Implements ProFileStart.LicenseServer.LicenseSoap
        
        ''' <summary>
        ''' Reads the binding and address from the single endpoint in configuration whose contract
        ''' matches LicenseServer.LicenseSoap.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects a named endpoint entry, for use when the configuration holds more than one
        ''' endpoint for this contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Keeps the named endpoint's binding but replaces its address with the given one.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the client entirely in code, so no configuration entry is needed.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Hidden from IntelliSense so callers pick the simpler overload, which wraps this one.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetLicense(ByVal request As ProFileStart.LicenseServer.GetLicenseRequest) As ProFileStart.LicenseServer.GetLicenseResponse Implements ProFileStart.LicenseServer.LicenseSoap.GetLicense
            Return MyBase.Channel.GetLicense(request)
        End Function
        
        ''' <summary>
        ''' Returns only the LicenseInfo payload and discards the response envelope.
        ''' </summary>
        Public Function GetLicense(ByVal LicenseID As Integer, ByVal name As String) As ProFileStart.LicenseServer.LicenseInfo
            Dim inValue As ProFileStart.LicenseServer.GetLicenseRequest = New ProFileStart.LicenseServer.GetLicenseRequest()
            inValue.Body = New ProFileStart.LicenseServer.GetLicenseRequestBody()
            inValue.Body.LicenseID = LicenseID
            inValue.Body.name = name
            ' Casting to the interface makes the call go to the message-contract overload, not
            ' back into this one, so the request travels through the channel.
            Dim retVal As ProFileStart.LicenseServer.GetLicenseResponse = CType(Me,ProFileStart.LicenseServer.LicenseSoap).GetLicense(inValue)
            Return retVal.Body.GetLicenseResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetLicenseForSku(ByVal request As ProFileStart.LicenseServer.GetLicenseForSkuRequest) As ProFileStart.LicenseServer.GetLicenseForSkuResponse Implements ProFileStart.LicenseServer.LicenseSoap.GetLicenseForSku
            Return MyBase.Channel.GetLicenseForSku(request)
        End Function
        
        ''' <summary>
        ''' Same flow as GetLicense, with a sku value added to the request body.
        ''' </summary>
        Public Function GetLicenseForSku(ByVal LicenseID As Integer, ByVal name As String, ByVal sku As String) As ProFileStart.LicenseServer.LicenseInfo
            Dim inValue As ProFileStart.LicenseServer.GetLicenseForSkuRequest = New ProFileStart.LicenseServer.GetLicenseForSkuRequest()
            inValue.Body = New ProFileStart.LicenseServer.GetLicenseForSkuRequestBody()
            inValue.Body.LicenseID = LicenseID
            inValue.Body.name = name
            inValue.Body.sku = sku
            Dim retVal As ProFileStart.LicenseServer.GetLicenseForSkuResponse = CType(Me,ProFileStart.LicenseServer.LicenseSoap).GetLicenseForSku(inValue)
            Return retVal.Body.GetLicenseForSkuResult
        End Function
    End Class
End Namespace
Namespace AdvRegSvc
    
    ''' <summary>
    ''' Service contract with one operation; the client for it would be matched to configuration
    ''' through the name AdvRegSvc.advRegSvcSoap.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="http://www.vendor.example/", ConfigurationName:="AdvRegSvc.advRegSvcSoap")>  _
    Public Interface advRegSvcSoap
        
        ''' <summary>
        ''' A ReplyAction of "*" lets the client accept a reply whatever action header it carries.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.vendor.example/GetRegistrationInfo", ReplyAction:="*")>  _
        Function GetRegistrationInfo(ByVal request As ProFileStart.AdvRegSvc.GetRegistrationInfoRequest) As ProFileStart.AdvRegSvc.GetRegistrationInfoResponse
    End Interface
End Namespace
Namespace LicenseServer
    
    ''' <summary>
    ''' Contract implemented by LicenseSoapClient; its ConfigurationName is what the
    ''' configuration-based constructors look up.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="https://license.vendor.example/", ConfigurationName:="LicenseServer.LicenseSoap")>  _
    Public Interface LicenseSoap
        
        <System.ServiceModel.OperationContractAttribute(Action:="https://license.vendor.example/GetLicense", ReplyAction:="*")>  _
        Function GetLicense(ByVal request As ProFileStart.LicenseServer.GetLicenseRequest) As ProFileStart.LicenseServer.GetLicenseResponse
        
        ''' <summary>
        ''' Each operation's Action string must match the server's SOAPAction exactly, or the
        ''' service will not dispatch the call.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="https://license.vendor.example/GetLicenseForSku", ReplyAction:="*")>  _
        Function GetLicenseForSku(ByVal request As ProFileStart.LicenseServer.GetLicenseForSkuRequest) As ProFileStart.LicenseServer.GetLicenseForSkuResponse
    End Interface
End Namespace
