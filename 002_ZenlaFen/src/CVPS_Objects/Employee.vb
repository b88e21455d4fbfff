' Holds the employee data objects: a lightweight search record, the full employee record, and
' shift, employee-type, time-tracking, action and time-log records. Most members are plain get/set
' pairs over private fields, and the logic sits in a few spots: full-name composition, in-place
' uppercasing of names, shift setters that reformat the time text they receive, time-tracking
' getters that render dates as HH:mm after an empty-date check in CommonUtilities.DBHelper, an
' elapsed-time formatter, and action getters that clamp negatives to zero. Every class except
' EmployeeForSearch derives from Base, and each class carries the Serializable attribute itself.
Namespace CVPS_Objects
''' <summary>
''' Simple Object that does not take STATUS into account
''' </summary>
<Serializable()> _
Public Class EmployeeForSearch
    ''' <summary>
    ''' Carries only ID, number and name, the same-named members Employee also has; the two classes
    ''' share no base type, so moving values between them means copying each property.
    ''' </summary>
    Private _EmployeeID As Integer
    Public Property EmployeeID() As Integer
        Get
            Return _EmployeeID
        End Get
        Set(value As Integer)
            _EmployeeID = value
        End Set
    End Property
    Private _EmployeeNumber As String
    Public Property EmployeeNumber() As String
        Get
            Return _EmployeeNumber
        End Get
        Set(ByVal Value As String)
            _EmployeeNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Built on every read from the two name fields with one space between them; String.Format
    ''' prints Nothing as empty, so first "AB" with no last name gives "AB " and two unset names
    ''' give " ".
    ''' </summary>
    Public ReadOnly Property EmployeeFullName() As String
        Get
            Return String.Format("{0} {1}", _FirstName, _LastName)
        End Get
    End Property

    Private _FirstName As String
    Public Property FirstName() As String
        Get
            Return _FirstName
        End Get
        Set(ByVal Value As String)
            _FirstName = Value
        End Set
    End Property
    Private _LastName As String
    Public Property LastName() As String
        Get
            Return _LastName
        End Get
        Set(ByVal Value As String)
            _LastName = Value
        End Set
    End Property
End Class

