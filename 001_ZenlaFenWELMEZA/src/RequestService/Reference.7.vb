Option Strict On
Option Explicit On


Namespace RequestService
    
    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these accessors, so breakpoints inside them
    ''' are needed to stop here.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="LocationContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contract"& _ 
        "s.Common"),  _
     System.SerializableAttribute()>  _
    Public Class LocationContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Only formatter-based serialization skips this field. The data contract serializer fills
        ''' it through ExtensionData, so unknown members from the service survive a round trip.
        ''' </summary>
        <System.NonSerialized()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' On formatter deserialization a stream without this field leaves it at its default, zero
        ''' here, instead of failing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IdField As Integer
        
        ''' <summary>
        ''' Starts as Nothing on a new instance. Because the Name setter compares references, the
        ''' first assignment of any string, even an empty one, counts as a change and raises
        ''' PropertyChanged.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NameField As String
        
        ''' <summary>
        ''' Holds members the service sent that this class does not declare, so they are sent back
        ''' unchanged. Replacing or clearing it drops them. It is hidden from property grids.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                ' Nothing until the data contract serializer reads a message carrying members this
                ' class does not declare, or a caller assigns an object. While it is Nothing,
                ' nothing extra is written when the instance is sent.
                Return Me.extensionDataField
            End Get
            Set
                ' Unlike the data members, this setter always assigns and never raises
                ' PropertyChanged.
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Id() As Integer
            Get
                ' The data contract serializer also leaves this at 0 when a message omits Id, so
                ' an Id of 0 and a missing Id read the same to callers.
                Return Me.IdField
            End Get
            Set
                ' Value comparison stops the event from firing when a binding writes back the
                ' value it just read.
                If (Me.IdField.Equals(value) <> true) Then
                    ' Example: on a new instance, setting Id to 5 finds 0.Equals(5) False, stores
                    ' 5 and raises one event for Id. Setting 5 again finds 5.Equals(5) True and
                    ' does nothing.
                    Me.IdField = value
                    ' This literal must be kept in step with the property name if the property is
                    ' renamed.
                    Me.RaisePropertyChanged("Id")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Name() As String
            Get
                ' May return Nothing, either on a new instance or when the service sent a nil
                ' Name, so callers that format or compare it must handle that case.
                Return Me.NameField
            End Get
            Set
                ' Strings are compared by reference, not by content. Assigning an equal string
                ' held in a different instance stores it and raises PropertyChanged again.
                ' Assigning Nothing when the field is already Nothing raises nothing.
                If (Object.ReferenceEquals(Me.NameField, value) <> true) Then
                    Me.NameField = value
                    ' The data contract serializer sets data members through these property
                    ' setters while reading a message, so this branch runs during deserialization
                    ' too. A freshly created instance has no handlers attached yet, so no listener
                    ' sees those events.
                    Me.RaisePropertyChanged("Name")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Handlers run synchronously on the thread that calls the setter.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' The name passed must match the property name exactly, including case, or bound listeners
        ''' will not refresh. The event is raised after the field is written, so handlers read the
        ''' new value. It is Protected so derived classes can raise it too.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' RaiseEvent does nothing when no handler is attached, so no Nothing check is needed
            ' here. Handlers run in the order they were added. If one throws, the exception
            ' reaches the code that called the setter and the handlers after it do not run.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds one parker record: contact and address text, vehicle and license details, access
    ''' window, default ids, account flags and visit totals. Every data member setter follows the
    ''' LocationContract pattern: a reference check for strings or Equals for value and nullable
    ''' types, then the field is written, then PropertyChanged is raised. The Name and Namespace in
    ''' DataContract set the wire identity and must match the service's schema exactly. The
    ''' namespace is one string built from two literals joined with &amp;.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="MonthlyParkerContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contract"& _ 
        "s.Common"),  _
     System.SerializableAttribute()>  _
    Public Class MonthlyParkerContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerialized()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Kept as text rather than a Date or TimeSpan, so this class checks no time format.
        ''' Whatever string the service sends or a caller sets is stored as it is, and parsing is
        ''' left to whoever reads it.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ATZTimeEndField As String
        
        ''' <summary>
        ''' The lowercase "t" is part of the wire name. Data member names are case-sensitive, so
        ''' even changing the case breaks matching with the service.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ATZtimeStartField As String
        
        ''' <summary>
        ''' Nullable, so a message without this member leaves it Nothing instead of 0. The same
        ''' holds for the other Nullable(Of Integer) ids below, but not for SharedAccountIdField,
        ''' which is a plain Integer.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AccessTimeZoneIDField As System.Nullable(Of Integer)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Address1Field As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Address2Field As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CityField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ColorIDField As System.Nullable(Of Integer)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CompanyField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DefaultDiscountIdField As System.Nullable(Of Integer)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DefaultGuestTypeIdField As System.Nullable(Of Integer)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DefaultRateIdField As System.Nullable(Of Integer)
        
        ''' <summary>
        ''' A plain Long, so unlike IdField it has no empty state and reads 0 when the message omits
        ''' it. VehicleIDField works the same way.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DriverIDField As Long
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EmailField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FirstNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private GarageStatusField As String
        
        ''' <summary>
        ''' Unlike LocationContract.Id, this Id is a nullable Long, so Nothing and 0 are different
        ''' states here.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IdField As System.Nullable(Of Long)
        
        ''' <summary>
        ''' Defaults to False, so a record read from a message that omits this member cannot be told
        ''' apart from one the service marked inactive.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsActiveField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LastNameField As String
        
        ''' <summary>
        ''' Nullable, so a record with no last visit can hold Nothing here. ValidThroughField, a
        ''' plain Date, falls back to Date.MinValue instead.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LastVisitField As System.Nullable(Of Date)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LicenseNumberField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LicenseStateAbbrevField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MakeIdField As System.Nullable(Of Integer)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ModelIdField As System.Nullable(Of Integer)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NotesField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PhoneNumberField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PlayerCardNumberField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SharedAccountIdField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StateAbbrevField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketNumberField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TierLevelField As String
        
        ''' <summary>
        ''' A plain Date, so "not sent" and Date.MinValue cannot be told apart.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ValidThroughField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private VehicleIDField As Long
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private VinField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private VipNumberField As String
        
        ''' <summary>
        ''' Stored separately from LastVisitField. Nothing in this class keeps the count and the
        ''' last visit date in step, so setting one leaves the other as it was.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private VisitCountField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ZipCodeField As String
        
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
        ''' No Name is given on any DataMember, so each property name is also its wire element name.
        ''' Renaming a property, or changing its case, stops it matching the service's member, and
        ''' the value is then lost on read and not recognized on write.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ATZTimeEnd() As String
            Get
                Return Me.ATZTimeEndField
            End Get
            Set
                ' Reference comparison, as in the other string setters.
                If (Object.ReferenceEquals(Me.ATZTimeEndField, value) <> true) Then
                    Me.ATZTimeEndField = value
                    Me.RaisePropertyChanged("ATZTimeEnd")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' With no Order on any DataMember, the data contract serializer writes members sorted by
        ''' name with an ordinal comparison, where uppercase letters sort before lowercase ones.
        ''' ATZTimeEnd comes before ATZtimeStart because T sorts before t, and both come before
        ''' AccessTimeZoneID because T sorts before c. The declaration order in this class follows
        ''' that same sort.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ATZtimeStart() As String
            Get
                Return Me.ATZtimeStartField
            End Get
            Set
                ' Reference comparison applies here as for the other strings. An equal time string
                ' in a new instance still raises the event.
                If (Object.ReferenceEquals(Me.ATZtimeStartField, value) <> true) Then
                    Me.ATZtimeStartField = value
                    Me.RaisePropertyChanged("ATZtimeStart")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AccessTimeZoneID() As System.Nullable(Of Integer)
            Get
                Return Me.AccessTimeZoneIDField
            End Get
            Set
                ' Nullable.Equals treats two empty values as equal and otherwise compares the
                ' wrapped Integer. Going from Nothing to 0 counts as a change, but Nothing to
                ' Nothing does not.
                If (Me.AccessTimeZoneIDField.Equals(value) <> true) Then
                    Me.AccessTimeZoneIDField = value
                    Me.RaisePropertyChanged("AccessTimeZoneID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' DataMember keeps its defaults here, IsRequired False and EmitDefaultValue True. A
        ''' Nothing address is still written, as a nil element, and a message that omits it leaves
        ''' the property Nothing rather than failing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Address1() As String
            Get
                Return Me.Address1Field
            End Get
            Set
                If (Object.ReferenceEquals(Me.Address1Field, value) <> true) Then
                    Me.Address1Field = value
                    Me.RaisePropertyChanged("Address1")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Address2() As String
            Get
                Return Me.Address2Field
            End Get
            Set
                If (Object.ReferenceEquals(Me.Address2Field, value) <> true) Then
                    Me.Address2Field = value
                    Me.RaisePropertyChanged("Address2")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property City() As String
            Get
                Return Me.CityField
            End Get
            Set
                ' Nothing and String.Empty are different references, so going from Nothing to an
                ' empty City, or back, counts as a change and raises PropertyChanged each time.
                If (Object.ReferenceEquals(Me.CityField, value) <> true) Then
                    Me.CityField = value
                    Me.RaisePropertyChanged("City")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ColorID() As System.Nullable(Of Integer)
            Get
                Return Me.ColorIDField
            End Get
            Set
                ' Same nullable comparison as AccessTimeZoneID.
                If (Me.ColorIDField.Equals(value) <> true) Then
                    Me.ColorIDField = value
                    Me.RaisePropertyChanged("ColorID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Company() As String
            Get
                Return Me.CompanyField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CompanyField, value) <> true) Then
                    Me.CompanyField = value
                    Me.RaisePropertyChanged("Company")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' This and the other Default ids only store numbers. Nothing here checks that an id exists
        ''' anywhere, so any Integer or Nothing is accepted and sent as given.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DefaultDiscountId() As System.Nullable(Of Integer)
            Get
                Return Me.DefaultDiscountIdField
            End Get
            Set
                ' Same nullable comparison as AccessTimeZoneID.
                If (Me.DefaultDiscountIdField.Equals(value) <> true) Then
                    Me.DefaultDiscountIdField = value
                    Me.RaisePropertyChanged("DefaultDiscountId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DefaultGuestTypeId() As System.Nullable(Of Integer)
            Get
                Return Me.DefaultGuestTypeIdField
            End Get
            Set
                ' Same nullable comparison as AccessTimeZoneID.
                If (Me.DefaultGuestTypeIdField.Equals(value) <> true) Then
                    Me.DefaultGuestTypeIdField = value
                    Me.RaisePropertyChanged("DefaultGuestTypeId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DefaultRateId() As System.Nullable(Of Integer)
            Get
                Return Me.DefaultRateIdField
            End Get
            Set
                ' Same nullable comparison as AccessTimeZoneID.
                If (Me.DefaultRateIdField.Equals(value) <> true) Then
                    Me.DefaultRateIdField = value
                    Me.RaisePropertyChanged("DefaultRateId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DriverID() As Long
            Get
                Return Me.DriverIDField
            End Get
            Set
                ' Long value comparison. Assigning 0 to a new record raises no event because the
                ' field already holds 0.
                If (Me.DriverIDField.Equals(value) <> true) Then
                    Me.DriverIDField = value
                    Me.RaisePropertyChanged("DriverID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' No format check is made on Email. Any string, including an empty one or one with no at
        ''' sign, is stored and sent.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Email() As String
            Get
                Return Me.EmailField
            End Get
            Set
                If (Object.ReferenceEquals(Me.EmailField, value) <> true) Then
                    Me.EmailField = value
                    Me.RaisePropertyChanged("Email")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property FirstName() As String
            Get
                Return Me.FirstNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FirstNameField, value) <> true) Then
                    Me.FirstNameField = value
                    Me.RaisePropertyChanged("FirstName")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Free text. The class defines no set of allowed status values, so spelling and case are
        ''' whatever the service or caller supplies.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property GarageStatus() As String
            Get
                Return Me.GarageStatusField
            End Get
            Set
                If (Object.ReferenceEquals(Me.GarageStatusField, value) <> true) Then
                    Me.GarageStatusField = value
                    Me.RaisePropertyChanged("GarageStatus")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Id() As System.Nullable(Of Long)
            Get
                ' Check HasValue before reading Value. For a record whose Id is Nothing, Value
                ' throws InvalidOperationException, while GetValueOrDefault returns 0.
                Return Me.IdField
            End Get
            Set
                ' Nullable(Of Long) comparison. Nothing to Nothing raises no event, and 0 differs
                ' from Nothing.
                If (Me.IdField.Equals(value) <> true) Then
                    Me.IdField = value
                    Me.RaisePropertyChanged("Id")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IsActive() As Boolean
            Get
                Return Me.IsActiveField
            End Get
            Set
                ' Boolean default is False, so a new record set to False raises no event.
                If (Me.IsActiveField.Equals(value) <> true) Then
                    Me.IsActiveField = value
                    Me.RaisePropertyChanged("IsActive")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LastName() As String
            Get
                Return Me.LastNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LastNameField, value) <> true) Then
                    Me.LastNameField = value
                    Me.RaisePropertyChanged("LastName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LastVisit() As System.Nullable(Of Date)
            Get
                ' Read it the same way as Id and test HasValue first, since Value throws when no
                ' last visit is stored.
                Return Me.LastVisitField
            End Get
            Set
                ' Compares with Nullable.Equals and then DateTime.Equals. A value with equal ticks
                ' but a different Kind is treated as unchanged.
                If (Me.LastVisitField.Equals(value) <> true) Then
                    Me.LastVisitField = value
                    Me.RaisePropertyChanged("LastVisit")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LicenseNumber() As String
            Get
                Return Me.LicenseNumberField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LicenseNumberField, value) <> true) Then
                    Me.LicenseNumberField = value
                    Me.RaisePropertyChanged("LicenseNumber")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' No length or case rule is enforced, and this field has no link to StateAbbrev. The two
        ''' are set independently.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LicenseStateAbbrev() As String
            Get
                Return Me.LicenseStateAbbrevField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LicenseStateAbbrevField, value) <> true) Then
                    Me.LicenseStateAbbrevField = value
                    Me.RaisePropertyChanged("LicenseStateAbbrev")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' MakeId and ModelId are set independently. Nothing here checks that a model id belongs to
        ''' the make id, or clears ModelId when MakeId changes.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property MakeId() As System.Nullable(Of Integer)
            Get
                Return Me.MakeIdField
            End Get
            Set
                ' Same nullable comparison as AccessTimeZoneID.
                If (Me.MakeIdField.Equals(value) <> true) Then
                    Me.MakeIdField = value
                    Me.RaisePropertyChanged("MakeId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ModelId() As System.Nullable(Of Integer)
            Get
                Return Me.ModelIdField
            End Get
            Set
                ' Same nullable comparison as AccessTimeZoneID.
                If (Me.ModelIdField.Equals(value) <> true) Then
                    Me.ModelIdField = value
                    Me.RaisePropertyChanged("ModelId")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' No length limit is enforced here, so a long note is stored and sent in full.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Notes() As String
            Get
                Return Me.NotesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NotesField, value) <> true) Then
                    Me.NotesField = value
                    Me.RaisePropertyChanged("Notes")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Stored as given, so spaces, dashes or brackets in a number are kept, and two spellings
        ''' of the same number compare as different text.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PhoneNumber() As String
            Get
                Return Me.PhoneNumberField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PhoneNumberField, value) <> true) Then
                    Me.PhoneNumberField = value
                    Me.RaisePropertyChanged("PhoneNumber")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Kept as a string, so card numbers with leading zeros or letters are stored unchanged.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PlayerCardNumber() As String
            Get
                Return Me.PlayerCardNumberField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PlayerCardNumberField, value) <> true) Then
                    Me.PlayerCardNumberField = value
                    Me.RaisePropertyChanged("PlayerCardNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SharedAccountId() As Integer
            Get
                Return Me.SharedAccountIdField
            End Get
            Set
                ' A plain Integer, so the default 0 is indistinguishable from "no shared account
                ' sent".
                If (Me.SharedAccountIdField.Equals(value) <> true) Then
                    Me.SharedAccountIdField = value
                    Me.RaisePropertyChanged("SharedAccountId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property StateAbbrev() As String
            Get
                Return Me.StateAbbrevField
            End Get
            Set
                If (Object.ReferenceEquals(Me.StateAbbrevField, value) <> true) Then
                    Me.StateAbbrevField = value
                    Me.RaisePropertyChanged("StateAbbrev")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' A string, so leading zeros survive: a ticket number 00451 stays 00451, where a numeric
        ''' type would hold 451.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TicketNumber() As String
            Get
                Return Me.TicketNumberField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TicketNumberField, value) <> true) Then
                    Me.TicketNumberField = value
                    Me.RaisePropertyChanged("TicketNumber")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Free text like GarageStatus. No tier values are defined or checked in this class.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TierLevel() As String
            Get
                Return Me.TierLevelField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TierLevelField, value) <> true) Then
                    Me.TierLevelField = value
                    Me.RaisePropertyChanged("TierLevel")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' A record whose ValidThrough was never sent holds Date.MinValue, which is earlier than
        ''' any real date. A test such as ValidThrough &gt;= Date.Today therefore reads it as
        ''' expired rather than as unknown.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ValidThrough() As Date
            Get
                Return Me.ValidThroughField
            End Get
            Set
                ' DateTime.Equals compares ticks only and ignores Kind. Assigning a Utc value with
                ' the same ticks as the stored Local value keeps the old Kind and raises no event.
                If (Me.ValidThroughField.Equals(value) <> true) Then
                    Me.ValidThroughField = value
                    Me.RaisePropertyChanged("ValidThrough")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property VehicleID() As Long
            Get
                Return Me.VehicleIDField
            End Get
            Set
                ' Same as DriverID. A value of 0 cannot be told apart from one that was never
                ' sent.
                If (Me.VehicleIDField.Equals(value) <> true) Then
                    Me.VehicleIDField = value
                    Me.RaisePropertyChanged("VehicleID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' No length or check digit test is done on the Vin. Any string, Nothing included, is
        ''' stored.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Vin() As String
            Get
                Return Me.VinField
            End Get
            Set
                If (Object.ReferenceEquals(Me.VinField, value) <> true) Then
                    Me.VinField = value
                    Me.RaisePropertyChanged("Vin")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property VipNumber() As String
            Get
                Return Me.VipNumberField
            End Get
            Set
                If (Object.ReferenceEquals(Me.VipNumberField, value) <> true) Then
                    Me.VipNumberField = value
                    Me.RaisePropertyChanged("VipNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property VisitCount() As Integer
            Get
                Return Me.VisitCountField
            End Get
            Set
                ' Value comparison. The setter accepts any Integer, including negative ones.
                If (Me.VisitCountField.Equals(value) <> true) Then
                    Me.VisitCountField = value
                    Me.RaisePropertyChanged("VisitCount")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Kept as a string so leading zeros and a dash with extra digits survive. For example,
        ''' 02134 would lose its first digit if held as an Integer.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ZipCode() As String
            Get
                Return Me.ZipCodeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ZipCodeField, value) <> true) Then
                    Me.ZipCodeField = value
                    Me.RaisePropertyChanged("ZipCode")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Handlers run synchronously on the setter's thread. A handler that throws leaves the
        ''' field already updated.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Works as in LocationContract. Each instance has its own handler list, so listeners on
        ''' one parker record are not told about changes to another.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds one visit as an arrival and an exit time. Nothing here requires ExitDate to be on or
    ''' after ArrivalDate. If ArrivalDate is set and ExitDate is left at Date.MinValue, ExitDate -
    ''' ArrivalDate gives a large negative TimeSpan, so code computing a stay length must test for
    ''' that default first.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="MonthlyParkerVisit", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contract"& _ 
        "s.Common"),  _
     System.SerializableAttribute()>  _
    Public Class MonthlyParkerVisit
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerialized()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Defaults to Date.MinValue when absent, as ExitDateField does, so an arrival of
        ''' Date.MinValue cannot be told apart from one the service never sent.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ArrivalDateField As Date
        
        ''' <summary>
        ''' Defaults to Date.MinValue when the service omits it, so a visit without an exit still
        ''' holds that value.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExitDateField As Date
        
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
        ''' Stores the Date as given, with its Kind. This class does no conversion between local
        ''' time and UTC, so the reader must know which one the service uses.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ArrivalDate() As Date
            Get
                Return Me.ArrivalDateField
            End Get
            Set
                ' Tick comparison ignoring Kind, as in ValidThrough.
                If (Me.ArrivalDateField.Equals(value) <> true) Then
                    Me.ArrivalDateField = value
                    Me.RaisePropertyChanged("ArrivalDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ExitDate() As Date
            Get
                Return Me.ExitDateField
            End Get
            Set
                ' Tick comparison ignoring Kind, as in ValidThrough.
                If (Me.ExitDateField.Equals(value) <> true) Then
                    Me.ExitDateField = value
                    Me.RaisePropertyChanged("ExitDate")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Handlers run synchronously after the field is written.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds one payment: amount, method, time, place text, payer name and ticket number. Its
    ''' setters follow the same compare, write, then raise order as the other classes, and its data
    ''' contract name and namespace must match the service's schema exactly.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="CvpsPaymentContract", [Namespace]:="http://schemas.datacontract.org/2004/07/CVPS.Web.Services.Contract"& _ 
        "s.Common"),  _
     System.SerializableAttribute()>  _
    Public Class CvpsPaymentContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerialized()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Decimal keeps the base-10 digits exactly, so 0.10 plus 0.20 is 0.30 with no binary
        ''' rounding. A message without Amount leaves it at 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AmountField As Decimal
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CustomerNameField As String
        
        ''' <summary>
        ''' Plain text, not a LocationContract. Nothing here ties it to a LocationContract's Name or
        ''' Id, so matching a payment to a location is left to the caller.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LocationField As String
        
        ''' <summary>
        ''' Plain Date, so it defaults to Date.MinValue when absent. Equality ignores Kind, as for
        ''' the other dates.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PaymentDateTimeField As Date
        
        ''' <summary>
        ''' Defaults to the value 0 of PaymentMethodEnum when absent, whether or not that enum has a
        ''' member with that value.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PaymentMethodField As PaymentMethodEnum
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TicketNumberField As String
        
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
        ''' No range check is made, so negative amounts and zero are stored and sent as given.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Amount() As Decimal
            Get
                Return Me.AmountField
            End Get
            Set
                ' Decimal.Equals compares numeric value, not scale. Assigning 1.00 over a stored
                ' 1.0 keeps 1.0 and raises no event.
                If (Me.AmountField.Equals(value) <> true) Then
                    Me.AmountField = value
                    Me.RaisePropertyChanged("Amount")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CustomerName() As String
            Get
                Return Me.CustomerNameField
            End Get
            Set
                ' Reference comparison, as in LocationContract.Name.
                If (Object.ReferenceEquals(Me.CustomerNameField, value) <> true) Then
                    Me.CustomerNameField = value
                    Me.RaisePropertyChanged("CustomerName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Location() As String
            Get
                Return Me.LocationField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LocationField, value) <> true) Then
                    Me.LocationField = value
                    Me.RaisePropertyChanged("Location")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PaymentDateTime() As Date
            Get
                Return Me.PaymentDateTimeField
            End Get
            Set
                ' Ticks comparison. A different Kind alone is not stored.
                If (Me.PaymentDateTimeField.Equals(value) <> true) Then
                    Me.PaymentDateTimeField = value
                    Me.RaisePropertyChanged("PaymentDateTime")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PaymentMethod() As PaymentMethodEnum
            Get
                Return Me.PaymentMethodField
            End Get
            Set
                ' Enum value comparison. The setter accepts any underlying number, named or not.
                If (Me.PaymentMethodField.Equals(value) <> true) Then
                    Me.PaymentMethodField = value
                    Me.RaisePropertyChanged("PaymentMethod")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TicketNumber() As String
            Get
                Return Me.TicketNumberField
            End Get
            Set
                ' Reference comparison, as in LocationContract.Name.
                If (Object.ReferenceEquals(Me.TicketNumberField, value) <> true) Then
                    Me.TicketNumberField = value
                    Me.RaisePropertyChanged("TicketNumber")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Handlers run synchronously after the field is written.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' PropertyChangedEventArgs accepts Nothing or an empty name, which data binding reads as
        ''' all properties changed. The setters here always pass a single property's name.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
