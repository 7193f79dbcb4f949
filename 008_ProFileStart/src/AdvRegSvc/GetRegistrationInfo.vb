Option Strict Off
Option Explicit On

' The message halves of the registration service proxy (advRegSvc.deployidr.vb holds its contract, client and data).
Namespace AdvRegSvc

    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),
     System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Partial Public Class GetRegistrationInfoRequest

        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetRegistrationInfo", [Namespace]:="http://www.vendor.example/", Order:=0)>
        Public Body As ProFileStart.AdvRegSvc.GetRegistrationInfoRequestBody

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal Body As ProFileStart.AdvRegSvc.GetRegistrationInfoRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),
     System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Partial Public Class GetRegistrationInfoResponse

        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetRegistrationInfoResponse", [Namespace]:="http://www.vendor.example/", Order:=0)>
        Public Body As ProFileStart.AdvRegSvc.GetRegistrationInfoResponseBody

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal Body As ProFileStart.AdvRegSvc.GetRegistrationInfoResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://www.vendor.example/")>
    Partial Public Class GetRegistrationInfoResponseBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public GetRegistrationInfoResult As ProFileStart.AdvRegSvc.regNfo

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal GetRegistrationInfoResult As ProFileStart.AdvRegSvc.regNfo)
            MyBase.New
            Me.GetRegistrationInfoResult = GetRegistrationInfoResult
        End Sub
    End Class
End Namespace