<Serializable()> _
Public Class Employee
    Inherits Base
    Private _EmployeeID As Integer
    Public Property EmployeeID() As Integer
        Get
            Return _EmployeeID
        End Get
        Set(value As Integer)
            _EmployeeID = value
        End Set
    End Property
    Private _EmployeeNumber As String
    Public Property EmployeeNumber() As String
        Get
            Return _EmployeeNumber
        End Get
        Set(ByVal Value As String)
            _EmployeeNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads the backing fields directly, so the result reflects changes made through the setters
    ''' or ToUpper at once; Nothing parts format as empty text, as in EmployeeForSearch.
    ''' </summary>
    Public ReadOnly Property EmployeeFullName() As String
        Get
            Return String.Format("{0} {1}", _FirstName, _LastName)
        End Get
    End Property


    Private _FirstName As String
    Public Property FirstName() As String
        Get
            Return _FirstName
        End Get
        Set(ByVal Value As String)
            _FirstName = Value
        End Set
    End Property
    Private _LastName As String
    Public Property LastName() As String
        Get
            Return _LastName
        End Get
        Set(ByVal Value As String)
            _LastName = Value
        End Set
    End Property
    Private _Title As String
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal Value As String)
            _Title = Value
        End Set
    End Property
    Private _PrimaryPhone As String
    Public Property PrimaryPhone() As String
        Get
            Return _PrimaryPhone
        End Get
        Set(ByVal Value As String)
            _PrimaryPhone = Value
        End Set
    End Property
    Private _SecondaryPhone As String
    Public Property SecondaryPhone() As String
        Get
            Return _SecondaryPhone
        End Get
        Set(ByVal Value As String)
            _SecondaryPhone = Value
        End Set
    End Property
    Private _Email As String
    Public Property Email() As String
        Get
            Return _Email
        End Get
        Set(ByVal Value As String)
            _Email = Value
        End Set
    End Property
    Private _AddressLine1 As String
    Public Property AddressLine1() As String
        Get
            Return _AddressLine1
        End Get
        Set(ByVal Value As String)
            _AddressLine1 = Value
        End Set
    End Property
    Private _AddressLine2 As String
    Public Property AddressLine2() As String
        Get
            Return _AddressLine2
        End Get
        Set(ByVal Value As String)
            _AddressLine2 = Value
        End Set
    End Property
    Private _City As String
    Public Property City() As String
        Get
            Return _City
        End Get
        Set(ByVal Value As String)
            _City = Value
        End Set
    End Property
    Private _StateAbbrev As String
    Public Property StateAbbrev() As String
        Get
            Return _StateAbbrev
        End Get
        Set(ByVal Value As String)
            _StateAbbrev = Value
        End Set
    End Property
    Private _PostalCode As String
    Public Property PostalCode() As String
        Get
            Return _PostalCode
        End Get
        Set(ByVal Value As String)
            _PostalCode = Value
        End Set
    End Property
    Private _PictureFilePath As String
    Public Property PictureFilePath() As String
        Get
            Return _PictureFilePath
        End Get
        Set(ByVal Value As String)
            _PictureFilePath = Value
        End Set
    End Property
    ''' <summary>
    ''' EmployeeTypeID and EmployeeTypeDesc are stored separately; setting the ID does not refresh
    ''' the description.
    ''' </summary>
    Private _EmployeeTypeID As Integer
    Public Property EmployeeTypeID() As Integer
        Get
            Return _EmployeeTypeID
        End Get
        Set(ByVal Value As Integer)
            _EmployeeTypeID = Value
        End Set
    End Property
    Private _EmployeeTypeDesc As String
    Public Property EmployeeTypeDesc() As String
        Get
            Return _EmployeeTypeDesc
        End Get
        Set(ByVal Value As String)
            _EmployeeTypeDesc = Value
        End Set
    End Property
    Private _ShiftID As Integer
    Public Property ShiftID() As Integer
        Get
            Return _ShiftID
        End Get
        Set(ByVal Value As Integer)
            _ShiftID = Value
        End Set
    End Property
    Private _ShiftNumber As Integer
    Public Property ShiftNumber() As Integer
        Get
            Return _ShiftNumber
        End Get
        Set(ByVal Value As Integer)
            _ShiftNumber = Value
        End Set
    End Property
    Private _CreationDateTime As Date
    Public Property CreationDateTime() As Date
        Get
            Return _CreationDateTime
        End Get
        Set(ByVal Value As Date)
            _CreationDateTime = Value
        End Set
    End Property

    Private _StartDate As DateTime
    Public Property StartDate() As DateTime
        Get
            Return _StartDate
        End Get
        Set(ByVal Value As DateTime)
            _StartDate = Value
        End Set
    End Property
    Private _EndDate As DateTime
    Public Property EndDate() As DateTime
        Get
            Return _EndDate
        End Get
        Set(ByVal Value As DateTime)
            _EndDate = Value
        End Set
    End Property
    Private _CustomField1 As String
    Public Property CustomField1() As String
        Get
            Return _CustomField1
        End Get
        Set(ByVal Value As String)
            _CustomField1 = Value
        End Set
    End Property
    Private _CustomField2 As String
    Public Property CustomField2() As String
        Get
            Return _CustomField2
        End Get
        Set(ByVal Value As String)
            _CustomField2 = Value
        End Set
    End Property
    Private _CustomField3 As String
    Public Property CustomField3() As String
        Get
            Return _CustomField3
        End Get
        Set(ByVal Value As String)
            _CustomField3 = Value
        End Set
    End Property
    Private _CustomField4 As String
    Public Property CustomField4() As String
        Get
            Return _CustomField4
        End Get
        Set(ByVal Value As String)
            _CustomField4 = Value
        End Set
    End Property
    Private _CustomField5 As String
    Public Property CustomField5() As String
        Get
            Return _CustomField5
        End Get
        Set(ByVal Value As String)
            _CustomField5 = Value
        End Set
    End Property
    Private _IsAvailable As Boolean
    Public Property IsAvailable() As Boolean
        Get
            Return _IsAvailable
        End Get
        Set(ByVal Value As Boolean)
            _IsAvailable = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns and stores the same array reference with no copy, so a caller that changes the bytes
    ''' changes this employee's template too.
    ''' </summary>
    Private _FingerprintTemplate As Byte()
    Public Property FingerprintTemplate() As Byte()
        Get
            Return _FingerprintTemplate
        End Get
        Set(ByVal Value As Byte())
            _FingerprintTemplate = Value
        End Set
    End Property
    Private _UserID As Integer
    Public Property UserID() As Integer
        Get
            Return _UserID
        End Get
        Set(ByVal Value As Integer)
            _UserID = Value
        End Set
    End Property
    ''' <summary>
    ''' IsRequiredTicket, IsOpenGate, IsRequiredTakePicture and IsPassbackControlled repeat
    ''' EmployeeType's flags, but nothing here loads them from the type with the matching
    ''' EmployeeTypeID; each Employee keeps its own values.
    ''' </summary>
    Private _IsRequiredTicket As Boolean
    Public Property IsRequiredTicket() As Boolean
        Get
            Return _IsRequiredTicket
        End Get
        Set(ByVal Value As Boolean)
            _IsRequiredTicket = Value
        End Set
    End Property
    Private _IsOpenGate As Boolean
    Public Property IsOpenGate() As Boolean
        Get
            Return _IsOpenGate
        End Get
        Set(ByVal Value As Boolean)
            _IsOpenGate = Value
        End Set
    End Property
    Private _IsRequiredTakePicture As Boolean
    Public Property IsRequiredTakePicture() As Boolean
        Get
            Return _IsRequiredTakePicture
        End Get
        Set(ByVal Value As Boolean)
            _IsRequiredTakePicture = Value
        End Set
    End Property
    ''' <summary>
    ''' The backing fields for IsPassbackControlled and LastRetrievedTicketNumber are declared here,
    ''' and their properties follow Delete further down.
    ''' </summary>
    Private _IsPassbackControlled As Boolean
    Private _LastRetrievedTicketNumber As String
    Private _Delete As Boolean
    Public Property [Delete]() As Boolean
        Get
            Return _Delete
        End Get
        Set(value As Boolean)
            _Delete = value
        End Set
    End Property

    Public Property IsPassbackControlled() As Boolean
        Get
            Return _IsPassbackControlled
        End Get
        Set(ByVal Value As Boolean)
            _IsPassbackControlled = Value
        End Set
    End Property
    Public Property LastRetrievedTicketNumber() As String
        Get
            Return _LastRetrievedTicketNumber
        End Get
        Set(ByVal Value As String)
            _LastRetrievedTicketNumber = Value
        End Set
    End Property
    ''' <summary>
    ''' Changes the stored names in place using the current culture's casing rules. Both names must
    ''' be set: a Nothing FirstName throws NullReferenceException before anything changes, while a
    ''' Nothing LastName throws only after FirstName has already been uppercased.
    ''' </summary>
    Public Sub ToUpper()
        _FirstName = _FirstName.ToUpper()
        _LastName = _LastName.ToUpper()
    End Sub
