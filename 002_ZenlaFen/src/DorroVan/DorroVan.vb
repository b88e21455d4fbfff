Imports CommonUtilities.Enums

Namespace CVPS_Objects

    ''' <summary>
    ''' There is no constructor. Strings start as Nothing, numbers as 0 and DateTime fields as
    ''' DateTime.MinValue, unlike HotelGroup, Posting and Rate, which set String.Empty and MinValue
    ''' IDs.
    ''' </summary>
    <Serializable>
    Public Class DiscountSold

        ''' <summary>
        ''' DiscountIssueID has the same name and type as DiscountSoldPrinted.DiscountIssueID.
        ''' Neither class holds a reference to the other, so any pairing of a sale with its printed
        ''' records is done by callers comparing these Integer values.
        ''' </summary>
        Private _DiscountIssueID As Integer
        ''' <summary>
        ''' DiscountCompanyID and DiscountCompanyName are stored separately. Setting one never
        ''' updates the other, so a caller that changes the ID must also set the name if the two are
        ''' meant to agree.
        ''' </summary>
        Private _DiscountCompanyID As Integer
        Private _DiscountCompanyName As String
        ''' <summary>
        ''' DiscountID and DiscountDesc are likewise independent copies. Changing DiscountID leaves
        ''' DiscountDesc holding whatever text was set before.
        ''' </summary>
        Private _DiscountID As Integer
        Private _DiscountDesc As String
        ''' <summary>
        ''' UseSequentialRange is a plain flag. The class never checks it against
        ''' SequentialNumberStart, SequentialNumberEnd or NonSequentialCount, so all four can hold
        ''' values at the same time whichever way the flag is set.
        ''' </summary>
        Private _UseSequentialRange As Boolean
        ''' <summary>
        ''' The prefix is kept only here. DiscountSoldPrinted holds a bare SequentialNumber with no
        ''' prefix of its own.
        ''' </summary>
        Private _SequentialNumberPrefix As String
        ''' <summary>
        ''' Start and end are stored as given, with no ordering check. A Start of 500 with an End of
        ''' 100 is accepted and reads back unchanged.
        ''' </summary>
        Private _SequentialNumberStart As Integer
        Private _SequentialNumberEnd As Integer
        ''' <summary>
        ''' NonSequentialCount is an ordinary Integer, so zero and negative counts are accepted
        ''' without complaint.
        ''' </summary>
        Private _NonSequentialCount As Integer
        Private _Notes As String
        ''' <summary>
        ''' IsActive is an Integer rather than a Boolean, so any Integer is accepted. A test written
        ''' as IsActive = 1 and one written as IsActive &lt;&gt; 0 give different answers for a
        ''' stored value of 2.
        ''' </summary>
        Private _IsActive As Integer
        ''' <summary>
        ''' SoldByUserID starts at 0, because DiscountSold has no constructor to set a MinValue
        ''' marker the way Posting does for its IDs.
        ''' </summary>
        Private _SoldByUserID As Integer
        ''' <summary>
        ''' The sold and expiration times are never compared here. An ExpirationDateTime earlier
        ''' than SoldDateTime is stored exactly as given.
        ''' </summary>
        Private _SoldDateTime As DateTime
        Private _ExpirationDateTime As DateTime
        ''' <summary>
        ''' AllowMultipleUse, MaxNumOfUsages and CurrentUsages are not tied together. CurrentUsages
        ''' can exceed MaxNumOfUsages, and nothing in this class increments CurrentUsages.
        ''' </summary>
        Private _AllowMultipleUse As Boolean
        ''' <summary>
        ''' ValidStartTime and ValidEndTime are full DateTime values, not time-of-day spans, and
        ''' both read as DateTime.MinValue until they are set.
        ''' </summary>
        Private _ValidStartTime As DateTime
        Private _ValidEndTime As DateTime
        ''' <summary>
        ''' ValidDays and ValidGuestTypes are stored as given. The class does not parse or validate
        ''' them, and both stay Nothing until they are assigned.
        ''' </summary>
        Private _ValidDays As String
        Private _ValidGuestTypes As String
        ''' <summary>
        ''' With no constructor, MaxNumOfUsages starts at 0. A caller therefore cannot tell "never
        ''' set" apart from a real limit of 0.
        ''' </summary>
        Private _MaxNumOfUsages As Integer
        Private _CurrentUsages As Integer


        Private _DiscountSoldPrintedID As Int64

        ''' <summary>
        ''' Each property here is a direct pass-through to its backing field, with no validation or
        ''' side effect. Assigning one never changes any other value.
        ''' </summary>
        Public Property DiscountIssueID As Integer
            Get
                Return _DiscountIssueID
            End Get
            Set(value As Integer)
                _DiscountIssueID = value
            End Set
        End Property
        Public Property DiscountCompanyID As Integer
            Get
                Return _DiscountCompanyID
            End Get
            Set(value As Integer)
                _DiscountCompanyID = value
            End Set
        End Property
        Public Property DiscountCompanyName As String
            Get
                Return _DiscountCompanyName
            End Get
            Set(value As String)
                _DiscountCompanyName = value
            End Set
        End Property
        Public Property DiscountID As Integer
            Get
                Return _DiscountID
            End Get
            Set(value As Integer)
                _DiscountID = value
            End Set
        End Property
        Public Property DiscountDesc As String
            Get
                Return _DiscountDesc
            End Get
            Set(value As String)
                _DiscountDesc = value
            End Set
        End Property
        Public Property UseSequentialRange As Boolean
            Get
                Return _UseSequentialRange
            End Get
            Set(value As Boolean)
                _UseSequentialRange = value
            End Set
        End Property
        Public Property SequentialNumberPrefix As String
            Get
                Return _SequentialNumberPrefix
            End Get
            Set(value As String)
                _SequentialNumberPrefix = value
            End Set
        End Property
        Public Property SequentialNumberStart As Integer
            Get
                Return _SequentialNumberStart
            End Get
            Set(value As Integer)
                _SequentialNumberStart = value
            End Set
        End Property
        Public Property SequentialNumberEnd As Integer
            Get
                Return _SequentialNumberEnd
            End Get
            Set(value As Integer)
                _SequentialNumberEnd = value
            End Set
        End Property
        Public Property NonSequentialCount As Integer
            Get
                Return _NonSequentialCount
            End Get
            Set(value As Integer)
                _NonSequentialCount = value
            End Set
        End Property
        Public Property Notes As String
            Get
                Return _Notes
            End Get
            Set(value As String)
                _Notes = value
            End Set
        End Property
        ''' <summary>
        ''' The property keeps the Integer type of its field, so no conversion takes place when it
        ''' is read or assigned.
        ''' </summary>
        Public Property IsActive As Integer
            Get
                Return _IsActive
            End Get
            Set(value As Integer)
                _IsActive = value
            End Set
        End Property
        Public Property SoldByUserID As Integer
            Get
                Return _SoldByUserID
            End Get
            Set(value As Integer)
                _SoldByUserID = value
            End Set
        End Property
        ''' <summary>
        ''' Assigning a DateTime keeps its Kind unchanged. The class does not convert between local
        ''' and UTC time.
        ''' </summary>
        Public Property SoldDateTime As DateTime
            Get
                Return _SoldDateTime
            End Get
            Set(value As DateTime)
                _SoldDateTime = value
            End Set
        End Property
        Public Property ExpirationDateTime As DateTime
            Get
                Return _ExpirationDateTime
            End Get
            Set(value As DateTime)
                _ExpirationDateTime = value
            End Set
        End Property
        Public Property AllowMultipleUse As Boolean
            Get
                Return _AllowMultipleUse
            End Get
            Set(value As Boolean)
                _AllowMultipleUse = value
            End Set
        End Property
        Public Property ValidStartTime As DateTime
            Get
                Return _ValidStartTime
            End Get
            Set(value As DateTime)
                _ValidStartTime = value
            End Set
        End Property
        Public Property ValidEndTime As DateTime
            Get
                Return _ValidEndTime
            End Get
            Set(value As DateTime)
                _ValidEndTime = value
            End Set
        End Property
        Public Property ValidDays As String
            Get
                Return _ValidDays
            End Get
            Set(value As String)
                _ValidDays = value
            End Set
        End Property
        Public Property ValidGuestTypes As String
            Get
                Return _ValidGuestTypes
            End Get
            Set(value As String)
                _ValidGuestTypes = value
            End Set
        End Property
        ''' <summary>
        ''' No check keeps this at or above zero, or above CurrentUsages. A negative limit is stored
        ''' as given.
        ''' </summary>
        Public Property MaxNumOfUsages As Integer
            Get
                Return _MaxNumOfUsages
            End Get
            Set(value As Integer)
                _MaxNumOfUsages = value
            End Set
        End Property
        Public Property CurrentUsages As Integer
            Get
                Return _CurrentUsages
            End Get
            Set(value As Integer)
                _CurrentUsages = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' There is no constructor. Every string starts as Nothing and ExpirationDateTime starts as
    ''' DateTime.MinValue.
    ''' </summary>
    <Serializable>
    Public Class Validation


        ''' <summary>
        ''' The values are independent strings plus one expiration time. ValidationNumber is a
        ''' String, so a value such as "0042" keeps its leading zeros, which an Integer would drop.
        ''' </summary>
        Private _CompanyName As String
        Private _Description As String
        ''' <summary>
        ''' The bar code and the number are kept apart. Setting one never derives or checks the
        ''' other.
        ''' </summary>
        Private _ValidationBarCode As String
        Private _ValidationNumber As String
        ''' <summary>
        ''' Until it is set, ExpirationDateTime is DateTime.MinValue, which compares earlier than
        ''' any assigned DateTime.
        ''' </summary>
        Private _ExpirationDateTime As DateTime

        Public Property CompanyName As String
            Get
                Return _CompanyName
            End Get
            Set(value As String)
                _CompanyName = value
            End Set
        End Property

        Public Property Description As String
            Get
                Return _Description
            End Get
            Set(value As String)
                _Description = value
            End Set
        End Property
        ''' <summary>
        ''' The property returns the stored reference as is, so an unset bar code reads back as
        ''' Nothing, not as an empty string.
        ''' </summary>
        Public Property ValidationBarCode As String
            Get
                Return _ValidationBarCode
            End Get
            Set(value As String)
                _ValidationBarCode = value
            End Set
        End Property
        Public Property ValidationNumber As String
            Get
                Return _ValidationNumber
            End Get
            Set(value As String)
                _ValidationNumber = value
            End Set
        End Property
        Public Property ExpirationDateTime As DateTime
            Get
                Return _ExpirationDateTime
            End Get
            Set(value As DateTime)
                _ExpirationDateTime = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Unlike the other types in this file, this class is not marked Serializable. Binary
    ''' serialization of it, or of any object graph that holds it, raises SerializationException.
    ''' </summary>
    Public Class DiscountSoldPrinted

        ''' <summary>
        ''' The ID is a 64-bit Int64, while DiscountIssueID is a 32-bit Integer, so printed-record
        ''' IDs can reach values that the issue ID cannot hold.
        ''' </summary>
        Private _DiscountSoldPrintedID As Int64
        Private _DiscountIssueID As Integer
        ''' <summary>
        ''' HexCode is stored as given. Nothing here checks that it holds only hexadecimal digits or
        ''' has any set length.
        ''' </summary>
        Private _HexCode As String
        ''' <summary>
        ''' This CurrentUsages is separate from DiscountSold.CurrentUsages. Updating one never
        ''' changes the other.
        ''' </summary>
        Private _CurrentUsages As Integer
        ''' <summary>
        ''' With no constructor, both times start at DateTime.MinValue. A caller can detect an
        ''' unused record by comparing against that value.
        ''' </summary>
        Private _FirstTimeUsed As DateTime
        Private _LastTimeUsed As DateTime
        ''' <summary>
        ''' Only the number is stored here. A prefix, if one is wanted, is held on
        ''' DiscountSold.SequentialNumberPrefix.
        ''' </summary>
        Private _SequentialNumber As Integer

        ''' <summary>
        ''' In VB, Long and Int64 are the same 64-bit type. The property and its field therefore
        ''' match and no conversion occurs, unlike HotelGroup.GroupID.
        ''' </summary>
        Public Property DiscountSoldPrintedID As Long
            Get
                Return _DiscountSoldPrintedID
            End Get
            Set(value As Long)
                _DiscountSoldPrintedID = value
            End Set
        End Property
        Public Property DiscountIssueID As Integer
            Get
                Return _DiscountIssueID
            End Get
            Set(value As Integer)
                _DiscountIssueID = value
            End Set
        End Property
        Public Property HexCode As String
            Get
                Return _HexCode
            End Get
            Set(value As String)
                _HexCode = value
            End Set
        End Property
        Public Property CurrentUsages As Integer
            Get
                Return _CurrentUsages
            End Get
            Set(value As Integer)
                _CurrentUsages = value
            End Set
        End Property
        Public Property FirstTimeUsed As DateTime
            Get
                Return _FirstTimeUsed
            End Get
            Set(value As DateTime)
                _FirstTimeUsed = value
            End Set
        End Property
        Public Property LastTimeUsed As DateTime
            Get
                Return _LastTimeUsed
            End Get
            Set(value As DateTime)
                _LastTimeUsed = value
            End Set
        End Property
        Public Property SequentialNumber As Integer
            Get
                Return _SequentialNumber
            End Get
            Set(value As Integer)
                _SequentialNumber = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Binary serialization also needs Base to be marked Serializable. The attribute on this class
    ''' does not extend to the type it inherits from.
    ''' </summary>
    <Serializable>
    Public Class HotelGroup
        Inherits Base

        ''' <summary>
        ''' IDs start at Integer.MinValue rather than 0, and strings start as String.Empty rather
        ''' than Nothing.
        ''' </summary>
        Public Sub New()
            ' Starting at Integer.MinValue lets a caller test for an unset ID separately from a
            ' stored 0.
            _GroupID = Integer.MinValue
            ' String.Empty means GroupCode.Length is 0 on a new object rather than raising
            ' NullReferenceException, as it would with Nothing.
            _GroupCode = String.Empty
            _RateID = Integer.MinValue
            _RateDesc = String.Empty
        End Sub

        ''' <summary>
        ''' The backing field is Integer while the property is Long. A Long outside the Integer
        ''' range cannot be stored, and the narrowing conversion in the setter raises
        ''' OverflowException unless integer overflow checks are turned off. An unset ID reads back
        ''' as -2147483648.
        ''' </summary>
        Private _GroupID As Integer
        Public Property GroupID As Long
            Get
                ' The Integer field widens to Long on return with no loss, so any stored value
                ' reads back exactly.
                Return _GroupID
            End Get
            Set(value As Long)
                _GroupID = value
            End Set
        End Property

        Private _GroupCode As String
        Public Property GroupCode As String
            Get
                Return _GroupCode
            End Get
            Set(value As String)
                _GroupCode = value
            End Set
        End Property

        ''' <summary>
        ''' RateID is an Integer field behind an Integer property, so it is not affected by the
        ''' narrowing conversion that GroupID's setter performs.
        ''' </summary>
        Private _RateID As Integer
        Public Property RateID As Integer
            Get
                Return _RateID
            End Get
            Set(value As Integer)
                _RateID = value
            End Set
        End Property

        ''' <summary>
        ''' RateDesc is held here as its own string. Changing Rate.RateDesc on some Rate object does
        ''' not update it.
        ''' </summary>
        Private _RateDesc As String
        Public Property RateDesc As String
            Get
                Return _RateDesc
            End Get
            Set(value As String)
                _RateDesc = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Like HotelGroup and Rate, Posting inherits Base. Binary serialization therefore also needs
    ''' Base to be marked Serializable.
    ''' </summary>
    <Serializable>
    Public Class Posting
        Inherits Base

        ''' <summary>
        ''' Most IDs start at their type's MinValue and strings at String.Empty, but RateID and
        ''' PostingSyncID start at 0. An unset RateID reads as 0 while an unset LocationID reads as
        ''' Integer.MinValue, so each needs its own test.
        ''' </summary>
        Public Sub New()
            ' PostingID and ParkingTransID use Int64.MinValue, while PostedEmployeeID and
            ' LocationID use Integer.MinValue, so each marker must be compared against the
            ' MinValue of its own type.
            _PostingID = Int64.MinValue
            _TicketNumber = String.Empty
            ' Posted starts at 0. As an Integer it accepts any value, not only 0 and 1.
            _Posted = 0
            ' DateTime.MinValue is also a DateTime's default value. Writing it out here keeps
            ' every field's start value listed in one place.
            _PostedDateTime = DateTime.MinValue
            _RegistrationNumber = String.Empty
            _PostedMethod = String.Empty
            _FailedPostReason = String.Empty
            _GuestName = String.Empty
            _PostedBy = String.Empty
            ' 0D is a Decimal literal, so the zero is assigned as a Decimal with no conversion
            ' from Double.
            _PostingAmount = 0D
            _RoomNumber = String.Empty
            _ParkingTransID = Int64.MinValue
            _OriginalTicketNumber = String.Empty
            ' PostedEmployeeID and PostedBy are initialized separately and never synchronized.
            ' Setting one leaves the other as it was.
            _PostedEmployeeID = Integer.MinValue
            _TipAmount = 0D
            _LocationID = Integer.MinValue
            _ReferenceNumber = String.Empty
            _RateID = 0
            ' Sync starts False and PostingSyncID starts at 0. Setting Sync later does not assign
            ' a sync ID.
            _Sync = False
            _PostingSyncID = 0
        End Sub

        Private _PostingID As Int64
        Public Property PostingID As Int64
            Get
                Return _PostingID
            End Get
            Set(value As Int64)
                _PostingID = value
            End Set
        End Property

        Private _TicketNumber As String
        Public Property TicketNumber As String
            Get
                Return _TicketNumber
            End Get
            Set(value As String)
                _TicketNumber = value
            End Set
        End Property

        ''' <summary>
        ''' The property is Integer like its field, so a caller that treats Posted as a flag has to
        ''' pick its own test against 0.
        ''' </summary>
        Private _Posted As Integer
        Public Property Posted As Integer
            Get
                Return _Posted
            End Get
            Set(value As Integer)
                _Posted = value
            End Set
        End Property

        Private _PostedDateTime As DateTime
        Public Property PostedDateTime As DateTime
            Get
                Return _PostedDateTime
            End Get
            Set(value As DateTime)
                _PostedDateTime = value
            End Set
        End Property

        Private _RegistrationNumber As String
        Public Property RegistrationNumber As String
            Get
                Return _RegistrationNumber
            End Get
            Set(value As String)
                _RegistrationNumber = value
            End Set
        End Property

        Private _PostedMethod As String
        Public Property PostedMethod As String
            Get
                Return _PostedMethod
            End Get
            Set(value As String)
                _PostedMethod = value
            End Set
        End Property

        Private _FailedPostReason As String
        Public Property FailedPostReason As String
            Get
                Return _FailedPostReason
            End Get
            Set(value As String)
                _FailedPostReason = value
            End Set
        End Property

        Private _GuestName As String
        Public Property GuestName As String
            Get
                Return _GuestName
            End Get
            Set(value As String)
                _GuestName = value
            End Set
        End Property

        Private _PostedBy As String
        Public Property PostedBy As String
            Get
                Return _PostedBy
            End Get
            Set(value As String)
                _PostedBy = value
            End Set
        End Property

        ''' <summary>
        ''' PostingAmount and TipAmount are separate Decimals. The class keeps no combined total, so
        ''' any sum of the two is worked out by callers.
        ''' </summary>
        Private _PostingAmount As Decimal
        Public Property PostingAmount As Decimal
            Get
                Return _PostingAmount
            End Get
            Set(value As Decimal)
                _PostingAmount = value
            End Set
        End Property

        Private _RoomNumber As String
        Public Property RoomNumber As String
            Get
                Return _RoomNumber
            End Get
            Set(value As String)
                _RoomNumber = value
            End Set
        End Property

        ''' <summary>
        ''' This Int64 ID has its own MinValue marker. A posting built with the constructor and
        ''' never given a parking transaction reads back -9223372036854775808.
        ''' </summary>
        Private _ParkingTransID As Int64

        Public Property ParkingTransID As Int64
            Get
                Return _ParkingTransID
            End Get
            Set(value As Int64)
                _ParkingTransID = value
            End Set
        End Property

        ''' <summary>
        ''' OriginalTicketNumber is stored next to TicketNumber. Setting TicketNumber leaves this
        ''' value unchanged.
        ''' </summary>
        Private _OriginalTicketNumber As String

        ''' <summary>
        ''' This property has no access modifier but is still Public, the default for a property in
        ''' a class.
        ''' </summary>
        Property OriginalTicketNumber As String
            Get
                Return _OriginalTicketNumber
            End Get
            Set(value As String)
                _OriginalTicketNumber = value
            End Set
        End Property

        Private _PostedEmployeeID As Integer

        Public Property PostedEmployeeID As Integer
            Get
                Return _PostedEmployeeID
            End Get
            Set(value As Integer)
                _PostedEmployeeID = value
            End Set
        End Property

        ''' <summary>
        ''' Because LocationID starts at Integer.MinValue, a check such as LocationID &gt; 0 treats
        ''' a new posting as having no location.
        ''' </summary>
        Private _LocationID As Integer
        Public Property LocationID As Integer
            Get
                Return _LocationID
            End Get
            Set(value As Integer)
                _LocationID = value
            End Set
        End Property

        Private _TipAmount As Decimal
        Public Property TipAmount As Decimal
            Get
                Return _TipAmount
            End Get
            Set(value As Decimal)
                _TipAmount = value
            End Set
        End Property

        Private _ReferenceNumber As String
        Public Property ReferenceNumber As String
            Get
                Return _ReferenceNumber
            End Get
            Set(value As String)
                _ReferenceNumber = value
            End Set
        End Property

        ''' <summary>
        ''' RateID starts at 0 in the constructor, so it cannot be told apart from a real rate ID of
        ''' 0.
        ''' </summary>
        Private _RateID As Integer
        Public Property RateID As Integer
            Get
                Return _RateID
            End Get
            Set(value As Integer)
                _RateID = value
            End Set
        End Property

        ''' <summary>
        ''' Sync and PostingSyncID change only through their own setters. Neither setter touches the
        ''' other field.
        ''' </summary>
        Private _Sync As Boolean
        Public Property Sync As Boolean
            Get
                Return _Sync

            End Get
            Set(value As Boolean)
                _Sync = value
            End Set
        End Property

        ''' <summary>
        ''' PostingSyncID is Int64 like PostingID, but its start value is 0 rather than
        ''' Int64.MinValue.
        ''' </summary>
        Private _PostingSyncID As Int64
        Public Property PostingSyncID As Int64
            Get
                Return _PostingSyncID
            End Get
            Set(value As Int64)
                _PostingSyncID = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' PostingBucket does not inherit Base, unlike HotelGroup, Posting and Rate, so it serializes
    ''' only its own three fields.
    ''' </summary>
    <Serializable>
    Public Class PostingBucket

        ''' <summary>
        ''' The ID and the number start at their type's MinValue, not 0. Rate.PostingBucketNumber
        ''' starts at 0 instead, so an unset value reads differently in the two types.
        ''' </summary>
        Public Sub New()
            _PostingBucketID = Int64.MinValue
            _PostingBucketNumber = Integer.MinValue
            ' The description starts as String.Empty, so a new bucket reads back as an empty
            ' string rather than Nothing.
            _PostingBucketDesc = String.Empty
        End Sub

        ''' <summary>
        ''' PostingBucketID is Int64, while Rate refers to a bucket only by the Integer
        ''' PostingBucketNumber, never by this ID.
        ''' </summary>
        Private _PostingBucketID As Int64
        Public Property PostingBucketID As Int64
            Get
                Return _PostingBucketID
            End Get
            Set(value As Int64)
                _PostingBucketID = value
            End Set
        End Property

        Private _PostingBucketNumber As Integer
        Public Property PostingBucketNumber As Integer
            Get
                Return _PostingBucketNumber
            End Get
            Set(value As Integer)
                _PostingBucketNumber = value
            End Set
        End Property

        Private _PostingBucketDesc As String
        Public Property PostingBucketDesc As String
            Get
                Return _PostingBucketDesc
            End Get
            Set(value As String)
                _PostingBucketDesc = value
            End Set
        End Property


    End Class

    ''' <summary>
    ''' TicketTaxesInformation has no constructor, so TaxID, Amount and ApplyOrder start at 0 and
    ''' TaxDesc starts as Nothing.
    ''' </summary>
    <Serializable>
    Public Class TicketTaxesInformation

        Private _TaxID As Integer
        Public Property TaxID As Integer
            Get
                Return _TaxID
            End Get
            Set(value As Integer)
                _TaxID = value
            End Set
        End Property

        Private _TaxDesc As String
        Public Property TaxDesc As String
            Get
                Return _TaxDesc
            End Get
            Set(value As String)
                _TaxDesc = value
            End Set
        End Property

        ''' <summary>
        ''' Amount is the value that the ParkingFee.Taxes setter adds into TotalTax. A negative
        ''' Amount lowers that total, and an entry left at 0 adds nothing.
        ''' </summary>
        Private _Amount As Decimal
        Public Property Amount As Decimal
            Get
                Return _Amount
            End Get
            Set(value As Decimal)
                _Amount = value
            End Set
        End Property

        ''' <summary>
        ''' ApplyOrder is only stored. The ParkingFee.Taxes sum never reads it, and because addition
        ''' ignores order, taxes of 0.50 and 0.25 give 0.75 whatever their ApplyOrder values.
        ''' </summary>
        Private _ApplyOrder As Integer
        Public Property ApplyOrder As Integer
            Get
                Return _ApplyOrder
            End Get
            Set(value As Integer)
                _ApplyOrder = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' DiscountGroup has no constructor, so DiscountGroupID starts at 0 and DiscountGroupDesc
    ''' starts as Nothing.
    ''' </summary>
    <Serializable>
    Public Class DiscountGroup

        Private _DiscountGroupID As Integer
        Public Property DiscountGroupID As Integer
            Get
                Return _DiscountGroupID
            End Get
            Set(value As Integer)
                _DiscountGroupID = value
            End Set
        End Property

        Private _DiscountGroupDesc As String
        Public Property DiscountGroupDesc As String
            Get
                Return _DiscountGroupDesc
            End Get
            Set(value As String)
                _DiscountGroupDesc = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Fee breakdown for one ticket. Because the class is marked Serializable, every field type it
    ''' holds must also be serializable for binary serialization to succeed. That includes the list
    ''' item types and ParkonectFee.
    ''' </summary>
    <Serializable>
    Public Class ParkingFee

        ''' <summary>
        ''' There is no constructor. Amounts and counts start at 0, and PaidUntil starts at
        ''' DateTime.MinValue.
        ''' </summary>
        Private _ParkingFee As Decimal
        ''' <summary>
        ''' TotalTax is changed in two ways: the TotalTax setter replaces it, and the Taxes setter
        ''' adds into it. The value held at any moment depends on which ran last.
        ''' </summary>
        Private _TotalTax As Decimal
        Private _TotalRoomCharges As Decimal
        ''' <summary>
        ''' The counts are Integers and the amounts are Decimals. TotalDiscountsCount is overwritten
        ''' whenever Discounts is assigned, but TotalServicesCount is never overwritten that way.
        ''' </summary>
        Private _TotalDiscountsCount As Integer
        Private _TotalDiscounts As Decimal
        Private _TotalServicesCount As Integer
        Private _TotalServices As Decimal
        ''' <summary>
        ''' HostedPartyAmount and TotalPlayerCardCharges are plain stored amounts. No other member
        ''' reads or updates them.
        ''' </summary>
        Private _HostedPartyAmount As Decimal
        Private _TotalPlayerCardCharges As Decimal
        ''' <summary>
        ''' TotalFee is only stored. The class never computes it from ParkingFee, TotalTax,
        ''' TotalServices or TotalDiscounts, so it can disagree with them.
        ''' </summary>
        Private _TotalFee As Decimal
        Private _TotalBilled As Decimal
        Private _TotalPrepaid As Decimal
        ''' <summary>
        ''' PaidDays and FreeDays are not checked against each other or against PaidUntil. Each
        ''' keeps whatever value was last assigned.
        ''' </summary>
        Private _PaidDays As Integer
        Private _FreeDays As Integer

        ''' <summary>
        ''' BaseParkingFee is kept apart from the ParkingFee amount. Setting one never changes the
        ''' other.
        ''' </summary>
        Private _BaseParkingFee As Decimal

        Private _PaidUntil As DateTime
        ''' <summary>
        ''' The collections start as empty lists, so Taxes, Services, Discounts and TransactionTaxes
        ''' are not Nothing on a new ParkingFee. These initializers do not run the setters, so the
        ''' totals stay at 0 until a list is assigned.
        ''' </summary>
        Private _Taxes As New List(Of TicketTaxesInformation)
        Private _Services As New List(Of TicketServiceInformation)
        Private _Discounts As New List(Of TicketDiscountInformation)
        ''' <summary>
        ''' RateID is a plain Integer. Nothing here loads a Rate or checks that a Rate with this ID
        ''' exists.
        ''' </summary>
        Private _RateID As Integer

        ''' <summary>
        ''' Assigning TransactionTaxes does not change TotalTax. Only the Taxes setter adds into
        ''' that total.
        ''' </summary>
        Private _TransactionTaxes As New List(Of TicketTaxesInformation)

        ''' <summary>
        ''' Stays Nothing until it is assigned, so check it before reading its members.
        ''' </summary>
        Private _ParkonectFee As ParkonectFee = Nothing
        Public Property ParkingFee As Decimal
            Get
                Return _ParkingFee
            End Get
            Set(value As Decimal)
                _ParkingFee = value
            End Set
        End Property
        ''' <summary>
        ''' Setting TotalTax after assigning Taxes replaces the accumulated sum. Setting it before
        ''' makes the next Taxes assignment add on top of the value set here.
        ''' </summary>
        Public Property TotalTax As Decimal
            Get
                Return _TotalTax
            End Get
            Set(value As Decimal)
                _TotalTax = value
            End Set
        End Property

        Public Property TotalRoomCharges As Decimal
            Get
                Return _TotalRoomCharges
            End Get
            Set(value As Decimal)
                _TotalRoomCharges = value
            End Set
        End Property

        ''' <summary>
        ''' A value set here lasts only until Discounts is next assigned, because that setter
        ''' recomputes the count from the list.
        ''' </summary>
        Public Property TotalDiscountsCount As Integer
            Get
                Return _TotalDiscountsCount
            End Get
            Set(value As Integer)
                _TotalDiscountsCount = value
            End Set
        End Property

        ''' <summary>
        ''' Like the count, TotalDiscounts is recomputed by the Discounts setter, so a value set
        ''' here beforehand is lost.
        ''' </summary>
        Public Property TotalDiscounts As Decimal
            Get
                Return _TotalDiscounts
            End Get
            Set(value As Decimal)
                _TotalDiscounts = value
            End Set
        End Property

        Public Property TotalServicesCount As Integer
            Get
                Return _TotalServicesCount
            End Get
            Set(value As Integer)
                _TotalServicesCount = value
            End Set
        End Property

        Public Property TotalServices As Decimal
            Get
                Return _TotalServices
            End Get
            Set(value As Decimal)
                _TotalServices = value
            End Set
        End Property

        Public Property HostedPartyAmount As Decimal
            Get
                Return _HostedPartyAmount
            End Get
            Set(value As Decimal)
                _HostedPartyAmount = value
            End Set
        End Property

        Public Property TotalPlayerCardCharges As Decimal
            Get
                Return _TotalPlayerCardCharges
            End Get
            Set(value As Decimal)
                _TotalPlayerCardCharges = value
            End Set
        End Property

        Public Property TotalFee As Decimal
            Get
                Return _TotalFee
            End Get
            Set(value As Decimal)
                _TotalFee = value
            End Set
        End Property


        Public Property PaidDays As Integer
            Get
                Return _PaidDays
            End Get
            Set(value As Integer)
                _PaidDays = value
            End Set
        End Property
        Public Property FreeDays As Integer
            Get
                Return _FreeDays
            End Get
            Set(value As Integer)
                _FreeDays = value
            End Set
        End Property
        Public Property BaseParkingFee() As Decimal
            Get
                Return _BaseParkingFee
            End Get
            Set(ByVal value As Decimal)
                _BaseParkingFee = value
            End Set
        End Property

        Public Property PaidUntil As DateTime
            Get
                Return _PaidUntil
            End Get
            Set(value As DateTime)
                _PaidUntil = value
            End Set
        End Property

        ''' <summary>
        ''' Unlike Discounts, assigning Services does not update TotalServices or
        ''' TotalServicesCount. Those are set on their own.
        ''' </summary>
        Public Property Services As List(Of TicketServiceInformation)
            Get
                ' The getter returns the stored list itself, not a copy. A caller that adds to the
                ' returned list changes this object's Services directly.
                Return _Services
            End Get
            Set(value As List(Of TicketServiceInformation))
                _Services = value
            End Set
        End Property

        Public Property Discounts As List(Of TicketDiscountInformation)
            Get
                ' Like Services, the getter hands out the stored list itself. Adding items to it
                ' through this reference leaves TotalDiscountsCount and TotalDiscounts unchanged.
                Return _Discounts
            End Get
            Set(value As List(Of TicketDiscountInformation))
                ' Assigning the list recomputes TotalDiscountsCount and TotalDiscounts,
                ' overwriting any values set through those properties earlier. Set those
                ' properties after this if they must differ. The totals are taken only now, so
                ' later changes to the list are not reflected in them.
                _Discounts = value

                If _Discounts IsNot Nothing Then
                    ' The count is read once, at assignment. A list of three entries gives 3 even
                    ' if all three ActualAmount values are 0.
                    _TotalDiscountsCount = _Discounts.Count

                    ' The loop runs from 0 to Count - 1, so an empty list runs no iterations and
                    ' both totals become 0.
                    Dim i As Integer

                    ' The sum starts from zero on every assignment, unlike the Taxes setter, so
                    ' assigning the same list twice gives the same totals both times.
                    Dim totalAmount As Decimal = 0D
                    For i = 0 To _Discounts.Count - 1
                        ' Sums ActualAmount over every entry. Two discounts of 2.50 and 1.00 give
                        ' a count of 2 and a total of 3.50. A Nothing entry in the list raises
                        ' NullReferenceException here.
                        totalAmount += _Discounts(i).ActualAmount
                    Next

                    ' TotalDiscounts is written only after the loop ends. If an entry raises an
                    ' exception part way through, _Discounts and TotalDiscountsCount already hold
                    ' the new values while TotalDiscounts keeps the old one.
                    _TotalDiscounts = totalAmount
                Else
                    ' Nothing resets both totals to zero, and Discounts then returns Nothing
                    ' rather than an empty list.
                    _TotalDiscountsCount = 0
                    _TotalDiscounts = 0D
                End If

            End Set
        End Property

        Public Property Taxes As List(Of TicketTaxesInformation)
            Get
                ' The getter returns the stored reference, so a new ParkingFee hands out the empty
                ' list made by the field initializer.
                Return _Taxes
            End Get


            Set(value As List(Of TicketTaxesInformation))
                ' The list is kept by reference and TotalTax is updated only when a list is
                ' assigned, so items added to or removed from it later are not counted.
                _Taxes = value
                ' Nothing or an empty list leaves TotalTax as it was. After a Nothing assignment
                ' the getter returns Nothing rather than an empty list.
                If _Taxes IsNot Nothing Then
                    If _Taxes.Count > 0 Then

                        ' Each tax amount is added to the TotalTax already held, not to zero. With
                        ' TotalTax at 1.00 and taxes of 0.50 and 0.25, TotalTax becomes 1.75, and
                        ' assigning the same list a second time adds another 0.75. Setting
                        ' TotalTax afterwards replaces the sum. A Nothing entry in the list raises
                        ' NullReferenceException here.
                        For Each ticketTaxObject As TicketTaxesInformation In _Taxes
                            ' The list is assigned before the loop starts, so a failing entry
                            ' leaves TotalTax partly added. With TotalTax at 0 and entries of
                            ' 0.50, Nothing and 0.25, TotalTax stops at 0.50 when the exception is
                            ' raised.
                            _TotalTax += ticketTaxObject.Amount
                        Next

                    Else
                        _TotalTax += 0D
                    End If
                Else
                    _TotalTax += 0D
                End If
            End Set
        End Property

        Public Property RateID As Integer
            Get
                Return _RateID
            End Get
            Set(value As Integer)
                _RateID = value
            End Set
        End Property

        ''' <summary>
        ''' TotalBilled and TotalPrepaid are stored only. No member here derives either one from the
        ''' other amounts.
        ''' </summary>
        Public Property TotalBilled As Decimal
            Get
                Return _TotalBilled
            End Get
            Set(value As Decimal)
                _TotalBilled = value
            End Set
        End Property

        Public Property TotalPrepaid As Decimal
            Get
                Return _TotalPrepaid
            End Get
            Set(value As Decimal)
                _TotalPrepaid = value
            End Set
        End Property

        Public Property TransactionTaxes As List(Of TicketTaxesInformation)
            Get
                ' The getter returns the stored list, and its items never reach TotalTax, whatever
                ' they contain.
                Return _TransactionTaxes
            End Get
            Set(value As List(Of TicketTaxesInformation))
                _TransactionTaxes = value
            End Set
        End Property


        ''' <summary>
        ''' Assigning stores the reference, so one ParkonectFee object can be shared by several
        ''' ParkingFee instances, and a change made through one is seen by all.
        ''' </summary>
        Public Property ParkonectFee As ParkonectFee
            Get
                Return _ParkonectFee
            End Get
            Set(value As ParkonectFee)
                _ParkonectFee = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Rate inherits Base and marks itself Serializable. Its List fields also need their item
    ''' types, Tax, RateSchedule and RateScheduleTimeframe, to be serializable whenever those lists
    ''' are not Nothing.
    ''' </summary>
    <Serializable>
    Public Class Rate
        Inherits Base

        ''' <summary>
        ''' The constructor sets each of these again, except IsExpanded and IsEditable. A changed
        ''' default must therefore go in the constructor to take effect, because the constructor
        ''' body runs after these initializers.
        ''' </summary>
        Private _UseOriginalRateBeforeSwitch As Boolean = False
        Private _CompAllRevenue As Boolean = False
        Private _UseValidDates As Boolean = False
        Private _RequireMemberCard As Boolean = False
        Private _IsEventRate As Boolean = False
        Private _IsExpanded As Boolean = False
        Private _IsEditable As Boolean = False

        ''' <summary>
        ''' RateSyncID has no initializer. The constructor sets it to 0, which is also the Int64
        ''' default.
        ''' </summary>
        Private _RateSyncID As Int64
        Public Property RateSyncID As Int64
            Get
                Return _RateSyncID
            End Get
            Set(value As Int64)
                _RateSyncID = value
            End Set
        End Property

        ''' <summary>
        ''' The False initializer runs first, and the constructor then sets False again, so a new
        ''' Rate always starts with Sync off.
        ''' </summary>
        Private _Sync As Boolean = False
        Public Property Sync As Boolean
            Get
                Return _Sync
            End Get
            Set(value As Boolean)
                _Sync = value
            End Set
        End Property

        ''' <summary>
        ''' Schedule IDs, TimeFromParkRateScheduleID and DefaultDiscountID start at
        ''' Integer.MinValue, while RateParentID, PostingBucketNumber and RateSyncID start at 0. A
        ''' check for 0 does not detect an unset schedule ID. IsTimeFromParkRate is the only flag
        ''' that starts True.
        ''' </summary>
        Public Sub New()
            ' Constructor assignments run after the field initializers, so the values set here are
            ' the ones a new Rate actually holds.
            _RateID = Integer.MinValue
            _RateDesc = String.Empty
            _Notes = String.Empty
            _IsEnabled = False
            _IsManuallySelectable = False
            ' Each weekday has its own schedule ID. All seven start at Integer.MinValue, so a new
            ' Rate returns that value for whichever day is asked for.
            _MondayRateScheduleID = Integer.MinValue
            _TuesdayRateScheduleID = Integer.MinValue
            _WednesdayRateScheduleID = Integer.MinValue
            _ThursdayRateScheduleID = Integer.MinValue
            _FridayRateScheduleID = Integer.MinValue
            _SaturdayRateScheduleID = Integer.MinValue
            _SundayRateScheduleID = Integer.MinValue
            ' A new Rate has IsTimeFromParkRate on while TimeFromParkRateScheduleID is still
            ' Integer.MinValue. A caller that reads the ID because the flag is set must be ready
            ' for that marker value.
            _IsTimeFromParkRate = True
            _TimeFromParkRateScheduleID = Integer.MinValue
            _IsRestrictFrontPrinting = False
            ' The literal 0 is an Integer constant that fits in a Byte, so it converts at compile
            ' time with no runtime check.
            _RequestPriority = 0
            _PromoteAfterMinutes = 0
            _DefaultDiscountID = Integer.MinValue
            _IsAllowAutoChangeRate = False
            _IsAllowFreeDays = False
            _AddFreeDays = 0
            _EveryDays = 0
            _IsAllowTicketRange = False
            ' TicketStart and TicketEnd start as String.Empty even though IsAllowTicketRange
            ' starts False, so both read as empty strings rather than Nothing.
            _TicketStart = String.Empty
            _TicketEnd = String.Empty
            _ChargeEveryXHours = 0
            _RateParentID = 0
            _PostingBucketNumber = 0
            _MinimumCharge = 0D
            _MaximumDays = 0
            _MaximumCharge = 0D
            _AllowMileage = False

            ' This repeats the field's False initializer. With both in place, the constructor
            ' value is the one that counts if the two ever differ.
            _UseOriginalRateBeforeSwitch = False

            _PlayerCardRanking = String.Empty
            _PreventPlayerCardFromChangingRate = False

            _CompAllRevenue = False
            _UseValidDates = False
            _RequireMemberCard = False
            ' Both valid dates start at DateTime.MinValue while UseValidDates is False. The class
            ' does not change one when another is set.
            _ValidStartDateTime = DateTime.MinValue
            _ValidEndDateTime = DateTime.MinValue


            _IsEventRate = False
            _RateSyncID = 0
            _Sync = False

        End Sub

        Private _RateID As Integer
        ''' <summary>
        ''' RateID has the same Integer.MinValue start value as HotelGroup's RateID, but the two
        ''' objects are not linked in any way.
        ''' </summary>
        Public Property RateID As Integer
            Get
                Return _RateID
            End Get
            Set(value As Integer)
                _RateID = value
            End Set
        End Property

        Private _RateDesc As String
        Public Property RateDesc As String
            Get
                Return _RateDesc
            End Get
            Set(value As String)
                _RateDesc = value
            End Set
        End Property

        Private _Notes As String
        Public Property Notes As String
            Get
                Return _Notes
            End Get
            Set(value As String)
                _Notes = value
            End Set
        End Property

        Private _IsEnabled As Boolean
        Public Property IsEnabled As Boolean
            Get
                Return _IsEnabled
            End Get
            Set(value As Boolean)
                _IsEnabled = value
            End Set
        End Property

        Private _IsManuallySelectable As Boolean
        Public Property IsManuallySelectable As Boolean
            Get
                Return _IsManuallySelectable
            End Get
            Set(value As Boolean)
                _IsManuallySelectable = value
            End Set
        End Property

        Private _MondayRateScheduleID As Integer
        ''' <summary>
        ''' The schedule-ID properties store any Integer, including 0 and negative values, with no
        ''' lookup against RateSchedules.
        ''' </summary>
        Public Property MondayRateScheduleID As Integer
            Get
                Return _MondayRateScheduleID
            End Get
            Set(value As Integer)
                _MondayRateScheduleID = value
            End Set
        End Property

        Private _TuesdayRateScheduleID As Integer
        Public Property TuesdayRateScheduleID As Integer
            Get
                Return _TuesdayRateScheduleID
            End Get
            Set(value As Integer)
                _TuesdayRateScheduleID = value
            End Set
        End Property

        Private _WednesdayRateScheduleID As Integer
        Public Property WednesdayRateScheduleID As Integer
            Get
                Return _WednesdayRateScheduleID
            End Get
            Set(value As Integer)
                _WednesdayRateScheduleID = value
            End Set
        End Property

        Private _ThursdayRateScheduleID As Integer
        Public Property ThursdayRateScheduleID As Integer
            Get
                Return _ThursdayRateScheduleID
            End Get
            Set(value As Integer)
                _ThursdayRateScheduleID = value
            End Set
        End Property

        Private _FridayRateScheduleID As Integer
        Public Property FridayRateScheduleID As Integer
            Get
                Return _FridayRateScheduleID
            End Get
            Set(value As Integer)
                _FridayRateScheduleID = value
            End Set
        End Property

        Private _SaturdayRateScheduleID As Integer
        Public Property SaturdayRateScheduleID As Integer
            Get
                Return _SaturdayRateScheduleID
            End Get
            Set(value As Integer)
                _SaturdayRateScheduleID = value
            End Set
        End Property

        Private _SundayRateScheduleID As Integer
        Public Property SundayRateScheduleID As Integer
            Get
                Return _SundayRateScheduleID
            End Get
            Set(value As Integer)
                _SundayRateScheduleID = value
            End Set
        End Property

        Private _IsTimeFromParkRate As Boolean
        Public Property IsTimeFromParkRate As Boolean
            Get
                Return _IsTimeFromParkRate
            End Get
            Set(value As Boolean)
                _IsTimeFromParkRate = value
            End Set
        End Property

        Private _TimeFromParkRateScheduleID As Integer
        ''' <summary>
        ''' TimeFromParkRateScheduleID is not checked against the seven weekday IDs or against
        ''' RateSchedules.
        ''' </summary>
        Public Property TimeFromParkRateScheduleID As Integer
            Get
                Return _TimeFromParkRateScheduleID
            End Get
            Set(value As Integer)
                _TimeFromParkRateScheduleID = value
            End Set
        End Property

        Private _IsRestrictFrontPrinting As Boolean
        Public Property IsRestrictFrontPrinting As Boolean
            Get
                Return _IsRestrictFrontPrinting
            End Get
            Set(value As Boolean)
                _IsRestrictFrontPrinting = value
            End Set
        End Property

        ''' <summary>
        ''' RequestPriority, PromoteAfterMinutes, AddFreeDays, EveryDays, ChargeEveryXHours and
        ''' NumberOfReceipts are Byte, so they hold 0 to 255. Converting a larger Integer into one
        ''' of them, such as 300, raises OverflowException.
        ''' </summary>
        Private _RequestPriority As Byte
        Public Property RequestPriority As Byte
            Get
                Return _RequestPriority
            End Get
            Set(value As Byte)
                _RequestPriority = value
            End Set
        End Property

        Private _PromoteAfterMinutes As Byte
        Public Property PromoteAfterMinutes As Byte
            Get
                Return _PromoteAfterMinutes
            End Get
            Set(value As Byte)
                _PromoteAfterMinutes = value
            End Set
        End Property

        ''' <summary>
        ''' DefaultDiscountID starts at Integer.MinValue, so a test against 0 treats a new Rate as
        ''' if it had a discount set.
        ''' </summary>
        Private _DefaultDiscountID As Integer
        Public Property DefaultDiscountID As Integer
            Get
                Return _DefaultDiscountID
            End Get
            Set(value As Integer)
                _DefaultDiscountID = value
            End Set
        End Property

        Private _IsAllowAutoChangeRate As Boolean
        Public Property IsAllowAutoChangeRate As Boolean
            Get
                Return _IsAllowAutoChangeRate
            End Get
            Set(value As Boolean)
                _IsAllowAutoChangeRate = value
            End Set
        End Property

        Private _IsAllowFreeDays As Boolean
        Public Property IsAllowFreeDays As Boolean
            Get
                Return _IsAllowFreeDays
            End Get
            Set(value As Boolean)
                _IsAllowFreeDays = value
            End Set
        End Property

        ''' <summary>
        ''' AddFreeDays and EveryDays are only stored, and the class does not check EveryDays
        ''' against zero. Both start at 0 even though IsAllowFreeDays starts False.
        ''' </summary>
        Private _AddFreeDays As Byte
        Public Property AddFreeDays As Byte
            Get
                Return _AddFreeDays
            End Get
            Set(value As Byte)
                _AddFreeDays = value
            End Set
        End Property

        Private _EveryDays As Byte
        Public Property EveryDays As Byte
            Get
                Return _EveryDays
            End Get
            Set(value As Byte)
                _EveryDays = value
            End Set
        End Property


        Private _IsAllowTicketRange As Boolean
        Public Property IsAllowTicketRange As Boolean
            Get
                Return _IsAllowTicketRange
            End Get
            Set(value As Boolean)
                _IsAllowTicketRange = value
            End Set
        End Property

        ''' <summary>
        ''' TicketStart and TicketEnd are strings, so an ordinal comparison puts "9" after "10". The
        ''' class itself never compares them.
        ''' </summary>
        Private _TicketStart As String
        Public Property TicketStart As String
            Get
                Return _TicketStart
            End Get
            Set(value As String)
                _TicketStart = value
            End Set
        End Property

        Private _TicketEnd As String
        Public Property TicketEnd As String
            Get
                Return _TicketEnd
            End Get
            Set(value As String)
                _TicketEnd = value
            End Set
        End Property

        ''' <summary>
        ''' As a Byte, ChargeEveryXHours tops out at 255 hours. Assigning an Integer of 256 through
        ''' a checked conversion raises OverflowException.
        ''' </summary>
        Private _ChargeEveryXHours As Byte
        Public Property ChargeEveryXHours As Byte
            Get
                Return _ChargeEveryXHours
            End Get
            Set(value As Byte)
                _ChargeEveryXHours = value
            End Set
        End Property

        ''' <summary>
        ''' RespectTaxesOrder, NumberOfReceipts, the receipt and cash drawer flags, AccessLevel and
        ''' AriaDisplayRate are not set in the constructor. They keep their type defaults: False, 0,
        ''' the enum's zero value and Nothing.
        ''' </summary>
        Private _RespectTaxesOrder As Boolean
        Public Property RespectTaxesOrder As Boolean
            Get
                Return _RespectTaxesOrder
            End Get
            Set(value As Boolean)
                _RespectTaxesOrder = value
            End Set
        End Property

        ''' <summary>
        ''' NumberOfReceipts starts at 0, the Byte default, because the constructor does not set it.
        ''' </summary>
        Private _NumberOfReceipts As Byte
        Public Property NumberOfReceipts As Byte
            Get
                Return _NumberOfReceipts
            End Get
            Set(value As Byte)
                _NumberOfReceipts = value
            End Set
        End Property

        Private _PrintReceiptWhenFree As Boolean
        Public Property PrintReceiptWhenFree As Boolean
            Get
                Return _PrintReceiptWhenFree
            End Get
            Set(value As Boolean)
                _PrintReceiptWhenFree = value
            End Set
        End Property

        ''' <summary>
        ''' The three cash drawer flags are independent Booleans that all start False. Setting one
        ''' never changes another.
        ''' </summary>
        Private _OpenCashDrawer As Boolean
        Public Property OpenCashDrawer As Boolean
            Get
                Return _OpenCashDrawer
            End Get
            Set(value As Boolean)
                _OpenCashDrawer = value
            End Set
        End Property

        Private _OpenCashDrawerWhenFree As Boolean
        Public Property OpenCashDrawerWhenFree As Boolean
            Get
                Return _OpenCashDrawerWhenFree
            End Get
            Set(value As Boolean)
                _OpenCashDrawerWhenFree = value
            End Set
        End Property

        Private _OpenCashDrawerForNonCashPayment As Boolean

        Public Property OpenCashDrawerForNonCashPayment As Boolean
            Get
                Return _OpenCashDrawerForNonCashPayment
            End Get
            Set(value As Boolean)
                _OpenCashDrawerForNonCashPayment = value
            End Set
        End Property

        ''' <summary>
        ''' PostingBucketNumber starts at 0 here but at Integer.MinValue in PostingBucket. Matching
        ''' a Rate to a PostingBucket by this number therefore needs both start values in mind.
        ''' </summary>
        Private _PostingBucketNumber As Integer
        Public Property PostingBucketNumber As Integer
            Get
                Return _PostingBucketNumber
            End Get
            Set(value As Integer)
                _PostingBucketNumber = value
            End Set
        End Property

        ''' <summary>
        ''' MinimumCharge and MaximumCharge are not compared. A minimum above the maximum is
        ''' accepted as stored.
        ''' </summary>
        Private _MinimumCharge As Decimal
        Public Property MinimumCharge As Decimal
            Get
                Return _MinimumCharge
            End Get
            Set(value As Decimal)
                _MinimumCharge = value
            End Set
        End Property

        ''' <summary>
        ''' MaximumDays is an Integer, so unlike the Byte day counts it is not limited to 255.
        ''' </summary>
        Private _MaximumDays As Integer
        Public Property MaximumDays As Integer
            Get
                Return _MaximumDays
            End Get
            Set(value As Integer)
                _MaximumDays = value
            End Set
        End Property

        Private _MaximumCharge As Decimal
        Public Property MaximumCharge As Decimal
            Get
                Return _MaximumCharge
            End Get
            Set(value As Decimal)
                _MaximumCharge = value
            End Set
        End Property

        Private _AllowMileage As Boolean
        Public Property AllowMileage As Boolean
            Get
                Return _AllowMileage
            End Get
            Set(value As Boolean)
                _AllowMileage = value
            End Set
        End Property

        ''' <summary>
        ''' Taxes, RateSchedules and RateScheduleTimeframes are Nothing on a new Rate, not empty
        ''' lists as in ParkingFee. Check them before iterating.
        ''' </summary>
        Private _Taxes As List(Of Tax)
        ''' <summary>
        ''' Assigning a list stores the reference, so items a caller later adds to that list appear
        ''' through this getter.
        ''' </summary>
        Public Property Taxes As List(Of Tax)
            Get
                Return _Taxes
            End Get
            Set(value As List(Of Tax))
                _Taxes = value
            End Set
        End Property

        Private _RateSchedules As List(Of RateSchedule)
        Public Property RateSchedules As List(Of RateSchedule)
            Get
                Return _RateSchedules
            End Get
            Set(value As List(Of RateSchedule))
                _RateSchedules = value
            End Set
        End Property

        Private _RateScheduleTimeframes As List(Of RateScheduleTimeframe)

        Public Property RateScheduleTimeframes As List(Of RateScheduleTimeframe)
            Get
                Return _RateScheduleTimeframes
            End Get
            Set(value As List(Of RateScheduleTimeframe))
                _RateScheduleTimeframes = value
            End Set
        End Property

        ''' <summary>
        ''' RateParentID starts at 0. The class does not check it against RateID, so a Rate can name
        ''' itself as its own parent.
        ''' </summary>
        Private _RateParentID As Integer
        Public Property RateParentID As Integer
            Get
                Return _RateParentID
            End Get
            Set(value As Integer)
                _RateParentID = value
            End Set
        End Property

        Private _AccessLevel As AccessLevel
        Public Property AccessLevel As AccessLevel
            Get
                Return _AccessLevel
            End Get
            Set(value As AccessLevel)
                _AccessLevel = value
            End Set
        End Property

        ''' <summary>
        ''' IsExpanded and IsEditable are not read by any other member of Rate. Changing them has no
        ''' effect on the rate values.
        ''' </summary>
        Public Property IsExpanded As Boolean
            Get
                Return _IsExpanded
            End Get
            Set(value As Boolean)
                _IsExpanded = value
            End Set
        End Property

        Public Property IsEditable As Boolean
            Get
                Return _IsEditable
            End Get
            Set(value As Boolean)
                _IsEditable = value
            End Set
        End Property

        Public Property UseOriginalRateBeforeSwitch() As Boolean
            Get
                Return _UseOriginalRateBeforeSwitch
            End Get
            Set(ByVal value As Boolean)
                _UseOriginalRateBeforeSwitch = value
            End Set
        End Property

        ''' <summary>
        ''' Indicates the required player card rankings for the association to 
        ''' the selected rate (measured in number of parking sessions... PLoyalty = player card related)
        ''' </summary>
        Private _PlayerCardRanking As String
        ''' <summary>
        ''' PlayerCardRanking starts as String.Empty and is stored without parsing, so any text is
        ''' accepted.
        ''' </summary>
        Public Property PlayerCardRanking As String
            Get
                Return _PlayerCardRanking
            End Get
            Set(value As String)
                _PlayerCardRanking = value
            End Set
        End Property

        ''' <summary>
        ''' This flag is independent of PlayerCardRanking. Setting it does not require a ranking to
        ''' be present.
        ''' </summary>
        Private _PreventPlayerCardFromChangingRate As Boolean
        Public Property PreventPlayerCardFromChangingRate As Boolean
            Get
                Return _PreventPlayerCardFromChangingRate
            End Get
            Set(value As Boolean)
                _PreventPlayerCardFromChangingRate = value
            End Set
        End Property

        ''' <summary>
        ''' CompAllRevenue is a stored flag only. Nothing in this class changes any amount because
        ''' of it.
        ''' </summary>
        Public Property CompAllRevenue() As Boolean
            Get
                Return _CompAllRevenue
            End Get
            Set(ByVal value As Boolean)
                _CompAllRevenue = value
            End Set
        End Property

        ''' <summary>
        ''' UseValidDates is not set when ValidStartDateTime or ValidEndDateTime is assigned.
        ''' Callers turn it on separately.
        ''' </summary>
        Public Property UseValidDates() As Boolean
            Get
                Return _UseValidDates
            End Get
            Set(ByVal value As Boolean)
                _UseValidDates = value
            End Set

        End Property

        Public Property RequireMemberCard() As Boolean
            Get
                Return _RequireMemberCard
            End Get
            Set(ByVal value As Boolean)
                _RequireMemberCard = value
            End Set
        End Property

        Private _ValidStartDateTime As DateTime
        ''' <summary>
        ''' The start and end times are not ordered. An end earlier than the start is stored as
        ''' given.
        ''' </summary>
        Public Property ValidStartDateTime As DateTime
            Get
                Return _ValidStartDateTime
            End Get
            Set(value As DateTime)
                _ValidStartDateTime = value
            End Set
        End Property

        Private _ValidEndDateTime As DateTime
        Public Property ValidEndDateTime As DateTime
            Get
                Return _ValidEndDateTime
            End Get
            Set(value As DateTime)
                _ValidEndDateTime = value
            End Set
        End Property

        ''' <summary>
        ''' IsEventRate is a plain flag with a False start value set both by its initializer and by
        ''' the constructor.
        ''' </summary>
        Public Property IsEventRate As Boolean
            Get
                Return _IsEventRate
            End Get
            Set(value As Boolean)
                _IsEventRate = value
            End Set
        End Property

        ''' <summary>
        ''' AriaDisplayRate stays at its type default, because neither an initializer nor the
        ''' constructor assigns it.
        ''' </summary>
        Private _AriaDisplayRate As AriaDisplayRate
        Public Property AriaDisplayRate As AriaDisplayRate
            Get
                Return _AriaDisplayRate
            End Get
            Set(value As AriaDisplayRate)
                _AriaDisplayRate = value
            End Set
        End Property

    End Class

End Namespace
