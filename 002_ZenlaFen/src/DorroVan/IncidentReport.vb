Namespace CVPS_Objects
''' <summary>
''' Full report of an incident with one parked vehicle. It holds vehicle details, staff names,
''' customer contact, ten yes/no questions, narrative text and attached images. The constructor uses
''' -1 for IDs not yet assigned and String.Empty for the text fields it sets.
''' </summary>
<Serializable()> _
Public Class IncidentReport
    Dim _IncidentReportID As Long
    Dim _IncidentDate As Date
    ''' <summary>
    ''' ParkingTransID and TicketNumber are set independently. Nothing here keeps them pointing at
    ''' the same parking record, so a caller that changes one must update the other itself.
    ''' </summary>
    Dim _ParkingTransID As Long
    ''' <summary>
    ''' ArrivalDateTime and IncidentDate are independent, and nothing here checks their order.
    ''' </summary>
    Dim _ArrivalDateTime As Date
    ''' <summary>
    ''' TicketNumber is text, so a value such as "007" keeps its leading zeros and sorts as text,
    ''' with "10" before "9".
    ''' </summary>
    Dim _TicketNumber As String
    ''' <summary>
    ''' LicensePlate is stored exactly as given, with no trimming or case change, so "abc 123" and
    ''' "ABC123" count as different plates in any plain string comparison.
    ''' </summary>
    Dim _LicensePlate As String
    ''' <summary>
    ''' Make, model and color are free descriptions rather than IDs, so nothing restricts them to a
    ''' fixed list of values.
    ''' </summary>
    Dim _MakeDesc As String
    Dim _ModelDesc As String
    Dim _ColorDesc As String
    ''' <summary>
    ''' ReportDateTime is not stamped when the object is built. It keeps its default until a caller
    ''' sets it, so a new report does not record its own creation time.
    ''' </summary>
    Dim _ReportDateTime As Date
    ''' <summary>
    ''' ClaimsNumber stays empty until assigned, and that empty string is the only sign here that no
    ''' claim number was given.
    ''' </summary>
    Dim _ClaimsNumber As String
    ''' <summary>
    ''' Staff are held by name, not by ID, so the report keeps the names exactly as given.
    ''' </summary>
    Dim _ParkedByEmployeeName As String
    ''' <summary>
    ''' RetrieveByEmployeeName may hold the same name as ParkedByEmployeeName; nothing here requires
    ''' the two to differ or to match.
    ''' </summary>
    Dim _RetrieveByEmployeeName As String
    ''' <summary>
    ''' Last and first names are kept apart, so any display of a full name has to join them itself.
    ''' </summary>
    Dim _CustomerLastName As String
    Dim _CustomerFirstName As String
    Dim _CustomerAddress As String
    ''' <summary>
    ''' ContactName is separate from the customer name fields and is never filled from them, so it
    ''' may name someone other than the customer.
    ''' </summary>
    Dim _ContactName As String
    ''' <summary>
    ''' TelephoneNumber and EmailAddress are plain strings with no format check, so any validation
    ''' has to happen before they are set.
    ''' </summary>
    Dim _TelephoneNumber As String
    Dim _EmailAddress As String
    ''' <summary>
    ''' Questions and answers pair by number, Question1 with Answer1 through Question10 with
    ''' Answer10. Each answer defaults to False, so an unanswered question reads the same as a No.
    ''' </summary>
    Dim _Question1 As String
    Dim _Answer1 As Boolean
    ''' <summary>
    ''' Question text is held on each report, so two reports can carry different wording under the
    ''' same number. Compare answers across reports only when the question texts agree.
    ''' </summary>
    Dim _Question2 As String
    Dim _Answer2 As Boolean
    Dim _Question3 As String
    Dim _Answer3 As Boolean
    Dim _Question4 As String
    Dim _Answer4 As Boolean
    Dim _Question5 As String
    Dim _Answer5 As Boolean
    Dim _Question6 As String
    Dim _Answer6 As Boolean
    Dim _Question7 As String
    Dim _Answer7 As Boolean
    Dim _Question8 As String
    Dim _Answer8 As Boolean
    Dim _Question9 As String
    Dim _Answer9 As Boolean
    ''' <summary>
    ''' The ten pairs are fixed fields, not an array. An eleventh question would need a new field
    ''' pair, a new property pair and two more constructor lines.
    ''' </summary>
    Dim _Question10 As String
    Dim _Answer10 As Boolean
    ''' <summary>
    ''' TypeClaimID and LocationID are -1 until assigned. Code that tests for an unset value must
    ''' compare against -1, not 0.
    ''' </summary>
    Dim _TypeClaimID As Integer
    ''' <summary>
    ''' LocationID shares the -1 convention with TypeClaimID, so a real location whose ID were -1
    ''' could not be told apart from an unset one.
    ''' </summary>
    Dim _LocationID As Integer
    ''' <summary>
    ''' TimeOfIncident is free text kept apart from IncidentDate. It is not parsed or checked
    ''' against that date.
    ''' </summary>
    Dim _TimeOfIncident As String
    ''' <summary>
    ''' ValetTeamMembersInvolved is one free-text field, kept apart from the parked-by and
    ''' retrieved-by names and not checked against them.
    ''' </summary>
    Dim _ValetTeamMembersInvolved As String
    ''' <summary>
    ''' The customer's and the valet's accounts are stored side by side. Setting one never touches
    ''' the other, so both versions survive as written.
    ''' </summary>
    Dim _WhatHappenedCustomerVersion As String
    Dim _WhatHappenedValetVersion As String
    ''' <summary>
    ''' FollowUpResolution starts empty, and an empty value is all that shows no resolution has been
    ''' recorded yet.
    ''' </summary>
    Dim _FollowUpResolution As String
    ''' <summary>
    ''' DataTable is serializable, so the images travel with the report when it is serialized.
    ''' </summary>
    Dim _Images As DataTable

    ''' <summary>
    ''' -1 marks IncidentReportID, ParkingTransID, TypeClaimID and LocationID as not yet assigned.
    ''' </summary>
    Public Sub New()
        _IncidentReportID = -1
        ' Assigning Nothing to a Date gives Date.MinValue, so these three dates read MinValue
        ' rather than being empty.
        _IncidentDate = Nothing
        _ArrivalDateTime = Nothing
        _ParkingTransID = -1
        ' The String.Empty assignments matter because a String field left alone would be Nothing.
        ' Without them, callers reading TicketNumber and the other text properties of a new report
        ' would get Nothing instead of an empty string.
        _TicketNumber = String.Empty
        _LicensePlate = String.Empty
        _MakeDesc = String.Empty
        _ModelDesc = String.Empty
        _ColorDesc = String.Empty
        _ReportDateTime = Nothing
        _ClaimsNumber = String.Empty
        _ParkedByEmployeeName = String.Empty
        _RetrieveByEmployeeName = String.Empty
        _CustomerLastName = String.Empty
        _CustomerFirstName = String.Empty
        _CustomerAddress = String.Empty
        _ContactName = String.Empty
        _TelephoneNumber = String.Empty
        _EmailAddress = String.Empty
        _Question1 = String.Empty
        ' False is already the Boolean default, so the Answer lines leave the object as it would
        ' be anyway. Unlike the String.Empty lines, removing them would change nothing.
        _Answer1 = False
        _Question2 = String.Empty
        _Answer2 = False
        _Question3 = String.Empty
        _Answer3 = False
        _Question4 = String.Empty
        _Answer4 = False
        _Question5 = String.Empty
        _Answer5 = False
        _Question6 = String.Empty
        _Answer6 = False
        _Question7 = String.Empty
        _Answer7 = False
        _Question8 = String.Empty
        _Answer8 = False
        _Question9 = String.Empty
        _Answer9 = False
        _Question10 = String.Empty
        _Answer10 = False
        _TypeClaimID = -1
        _LocationID = -1
        ' TimeOfIncident starts as an empty string rather than as any time value, so a new report
        ' carries no time of day at all.
        _TimeOfIncident = String.Empty
        _ValetTeamMembersInvolved = String.Empty
        _WhatHappenedCustomerVersion = String.Empty
        _WhatHappenedValetVersion = String.Empty
        _FollowUpResolution = String.Empty
        ' Images stays Nothing until a caller assigns a table, so readers must test for Nothing
        ' before touching rows.
        _Images = Nothing


    End Sub

    ''' <summary>
    ''' The setter accepts any Long, including -1 and 0, so assigning -1 to a saved report makes it
    ''' look unassigned again.
    ''' </summary>
    Public Property IncidentReportID() As Long
        Get
            Return _IncidentReportID
        End Get
        Set(ByVal Value As Long)
            _IncidentReportID = Value
        End Set
    End Property
    ''' <summary>
    ''' Date is a value type, so this getter never returns Nothing. An unset IncidentDate comes back
    ''' as Date.MinValue, and code must test for an unset date by comparing with that value.
    ''' </summary>
    Public Property IncidentDate() As Date
        Get
            Return _IncidentDate
        End Get
        Set(ByVal Value As Date)
            _IncidentDate = Value
        End Set
    End Property
    Public Property ParkingTransID() As Long
        Get
            Return _ParkingTransID
        End Get
        Set(ByVal Value As Long)
            _ParkingTransID = Value
        End Set
    End Property
    ''' <summary>
    ''' ArrivalDateTime is stored as given with its time part intact, and nothing truncates it to a
    ''' date.
    ''' </summary>
    Public Property ArrivalDateTime() As Date
        Get
            Return _ArrivalDateTime
        End Get
        Set(ByVal Value As Date)
            _ArrivalDateTime = Value
        End Set
    End Property
    Public Property TicketNumber() As String
        Get
            Return _TicketNumber
        End Get
        Set(ByVal Value As String)
            ' Like every String setter in this class, this one accepts Nothing. Once a caller
            ' assigns Nothing, the property no longer returns the empty string the constructor
            ' set.
            _TicketNumber = Value
        End Set
    End Property
    Public Property MakeDesc() As String
        Get
            Return _MakeDesc
        End Get
        Set(ByVal Value As String)
            _MakeDesc = Value
        End Set
    End Property
    Public Property ModelDesc() As String
        Get
            Return _ModelDesc
        End Get
        Set(ByVal Value As String)
            _ModelDesc = Value
        End Set
    End Property
    Public Property ColorDesc() As String
        Get
            Return _ColorDesc
        End Get
        Set(ByVal Value As String)
            _ColorDesc = Value
        End Set
    End Property
    Public Property LicensePlate() As String
        Get
            Return _LicensePlate
        End Get
        Set(ByVal Value As String)
            _LicensePlate = Value
        End Set
    End Property
    Public Property ReportDateTime() As Date
        Get
            Return _ReportDateTime
        End Get
        Set(ByVal Value As Date)
            _ReportDateTime = Value
        End Set
    End Property
    Public Property ClaimsNumber() As String
        Get
            Return _ClaimsNumber
        End Get
        Set(ByVal Value As String)
            _ClaimsNumber = Value
        End Set
    End Property
    Public Property ParkedByEmployeeName() As String
        Get
            Return _ParkedByEmployeeName
        End Get
        Set(ByVal Value As String)
            _ParkedByEmployeeName = Value
        End Set
    End Property
    Public Property RetrieveByEmployeeName() As String
        Get
            Return _RetrieveByEmployeeName
        End Get
        Set(ByVal Value As String)
            _RetrieveByEmployeeName = Value
        End Set
    End Property
    Public Property CustomerLastName() As String
        Get
            Return _CustomerLastName
        End Get
        Set(ByVal Value As String)
            _CustomerLastName = Value
        End Set
    End Property
    Public Property CustomerFirstName() As String
        Get
            Return _CustomerFirstName
        End Get
        Set(ByVal Value As String)
            _CustomerFirstName = Value
        End Set
    End Property
    Public Property CustomerAddress() As String
        Get
            Return _CustomerAddress
        End Get
        Set(ByVal Value As String)
            _CustomerAddress = Value
        End Set
    End Property
    Public Property ContactName() As String
        Get
            Return _ContactName
        End Get
        Set(ByVal Value As String)
            _ContactName = Value
        End Set
    End Property
    Public Property TelephoneNumber() As String
        Get
            Return _TelephoneNumber
        End Get
        Set(ByVal Value As String)
            _TelephoneNumber = Value
        End Set
    End Property
    Public Property EmailAddress() As String
        Get
            Return _EmailAddress
        End Get
        Set(ByVal Value As String)
            _EmailAddress = Value
        End Set
    End Property
    Public Property Question1() As String
        Get
            Return _Question1
        End Get
        Set(ByVal Value As String)
            _Question1 = Value
        End Set
    End Property
    Public Property Answer1() As Boolean
        Get
            Return _Answer1
        End Get
        Set(ByVal Value As Boolean)
            _Answer1 = Value
        End Set
    End Property
    Public Property Question2() As String
        Get
            Return _Question2
        End Get
        Set(ByVal Value As String)
            _Question2 = Value
        End Set
    End Property
    Public Property Answer2() As Boolean
        Get
            Return _Answer2
        End Get
        Set(ByVal Value As Boolean)
            _Answer2 = Value
        End Set
    End Property
    Public Property Question3() As String
        Get
            Return _Question3
        End Get
        Set(ByVal Value As String)
            _Question3 = Value
        End Set
    End Property
    Public Property Answer3() As Boolean
        Get
            Return _Answer3
        End Get
        Set(ByVal Value As Boolean)
            _Answer3 = Value
        End Set
    End Property
    Public Property Question4() As String
        Get
            Return _Question4
        End Get
        Set(ByVal Value As String)
            _Question4 = Value
        End Set
    End Property
    Public Property Answer4() As Boolean
        Get
            Return _Answer4
        End Get
        Set(ByVal Value As Boolean)
            _Answer4 = Value
        End Set
    End Property
    Public Property Question5() As String
        Get
            Return _Question5
        End Get
        Set(ByVal Value As String)
            _Question5 = Value
        End Set
    End Property
    Public Property Answer5() As Boolean
        Get
            Return _Answer5
        End Get
        Set(ByVal Value As Boolean)
            _Answer5 = Value
        End Set
    End Property
    Public Property Question6() As String
        Get
            Return _Question6
        End Get
        Set(ByVal Value As String)
            _Question6 = Value
        End Set
    End Property
    Public Property Answer6() As Boolean
        Get
            Return _Answer6
        End Get
        Set(ByVal Value As Boolean)
            _Answer6 = Value
        End Set
    End Property
    Public Property Question7() As String
        Get
            Return _Question7
        End Get
        Set(ByVal Value As String)
            _Question7 = Value
        End Set
    End Property
    Public Property Answer7() As Boolean
        Get
            Return _Answer7
        End Get
        Set(ByVal Value As Boolean)
            _Answer7 = Value
        End Set
    End Property
    Public Property Question8() As String
        Get
            Return _Question8
        End Get
        Set(ByVal Value As String)
            _Question8 = Value
        End Set
    End Property
    Public Property Answer8() As Boolean
        Get
            Return _Answer8
        End Get
        Set(ByVal Value As Boolean)
            _Answer8 = Value
        End Set
    End Property
    Public Property Question9() As String
        Get
            Return _Question9
        End Get
        Set(ByVal Value As String)
            _Question9 = Value
        End Set
    End Property
    Public Property Answer9() As Boolean
        Get
            Return _Answer9
        End Get
        Set(ByVal Value As Boolean)
            _Answer9 = Value
        End Set
    End Property
    Public Property Question10() As String
        Get
            Return _Question10
        End Get
        Set(ByVal Value As String)
            _Question10 = Value
        End Set
    End Property
    Public Property Answer10() As Boolean
        Get
            Return _Answer10
        End Get
        Set(ByVal Value As Boolean)
            _Answer10 = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores any Integer without checking it against a list of claim types.
    ''' </summary>
    Public Property TypeClaimID() As Integer
        Get
            Return _TypeClaimID
        End Get
        Set(ByVal Value As Integer)
            _TypeClaimID = Value
        End Set
    End Property
    Public Property LocationID() As Integer
        Get
            Return _LocationID
        End Get
        Set(ByVal Value As Integer)
            _LocationID = Value
        End Set
    End Property
    ''' <summary>
    ''' Any text is accepted, so "3pm", "15:00" and an empty string all pass. Code that needs an
    ''' actual time must parse this value itself and handle a failed parse.
    ''' </summary>
    Public Property TimeOfIncident() As String
        Get
            Return _TimeOfIncident
        End Get
        Set(ByVal Value As String)
            _TimeOfIncident = Value
        End Set
    End Property
    Public Property ValetTeamMembersInvolved() As String
        Get
            Return _ValetTeamMembersInvolved
        End Get
        Set(ByVal Value As String)
            _ValetTeamMembersInvolved = Value
        End Set
    End Property
    Public Property WhatHappenedCustomerVersion() As String
        Get
            Return _WhatHappenedCustomerVersion
        End Get
        Set(ByVal Value As String)
            _WhatHappenedCustomerVersion = Value
        End Set
    End Property
    Public Property WhatHappenedValetVersion() As String
        Get
            Return _WhatHappenedValetVersion
        End Get
        Set(ByVal Value As String)
            _WhatHappenedValetVersion = Value
        End Set
    End Property
    Public Property FollowUpResolution() As String
        Get
            Return _FollowUpResolution
        End Get
        Set(ByVal Value As String)
            _FollowUpResolution = Value
        End Set
    End Property
    ''' <summary>
    ''' The same DataTable instance is stored and returned with no copy, so a caller's later changes
    ''' to it show in the report.
    ''' </summary>
    Public Property Images() As DataTable
        Get
            ' Returns Nothing for a new report; otherwise it returns whatever table was last
            ' assigned, rows included.
            Return _Images
        End Get
        Set(ByVal Value As DataTable)
            ' Assigning Nothing drops the report's reference to the table, so later serialization
            ' of the report carries no images. The old table object itself is left unchanged.
            _Images = Value
        End Set
    End Property

End Class
End Namespace
