' Holds license data exchanged with a web service as a Keys collection and a Values collection.
' The data contract serializer reads and writes it under the LicenseInfo contract name. Elements
' in an incoming message that match no member are kept in ExtensionData, so they survive being
' sent back. Setting Keys or Values raises PropertyChanged only when a different object is
' assigned. Edits made inside an existing collection raise no event.
Namespace LicenseServer
    
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="LicenseInfo", [Namespace]:="https://license.vendor.example/"),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ArrayOfString)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ArrayOfAnyType))>  _
    Public Class LicenseInfo
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized leaves this field out of formatter-based serialization. The data contract
        ''' serializer fills and reads it through the ExtensionData property instead.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets a formatter stream that lacks this field still deserialize, leaving
        ''' the field Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private KeysField As ArrayOfString
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ValuesField As ArrayOfAnyType
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' With EmitDefaultValue false, a Nothing Keys is left out of the serialized message rather
        ''' than written as a null element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Keys() As ArrayOfString
            Get
                Return Me.KeysField
            End Get
            Set
                ' The comparison is by reference, so assigning the same instance again changes
                ' nothing and raises no event.
                If (Object.ReferenceEquals(Me.KeysField, value) <> true) Then
                    Me.KeysField = value
                    Me.RaisePropertyChanged("Keys")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' As with Keys, a Nothing Values is omitted from the serialized output.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Values() As ArrayOfAnyType
            Get
                Return Me.ValuesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ValuesField, value) <> true) Then
                    Me.ValuesField = value
                    Me.RaisePropertyChanged("Values")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' The property name passed here is the one listeners receive in PropertyChangedEventArgs.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
