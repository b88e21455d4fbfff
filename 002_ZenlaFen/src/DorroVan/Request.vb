' Holds the display fields of one request as a serializable object that raises
' INotifyPropertyChanged events, so bound views refresh when a value is assigned. Most properties
' store the value in a private backing field, raise PropertyChanged with their own name, and hand
' the field back unchanged. A few properties compute what they return: RequestDateTimeFormat
' formats the request time, RequestStatusColor maps the status text to a color name, and BlockedBy
' appends the ticket list. Setting RequestStatus raises a change for both itself and
' RequestStatusColor, because the color depends on the status. The event is excluded from
' serialization, so subscribers are never written out with the data.
Imports System.ComponentModel
Imports CommonUtilities

Namespace CVPS_Objects

    ''' <summary>
    ''' Binary serialization writes every instance field except those marked NonSerialized. Any
    ''' field added here must be of a serializable type, or serializing an instance will fail.
    ''' </summary>
    <Serializable()>
    Public Class Request
        Implements INotifyPropertyChanged

        ''' <summary>
        ''' In VB, NonSerialized on an event applies to its hidden delegate field. Without it,
        ''' serializing a Request would also try to serialize every object that has subscribed to
        ''' PropertyChanged, such as a bound view.
        ''' </summary>
        <NonSerialized()>
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
        ''' <summary>
        ''' Raises PropertyChanged with the given property name. The setters below call RaiseEvent
        ''' directly with their own names instead.
        ''' </summary>
        Private Sub NotifyPropertyChanged(ByVal info As [String])
            ' RaiseEvent in VB does nothing when no handler is attached, so no null check on the
            ' event is needed.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(info))
        End Sub

        ''' <summary>
        ''' Starts at Long.MinValue rather than the type default of 0. Code reading ParkingTransID
        ''' on a fresh instance receives that value until a setter runs.
        ''' </summary>
        Private _ParkingTransID As Long = Long.MinValue
        ''' <summary>
        ''' String fields start as String.Empty, so their getters return "" instead of Nothing on a
        ''' fresh instance. The exceptions are _RetrievalByEmployeeNumber, _RetrievalByEmployeeName
        ''' and _CustomField11, which have no initializer.
        ''' </summary>
        Private _TicketNumber As String = String.Empty
        Private _DeliveryLocationDesc As String = String.Empty
        Private _WaitTime As String = String.Empty
        Private _WaitTimeCellColor As String = String.Empty
        Private _RequestTime As String = String.Empty
        ''' <summary>
        ''' A DateTime field without an initializer holds DateTime.MinValue, because Date is a value
        ''' type that defaults to its zero value.
        ''' </summary>
        Private _RequestDateTime As DateTime
        Private _RequestStatus As String = String.Empty
        ''' <summary>
        ''' The RequestStatusColor setter writes this field, but that property's getter computes its
        ''' result from RequestStatus and does not read it.
        ''' </summary>
        Private _RequestStatusColor As String = String.Empty
        Private _ParkedSpace As String = String.Empty
        Private _RequestTypeImagePath As String = String.Empty
        Private _RequestTypeDesc As String = String.Empty
        Private _GuestTypeDesc As String = String.Empty
        Private _HotelRoomNumber As String = String.Empty
        Private _HotelRegistrationNumber As String = String.Empty
        Private _IsPaid As Boolean = False
        Private _PaymentStatusImage As String = String.Empty
        Private _ArrivalTime As String = String.Empty
        Private _StagingTime As String = String.Empty
        Private _ParkingTime As String = String.Empty
        Private _License As String = String.Empty
        Private _MakeDesc As String = String.Empty
        Private _ModelDesc As String = String.Empty
        Private _ColorDesc As String = String.Empty
        Private _ColorHex As String = String.Empty
        ''' <summary>
        ''' Timestamp and RequestPriority have no initializer, so both start at 0.
        ''' </summary>
        Private _Timestamp As Long
        Private _RequestPriority As Integer
        Private _RateDesc As String = String.Empty
        Private _ParkedByEmployeeFullName As String = String.Empty
        Private _RequestLocationDesc As String = String.Empty
        Private _VIPNumber As String = String.Empty
        ''' <summary>
        ''' These two strings and _CustomField11 start as Nothing. Their getters return Nothing
        ''' until a value is assigned, so callers must handle a null string.
        ''' </summary>
        Private _RetrievalByEmployeeNumber As String
        Private _RetrievalByEmployeeName As String
        Private _GuestName As String = String.Empty
        Private _ArrivalDateTime As DateTime
        Private _ArrivalLocationDesc As String = String.Empty
        Private _FlightNumber As String = String.Empty
        Private _AirlineCode As String = String.Empty
        Private _AirportCode As String = String.Empty
        Private _FlightStatus As String = String.Empty
        ''' <summary>
        ''' Starts at -1, so a fresh instance returns -1 from ParkedTimeInMinutes rather than 0.
        ''' </summary>
        Private _ParkedTimeInMinutes As Integer = -1
        ''' <summary>
        ''' The explicit DateTime.MinValue equals the default the other DateTime fields get
        ''' implicitly.
        ''' </summary>
        Private _ReturnDateTime As DateTime = DateTime.MinValue
        Private _AvailableSpace As String = String.Empty
        Private _AirlineName As String = String.Empty
        ''' <summary>
        ''' Starts at -1 rather than 0, so code reading SystemGuestTypeID on a fresh instance sees
        ''' -1.
        ''' </summary>
        Private _SystemGuestTypeID As Integer = -1
        Private _DeliveryDateTime As DateTime
        Private _PickUpDateTime As DateTime
        Private _IsHotCar As Boolean = False
        ''' <summary>
        ''' Boolean without an initializer defaults to False, the same as _IsPaid and _IsHotCar,
        ''' which set it explicitly.
        ''' </summary>
        Private _IsPickUp As Boolean
        Private _SpaceNumber As String = String.Empty
        Private _ParkedDateTime As DateTime
        ''' <summary>
        ''' Combined with _BlockedByTicketList by the BlockedBy getter, so what BlockedBy returns
        ''' can differ from what was assigned to it.
        ''' </summary>
        Private _BlockedBy As String = String.Empty
        Private _CustomField7 As String = String.Empty
        Private _CustomField11 As String
        Private _RetrievalDateTime As DateTime
        Private _SoundFilename As String = String.Empty
        Private _LicensePlate As String = String.Empty
        Private _BlockedByTicketList As String = String.Empty
        Private _PickupByEmployeeFullName As String = String.Empty
        ''' <summary>
        ''' Stored as Integer but exposed through a Long property. Its start value is 0, unlike
        ''' _ParkedBy_EmployeeID and _RequestLocationID, which start at Integer.MinValue.
        ''' </summary>
        Private _RetrievalBy_EmployeeID As Integer = 0
        Private _ParkedBy_EmployeeID As Integer = Integer.MinValue
        Private _RequestLocationID As Integer = Integer.MinValue

        ''' <summary>
        ''' Every setter in this class raises PropertyChanged on each assignment, even when the new
        ''' value equals the old one, so listeners may get repeated notifications for an unchanged
        ''' value.
        ''' </summary>
        Public Property ParkingTransID As Long
            Get
                Return _ParkingTransID
            End Get
            Set(value As Long)
                _ParkingTransID = value
                ' The string passed to PropertyChangedEventArgs must match the property name
                ' exactly, because data binding matches change events to properties by name.
                ' Renaming a property requires changing this literal too.
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ParkingTransID"))
            End Set
        End Property

        ''' <summary>
        ''' A Property declared without an access modifier inside a class is Public in VB, so
        ''' TicketNumber and ParkedSpace are as visible as the properties marked Public.
        ''' </summary>
        Property TicketNumber As String
            Get
                Return _TicketNumber
            End Get
            Set(value As String)
                _TicketNumber = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("TicketNumber"))
            End Set
        End Property
        Property ParkedSpace As String
            Get
                Return _ParkedSpace
            End Get
            Set(value As String)
                _ParkedSpace = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ParkedSpace"))
            End Set
        End Property

        Public Property RequestTime As String
            Get
                Return _RequestTime
            End Get
            Set(value As String)
                _RequestTime = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("RequestTime"))
            End Set
        End Property

        ''' <summary>
        ''' The setter raises a change only for "RequestDateTime". A view bound to
        ''' RequestDateTimeFormat is not told by this setter that the formatted text has changed.
        ''' </summary>
        Public Property RequestDateTime As DateTime
            Get
                Return _RequestDateTime
            End Get
            Set(value As DateTime)
                _RequestDateTime = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("RequestDateTime"))
            End Set
        End Property

        ''' <summary>
        ''' Computed on every read from _RequestDateTime. It returns empty text whenever
        ''' DBHelper.IsEmptyDotNetDateTime reports the stored value as empty, which keeps a
        ''' never-set DateTime.MinValue from being shown.
        ''' </summary>
        Public ReadOnly Property RequestDateTimeFormat As String
            Get
                If Not DBHelper.IsEmptyDotNetDateTime(_RequestDateTime) Then
                    ' The pattern gives a zero-padded month and day, a four-digit year and a
                    ' 12-hour clock. For example, 14:05 appears as "02:05 PM". In a .NET custom
                    ' format, "/" and the AM/PM designator come from the current culture, so the
                    ' text can vary by machine.
                    Return _RequestDateTime.ToString("MM/dd/yyyy hh:mm tt")
                Else
                    Return String.Empty
                End If
            End Get
        End Property

        ''' <summary>
        ''' WaitTime and WaitTimeCellColor are plain stored strings. Nothing in this class computes
        ''' them from RequestDateTime or from each other, so whoever sets one must set the other.
        ''' </summary>
        Public Property WaitTime As String
            Get
                Return _WaitTime
            End Get
            Set(value As String)
                _WaitTime = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("WaitTime"))
            End Set
        End Property

        Public Property WaitTimeCellColor As String
            Get
                Return _WaitTimeCellColor
            End Get
            Set(value As String)
                _WaitTimeCellColor = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("WaitTimeCellColor"))
            End Set
        End Property

        Public Property DeliveryLocationDesc As String
            Get
                Return _DeliveryLocationDesc
            End Get
            Set(value As String)
                _DeliveryLocationDesc = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("DeliveryLocationDesc"))
            End Set
        End Property

        Public Property RequestTypeImagePath As String
            Get
                Return _RequestTypeImagePath
            End Get
            Set(value As String)
                _RequestTypeImagePath = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("RequestTypeImagePath"))
            End Set
        End Property

        Public Property RequestTypeDesc As String
            Get
                Return _RequestTypeDesc
            End Get
            Set(value As String)
                _RequestTypeDesc = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("RequestTypeDesc"))
            End Set
        End Property

        Public Property HotelRoomNumber As String
            Get
                Return _HotelRoomNumber
            End Get
            Set(value As String)
                _HotelRoomNumber = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("HotelRoomNumber"))
            End Set
        End Property

        Public Property HotelRegistrationNumber As String
            Get
                Return _HotelRegistrationNumber
            End Get
            Set(value As String)
                _HotelRegistrationNumber = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("HotelRegistrationNumber"))
            End Set
        End Property

        ''' <summary>
        ''' The stored status text drives the computed RequestStatusColor getter, so changing this
        ''' property changes the color as well.
        ''' </summary>
        Public Property RequestStatus As String
            Get
                Return _RequestStatus
            End Get
            Set(value As String)
                _RequestStatus = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("RequestStatus"))
                ' The second event tells bound views to re-read RequestStatusColor. The color is
                ' derived from RequestStatus, and without this event a view would keep showing the
                ' old color after the status changed.
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("RequestStatusColor"))
            End Set
        End Property

        ''' <summary>
        ''' The getter ignores _RequestStatusColor and maps the current RequestStatus text to a
        ''' color name. For example, "KEYPULLED" gives "Yellow", "RETRIEVED" gives "Gray" and
        ''' "DELIVERED" gives "Black". Any status not listed, including an empty string, falls
        ''' through and keeps the starting value "White".
        ''' </summary>
        Public Property RequestStatusColor As String
            Get
                Dim ret As String = "White"
                Select Case RequestStatus
                    Case "REQUESTED"
                        ret = "White"
                    Case "ARRIVED"
                        ret = "White"
                    Case "KEYPULLED"
                        ret = "Yellow"
                    Case "RETRIEVED"
                        ret = "Gray"
                    Case "DELIVERED"
                        ret = "Black"
                End Select

                Return ret
            End Get
            Set(value As String)
                ' Assigning here stores the value and raises the event, but the next read still
                ' returns the color derived from RequestStatus, not the assigned value.
                _RequestStatusColor = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("RequestStatusColor"))
            End Set
        End Property

        Public Property GuestTypeDesc As String
            Get
                Return _GuestTypeDesc
            End Get
            Set(value As String)
                _GuestTypeDesc = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("GuestTypeDesc"))
            End Set
        End Property

        ''' <summary>
        ''' IsPaid and PaymentStatusImage are independent fields. Setting IsPaid does not change the
        ''' image path or raise a change for PaymentStatusImage.
        ''' </summary>
        Public Property IsPaid As Boolean
            Get
                Return _IsPaid
            End Get
            Set(value As Boolean)
                _IsPaid = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("IsPaid"))
            End Set
        End Property

        Public Property PaymentStatusImage As String
            Get
                Return _PaymentStatusImage
            End Get
            Set(value As String)
                _PaymentStatusImage = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("PaymentStatusImage"))
            End Set
        End Property

        Public Property ArrivalTime As String
            Get
                Return _ArrivalTime
            End Get
            Set(value As String)
                _ArrivalTime = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ArrivalTime"))
            End Set
        End Property

        Public Property StagingTime As String
            Get
                Return _StagingTime
            End Get
            Set(value As String)
                _StagingTime = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("StagingTime"))
            End Set
        End Property

        Public Property ParkingTime As String
            Get
                Return _ParkingTime
            End Get
            Set(value As String)
                _ParkingTime = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ParkingTime"))
            End Set
        End Property

        ''' <summary>
        ''' License and LicensePlate are backed by separate fields. Assigning one leaves the other
        ''' unchanged, and neither raises a change for the other.
        ''' </summary>
        Public Property License As String
            Get
                Return _License
            End Get
            Set(value As String)
                _License = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("License"))
            End Set
        End Property

        Public Property MakeDesc As String
            Get
                Return _MakeDesc
            End Get
            Set(value As String)
                _MakeDesc = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("MakeDesc"))
            End Set
        End Property

        Public Property ModelDesc As String
            Get
                Return _ModelDesc
            End Get
            Set(value As String)
                _ModelDesc = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ModelDesc"))
            End Set
        End Property

        Public Property ColorHex As String
            Get
                Return _ColorHex
            End Get
            Set(value As String)
                _ColorHex = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ColorHex"))
            End Set
        End Property

        Public Property Timestamp As Long
            Get
                Return _Timestamp
            End Get
            Set(value As Long)
                _Timestamp = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("Timestamp"))
            End Set
        End Property

        Public Property RequestPriority As Integer
            Get
                Return _RequestPriority
            End Get
            Set(value As Integer)
                _RequestPriority = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("RequestPriority"))
            End Set
        End Property

        Public Property RateDesc As String
            Get
                Return _RateDesc
            End Get
            Set(value As String)
                _RateDesc = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("RateDesc"))
            End Set
        End Property

        Public Property ColorDesc As String
            Get
                Return _ColorDesc
            End Get
            Set(value As String)
                _ColorDesc = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ColorDesc"))
            End Set
        End Property

        Public Property ParkedByEmployeeFullName As String
            Get
                Return _ParkedByEmployeeFullName
            End Get
            Set(value As String)
                _ParkedByEmployeeFullName = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ParkedByEmployeeFullName"))
            End Set
        End Property

        Public Property RequestLocationDesc As String
            Get
                Return _RequestLocationDesc
            End Get
            Set(value As String)
                _RequestLocationDesc = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("RequestLocationDesc"))
            End Set
        End Property

        Public Property VIPNumber As String
            Get
                Return _VIPNumber
            End Get
            Set(value As String)
                _VIPNumber = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("VIPNumber"))
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing until assigned, because the backing field has no initializer.
        ''' </summary>
        Public Property RetrievalByEmployeeNumber As String
            Get
                Return _RetrievalByEmployeeNumber
            End Get
            Set(value As String)
                _RetrievalByEmployeeNumber = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("RetrievalByEmployeeNumber"))
            End Set
        End Property

        Public Property RetrievalByEmployeeName As String
            Get
                Return _RetrievalByEmployeeName
            End Get
            Set(value As String)
                _RetrievalByEmployeeName = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("RetrievalByEmployeeName"))
            End Set
        End Property

        Public Property GuestName As String
            Get
                Return _GuestName
            End Get
            Set(value As String)
                _GuestName = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("GuestName"))
            End Set
        End Property

        Public Property ArrivalDateTime As DateTime
            Get
                Return _ArrivalDateTime
            End Get
            Set(value As DateTime)
                _ArrivalDateTime = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ArrivalDateTime"))
            End Set
        End Property

        Public Property ArrivalLocationDesc As String
            Get
                Return _ArrivalLocationDesc
            End Get
            Set(value As String)
                _ArrivalLocationDesc = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ArrivalLocationDesc"))
            End Set
        End Property

        Public Property FlightNumber As String
            Get
                Return _FlightNumber
            End Get
            Set(value As String)
                _FlightNumber = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("FlightNumber"))
            End Set
        End Property

        Public Property AirlineCode As String
            Get
                Return _AirlineCode
            End Get
            Set(value As String)
                _AirlineCode = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("AirlineCode"))
            End Set
        End Property

        Public Property AirlineName As String
            Get
                Return _AirlineName
            End Get
            Set(value As String)
                _AirlineName = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("AirlineName"))
            End Set
        End Property

        Public Property AirportCode As String
            Get
                Return _AirportCode
            End Get
            Set(value As String)
                _AirportCode = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("AirportCode"))
            End Set
        End Property

        Public Property FlightStatus As String
            Get
                Return _FlightStatus
            End Get
            Set(value As String)
                _FlightStatus = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("FlightStatus"))
            End Set
        End Property

        ''' <summary>
        ''' Returns -1 until a value is assigned, because of the field's initializer.
        ''' </summary>
        Public Property ParkedTimeInMinutes As Integer
            Get
                Return _ParkedTimeInMinutes
            End Get
            Set(value As Integer)
                _ParkedTimeInMinutes = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ParkedTimeInMinutes"))
            End Set
        End Property

        ''' <summary>
        ''' Returns DateTime.MinValue until assigned. The other DateTime properties behave the same
        ''' way because their fields take the type default.
        ''' </summary>
        Public Property ReturnDateTime As DateTime
            Get
                Return _ReturnDateTime
            End Get
            Set(value As DateTime)
                _ReturnDateTime = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ReturnDateTime"))
            End Set
        End Property

        Public Property AvailableSpace As String
            Get
                Return _AvailableSpace
            End Get
            Set(value As String)
                _AvailableSpace = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("AvailableSpace"))
            End Set
        End Property

        ''' <summary>
        ''' Returns -1 until assigned, from the field's initializer.
        ''' </summary>
        Public Property SystemGuestTypeID As Integer
            Get
                Return _SystemGuestTypeID
            End Get
            Set(value As Integer)
                _SystemGuestTypeID = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("SystemGuestTypeID"))
            End Set
        End Property

        Public Property DeliveryDateTime As DateTime
            Get
                Return _DeliveryDateTime
            End Get
            Set(value As DateTime)
                _DeliveryDateTime = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("DeliveryDateTime"))
            End Set
        End Property

        Public Property PickUpDateTime As DateTime
            Get
                Return _PickUpDateTime
            End Get
            Set(value As DateTime)
                _PickUpDateTime = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("PickUpDateTime"))
            End Set
        End Property

        Public Property IsHotCar As Boolean
            Get
                Return _IsHotCar
            End Get
            Set(value As Boolean)
                _IsHotCar = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("IsHotCar"))
            End Set
        End Property

        Public Property IsPickUp As Boolean
            Get
                Return _IsPickUp
            End Get
            Set(value As Boolean)
                _IsPickUp = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("IsPickUp"))
            End Set
        End Property

        Public Property SpaceNumber As String
            Get
                Return _SpaceNumber
            End Get
            Set(value As String)
                _SpaceNumber = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("SpaceNumber"))
            End Set
        End Property

        Public Property ParkedDateTime As DateTime
            Get
                Return _ParkedDateTime
            End Get
            Set(value As DateTime)
                _ParkedDateTime = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ParkedDateTime"))
            End Set
        End Property

        ''' <summary>
        ''' When a ticket list is present, the getter appends it in parentheses. For example,
        ''' _BlockedBy "A12" with list "105, 106" returns "A12 (105, 106)". If _BlockedBy is empty
        ''' and the list is "105", the result is " (105)" with a leading space. With an empty or
        ''' Nothing list, only _BlockedBy is returned.
        ''' </summary>
        Public Property BlockedBy As String
            Get
                If Not String.IsNullOrEmpty(_BlockedByTicketList) Then
                    Return String.Format("{0} ({1})", _BlockedBy, _BlockedByTicketList)
                Else
                    Return _BlockedBy
                End If
            End Get
            Set(value As String)
                ' Only the raw part is stored here. The ticket list comes from BlockedByTicketList
                ' and is added back by the getter on each read.
                _BlockedBy = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("BlockedBy"))
            End Set
        End Property

        Public Property CustomField7 As String
            Get
                Return _CustomField7
            End Get
            Set(value As String)
                _CustomField7 = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("CustomField7"))
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing until assigned, unlike CustomField7, whose field starts as String.Empty.
        ''' </summary>
        Public Property CustomField11 As String
            Get
                Return _CustomField11
            End Get
            Set(value As String)
                _CustomField11 = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("CustomField11"))
            End Set
        End Property

        Public Property RetrievalDateTime As DateTime
            Get
                Return _RetrievalDateTime
            End Get
            Set(value As DateTime)
                _RetrievalDateTime = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("RetrievalDateTime"))
            End Set
        End Property

        Public Property SoundFilename As String
            Get
                Return _SoundFilename
            End Get
            Set(value As String)
                _SoundFilename = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("SoundFilename"))
            End Set
        End Property

        Public Property LicensePlate As String
            Get
                Return _LicensePlate
            End Get
            Set(value As String)
                _LicensePlate = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("LicensePlate"))
            End Set
        End Property

        Public Property BlockedByTicketList As String
            Get
                Return _BlockedByTicketList
            End Get
            Set(value As String)
                ' This setter raises a change only for "BlockedByTicketList". The combined text
                ' returned by BlockedBy also changes, but no event for "BlockedBy" is raised here.
                _BlockedByTicketList = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("BlockedByTicketList"))
            End Set
        End Property

        ''' <summary>
        ''' The property name uses "PickUp" while the backing field uses "Pickup". The event literal
        ''' below matches the property name, which is the name binding uses.
        ''' </summary>
        Public Property PickUpByEmployeeFullName As String
            Get
                Return _PickupByEmployeeFullName
            End Get
            Set(value As String)
                _PickupByEmployeeFullName = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("PickUpByEmployeeFullName"))
            End Set
        End Property

        ''' <summary>
        ''' The getter widens the Integer field to Long implicitly, so any stored value reads back
        ''' unchanged.
        ''' </summary>
        Public Property RetrievalBy_EmployeeID As Long
            Get
                Return _RetrievalBy_EmployeeID
            End Get
            Set(value As Long)
                ' CInt narrows the incoming Long. A value outside the Integer range, for example
                ' 3000000000, throws OverflowException, and the field and the event are then left
                ' untouched.
                _RetrievalBy_EmployeeID = CInt(value)
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("RetrievalBy_EmployeeID"))
            End Set
        End Property

        ''' <summary>
        ''' On a fresh instance the getter returns -2147483648, which is Integer.MinValue widened to
        ''' Long.
        ''' </summary>
        Public Property ParkedBy_EmployeeID As Long
            Get
                Return _ParkedBy_EmployeeID
            End Get
            Set(value As Long)
                ' The same narrowing applies as for RetrievalBy_EmployeeID: a Long outside the
                ' Integer range throws OverflowException before any assignment or event.
                _ParkedBy_EmployeeID = CInt(value)
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("ParkedBy_EmployeeID"))
            End Set
        End Property

        ''' <summary>
        ''' Returns Integer.MinValue until assigned. Unlike the two employee IDs, this ID is typed
        ''' Integer on both the property and the field, so no conversion happens.
        ''' </summary>
        Public Property RequestLocationID As Integer
            Get
                Return _RequestLocationID
            End Get
            Set(value As Integer)
                _RequestLocationID = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("RequestLocationID"))
            End Set
        End Property

    End Class

End Namespace