End Class

<Serializable()> _
Public Class EmployeeShift
    Inherits Base
    Private _ShiftNumber As Integer
    Public Property ShiftNumber() As Integer
        Get
            Return _ShiftNumber
        End Get
        Set(ByVal Value As Integer)
            _ShiftNumber = Value
        End Set
    End Property
    Private _StartTime As String
    Public Property StartTime() As String
        Get
            Return _StartTime
        End Get
        Set(ByVal Value As String)
            ' Parses the incoming text with Convert.ToDateTime under the current culture and keeps
            ' only the time of day as "h:mm tt". For example, "17:30" is stored as "5:30 PM" in an
            ' English culture, and any date part is dropped. Nothing converts to DateTime.MinValue
            ' and is stored as "12:00 AM". Text that cannot be parsed throws FormatException and
            ' leaves the previous value in place. The getter therefore returns the reformatted
            ' string, not the text that was set.
            _StartTime = Convert.ToDateTime(Value).ToString("h:mm tt")
        End Set
    End Property
    Private _EndTime As String
    Public Property EndTime() As String
        Get
            Return _EndTime
        End Get
        Set(ByVal Value As String)
            ' Follows the same parsing and formatting rules as StartTime; nothing checks that the
            ' end falls after the start, and an overnight shift such as "22:00" to "6:00" is
            ' accepted as is.
            _EndTime = Convert.ToDateTime(Value).ToString("h:mm tt")
        End Set
    End Property
    Private _Description As String
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal Value As String)
            _Description = Value
        End Set
    End Property

