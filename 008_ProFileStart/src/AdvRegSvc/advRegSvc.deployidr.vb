Option Strict Off
Option Explicit On


Namespace AdvRegSvc
    
    ''' <summary>
    ''' Registration details returned by the service. The contract name and namespace must match the
    ''' service's schema, or the response will not deserialize into this type.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="regNfo", [Namespace]:="http://www.vendor.example/")>  _
    Public Class regNfo
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds elements the service sends that this class does not know, so they survive a round
        ''' trip. It is excluded from binary serialization.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Members without an Order come first on the wire in alphabetical order, so OrderID
        ''' precedes PurchaseDate and both precede ExpirationDate.
        ''' </summary>
        Private OrderIDField As Long
        
        ''' <summary>
        ''' Dates are carried as Integer values, and this class does no date conversion.
        ''' </summary>
        Private PurchaseDateField As Integer
        
        ''' <summary>
        ''' Backing fields hold their type's default (zero, False or Nothing) until a setter or the
        ''' serializer assigns them. A regNfo built with New therefore reports zeros and False
        ''' everywhere and Nothing for ExceptionDescription.
        ''' </summary>
        Private ExpirationDateField As Integer
        
        ''' <summary>
        ''' Stored and returned unchanged. No member of this class reads SKUNumberField except its
        ''' own property, so any meaning of the number lives with the callers.
        ''' </summary>
        Private SKUNumberField As Integer
        
        Private ExtraPackageField As Integer
        
        ''' <summary>
        ''' The three user counts are kept separately and never combined here. A caller that needs a
        ''' total must add BaseUserCount, ExtraUserCount and TaxUserCount itself.
        ''' </summary>
        Private BaseUserCountField As Integer
        
        Private ExtraUserCountField As Integer
        
        Private TaxUserCountField As Integer
        
        ''' <summary>
        ''' Held as an Integer, so only whole values can be represented.
        ''' </summary>
        Private PortalGBField As Integer
        
        Private IsPortalLiteField As Boolean
        
        ''' <summary>
        ''' These are fifteen separate flags rather than a collection. Each has its own field,
        ''' property, Order value and name string, so changing how many there are means editing all
        ''' four and the Order values that follow.
        ''' </summary>
        Private Addin1Field As Boolean
        
        Private Addin2Field As Boolean
        
        Private Addin3Field As Boolean
        
        Private Addin4Field As Boolean
        
        Private Addin5Field As Boolean
        
        Private Addin6Field As Boolean
        
        Private Addin7Field As Boolean
        
        Private Addin8Field As Boolean
        
        Private Addin9Field As Boolean
        
        Private Addin10Field As Boolean
        
        Private Addin11Field As Boolean
        
        Private Addin12Field As Boolean
        
        Private Addin13Field As Boolean
        
        Private Addin14Field As Boolean
        
        Private Addin15Field As Boolean
        
        ''' <summary>
        ''' OptionalField lets older serialized instances that lack this field still deserialize.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExceptionDescriptionField As String
        
        ''' <summary>
        ''' Hidden from property grids, since it holds only pass-through data.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                ' Nothing until the serializer captures unknown elements or a caller assigns a
                ' value.
                Return Me.extensionDataField
            End Get
            Set
                ' Assigning Nothing discards any captured unknown elements, so they are not
                ' written back when this object is serialized again.
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired makes deserialization fail when the element is absent from the response.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property OrderID() As Long
            Get
                ' A plain read with no side effects; only the setters raise PropertyChanged.
                Return Me.OrderIDField
            End Get
            Set
                ' The event fires only when the value actually changes, so assigning the same
                ' number is silent.
                If (Me.OrderIDField.Equals(value) <> true) Then
                    ' The field is assigned before the event is raised, so a handler that reads
                    ' OrderID sees the new value, not the old one.
                    Me.OrderIDField = value
                    ' The name string must match the property name exactly. A misspelling still
                    ' raises the event, but listeners that filter on "OrderID" would not react to
                    ' it.
                    Me.RaisePropertyChanged("OrderID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property PurchaseDate() As Integer
            Get
                Return Me.PurchaseDateField
            End Get
            Set
                ' Integer.Equals compares values. Starting from 0, setting PurchaseDate to 20
                ' twice raises PropertyChanged only on the first assignment.
                If (Me.PurchaseDateField.Equals(value) <> true) Then
                    Me.PurchaseDateField = value
                    Me.RaisePropertyChanged("PurchaseDate")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order values fix the element sequence the service expects. Inserting a member means
        ''' renumbering to match the service schema, not just appending.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
        Public Property ExpirationDate() As Integer
            Get
                Return Me.ExpirationDateField
            End Get
            Set
                ' Same compare, assign and notify sequence as the other value-type setters. The
                ' date stays a raw Integer, with no check that it is later than PurchaseDate.
                If (Me.ExpirationDateField.Equals(value) <> true) Then
                    Me.ExpirationDateField = value
                    Me.RaisePropertyChanged("ExpirationDate")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Orders 0 and 1 are unused in this class. The serializer sorts by Order value, so
        ''' ExpirationDate (2) is still directly followed by SKUNumber (3).
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Public Property SKUNumber() As Integer
            Get
                Return Me.SKUNumberField
            End Get
            Set
                If (Me.SKUNumberField.Equals(value) <> true) Then
                    Me.SKUNumberField = value
                    Me.RaisePropertyChanged("SKUNumber")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Like every setter in this class, this one accepts any Integer, negatives included; no
        ''' range is checked on the client side.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=4)>  _
        Public Property ExtraPackage() As Integer
            Get
                Return Me.ExtraPackageField
            End Get
            Set
                If (Me.ExtraPackageField.Equals(value) <> true) Then
                    Me.ExtraPackageField = value
                    Me.RaisePropertyChanged("ExtraPackage")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=5)>  _
        Public Property BaseUserCount() As Integer
            Get
                Return Me.BaseUserCountField
            End Get
            Set
                ' Only the old and new values are compared. Changing BaseUserCount from 5 to 6 and
                ' back to 5 therefore raises two events, even though the value ends where it
                ' began.
                If (Me.BaseUserCountField.Equals(value) <> true) Then
                    Me.BaseUserCountField = value
                    Me.RaisePropertyChanged("BaseUserCount")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' ExtraUserCount sits at Order 6, after BaseUserCount at 5. A schema listing them the
        ''' other way round would not match this contract.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=6)>  _
        Public Property ExtraUserCount() As Integer
            Get
                Return Me.ExtraUserCountField
            End Get
            Set
                If (Me.ExtraUserCountField.Equals(value) <> true) Then
                    Me.ExtraUserCountField = value
                    Me.RaisePropertyChanged("ExtraUserCount")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' TaxUserCount takes Order 7. All three counts are required, so a response missing any one
        ''' of them yields no regNfo at all.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=7)>  _
        Public Property TaxUserCount() As Integer
            Get
                Return Me.TaxUserCountField
            End Get
            Set
                If (Me.TaxUserCountField.Equals(value) <> true) Then
                    Me.TaxUserCountField = value
                    Me.RaisePropertyChanged("TaxUserCount")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 8 keeps PortalGB between TaxUserCount (7) and IsPortalLite (9). Swapping two Order
        ''' values would swap those elements on the wire and break the match with the service
        ''' schema.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=8)>  _
        Public Property PortalGB() As Integer
            Get
                Return Me.PortalGBField
            End Get
            Set
                If (Me.PortalGBField.Equals(value) <> true) Then
                    Me.PortalGBField = value
                    Me.RaisePropertyChanged("PortalGB")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' IsPortalLite is held independently of PortalGB; nothing in this class keeps the two
        ''' consistent.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=9)>  _
        Public Property IsPortalLite() As Boolean
            Get
                Return Me.IsPortalLiteField
            End Get
            Set
                ' Boolean.Equals compares values, so assigning False when the flag is already
                ' False is silent, just as in the numeric setters.
                If (Me.IsPortalLiteField.Equals(value) <> true) Then
                    Me.IsPortalLiteField = value
                    Me.RaisePropertyChanged("IsPortalLite")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The add-in flags take Orders 10 through 24 in sequence, and each is required like the
        ''' numeric fields.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=10)>  _
        Public Property Addin1() As Boolean
            Get
                Return Me.Addin1Field
            End Get
            Set
                ' Every add-in setter repeats this pattern with its own field and name string.
                ' Copying one to make another means changing the field, the Order and the string
                ' together.
                If (Me.Addin1Field.Equals(value) <> true) Then
                    Me.Addin1Field = value
                    Me.RaisePropertyChanged("Addin1")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=11)>  _
        Public Property Addin2() As Boolean
            Get
                Return Me.Addin2Field
            End Get
            Set
                If (Me.Addin2Field.Equals(value) <> true) Then
                    Me.Addin2Field = value
                    Me.RaisePropertyChanged("Addin2")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=12)>  _
        Public Property Addin3() As Boolean
            Get
                Return Me.Addin3Field
            End Get
            Set
                If (Me.Addin3Field.Equals(value) <> true) Then
                    Me.Addin3Field = value
                    Me.RaisePropertyChanged("Addin3")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=13)>  _
        Public Property Addin4() As Boolean
            Get
                Return Me.Addin4Field
            End Get
            Set
                If (Me.Addin4Field.Equals(value) <> true) Then
                    Me.Addin4Field = value
                    Me.RaisePropertyChanged("Addin4")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=14)>  _
        Public Property Addin5() As Boolean
            Get
                Return Me.Addin5Field
            End Get
            Set
                If (Me.Addin5Field.Equals(value) <> true) Then
                    Me.Addin5Field = value
                    Me.RaisePropertyChanged("Addin5")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=15)>  _
        Public Property Addin6() As Boolean
            Get
                Return Me.Addin6Field
            End Get
            Set
                If (Me.Addin6Field.Equals(value) <> true) Then
                    Me.Addin6Field = value
                    Me.RaisePropertyChanged("Addin6")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=16)>  _
        Public Property Addin7() As Boolean
            Get
                Return Me.Addin7Field
            End Get
            Set
                If (Me.Addin7Field.Equals(value) <> true) Then
                    Me.Addin7Field = value
                    Me.RaisePropertyChanged("Addin7")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=17)>  _
        Public Property Addin8() As Boolean
            Get
                Return Me.Addin8Field
            End Get
            Set
                If (Me.Addin8Field.Equals(value) <> true) Then
                    Me.Addin8Field = value
                    Me.RaisePropertyChanged("Addin8")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Addin n sits at Order n + 9. So Addin9 is at 18, and Addin15 ends the flags at 24.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=18)>  _
        Public Property Addin9() As Boolean
            Get
                Return Me.Addin9Field
            End Get
            Set
                If (Me.Addin9Field.Equals(value) <> true) Then
                    Me.Addin9Field = value
                    Me.RaisePropertyChanged("Addin9")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=19)>  _
        Public Property Addin10() As Boolean
            Get
                Return Me.Addin10Field
            End Get
            Set
                If (Me.Addin10Field.Equals(value) <> true) Then
                    Me.Addin10Field = value
                    Me.RaisePropertyChanged("Addin10")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=20)>  _
        Public Property Addin11() As Boolean
            Get
                Return Me.Addin11Field
            End Get
            Set
                If (Me.Addin11Field.Equals(value) <> true) Then
                    Me.Addin11Field = value
                    Me.RaisePropertyChanged("Addin11")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=21)>  _
        Public Property Addin12() As Boolean
            Get
                Return Me.Addin12Field
            End Get
            Set
                If (Me.Addin12Field.Equals(value) <> true) Then
                    Me.Addin12Field = value
                    Me.RaisePropertyChanged("Addin12")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Each add-in property raises only its own name. No combined notification is sent when
        ''' several flags change together.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=22)>  _
        Public Property Addin13() As Boolean
            Get
                Return Me.Addin13Field
            End Get
            Set
                If (Me.Addin13Field.Equals(value) <> true) Then
                    Me.Addin13Field = value
                    Me.RaisePropertyChanged("Addin13")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=23)>  _
        Public Property Addin14() As Boolean
            Get
                Return Me.Addin14Field
            End Get
            Set
                If (Me.Addin14Field.Equals(value) <> true) Then
                    Me.Addin14Field = value
                    Me.RaisePropertyChanged("Addin14")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Addin15 is the last required member; ExceptionDescription after it is the only member
        ''' that may be absent from a response.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=24)>  _
        Public Property Addin15() As Boolean
            Get
                Return Me.Addin15Field
            End Get
            Set
                If (Me.Addin15Field.Equals(value) <> true) Then
                    Me.Addin15Field = value
                    Me.RaisePropertyChanged("Addin15")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Omitted from the message when Nothing, and unlike the other members it is not required.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=25)>  _
        Public Property ExceptionDescription() As String
            Get
                ' Returns Nothing when the response carried no ExceptionDescription element,
                ' because the field is then left unassigned.
                Return Me.ExceptionDescriptionField
            End Get
            Set
                ' Compares references, so assigning a new string with the same text still raises
                ' the event.
                If (Object.ReferenceEquals(Me.ExceptionDescriptionField, value) <> true) Then
                    ' Replacing a non-Nothing string with Nothing counts as a change and raises
                    ' the event, and so does the reverse.
                    Me.ExceptionDescriptionField = value
                    Me.RaisePropertyChanged("ExceptionDescription")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' When no handler is attached, RaiseEvent does nothing, so the setters work the same on
        ''' instances nobody observes.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Handlers run synchronously on the thread that set the property.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' A new PropertyChangedEventArgs is created for every change. The sender is Me, so a
            ' handler shared by several regNfo objects can tell them apart.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Wrapped request body. Both arrays are left out of the message when Nothing.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://www.vendor.example/")>  _
    Public Class GetRegistrationInfoRequestBody
        
        ''' <summary>
        ''' token goes first (Order 0) and regKey second. These are public fields with no change
        ''' notification, unlike the properties of regNfo.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public token() As Byte
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public regKey() As Byte
        
        ''' <summary>
        ''' Leaves both arrays Nothing, so a request sent without assigning them carries neither
        ''' element.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the caller's arrays rather than copies, so later changes to them show up in the
        ''' request.
        ''' </summary>
        Public Sub New(ByVal token() As Byte, ByVal regKey() As Byte)
            MyBase.New
            ' Either argument may be Nothing. An empty array behaves differently: it is not
            ' Nothing, so its element is still emitted.
            Me.token = token
            Me.regKey = regKey
        End Sub
    End Class
    
    ''' <summary>
    ''' WCF client for the advRegSvcSoap contract. ClientBase supplies the channel through Channel,
    ''' and both GetRegistrationInfo forms end in one call on it. An instance holds that channel, so
    ''' it should be closed when done, or aborted after a fault.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class advRegSvcSoapClient
        Inherits System.ServiceModel.ClientBase(Of ProFileStart.AdvRegSvc.advRegSvcSoap)
        Implements ProFileStart.AdvRegSvc.advRegSvcSoap
        
        ''' <summary>
        ''' Uses the single endpoint configured for this contract in the application configuration.
        ''' WCF throws if none or several match.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Takes binding and address from the configured endpoint whose name matches
        ''' endpointConfigurationName.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' remoteAddress replaces the address given in the named endpoint configuration.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            ' The string is turned into an EndpointAddress, so it must be a well-formed absolute
            ' URI.
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Same as the string form, except that the caller supplies a ready EndpointAddress, which
        ''' can also carry an identity or headers.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Reads no configuration at all; binding and address come entirely from the caller.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Message-level form that the interface requires. EditorBrowsable Advanced hides it from
        ''' IntelliSense, which steers callers toward the byte-array overload below.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetRegistrationInfo(ByVal request As GetRegistrationInfoRequest) As GetRegistrationInfoResponse Implements advRegSvcSoap.GetRegistrationInfo
            ' Service faults and transport failures surface here as exceptions from the channel.
            Return MyBase.Channel.GetRegistrationInfo(request)
        End Function
        
        ''' <summary>
        ''' Convenience overload that wraps token and regKey in a request message and unwraps the
        ''' regNfo result.
        ''' </summary>
        Public Function GetRegistrationInfo(ByVal token() As Byte, ByVal regKey() As Byte) As regNfo
            ' Builds the wrapper message the contract expects.
            Dim inValue As GetRegistrationInfoRequest = New GetRegistrationInfoRequest
            ' The Body must exist before its fields are set; without this line, the next two lines
            ' would throw a NullReferenceException.
            inValue.Body = New GetRegistrationInfoRequestBody
            ' The arrays are assigned by reference, not copied. A Nothing argument leaves its
            ' element out of the request.
            inValue.Body.token = token
            inValue.Body.regKey = regKey
            ' The cast routes the call through the interface to the message-based overload above.
            Dim retVal As GetRegistrationInfoResponse = CType(Me,advRegSvcSoap).GetRegistrationInfo(inValue)
            ' Unwraps two levels, response then body. Any deserialization failure from a missing
            ' required member has already thrown inside the channel call before this line runs.
            Return retVal.Body.GetRegistrationInfoResult
        End Function
    End Class
End Namespace
