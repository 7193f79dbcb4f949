Option Strict On
Option Explicit On

' The message halves and collection types of the licence service proxy (Reference.vb holds its contract and client,
' LicenseInfo.vb its data).
Namespace LicenseServer

    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     System.Runtime.Serialization.CollectionDataContractAttribute(Name:="ArrayOfString", [Namespace]:="https://license.vendor.example/", ItemName:="string")>
    <System.SerializableAttribute()>
    Public Class ArrayOfString
        Inherits System.Collections.Generic.List(Of String)
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     System.Runtime.Serialization.CollectionDataContractAttribute(Name:="ArrayOfAnyType", [Namespace]:="https://license.vendor.example/", ItemName:="anyType")>
    <System.SerializableAttribute()>
    Public Class ArrayOfAnyType
        Inherits System.Collections.Generic.List(Of Object)
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),
     System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Partial Public Class GetLicenseRequest

        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetLicense", [Namespace]:="https://license.vendor.example/", Order:=0)>
        Public Body As ProFileStart.LicenseServer.GetLicenseRequestBody

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal Body As ProFileStart.LicenseServer.GetLicenseRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="https://license.vendor.example/")>
    Partial Public Class GetLicenseRequestBody

        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>
        Public LicenseID As Integer

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)>
        Public name As String

        Public Sub New()
            MyBase.New
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),
     System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Partial Public Class GetLicenseResponse

        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetLicenseResponse", [Namespace]:="https://license.vendor.example/", Order:=0)>
        Public Body As ProFileStart.LicenseServer.GetLicenseResponseBody

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal Body As ProFileStart.LicenseServer.GetLicenseResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="https://license.vendor.example/")>
    Partial Public Class GetLicenseResponseBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public GetLicenseResult As ProFileStart.LicenseServer.LicenseInfo

        Public Sub New()
            MyBase.New
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),
     System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Partial Public Class GetLicenseForSkuRequest

        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetLicenseForSku", [Namespace]:="https://license.vendor.example/", Order:=0)>
        Public Body As ProFileStart.LicenseServer.GetLicenseForSkuRequestBody

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal Body As ProFileStart.LicenseServer.GetLicenseForSkuRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="https://license.vendor.example/")>
    Partial Public Class GetLicenseForSkuRequestBody

        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>
        Public LicenseID As Integer

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=1)>
        Public name As String

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=2)>
        Public sku As String

        Public Sub New()
            MyBase.New
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),
     System.ServiceModel.MessageContractAttribute(IsWrapped:=False)>
    Partial Public Class GetLicenseForSkuResponse

        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetLicenseForSkuResponse", [Namespace]:="https://license.vendor.example/", Order:=0)>
        Public Body As ProFileStart.LicenseServer.GetLicenseForSkuResponseBody

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal Body As ProFileStart.LicenseServer.GetLicenseForSkuResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="https://license.vendor.example/")>
    Partial Public Class GetLicenseForSkuResponseBody

        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=False, Order:=0)>
        Public GetLicenseForSkuResult As ProFileStart.LicenseServer.LicenseInfo

        Public Sub New()
            MyBase.New
        End Sub
    End Class
End Namespace