End Class

<Serializable()> _
Public Class EmployeeType
    Inherits Base
    Private _EmployeeTypeID As Integer
    Public Property EmployeeTypeID() As Integer
        Get
            Return _EmployeeTypeID
        End Get
        Set(ByVal Value As Integer)
            _EmployeeTypeID = Value
        End Set
    End Property
    Private _EmployeeTypeDesc As String
    Public Property EmployeeTypeDesc() As String
        Get
            Return _EmployeeTypeDesc
        End Get
        Set(ByVal Value As String)
            _EmployeeTypeDesc = Value
        End Set
    End Property
    Private _IsRequiredTicket As Boolean
    Public Property IsRequiredTicket() As Boolean
        Get
            Return _IsRequiredTicket
        End Get
        Set(ByVal Value As Boolean)
            _IsRequiredTicket = Value
        End Set
    End Property
    Private _IsOpenGate As Boolean
    Public Property IsOpenGate() As Boolean
        Get
            Return _IsOpenGate
        End Get
        Set(ByVal Value As Boolean)
            _IsOpenGate = Value
        End Set
    End Property
    Private _IsRequiredTakePicture As Boolean
    Public Property IsRequiredTakePicture() As Boolean
        Get
            Return _IsRequiredTakePicture
        End Get
        Set(ByVal Value As Boolean)
            _IsRequiredTakePicture = Value
        End Set
    End Property
    ''' <summary>
    ''' Exists only on EmployeeType; Employee has no matching member.
    ''' </summary>
    Private _Cashier As Boolean
    Public Property Cashier() As Boolean
        Get
            Return _Cashier
        End Get
        Set(ByVal Value As Boolean)
            _Cashier = Value
        End Set
    End Property
    Private _IsPassbackControlled As Boolean
    Public Property IsPassbackControlled() As Boolean
        Get
            Return _IsPassbackControlled
        End Get
        Set(ByVal Value As Boolean)
            _IsPassbackControlled = Value
        End Set
    End Property

End Class

'
' Employee Time Tracking
'

<Serializable()> _
Public Class EmployeeTime
    Inherits Base
    Private _ShiftID As Integer
    Public Property ShiftID() As Integer
        Get
            Return _ShiftID
        End Get
        Set(ByVal Value As Integer)
            _ShiftID = Value
        End Set
    End Property
    Private _ShiftNumber As Integer
    Public Property ShiftNumber() As Integer
        Get
            Return _ShiftNumber
        End Get
        Set(ByVal Value As Integer)
            _ShiftNumber = Value
        End Set
    End Property
    Private _EmployeeID As Integer
    Public Property EmployeeID() As Integer
        Get
            Return _EmployeeID
        End Get
        Set(ByVal Value As Integer)
            _EmployeeID = Value
        End Set
    End Property
    Private _LocationID As Integer
    Public Property LocationID() As Integer
        Get
            Return _LocationID
        End Get
        Set(ByVal Value As Integer)
            _LocationID = Value
        End Set
    End Property
    Private _AreaID As Integer
    Public Property AreaID() As Integer
        Get
            Return _AreaID
        End Get
        Set(ByVal Value As Integer)
            _AreaID = Value
        End Set
    End Property
    ''' <summary>
    ''' StartDateTime is the starting point for the elapsed time that TotalWorkHoursHHmm computes.
    ''' </summary>
    Private _StartDateTime As Date
    Public Property StartDateTime() As Date
        Get
            Return _StartDateTime
        End Get
        Set(ByVal Value As Date)
            _StartDateTime = Value
        End Set
    End Property
    Private _EndDateTime As Date
    Public Property EndDateTime() As Date
        Get
            Return _EndDateTime
        End Get
        Set(ByVal Value As Date)
            _EndDateTime = Value
        End Set
    End Property

    Private _EndDateTimeS As String
    Public ReadOnly Property EndDateTimeS() As String
        Get
            Try
                ' Returns the end time as 24-hour "HH:mm" with the date dropped, for example 17:05
                ' gives "17:05". When the helper reports the date as empty, it returns
                ' vbNullString, which is Nothing, while the break getters below return
                ' String.Empty in that case. Any exception, including one from the helper, also
                ' yields String.Empty.
                If Not CommonUtilities.DBHelper.IsEmptyDotNetDateTime(_EndDateTime) Then
                    Return _EndDateTime.ToString("HH:mm")
                Else
                    Return vbNullString
                End If
            Catch ex As Exception
                Return String.Empty
            End Try
        End Get
    End Property

    Private _StartBreak1 As Date
    Public Property StartBreak1() As Date
        Get
            Return _StartBreak1
        End Get
        Set(ByVal Value As Date)
            _StartBreak1 = Value
        End Set
    End Property
    Private _StartBreak1S As String
    Public ReadOnly Property StartBreak1S() As String
        Get
            ' Each break getter follows one pattern: String.Empty when the helper reports the date
            ' as empty, otherwise "HH:mm". These getters have no Try, so an exception from the
            ' helper reaches the caller.
            If CommonUtilities.DBHelper.IsEmptyDotNetDateTime(_StartBreak1) Then
                Return String.Empty
            End If
            Return _StartBreak1.ToString("HH:mm")
        End Get
    End Property

    Private _EndBreak1 As Date
    Public Property EndBreak1() As Date
        Get
            Return _EndBreak1
        End Get
        Set(ByVal Value As Date)
            _EndBreak1 = Value
        End Set
    End Property
    Private _EndBreak1S As String
    Public ReadOnly Property EndBreak1S() As String
        Get
            If CommonUtilities.DBHelper.IsEmptyDotNetDateTime(_EndBreak1) Then
                Return String.Empty
            End If
            Return _EndBreak1.ToString("HH:mm")
        End Get
    End Property

    Private _StartBreak2 As Date
    Public Property StartBreak2() As Date
        Get
            Return _StartBreak2
        End Get
        Set(ByVal Value As Date)
            _StartBreak2 = Value
        End Set
    End Property
    Private _StartBreak2S As String
    Public ReadOnly Property StartBreak2S() As String
        Get
            If CommonUtilities.DBHelper.IsEmptyDotNetDateTime(_StartBreak2) Then
                Return String.Empty
            End If
            Return _StartBreak2.ToString("HH:mm")
        End Get
    End Property

    Private _EndBreak2 As Date
    Public Property EndBreak2() As Date
        Get
            Return _EndBreak2
        End Get
        Set(ByVal Value As Date)
            _EndBreak2 = Value
        End Set
    End Property
    Private _EndBreak2S As String
    Public ReadOnly Property EndBreak2S() As String
        Get
            If CommonUtilities.DBHelper.IsEmptyDotNetDateTime(_EndBreak2) Then
                Return String.Empty
            End If
            Return _EndBreak2.ToString("HH:mm")
        End Get
    End Property

    Private _StartBreak3 As Date
    Public Property StartBreak3() As Date
        Get
            Return _StartBreak3
        End Get
        Set(ByVal Value As Date)
            _StartBreak3 = Value
        End Set
    End Property
    Private _StartBreak3S As String
    Public ReadOnly Property StartBreak3S() As String
        Get
            If CommonUtilities.DBHelper.IsEmptyDotNetDateTime(_StartBreak3) Then
                Return String.Empty
            End If
            Return _StartBreak3.ToString("HH:mm")
        End Get
    End Property

    Private _EndBreak3 As Date
    Public Property EndBreak3() As Date
        Get
            Return _EndBreak3
        End Get
        Set(ByVal Value As Date)
            _EndBreak3 = Value
        End Set
    End Property
    Private _EndBreak3S As String
    Public ReadOnly Property EndBreak3S() As String
        Get
            If CommonUtilities.DBHelper.IsEmptyDotNetDateTime(_EndBreak3) Then
                Return String.Empty
            End If
            Return _EndBreak3.ToString("HH:mm")
        End Get
    End Property

    Private _TotalParks As Integer
    Public Property TotalParks() As Integer
        Get
            Return _TotalParks
        End Get
        Set(ByVal Value As Integer)
            _TotalParks = Value
        End Set
    End Property
    Private _TotalPulls As Integer
    Public Property TotalPulls() As Integer
        Get
            Return _TotalPulls
        End Get
        Set(ByVal Value As Integer)
            _TotalPulls = Value
        End Set
    End Property
    ''' <summary>
    ''' A stored number that is not derived from StartDateTime and EndDateTime, so it can differ
    ''' from what TotalWorkHoursHHmm shows.
    ''' </summary>
    Private _TotalWorkHours As Double
    Public Property TotalWorkHours() As Double
        Get
            Return _TotalWorkHours
        End Get
        Set(ByVal Value As Double)
            _TotalWorkHours = Value
        End Set
    End Property

    ''' <summary>
    ''' Computes elapsed time as "hours:minutes" from StartDateTime to EndDateTime, or to the
    ''' current time when the helper reports EndDateTime as empty. Both parts are padded to at least
    ''' two digits, and any exception yields String.Empty.
    ''' </summary>
    Public ReadOnly Property TotalWorkHoursHHmm() As String
        Get
            Try
                Dim _tspan As TimeSpan
                If Not CommonUtilities.DBHelper.IsEmptyDotNetDateTime(Me.EndDateTime) Then
                    _tspan = Me.EndDateTime.Subtract(Me.StartDateTime)
                Else
                    ' An open shift is measured against local Now, so the result grows between
                    ' reads until EndDateTime is set.
                    _tspan = Now.Subtract(Me.StartDateTime)
                End If

                ' With no whole days, Hours alone is below 24; for example, 08:15 to 17:45 gives 9
                ' hours 30 minutes and returns "09:30".
                If _tspan.Days = 0 Then
                    Return String.Format("{0}:{1}", _tspan.Hours.ToString("0#"), _tspan.Minutes.ToString("0#"))
                Else
                    ' Whole days are folded into the hour count so the hour part is not capped at
                    ' 23; a span of 1 day, 2 hours and 5 minutes gives 24 + 2 = 26 and returns
                    ' "26:05". Sums of 100 or more print with all their digits.
                    Return String.Format("{0}:{1}", ((_tspan.Days * 24) + _tspan.Hours).ToString("0#"), _tspan.Minutes.ToString("0#"))
                End If
            Catch ex As Exception
                Return String.Empty
            End Try

        End Get
    End Property

    Private _Tips As Double
    Public Property Tips() As Double
        Get
            Return _Tips
        End Get
        Set(ByVal Value As Double)
            _Tips = Value
        End Set
    End Property
    Private _EmployeeNumber As String
    Public Property EmployeeNumber() As String
        Get
            Return _EmployeeNumber
        End Get
        Set(ByVal Value As String)
            _EmployeeNumber = Value
        End Set
    End Property

    Private _FirstName As String
    Public Property FirstName() As String
        Get
            Return _FirstName
        End Get
        Set(ByVal Value As String)
            _FirstName = Value
        End Set
    End Property


    Private _LastName As String
    Public Property LastName() As String
        Get
            Return _LastName
        End Get
        Set(ByVal Value As String)
            _LastName = Value
        End Set
    End Property

    Private _LocationDesc As String
    Public Property LocationDesc() As String
        Get
            Return _LocationDesc
        End Get
        Set(ByVal Value As String)
            _LocationDesc = Value
        End Set
    End Property

    Private _EmployeeStatus As String
    Public Property EmployeeStatus() As String
        Get
            Return _EmployeeStatus
        End Get
        Set(ByVal Value As String)
            _EmployeeStatus = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores the DataTable reference as given, with no copy, so changes to the table elsewhere
    ''' show through here; it is Nothing until assigned.
    ''' </summary>
    Private _EmployeeTimeLogs As DataTable
    Public Property EmployeeTimeLogs() As DataTable
        Get
            Return _EmployeeTimeLogs
        End Get
        Set(ByVal Value As DataTable)
            _EmployeeTimeLogs = Value
        End Set
    End Property

End Class

<Serializable()>
Public Class EmployeeActions
    Inherits Base

    Private _EmployeeActionID As Integer
    Public Property EmployeeActionID() As Integer
        Get
            Return _EmployeeActionID
        End Get
        Set(ByVal Value As Integer)
            _EmployeeActionID = Value
        End Set
    End Property

    Private _EmployeeID As Integer
    Public Property EmployeeID() As Integer
        Get
            Return _EmployeeID
        End Get
        Set(ByVal Value As Integer)
            _EmployeeID = Value
        End Set
    End Property

    Private _ActionDateTime As DateTime
    Public Property ActionDateTime() As DateTime
        Get
            Return _ActionDateTime
        End Get
        Set(ByVal Value As DateTime)
            _ActionDateTime = Value
        End Set
    End Property

    Private _ActionType As Integer
    Public Property ActionType() As Integer
        Get
            ' The getter clamps any stored negative to 0, so setting -1 reads back as 0, while the
            ' setter still stores the raw value.
            If _ActionType < 0 Then
                Return 0
            End If
            Return _ActionType
        End Get
        Set(ByVal Value As Integer)
            _ActionType = Value
        End Set
    End Property

    Private _ParkingTransID As Integer
    Public Property ParkingTransID() As Integer
        Get
            ' Uses the same clamp as ActionType: a stored negative ID, for example -5, reads as 0.
            If _ParkingTransID < 0 Then
                Return 0
            End If
            Return _ParkingTransID
        End Get
        Set(ByVal Value As Integer)
            _ParkingTransID = Value
        End Set
    End Property

End Class

<Serializable()> _
Public Class EmployeeTimeLog
    Inherits Base
    ''' <summary>
    ''' This ID is a String, unlike the Integer IDs on the other classes, so it is not
    ''' interchangeable with them.
    ''' </summary>
    Private _EmployeeTimeLogID As String
    Public Property EmployeeTimeLogID() As String
        Get
            Return _EmployeeTimeLogID
        End Get
        Set(ByVal value As String)
            _EmployeeTimeLogID = value
        End Set
    End Property

    Private _ShiftID As Integer
    Public Property ShiftID() As Integer
        Get
            Return _ShiftID
        End Get
        Set(ByVal Value As Integer)
            _ShiftID = Value
        End Set
    End Property

    ''' <summary>
    ''' FieldChange, PreviousValue, NewValue and Reason are free text filled in by the caller;
    ''' nothing in this class compares values or records a change on its own.
    ''' </summary>
    Private _FieldChange As String
    Public Property FieldChange() As String
        Get
            Return _FieldChange
        End Get
        Set(ByVal Value As String)
            _FieldChange = Value
        End Set
    End Property

    Private _PreviousValue As String
    Public Property PreviousValue() As String
        Get
            Return _PreviousValue
        End Get
        Set(ByVal Value As String)
            _PreviousValue = Value
        End Set
    End Property
    Private _NewValue As String
    Public Property NewValue() As String
        Get
            Return _NewValue
        End Get
        Set(ByVal Value As String)
            _NewValue = Value
        End Set
    End Property

    Private _Reason As String
    Public Property Reason() As String
        Get
            Return _Reason
        End Get
        Set(ByVal Value As String)
            _Reason = Value
        End Set
    End Property

End Class
End Namespace
