Namespace RequestService
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="RequestHashContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
     System.SerializableAttribute()>  _
    Partial Public Class RequestHashContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds the extension object outside formatter serialization: NonSerialized excludes it
        ''' from any BinaryFormatter or SOAP formatter copy that the Serializable attribute allows,
        ''' so such a copy always comes back with this field Nothing. The data contract serializer
        ''' never reads this field directly and reaches it only through the ExtensionData property
        ''' below.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Implementing IExtensibleDataObject is what makes the data contract serializer use this
        ''' property. On read it stores here every element of the message that matches no declared
        ''' member. On write it emits them again, so a RequestHashContract received and sent back
        ''' keeps members this type does not declare.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                ' Returns the held reference, which is Nothing for an instance built in code and
                ' never assigned.
                Return Me.extensionDataField
            End Get
            Set
                ' Assigns without raising PropertyChanged, unlike HashValue, so listeners are
                ' never told when extension data is replaced.
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' OptionalField lets a formatter stream that lacks this field still deserialize, leaving
        ''' it Nothing. A message that omits the element also leaves it Nothing under the data
        ''' contract serializer, because the DataMember below is not marked IsRequired.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private HashValueField As String
        
        ''' <summary>
        ''' The hash the service made for the request. Callers append it to the link they send by SMS.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property HashValue() As String
            Get
                ' Plain read. The value is Nothing both when the element was missing and when it
                ' was sent as nil, so callers cannot tell those two cases apart from here.
                Return Me.HashValueField
            End Get
            Set
                ' The guard compares references, not contents. Assigning the same instance again,
                ' or Nothing when the field is already Nothing, raises nothing. An equal string
                ' built separately at run time, for example by concatenation, is a different
                ' instance, so it still replaces the field and raises the event.
                If (Object.ReferenceEquals(Me.HashValueField, value) <> True) Then
                    ' The field is written before the event is raised, so any handler that reads
                    ' HashValue already sees the new value.
                    Me.HashValueField = value
                    ' The name passed has to match the property name exactly, because listeners
                    ' that bind by name compare this string with the property they watch. Renaming
                    ' HashValue therefore means changing this literal as well.
                    Me.RaisePropertyChanged("HashValue")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Within this class the event is raised only through RaisePropertyChanged, and the only
        ''' caller of that method is HashValue's setter. Assigning ExtensionData never fires it.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected, so code in this class or a derived class can raise notifications. Every
        ''' notification carries this instance as its sender.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' RaiseEvent does nothing when no handler is attached, so no null check is needed.
            ' Handlers run synchronously on the caller's thread, in the order they were attached,
            ' before the setter returns.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="AccessTimeZoneContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
     System.SerializableAttribute()>  _
    Partial Public Class AccessTimeZoneContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Default is Nothing. The data contract serializer creates instances without running
        ''' constructors or field initializers, so an initializer added here would not take effect
        ''' on received objects.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' The only member this declaration lists is ExtensionData, so any element a message
        ''' carries for AccessTimeZoneContract that matches no declared member is kept here and
        ''' written back on the next send.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="AreaContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
     System.SerializableAttribute()>  _
    Partial Public Class AreaContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' NonSerialized acts only on the formatter path opened by the Serializable attribute.
        ''' Under data contract serialization, the content of this field travels through the
        ''' ExtensionData property instead.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' AreaContract is read and written under the explicit Name and Namespace in its
        ''' DataContract attribute, not under the VB class name. Renaming the class therefore leaves
        ''' what goes over the wire unchanged.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                ' Replacing the object discards the unknown members it held. Setting Nothing means
                ' the next send carries only the declared members.
                Me.extensionDataField = value
            End Set
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="CompanyContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
     System.SerializableAttribute()>  _
    Partial Public Class CompanyContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Starts as Nothing, so a CompanyContract created locally and then sent carries no extra
        ''' members.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Without IExtensibleDataObject the serializer would skip unknown elements silently. This
        ''' property is what keeps them for CompanyContract.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                ' Returns the stored object itself, not a copy. Two contracts given the same
                ' object will send the same extra members.
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DeviceContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
     System.SerializableAttribute()>  _
    Partial Public Class DeviceContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Nothing until the serializer or a caller supplies an extension object.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' The data contract serializer sets this while reading a DeviceContract and reads it while
        ''' writing one. Callers rarely need to touch it, except to clear or move unknown data.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                ' The setter checks nothing. Any ExtensionDataObject is accepted, including one
                ' read for a different contract type.
                Me.extensionDataField = value
            End Set
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="DriverContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
     System.SerializableAttribute()>  _
    Partial Public Class DriverContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' The same NonSerialized rule applies here as in every other contract in this namespace:
        ''' formatter copies of a DriverContract drop this field.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' The class-level DebuggerStepThrough attribute makes the debugger step over this accessor
        ''' pair when stepping into code.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="EmployeeContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
     System.SerializableAttribute()>  _
    Partial Public Class EmployeeContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Holds unknown members of a received EmployeeContract so they can be sent back intact.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' No lock guards the field, so assigning from one thread while another thread serializes
        ''' the same instance is not synchronized.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="EmployeeTypeContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
     System.SerializableAttribute()>  _
    Partial Public Class EmployeeTypeContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Nothing by default. It is filled only when an EmployeeTypeContract is read from a
        ''' message.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Uses the same contract namespace as every other type in this namespace, so the contract
        ''' name EmployeeTypeContract must stay unique within it.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="EventTypeContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
     System.SerializableAttribute()>  _
    Partial Public Class EventTypeContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Kept out of formatter streams by NonSerialized.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Gives EventTypeContract a round trip for members it does not declare: whatever it reads
        ''' is written back unchanged on the next send.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ExternalUserContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
     System.SerializableAttribute()>  _
    Partial Public Class ExternalUserContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Starts as Nothing.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Unlike RequestHashContract, this class has no INotifyPropertyChanged, so data-bound
        ''' controls are not told when this value is replaced.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GateVendTypeContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
     System.SerializableAttribute()>  _
    Partial Public Class GateVendTypeContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Same pattern as the other contracts: NonSerialized, Nothing by default, and filled by
        ''' the data contract serializer.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Receives every element of a GateVendTypeContract message that matches no declared
        ''' member.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="RateContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
     System.SerializableAttribute()>  _
    Partial Public Class RateContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Held by reference and dropped from formatter copies.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' The serializer calls the setter during a read and the getter during a write, so unknown
        ''' RateContract data survives a receive and resend.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="RatingContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
     System.SerializableAttribute()>  _
    Partial Public Class RatingContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Nothing until set.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Extra members read for a RatingContract are stored here rather than discarded.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ResultingValue", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
     System.SerializableAttribute()>  _
    Partial Public Class ResultingValue
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Starts as Nothing, and formatter serialization skips it.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' This contract's wire name, ResultingValue, is set explicitly in the attribute rather
        ''' than derived from a name ending in Contract. It is matched exactly as written, so
        ''' renaming the VB class does not change it.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="RoomVehicleInfoContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
     System.SerializableAttribute()>  _
    Partial Public Class RoomVehicleInfoContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Excluded from formatter serialization.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Keeps data a RoomVehicleInfoContract received but does not declare, so sending the same
        ''' instance back preserves it.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SharedAccountContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
     System.SerializableAttribute()>  _
    Partial Public Class SharedAccountContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Nothing by default, and never copied by formatters.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Assigning a new object here replaces, rather than merges, the unknown members of a
        ''' SharedAccountContract.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ShiftNumberContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
     System.SerializableAttribute()>  _
    Partial Public Class ShiftNumberContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Holds unknown data for ShiftNumberContract.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Filled on read and emitted on write by the data contract serializer. Setting it to
        ''' Nothing removes the extra members from the next message.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="StateContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
     System.SerializableAttribute()>  _
    Partial Public Class StateContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' NonSerialized, Nothing by default.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Lets StateContract carry members it does not declare through a receive and resend.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="UserContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
     System.SerializableAttribute()>  _
    Partial Public Class UserContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Unknown members of a UserContract are stored here.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Stores and returns the same reference, so changes made through one holder of the object
        ''' are visible through every other holder.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ValidationContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
     System.SerializableAttribute()>  _
    Partial Public Class ValidationContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Excluded from formatter streams.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Keeps elements of a ValidationContract message that match no declared member.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="VehicleColorContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
     System.SerializableAttribute()>  _
    Partial Public Class VehicleColorContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Nothing until the serializer reads a VehicleColorContract.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Extra data received for this type is written back unchanged when the instance is sent
        ''' again.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="VehicleContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
     System.SerializableAttribute()>  _
    Partial Public Class VehicleContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Dropped by formatter serialization.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Preserves members a VehicleContract message carries that this type does not declare.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="VehicleMakeContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
     System.SerializableAttribute()>  _
    Partial Public Class VehicleMakeContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Nothing by default.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Receives unknown elements read for VehicleMakeContract.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="VehicleModelContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contracts.Common"),  _
     System.SerializableAttribute()>  _
    Partial Public Class VehicleModelContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject
        
        ''' <summary>
        ''' Excluded from formatter copies, like the extension field of every other contract in this
        ''' namespace.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Keeps unknown VehicleModelContract data for the round trip back to the service.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
    End Class
End Namespace
