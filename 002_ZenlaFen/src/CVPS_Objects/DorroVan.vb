' Defines the message pair that carries one named method call and its outcome, plus plain data
' classes for the values those messages carry. A CVPSRequest holds a method name, a user name and
' a dictionary of keyed arguments. A CVPSResponse holds the name of the method processed, an
' integer error code with a message, and several result slots: raw bytes, a single object, an
' object list and its own keyed dictionary. Both message classes give the serializer the same list
' of extra value types through one shared KnownTypes method, so any type stored as an Object value
' in either dictionary must be on that list. The other classes only store values through
' properties and run no logic of their own; the largest holds an entry set and an exit set of
' image slots per ticket.
Imports System
Imports System.Collections.Generic
Imports System.Runtime.Serialization

Namespace CVPS_Objects

    ''' <summary>
    ''' Under DataContract, DataContractSerializer writes only the members marked DataMember, which
    ''' here are Method, UserName and Parameters. The KnownType attribute names a shared method that
    ''' the serializer calls to learn which extra types may appear inside the Object values.
    ''' </summary>
    <DataContract()> _
    <KnownType("KnownTypes")> _
    Public Class CVPSRequest
        ''' <summary>
        ''' DataContractSerializer builds the object without running constructors or field
        ''' initializers. A deserialized request therefore gets these fields only from the payload,
        ''' and a member missing from the payload stays Nothing, not an empty string or an empty
        ''' dictionary.
        ''' </summary>
        Private _Method As String = String.Empty
        ''' <summary>
        ''' The values are typed Object, so the serializer has to resolve each value's runtime type
        ''' when it writes the dictionary. A value whose type is neither built in nor returned by
        ''' KnownTypes makes serialization fail.
        ''' </summary>
        Private _Parameters As New Dictionary(Of String, Object)
        Private _UserName As String = String.Empty

        ''' <summary>
        ''' Declaring any constructor removes the implicit parameterless one in VB, so this empty
        ''' one keeps New CVPSRequest() available to callers.
        ''' </summary>
        Sub New()

        End Sub
        ''' <summary>
        ''' Sets only the method name. Parameters stays the empty dictionary from its initializer
        ''' and UserName stays an empty string, so callers fill the arguments with Add afterwards.
        ''' </summary>
        Sub New(ByVal method As String)
            _Method = method
        End Sub
        ''' <summary>
        ''' Stores the dictionary reference it is given, not a copy. Later Add calls on this request
        ''' write into the caller's dictionary, and the caller's changes show up here.
        ''' </summary>
        Sub New(ByVal method As String, _
                ByVal parameters As Dictionary(Of String, Object), _
                ByVal userName As String)
            _Method = method
            ' If Nothing is passed, Parameters becomes Nothing. Add then throws a
            ' NullReferenceException, while GetValue catches the exception and returns Nothing.
            _Parameters = parameters
            _UserName = userName
        End Sub
        ''' <summary>
        ''' A DataMember's name defaults to its property name, so renaming Method, UserName or
        ''' Parameters changes the element names that both sending and receiving ends must share.
        ''' </summary>
        <DataMember()> _
        Public Property Method As String
            Get
                Return _Method
            End Get
            Set(ByVal value As String)
                _Method = value
            End Set
        End Property
        <DataMember()> _
        Public Property UserName As String
            Get
                Return _UserName
            End Get
            Set(ByVal value As String)
                _UserName = value
            End Set
        End Property
        <DataMember()> _
        Public Property Parameters As Dictionary(Of String, Object)
            Get
                Return _Parameters
            End Get
            Set(ByVal value As Dictionary(Of String, Object))
                ' Replaces the whole dictionary reference, with the same sharing as the
                ' three-argument constructor: the request and the caller then refer to one
                ' dictionary.
                _Parameters = value
            End Set
        End Property
        ''' <summary>
        ''' Dictionary.Add throws an ArgumentException when the key is already present and an
        ''' ArgumentNullException for a Nothing key. To overwrite an existing entry, assign through
        ''' Parameters(key) instead.
        ''' </summary>
        Public Sub Add(ByVal key As String, ByVal value As Object)
            _Parameters.Add(key, value)
        End Sub
        ''' <summary>
        ''' Any exception from the lookup returns Nothing: a missing key, a Nothing key, or a
        ''' Nothing dictionary. For example, after Add("Id", Nothing), both GetValue("Id") and
        ''' GetValue("Other") return Nothing. Use Parameters.ContainsKey when the caller must tell
        ''' an absent key from a stored Nothing.
        ''' </summary>
        Public Function GetValue(ByVal key As String) As Object
            Try
                Return _Parameters.Item(key)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' The types of the values that the handlers read from a request's Parameters or write into a
        ''' response's Parameters, beyond those the serializer already knows.
        ''' </summary>
        Public Shared Function KnownTypes() As IEnumerable(Of Type)
            ' The braces build a Type() array, and arrays implement IEnumerable(Of Type). Each
            ' closed generic counts as its own contract, so List(Of …) and both Dictionary key
            ' types, Integer and Long, are listed separately. The AccessLevel enum is also listed
            ' on its own because a boxed enum held in an Object slot needs its contract too.
            Return {GetType(AuthenticatedUserInformation), GetType(FrontingArea), GetType(Location), GetType(Party),
                GetType(TicketInformation), GetType(Reservation), GetType(FrequentParkerReservation), GetType(CashMachineActivity),
                GetType(AccessGroup), GetType(Posting), GetType(DiscountSold), GetType(DiscountSoldPrinted), GetType(HotelGroup),
                GetType(DiscountGroup), GetType(DiscountReason), GetType(Discount), GetType(DiscountCompany), GetType(Rate),
                GetType(RateSchedule), GetType(RateScheduleTimeframe), GetType(ServiceGroup), GetType(Service),
                GetType(CreditCardTransaction), GetType(CashTransaction), GetType(PlayerCardTransaction), GetType(CompTransaction),
                GetType(Permission), GetType(User), GetType(UserProfile), GetType(ParkingFee), GetType(Vehicle),
                GetType(List(Of TicketTaxesInformation)), GetType(List(Of TicketDiscountInformation)),
                GetType(CommonUtilities.Enums.AccessLevel), GetType(Dictionary(Of Integer, CommonUtilities.Enums.AccessLevel)),
                GetType(Dictionary(Of Long, CommonUtilities.Enums.AccessLevel))}
        End Function

    End Class

    ''' <summary>
    ''' With Serializable and no DataContract, DataContractSerializer and BinaryFormatter serialize
    ''' every instance field, private ones included, under the field names. All seven fields below
    ''' travel with a response, including the Results bytes and both result objects. Renaming a
    ''' private field therefore changes the serialized form.
    ''' </summary>
    <Serializable()> _
    <KnownType("KnownTypes")> _
    Public Class CVPSResponse
        ''' <summary>
        ''' Zero equals ResultErrorCode.NoError, so a new response reports no error until a handler
        ''' sets another code.
        ''' </summary>
        Private _ResultError As Integer = 0
        Private _Message As String = String.Empty
        ''' <summary>
        ''' Has no initializer, so it stays Nothing until set, unlike _Message, which starts as an
        ''' empty string.
        ''' </summary>
        Private _MethodProcessed As String
        ''' <summary>
        ''' _Results, _ResultsObject and _ResultsListObjects all start as Nothing. A caller must
        ''' assign a List to ResultsListObjects before adding items to it.
        ''' </summary>
        Private _Results() As Byte = Nothing
        Private _ResultsObject As Object
        Private _ResultsListObjects As List(Of Object)
        ''' <summary>
        ''' Starts as an empty dictionary so a handler can call Add on a new response straight away.
        ''' </summary>
        Private _Parameters As New Dictionary(Of String, Object)

        ''' <summary>
        ''' The explicit parameterless constructor keeps New CVPSResponse() available and relies on
        ''' the field initializers for every default.
        ''' </summary>
        Sub New()

        End Sub

        ''' <summary>
        ''' ResultError is stored as a plain Integer, not as this enum. A check therefore compares
        ''' numbers: ResultError = CInt(ResultErrorCode.ValidationError) tests for -2. Values other
        ''' than 0, -1 and -2 have no name here.
        ''' </summary>
        Public Enum ResultErrorCode
            NoError = 0
            ExceptionError = -1
            ValidationError = -2
        End Enum

        ''' <summary>
        ''' Holds any Integer; the setter does not restrict values to those of ResultErrorCode.
        ''' </summary>
        Public Property ResultError As Integer
            Get
                Return _ResultError
            End Get
            Set(ByVal value As Integer)
                _ResultError = value
            End Set
        End Property
        ''' <summary>
        ''' Pairs with ResultError. The setter accepts any text, and the initializer gives an empty
        ''' string until one is set.
        ''' </summary>
        Public Property Message As String
            Get
                Return _Message
            End Get
            Set(ByVal value As String)
                _Message = value
            End Set
        End Property
        <DataMember()> _
        Public Property MethodProcessed As String
            Get
                Return _MethodProcessed
            End Get
            Set(ByVal value As String)
                _MethodProcessed = value
            End Set
        End Property
        ''' <summary>
        ''' Same shape as the request's Parameters. The setter swaps in the caller's own dictionary,
        ''' so both then refer to one dictionary.
        ''' </summary>
        <DataMember()> _
        Public Property Parameters As Dictionary(Of String, Object)
            Get
                Return _Parameters
            End Get
            Set(ByVal value As Dictionary(Of String, Object))
                _Parameters = value
            End Set
        End Property
        ''' <summary>
        ''' Same rules as CVPSRequest.Add: a duplicate key throws an ArgumentException, so overwrite
        ''' through Parameters(key) instead.
        ''' </summary>
        Public Sub Add(ByVal key As String, ByVal value As Object)
            _Parameters.Add(key, value)
        End Sub
        ''' <summary>
        ''' Returns the stored array itself, so changing the bytes of the returned array changes
        ''' this response's Results as well.
        ''' </summary>
        Public Property Results As Byte()
            Get
                Return _Results
            End Get
            Set(ByVal value As Byte())
                _Results = value
            End Set
        End Property
        ''' <summary>
        ''' Typed Object, so a value placed here during serialization also has to be a built-in type
        ''' or one returned by KnownTypes.
        ''' </summary>
        Public Property ResultsObject As Object
            Get
                Return _ResultsObject
            End Get
            Set(ByVal value As Object)
                _ResultsObject = value
            End Set
        End Property
        ''' <summary>
        ''' Each item is an Object, so the same known-type rule applies to every element of the
        ''' list.
        ''' </summary>
        Public Property ResultsListObjects As List(Of Object)
            Get
                Return _ResultsListObjects
            End Get
            Set(ByVal value As List(Of Object))
                _ResultsListObjects = value
            End Set
        End Property

        ''' <summary>
        ''' KnownTypeAttribute finds the method by name even though it is Private. Delegating to
        ''' CVPSRequest.KnownTypes keeps one list for both classes, so a type added there is also
        ''' known when a response is serialized.
        ''' </summary>
        Private Shared Function KnownTypes() As IEnumerable(Of Type)
            Return CVPSRequest.KnownTypes()
        End Function
    End Class

    ''' <summary>
    ''' Stores fields only and calculates nothing. The Integer and Decimal fields start at 0 and the
    ''' strings start as Nothing.
    ''' </summary>
    <Serializable()> _
    Public Class Service

        Private _ServiceID As Integer
        Private _ServiceDesc As String
        Private _ServiceGroupID As Integer
        Private _ServiceGroupDesc As String
        ''' <summary>
        ''' The fee and the percentage are stored side by side. This class applies neither of them
        ''' to any amount.
        ''' </summary>
        Private _ServiceFlatFee As Decimal
        Private _ServicePercentage As Decimal
        Private _Notes As String
        Private _ScanNumber As String
        ''' <summary>
        ''' Created with the Service, so reading ServiceCustom on a new instance does not return
        ''' Nothing, unlike the string fields. The setter can still replace it, with Nothing as
        ''' well.
        ''' </summary>
        Private _ServiceCustom As New ServiceCustom
        Private _SelfParkingCode As String

        Public Property ServiceID As Integer
            Get
                Return _ServiceID
            End Get
            Set(ByVal value As Integer)
                _ServiceID = value
            End Set
        End Property
        Public Property ServiceGroupID As Integer
            Get
                Return _ServiceGroupID
            End Get
            Set(ByVal value As Integer)
                _ServiceGroupID = value
            End Set
        End Property
        Public Property ServiceDesc As String
            Get
                Return _ServiceDesc
            End Get
            Set(ByVal value As String)
                _ServiceDesc = value
            End Set
        End Property
        Public Property ServiceGroupDesc As String
            Get
                Return _ServiceGroupDesc
            End Get
            Set(ByVal value As String)
                _ServiceGroupDesc = value
            End Set
        End Property
        Public Property ServiceFlatFee As Decimal
            Get
                Return _ServiceFlatFee
            End Get
            Set(ByVal value As Decimal)
                _ServiceFlatFee = value
            End Set
        End Property
        Public Property ServicePercentage As Decimal
            Get
                Return _ServicePercentage
            End Get
            Set(ByVal value As Decimal)
                _ServicePercentage = value
            End Set
        End Property
        Public Property Notes As String
            Get
                Return _Notes
            End Get
            Set(ByVal value As String)
                _Notes = value
            End Set
        End Property
        Public Property ScanNumber As String
            Get
                Return _ScanNumber
            End Get
            Set(ByVal value As String)
                _ScanNumber = value
            End Set
        End Property
        ''' <summary>
        ''' Returns the held ServiceCustom instance itself, so changes made through the returned
        ''' object are visible through this Service.
        ''' </summary>
        Public Property ServiceCustom As ServiceCustom
            Get
                Return _ServiceCustom
            End Get
            Set(ByVal value As ServiceCustom)
                _ServiceCustom = value
            End Set
        End Property
        Public Property SelfParkingCode As String
            Get
                Return _SelfParkingCode
            End Get
            Set(ByVal value As String)
                _SelfParkingCode = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Only stores these figures and derives none of them; every field reads 0 until it is set. The
    ''' counts are Integers and the averages are Decimals.
    ''' </summary>
    <Serializable()> _
    Public Class RequestMonitorStatus

        ''' <summary>
        ''' The field names are the serialized member names of a Serializable class, so keep this
        ''' spelling as it stands to stay compatible with data already written.
        ''' </summary>
        Private _IncommingRequestsInQueue As Integer
        Private _WaitTimeOldestRequest As Integer
        Private _AverageWaitTime As Decimal
        Private _NumberOfRequestBeingStaged As Integer
        Private _AverageLengthOfTimeVehiclesBeingStaged As Decimal

        Public Property IncommingRequestsInQueue As Integer
            Get
                Return _IncommingRequestsInQueue
            End Get
            Set(ByVal value As Integer)
                _IncommingRequestsInQueue = value
            End Set
        End Property
        Public Property WaitTimeOldestRequest As Integer
            Get
                Return _WaitTimeOldestRequest
            End Get
            Set(ByVal value As Integer)
                _WaitTimeOldestRequest = value
            End Set
        End Property
        Public Property AverageWaitTime As Decimal
            Get
                Return _AverageWaitTime
            End Get
            Set(ByVal value As Decimal)
                _AverageWaitTime = value
            End Set
        End Property
        Public Property NumberOfRequestBeingStaged As Integer
            Get
                Return _NumberOfRequestBeingStaged
            End Get
            Set(ByVal value As Integer)
                _NumberOfRequestBeingStaged = value
            End Set
        End Property
        Public Property AverageLengthOfTimeVehiclesBeingStaged As Decimal
            Get
                Return _AverageLengthOfTimeVehiclesBeingStaged
            End Get
            Set(ByVal value As Decimal)
                _AverageLengthOfTimeVehiclesBeingStaged = value
            End Set
        End Property

    End Class

    <Serializable()> _
    Public Class RequestType
        ''' <summary>
        ''' A Const is compiled into each assembly that references it, so changing the value only
        ''' takes effect in callers after they are rebuilt.
        ''' </summary>
        Public Const Payment As Integer = 9
        Private _RequestTypeID As Integer
        Private _RequestTypeDesc As String
        Private _RequestTypeAbbrv As String
        Private _ImagePath As String
        ''' <summary>
        ''' A plain Boolean flag that starts as False. Nothing in this class reads or sets it.
        ''' </summary>
        Private _IsUserSelected As Boolean
        Private _SoundFilename As String

        Public Property RequestTypeID As Integer
            Get
                Return _RequestTypeID
            End Get
            Set(ByVal value As Integer)
                _RequestTypeID = value
            End Set
        End Property
        Public Property RequestTypeDesc As String
            Get
                Return _RequestTypeDesc
            End Get
            Set(ByVal value As String)
                _RequestTypeDesc = value
            End Set
        End Property
        Public Property RequestTypeAbbrv As String
            Get
                Return _RequestTypeAbbrv
            End Get
            Set(ByVal value As String)
                _RequestTypeAbbrv = value
            End Set
        End Property
        Public Property ImagePath As String
            Get
                Return _ImagePath
            End Get
            Set(ByVal value As String)
                _ImagePath = value
            End Set
        End Property
        Public Property IsUserSelected As Boolean
            Get
                Return _IsUserSelected
            End Get
            Set(ByVal value As Boolean)
                _IsUserSelected = value
            End Set
        End Property
        Public Property SoundFilename As String
            Get
                Return _SoundFilename
            End Get
            Set(ByVal value As String)
                _SoundFilename = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Pairs a description with a Decimal average that starts at 0. The class stores the pair and
    ''' computes nothing.
    ''' </summary>
    <Serializable()>
    Public Class RetrievalStatus

        Private _AreaDesc As String
        Private _AverageTime As Decimal

        Public Property AreaDesc As String
            Get
                Return _AreaDesc
            End Get
            Set(ByVal value As String)
                _AreaDesc = value
            End Set
        End Property
        Public Property AverageTime As Decimal
            Get
                Return _AverageTime
            End Get
            Set(ByVal value As Decimal)
                _AverageTime = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Holds one ticket's header data plus one set of image slots for entry and one for exit. Every
    ''' byte array is an instance field of a Serializable class, so all filled images travel
    ''' whenever an instance is serialized, and the size of the payload grows with them.
    ''' </summary>
    <Serializable()>
    Public Class TicketImageInformation

        ''' <summary>
        ''' Int64, unlike the Integer IDs in the other classes here.
        ''' </summary>
        Private _ParkingTransID As Int64
        Private _TicketNumber As String
        ''' <summary>
        ''' A DateTime that is never set holds DateTime.MinValue, not Nothing. Check for that value
        ''' before subtracting ArrivalDateTime from RetrievalDateTime.
        ''' </summary>
        Private _ArrivalDateTime As DateTime
        Private _RetrievalDateTime As DateTime
        Private _ImageFolder As String
        Private _ImageType As String

        ''' <summary>
        ''' Each entry slot has three fields: a Letter string, the raw Image bytes and an ImageURL
        ''' string. There are nine slots, from LicensePlate through Roof, and each field starts as
        ''' Nothing.
        ''' </summary>
        Private _EntryLicensePlateLetter As String
        Private _EntryLicensePlateImage() As Byte
        Private _EntryLicensePlateImageURL As String
        Private _EntryDriverSideLetter As String
        Private _EntryDriverSideImage() As Byte
        Private _EntryDriverSideImageURL As String
        Private _EntryDriverFrontLetter As String
        Private _EntryDriverFrontImage() As Byte
        Private _EntryDriverFrontImageURL As String
        Private _EntryDriverRearLetter As String
        Private _EntryDriverRearImage() As Byte
        Private _EntryDriverRearImageURL As String
        Private _EntryPassengerSideLetter As String
        Private _EntryPassengerSideImage() As Byte
        Private _EntryPassengerSideImageURL As String
        Private _EntryPassengerFrontLetter As String
        Private _EntryPassengerFrontImage() As Byte
        Private _EntryPassengerFrontImageURL As String
        Private _EntryPassengerRearLetter As String
        Private _EntryPassengerRearImage() As Byte
        Private _EntryPassengerRearImageURL As String
        Private _EntryHoodLetter As String
        Private _EntryHoodImage() As Byte
        Private _EntryHoodImageURL As String
        Private _EntryRoofLetter As String
        Private _EntryRoofImage() As Byte
        Private _EntryRoofImageURL As String

        ''' <summary>
        ''' The exit slots mirror the entry slots name for name, in the same order and with the same
        ''' three fields each.
        ''' </summary>
        Private _ExitLicensePlateLetter As String
        Private _ExitLicensePlateImage() As Byte
        Private _ExitLicensePlateImageURL As String
        Private _ExitDriverSideLetter As String
        Private _ExitDriverSideImage() As Byte
        Private _ExitDriverSideImageURL As String
        Private _ExitDriverFrontLetter As String
        Private _ExitDriverFrontImage() As Byte
        Private _ExitDriverFrontImageURL As String
        Private _ExitDriverRearLetter As String
        Private _ExitDriverRearImage() As Byte
        Private _ExitDriverRearImageURL As String
        Private _ExitPassengerSideLetter As String
        Private _ExitPassengerSideImage() As Byte
        Private _ExitPassengerSideImageURL As String
        Private _ExitPassengerFrontLetter As String
        Private _ExitPassengerFrontImage() As Byte
        Private _ExitPassengerFrontImageURL As String
        Private _ExitPassengerRearLetter As String
        Private _ExitPassengerRearImage() As Byte
        Private _ExitPassengerRearImageURL As String
        Private _ExitHoodLetter As String
        Private _ExitHoodImage() As Byte
        Private _ExitHoodImageURL As String
        Private _ExitRoofLetter As String
        Private _ExitRoofImage() As Byte
        Private _ExitRoofImageURL As String

        Public Property ParkingTransID As Int64
            Get
                Return _ParkingTransID
            End Get
            Set(ByVal value As Int64)
                _ParkingTransID = value
            End Set
        End Property
        Public Property TicketNumber As String
            Get
                Return _TicketNumber
            End Get
            Set(ByVal value As String)
                _TicketNumber = value
            End Set
        End Property
        Public Property ArrivalDateTime As DateTime
            Get
                Return _ArrivalDateTime
            End Get
            Set(ByVal value As DateTime)
                _ArrivalDateTime = value
            End Set
        End Property
        Public Property RetrievalDateTime As DateTime
            Get
                Return _RetrievalDateTime
            End Get
            Set(ByVal value As DateTime)
                _RetrievalDateTime = value
            End Set
        End Property
        Public Property ImageFolder As String
            Get
                Return _ImageFolder
            End Get
            Set(ByVal value As String)
                _ImageFolder = value
            End Set
        End Property
        Public Property ImageType As String
            Get
                Return _ImageType
            End Get
            Set(ByVal value As String)
                _ImageType = value
            End Set
        End Property

        ''' <summary>
        ''' The Letter and Image properties for the entry slots come first, and their URL properties
        ''' follow further down.
        ''' </summary>
        Public Property EntryLicensePlateLetter As String
            Get
                Return _EntryLicensePlateLetter
            End Get
            Set(ByVal value As String)
                _EntryLicensePlateLetter = value
            End Set
        End Property
        ''' <summary>
        ''' Like every Image property here, it returns and stores the array reference itself, not a
        ''' copy, so the caller and this object share the same bytes.
        ''' </summary>
        Public Property EntryLicensePlateImage As Byte()
            Get
                Return _EntryLicensePlateImage
            End Get
            Set(ByVal value As Byte())
                _EntryLicensePlateImage = value
            End Set
        End Property
        Public Property EntryDriverSideLetter As String
            Get
                Return _EntryDriverSideLetter
            End Get
            Set(ByVal value As String)
                _EntryDriverSideLetter = value
            End Set
        End Property
        Public Property EntryDriverSideImage As Byte()
            Get
                Return _EntryDriverSideImage
            End Get
            Set(ByVal value As Byte())
                _EntryDriverSideImage = value
            End Set
        End Property
        Public Property EntryDriverFrontLetter As String
            Get
                Return _EntryDriverFrontLetter
            End Get
            Set(ByVal value As String)
                _EntryDriverFrontLetter = value
            End Set
        End Property
        Public Property EntryDriverFrontImage As Byte()
            Get
                Return _EntryDriverFrontImage
            End Get
            Set(ByVal value As Byte())
                _EntryDriverFrontImage = value
            End Set
        End Property
        Public Property EntryDriverRearLetter As String
            Get
                Return _EntryDriverRearLetter
            End Get
            Set(ByVal value As String)
                _EntryDriverRearLetter = value
            End Set
        End Property
        Public Property EntryDriverRearImage As Byte()
            Get
                Return _EntryDriverRearImage
            End Get
            Set(ByVal value As Byte())
                _EntryDriverRearImage = value
            End Set
        End Property
        Public Property EntryPassengerSideLetter As String
            Get
                Return _EntryPassengerSideLetter
            End Get
            Set(ByVal value As String)
                _EntryPassengerSideLetter = value
            End Set
        End Property
        Public Property EntryPassengerSideImage As Byte()
            Get
                Return _EntryPassengerSideImage
            End Get
            Set(ByVal value As Byte())
                _EntryPassengerSideImage = value
            End Set
        End Property
        Public Property EntryPassengerFrontLetter As String
            Get
                Return _EntryPassengerFrontLetter
            End Get
            Set(ByVal value As String)
                _EntryPassengerFrontLetter = value
            End Set
        End Property
        Public Property EntryPassengerFrontImage As Byte()
            Get
                Return _EntryPassengerFrontImage
            End Get
            Set(ByVal value As Byte())
                _EntryPassengerFrontImage = value
            End Set
        End Property
        Public Property EntryPassengerRearLetter As String
            Get
                Return _EntryPassengerRearLetter
            End Get
            Set(ByVal value As String)
                _EntryPassengerRearLetter = value
            End Set
        End Property
        Public Property EntryPassengerRearImage As Byte()
            Get
                Return _EntryPassengerRearImage
            End Get
            Set(ByVal value As Byte())
                _EntryPassengerRearImage = value
            End Set
        End Property
        Public Property EntryHoodLetter As String
            Get
                Return _EntryHoodLetter
            End Get
            Set(ByVal value As String)
                _EntryHoodLetter = value
            End Set
        End Property
        Public Property EntryHoodImage As Byte()
            Get
                Return _EntryHoodImage
            End Get
            Set(ByVal value As Byte())
                _EntryHoodImage = value
            End Set
        End Property
        Public Property EntryRoofLetter As String
            Get
                Return _EntryRoofLetter
            End Get
            Set(ByVal value As String)
                _EntryRoofLetter = value
            End Set
        End Property
        Public Property EntryRoofImage As Byte()
            Get
                Return _EntryRoofImage
            End Get
            Set(ByVal value As Byte())
                _EntryRoofImage = value
            End Set
        End Property

        ''' <summary>
        ''' The exit Letter and Image properties follow the same alternating order as the entry
        ''' block above.
        ''' </summary>
        Public Property ExitLicensePlateLetter As String
            Get
                Return _ExitLicensePlateLetter
            End Get
            Set(ByVal value As String)
                _ExitLicensePlateLetter = value
            End Set
        End Property
        Public Property ExitLicensePlateImage As Byte()
            Get
                Return _ExitLicensePlateImage
            End Get
            Set(ByVal value As Byte())
                _ExitLicensePlateImage = value
            End Set
        End Property
        Public Property ExitDriverSideLetter As String
            Get
                Return _ExitDriverSideLetter
            End Get
            Set(ByVal value As String)
                _ExitDriverSideLetter = value
            End Set
        End Property
        Public Property ExitDriverSideImage As Byte()
            Get
                Return _ExitDriverSideImage
            End Get
            Set(ByVal value As Byte())
                _ExitDriverSideImage = value
            End Set
        End Property
        Public Property ExitDriverFrontLetter As String
            Get
                Return _ExitDriverFrontLetter
            End Get
            Set(ByVal value As String)
                _ExitDriverFrontLetter = value
            End Set
        End Property
        Public Property ExitDriverFrontImage As Byte()
            Get
                Return _ExitDriverFrontImage
            End Get
            Set(ByVal value As Byte())
                _ExitDriverFrontImage = value
            End Set
        End Property
        Public Property ExitDriverRearLetter As String
            Get
                Return _ExitDriverRearLetter
            End Get
            Set(ByVal value As String)
                _ExitDriverRearLetter = value
            End Set
        End Property
        Public Property ExitDriverRearImage As Byte()
            Get
                Return _ExitDriverRearImage
            End Get
            Set(ByVal value As Byte())
                _ExitDriverRearImage = value
            End Set
        End Property
        Public Property ExitPassengerSideLetter As String
            Get
                Return _ExitPassengerSideLetter
            End Get
            Set(ByVal value As String)
                _ExitPassengerSideLetter = value
            End Set
        End Property
        Public Property ExitPassengerSideImage As Byte()
            Get
                Return _ExitPassengerSideImage
            End Get
            Set(ByVal value As Byte())
                _ExitPassengerSideImage = value
            End Set
        End Property
        Public Property ExitPassengerFrontLetter As String
            Get
                Return _ExitPassengerFrontLetter
            End Get
            Set(ByVal value As String)
                _ExitPassengerFrontLetter = value
            End Set
        End Property
        Public Property ExitPassengerFrontImage As Byte()
            Get
                Return _ExitPassengerFrontImage
            End Get
            Set(ByVal value As Byte())
                _ExitPassengerFrontImage = value
            End Set
        End Property
        Public Property ExitPassengerRearLetter As String
            Get
                Return _ExitPassengerRearLetter
            End Get
            Set(ByVal value As String)
                _ExitPassengerRearLetter = value
            End Set
        End Property
        Public Property ExitPassengerRearImage As Byte()
            Get
                Return _ExitPassengerRearImage
            End Get
            Set(ByVal value As Byte())
                _ExitPassengerRearImage = value
            End Set
        End Property
        Public Property ExitHoodLetter As String
            Get
                Return _ExitHoodLetter
            End Get
            Set(ByVal value As String)
                _ExitHoodLetter = value
            End Set
        End Property
        Public Property ExitHoodImage As Byte()
            Get
                Return _ExitHoodImage
            End Get
            Set(ByVal value As Byte())
                _ExitHoodImage = value
            End Set
        End Property
        Public Property ExitRoofLetter As String
            Get
                Return _ExitRoofLetter
            End Get
            Set(ByVal value As String)
                _ExitRoofLetter = value
            End Set
        End Property
        Public Property ExitRoofImage As Byte()
            Get
                Return _ExitRoofImage
            End Get
            Set(ByVal value As Byte())
                _ExitRoofImage = value
            End Set
        End Property

        ''' <summary>
        ''' The URL properties are grouped apart from their Letter and Image partners. Adding a slot
        ''' means adding three fields, the Letter and Image properties above and a URL property
        ''' here, for entry and exit alike.
        ''' </summary>
        Public Property EntryLicensePlateImageURL As String
            Get
                Return _EntryLicensePlateImageURL
            End Get
            Set(ByVal value As String)
                _EntryLicensePlateImageURL = value
            End Set
        End Property
        Public Property EntryDriverSideImageURL As String
            Get
                Return _EntryDriverSideImageURL
            End Get
            Set(ByVal value As String)
                _EntryDriverSideImageURL = value
            End Set
        End Property
        Public Property EntryDriverFrontImageURL As String
            Get
                Return _EntryDriverFrontImageURL
            End Get
            Set(ByVal value As String)
                _EntryDriverFrontImageURL = value
            End Set
        End Property
        Public Property EntryDriverRearImageURL As String
            Get
                Return _EntryDriverRearImageURL
            End Get
            Set(ByVal value As String)
                _EntryDriverRearImageURL = value
            End Set
        End Property
        Public Property EntryPassengerSideImageURL As String
            Get
                Return _EntryPassengerSideImageURL
            End Get
            Set(ByVal value As String)
                _EntryPassengerSideImageURL = value
            End Set
        End Property
        Public Property EntryPassengerFrontImageURL As String
            Get
                Return _EntryPassengerFrontImageURL
            End Get
            Set(ByVal value As String)
                _EntryPassengerFrontImageURL = value
            End Set
        End Property
        Public Property EntryPassengerRearImageURL As String
            Get
                Return _EntryPassengerRearImageURL
            End Get
            Set(ByVal value As String)
                _EntryPassengerRearImageURL = value
            End Set
        End Property
        Public Property EntryHoodImageURL As String
            Get
                Return _EntryHoodImageURL
            End Get
            Set(ByVal value As String)
                _EntryHoodImageURL = value
            End Set
        End Property
        Public Property EntryRoofImageURL As String
            Get
                Return _EntryRoofImageURL
            End Get
            Set(ByVal value As String)
                _EntryRoofImageURL = value
            End Set
        End Property

        ''' <summary>
        ''' Exit URL properties, one per exit slot, in the same order as the exit fields.
        ''' </summary>
        Public Property ExitLicensePlateImageURL As String
            Get
                Return _ExitLicensePlateImageURL
            End Get
            Set(ByVal value As String)
                _ExitLicensePlateImageURL = value
            End Set
        End Property
        Public Property ExitDriverSideImageURL As String
            Get
                Return _ExitDriverSideImageURL
            End Get
            Set(ByVal value As String)
                _ExitDriverSideImageURL = value
            End Set
        End Property
        Public Property ExitDriverFrontImageURL As String
            Get
                Return _ExitDriverFrontImageURL
            End Get
            Set(ByVal value As String)
                _ExitDriverFrontImageURL = value
            End Set
        End Property
        Public Property ExitDriverRearImageURL As String
            Get
                Return _ExitDriverRearImageURL
            End Get
            Set(ByVal value As String)
                _ExitDriverRearImageURL = value
            End Set
        End Property
        Public Property ExitPassengerSideImageURL As String
            Get
                Return _ExitPassengerSideImageURL
            End Get
            Set(ByVal value As String)
                _ExitPassengerSideImageURL = value
            End Set
        End Property
        Public Property ExitPassengerFrontImageURL As String
            Get
                Return _ExitPassengerFrontImageURL
            End Get
            Set(ByVal value As String)
                _ExitPassengerFrontImageURL = value
            End Set
        End Property
        Public Property ExitPassengerRearImageURL As String
            Get
                Return _ExitPassengerRearImageURL
            End Get
            Set(ByVal value As String)
                _ExitPassengerRearImageURL = value
            End Set
        End Property
        Public Property ExitHoodImageURL As String
            Get
                Return _ExitHoodImageURL
            End Get
            Set(ByVal value As String)
                _ExitHoodImageURL = value
            End Set
        End Property
        Public Property ExitRoofImageURL As String
            Get
                Return _ExitRoofImageURL
            End Get
            Set(ByVal value As String)
                _ExitRoofImageURL = value
            End Set
        End Property

    End Class

End Namespace
