Namespace ValetHandler

    ''' <summary>
    ''' Tickets: one TicketInformation row per parking transaction (ParkingTransID). A ticket number is used again on
    ''' later visits; by number, the ticket is its latest transaction that is not voided (VoidDateTime). A ticket is
    ''' open (the car is in the garage) until it is delivered or leaves the garage.
    ''' </summary>
    Public Class TicketsDAL
        Inherits GenericDALv2(Of TicketInformation)

        ''' <summary>The condition: t is the latest transaction of its ticket number that is not voided.</summary>
        Friend Const Latest As String = "t.VoidDateTime IS NULL AND t.ParkingTransID = (SELECT max(x.ParkingTransID) FROM TicketInformation x WHERE x.TicketNumber = t.TicketNumber AND x.VoidDateTime IS NULL)"
        Friend Const IsOpen As String = "t.DeliveryDateTime IS NULL AND t.GarageExitDateTime IS NULL"
        ''' <summary>
        ''' The columns of a ticket t with the names of its retrieval and delivery employees from Employee (a row is mapped
        ''' by column name, and the first column of a name counts, so these come before t.*).
        ''' </summary>
        Friend Const WithEmployeeNames As String = "SELECT (SELECT CONCAT(e.FirstName, ' ', e.LastName) FROM Employee e WHERE e.EmployeeID = t.RetrievalByEmployeeID) AS RetrievalByEmployeeFullName, " &
            "(SELECT CONCAT(e.FirstName, ' ', e.LastName) FROM Employee e WHERE e.EmployeeID = t.DeliveryByEmployeeID) AS DeliveryByEmployeeFullName, t.*"

        ''' <summary>The ticket by its number, or Nothing.</summary>
        Public Function RetrieveTicketByTicketNumber(TicketNumber As String, Optional ConnectionString As String = "", Optional conn As SqlConnection = Nothing) As TicketInformation
            Dim cmd As New SqlCommand(WithEmployeeNames & " FROM TicketInformation t WHERE t.TicketNumber = @TicketNumber AND " & Latest) With {.Connection = conn}
            cmd.Parameters.AddWithValue("@TicketNumber", TicketNumber)
            Return GetItemFromCommand(cmd, ConnectionString)
        End Function

        ''' <summary>The transaction ParkingTransID (voided or not), or Nothing.</summary>
        Public Function RetrieveTicketByParkingTransID(ParkingTransID As Long, Optional ConnectionString As String = "", Optional conn As SqlConnection = Nothing) As TicketInformation
            Dim cmd As New SqlCommand(WithEmployeeNames & " FROM TicketInformation t WHERE t.ParkingTransID = @ParkingTransID") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@ParkingTransID", ParkingTransID)
            Return GetItemFromCommand(cmd, ConnectionString)
        End Function

        ''' <summary>The latest ticket (not voided) of the plate, or Nothing.</summary>
        Public Function RetrieveTicketByLicensePlate(License As String, LicenseStateAbbrev As String, Optional ConnectionString As String = "", Optional conn As SqlConnection = Nothing) As TicketInformation
            Dim cmd As New SqlCommand(WithEmployeeNames & " FROM TicketInformation t WHERE t.License = @License AND t.LicenseStateAbbrev = @LicenseStateAbbrev AND t.VoidDateTime IS NULL ORDER BY t.ParkingTransID DESC") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@License", License)
            cmd.Parameters.AddWithValue("@LicenseStateAbbrev", LicenseStateAbbrev)
            Return GetItemFromCommand(cmd, ConnectionString)
        End Function

        ''' <summary>The latest ticket (not voided) of the reservation, or Nothing.</summary>
        Public Function RetrieveTicketByReservation(ReservationNumber As String, Optional ConnectionString As String = "") As TicketInformation
            Dim cmd As New SqlCommand(WithEmployeeNames & " FROM TicketInformation t WHERE t.ReservationNumber = @ReservationNumber AND t.VoidDateTime IS NULL ORDER BY t.ParkingTransID DESC")
            cmd.Parameters.AddWithValue("@ReservationNumber", ReservationNumber)
            Return GetItemFromCommand(cmd, ConnectionString)
        End Function

        ''' <summary>The ParkingTransID of the ticket, 0 when there is none.</summary>
        Public Function RetrieveTicketTransID(TicketNumber As String, Optional ConnectionString As String = "") As Long
            Dim cmd As New SqlCommand("SELECT t.ParkingTransID FROM TicketInformation t WHERE t.TicketNumber = @TicketNumber AND " & Latest)
            cmd.Parameters.AddWithValue("@TicketNumber", TicketNumber)
            Return CLng(If(GetValueFromCommand(cmd, ConnectionString), "0"))
        End Function

        ''' <summary>Every transaction of the ticket number, voided ones too, the latest first.</summary>
        Public Function RetrieveTicketHistory(TicketNumber As String, Optional ConnectionString As String = "") As List(Of TicketInformation)
            Dim cmd As New SqlCommand("SELECT t.* FROM TicketInformation t WHERE t.TicketNumber = @TicketNumber ORDER BY t.ParkingTransID DESC")
            cmd.Parameters.AddWithValue("@TicketNumber", TicketNumber)
            Return GetListFromCommand(cmd, ConnectionString)
        End Function

        ''' <summary>The photos of the ticket that arrived at ArrivalDateTime, or Nothing.</summary>
        Public Function RetrieveTicketImages(TicketNumber As String, ArrivalDateTime As Date, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As TicketImageInformation
            Dim cmd As New SqlCommand("SELECT i.* FROM TicketImageInformation i WHERE i.TicketNumber = @TicketNumber AND i.ArrivalDateTime = @ArrivalDateTime") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@TicketNumber", TicketNumber)
            cmd.Parameters.AddWithValue("@ArrivalDateTime", ArrivalDateTime)
            Return ReadImages(cmd, ConnectionString)
        End Function

        ''' <summary>The photos of the transaction, or Nothing.</summary>
        Public Function RetrieveTicketImagesByTransID(ParkingTransID As Long, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As TicketImageInformation
            Dim cmd As New SqlCommand("SELECT i.* FROM TicketImageInformation i WHERE i.ParkingTransID = @ParkingTransID") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@ParkingTransID", ParkingTransID)
            Return ReadImages(cmd, ConnectionString)
        End Function

        ' The first row as photos, or Nothing: ConvertToList fills the images (Byte()), which the other mapping helpers leave out.
        Private Function ReadImages(cmd As SqlCommand, ConnectionString As String) As TicketImageInformation
            Return New ConnectionHelperV2().ConvertToList(Of TicketImageInformation)(GetDataSetFromCommand(cmd, ConnectionString).Tables(0)).FirstOrDefault()
        End Function

#Region "Ticket state"

        ''' <summary>Whether the ticket number is out: its ticket is open.</summary>
        Public Function IsIssuedTicket(TicketNumber As String, Optional ConnectionString As String = "") As Boolean
            Return HasTicket(TicketNumber, IsOpen, Nothing, ConnectionString)
        End Function

        ''' <summary>Whether the car of the ticket has been requested.</summary>
        Public Function IsRequestedTicket(TicketNumber As String, Optional ConnectionString As String = "") As Boolean
            Return HasTicket(TicketNumber, "t.RequestDateTime IS NOT NULL", Nothing, ConnectionString)
        End Function

        ''' <summary>Whether the car of the ticket has been requested and the ticket is not paid.</summary>
        Public Function IsRequestedUnpaidTicket(TicketNumber As String, Optional ConnectionString As String = "") As Boolean
            Return HasTicket(TicketNumber, "t.RequestDateTime IS NOT NULL AND t.IsPaid = @Paid", False, ConnectionString)
        End Function

        ''' <summary>Whether the car of the ticket has been retrieved.</summary>
        Public Function IsRetrievedTicket(TicketNumber As String, Optional ConnectionString As String = "") As Boolean
            Return HasTicket(TicketNumber, "t.RetrievalDateTime IS NOT NULL", Nothing, ConnectionString)
        End Function

        ''' <summary>Whether the car of the ticket has been delivered.</summary>
        Public Function IsDeliveredTicket(TicketNumber As String, Optional ConnectionString As String = "") As Boolean
            Return HasTicket(TicketNumber, "t.DeliveryDateTime IS NOT NULL", Nothing, ConnectionString)
        End Function

        ''' <summary>Whether the ticket is paid.</summary>
        Public Function IsPaidTicket(TicketNumber As String, Optional ConnectionString As String = "") As Boolean
            Return HasTicket(TicketNumber, "t.IsPaid = @Paid", True, ConnectionString)
        End Function

        ''' <summary>
        ''' Whether the ticket was closed by the scrub (RequestProcessor.ExecuteScrub): paid and requested with request
        ''' type 10 by the user "scrub".
        ''' </summary>
        Public Function IsScrubbedTicket(TicketNumber As String, Optional ConnectionString As String = "") As Boolean
            Return HasTicket(TicketNumber, "t.RequestTypeID = 10 AND t.CashierFullName = 'scrub' AND t.IsPaid = @Paid", True, ConnectionString)
        End Function

        ' Whether the ticket meets State (with @Paid for Paid).
        Private Function HasTicket(TicketNumber As String, State As String, Paid As Object, ConnectionString As String) As Boolean
            Dim cmd As New SqlCommand("SELECT count(*) FROM TicketInformation t WHERE t.TicketNumber = @TicketNumber AND " & Latest & " AND " & State)
            cmd.Parameters.AddWithValue("@TicketNumber", TicketNumber)
            If Paid IsNot Nothing Then cmd.Parameters.AddWithValue("@Paid", Paid)
            Return CInt(GetValueFromCommand(cmd, ConnectionString)) > 0
        End Function

#End Region

#Region "New tickets"

        ''' <summary>The ticket number that the guest type gives out next (its prefix and TicketNext), without taking it.</summary>
        Public Function LookNextTicketNumber(GuestTypeID As Integer, Optional ConnectionString As String = "") As String
            Dim guestType As GuestType = RetrieveGuestTypes(GuestTypeID, ConnectionString).FirstOrDefault()
            If guestType Is Nothing Then Return String.Empty
            Return guestType.TicketPrefix & NextNumber(guestType)
        End Function

        ''' <summary>
        ''' A new ticket of the guest type (not saved), with the guest type's next ticket number, which is taken: the
        ''' guest type's TicketNext moves on by one, back to TicketStart past TicketEnd. Nothing for an unknown guest type.
        ''' </summary>
        Public Function InitializeNewTicketByGuestType(GuestTypeID As Integer, AreaID As Integer, LicenseStateAbbrev As String, Optional ConnectionString As String = "") As TicketInformation
            Dim guestType As GuestType = RetrieveGuestTypes(GuestTypeID, ConnectionString).FirstOrDefault()
            If guestType Is Nothing Then Return Nothing
            Dim number As String = NextNumber(guestType)
            Dim following As String = number
            Dim n, start, last As Long
            If Long.TryParse(number, n) Then
                following = If(Long.TryParse(guestType.TicketEnd, last) AndAlso n + 1 > last AndAlso Long.TryParse(guestType.TicketStart, start), guestType.TicketStart, (n + 1).ToString().PadLeft(number.Length, "0"c))
            End If
            Dim cmd As New SqlCommand("UPDATE GuestType SET TicketNext = @TicketNext WHERE GuestTypeID = @GuestTypeID")
            cmd.Parameters.AddWithValue("@TicketNext", following)
            cmd.Parameters.AddWithValue("@GuestTypeID", GuestTypeID)
            GetValueNonQueryFromCommand(cmd, ConnectionString)
            Return NewTicket(guestType.TicketPrefix & number, guestType, AreaID, LicenseStateAbbrev)
        End Function

        ''' <summary>
        ''' A new ticket (not saved) with the given number, arriving at LocationID; its guest type is the one whose
        ''' ticket range (prefix, TicketStart to TicketEnd) holds the number, else the default guest type.
        ''' </summary>
        Public Function InitializeNewTicketByTicketNumber(TicketNumber As String, AreaID As Integer, LicenseStateAbbrev As String, LocationID As Integer, Optional ConnectionString As String = "") As TicketInformation
            Dim guestTypes As List(Of GuestType) = RetrieveGuestTypes(-1, ConnectionString)
            Dim guestType As GuestType = If(guestTypes.FirstOrDefault(Function(g) InRange(TicketNumber, g)), guestTypes.FirstOrDefault(Function(g) g.UseAsDefault))
            Dim ticket As TicketInformation = NewTicket(TicketNumber, guestType, AreaID, LicenseStateAbbrev)
            ticket.ArrivalLocationID = LocationID
            Return ticket
        End Function

        ''' <summary>
        ''' Saves the new ticket as a new transaction (IsNewTicket then False, Timestamp 1, ArrivalDateTime the server
        ''' time when not given, OriginalTicketNumber its number when not given: the number its payments and room
        ''' charges are found by) and returns its ParkingTransID. CheckEmployeeTime and IsDashPass are not read.
        ''' </summary>
        Public Function SaveNewTicket(Ticket As TicketInformation, Optional CheckEmployeeTime As Boolean = False, Optional IsDashPass As Boolean = False, Optional ConnectionString As String = "") As Long
            If String.IsNullOrEmpty(Ticket.OriginalTicketNumber) Then Ticket.OriginalTicketNumber = Ticket.TicketNumber
            Dim extra As New Dictionary(Of String, Object) From {{"IsNewTicket", False}, {"Timestamp", 1L}}
            If Not DBHelper.IsValidSqlDateTime(Ticket.ArrivalDateTime) Then extra("ArrivalDateTime") = New SystemHandler.ApplicationsDAL().GetServerDateTime(Nothing, ConnectionString)
            Dim ParkingTransID As Long = CLng(GetValueFromCommand(SaveCommand(Ticket, "TicketInformation", "ParkingTransID", Enums.Actions.Insert, extra, Nothing), ConnectionString))
            Ticket.ParkingTransID = ParkingTransID
            Ticket.IsNewTicket = False
            Ticket.Timestamp = 1
            Return ParkingTransID
        End Function

        ''' <summary>
        ''' Writes the ticket over its transaction (by ParkingTransID), its Timestamp one past the copy's (set on the copy
        ''' too). Returns whether a row was written. UserName and CheckEmployeeTime are not read.
        ''' </summary>
        Public Function UpdateTicket(Ticket As TicketInformation, Optional UserName As String = "", Optional CheckEmployeeTime As Boolean = False, Optional ConnectionString As String = "") As Boolean
            Dim extra As New Dictionary(Of String, Object) From {{"IsNewTicket", False}, {"Timestamp", Ticket.Timestamp + 1}}
            If GetValueNonQueryFromCommand(SaveCommand(Ticket, "TicketInformation", "ParkingTransID", Enums.Actions.Update, extra, Nothing), ConnectionString) = "0" Then Return False
            Ticket.Timestamp += 1
            Return True
        End Function

        ' The guest type GuestTypeID, or all of them for -1.
        Private Function RetrieveGuestTypes(GuestTypeID As Integer, ConnectionString As String) As List(Of GuestType)
            Dim cmd As New SqlCommand("SELECT g.* FROM GuestType g WHERE (@GuestTypeID = -1 OR g.GuestTypeID = @GuestTypeID) ORDER BY g.GuestTypeID")
            cmd.Parameters.AddWithValue("@GuestTypeID", GuestTypeID)
            Return GetListFromCommand(Of GuestType)(cmd, ConnectionString)
        End Function

        Private Shared Function NextNumber(g As GuestType) As String
            Return If(String.IsNullOrEmpty(g.TicketNext), If(g.TicketStart, ""), g.TicketNext)
        End Function

        ' Whether the number is the guest type's prefix and a number from TicketStart to TicketEnd.
        Private Shared Function InRange(TicketNumber As String, g As GuestType) As Boolean
            Dim prefix As String = If(g.TicketPrefix, "")
            Dim n, start, last As Long
            Return TicketNumber.StartsWith(prefix) AndAlso Long.TryParse(TicketNumber.Substring(prefix.Length), n) AndAlso
                   Long.TryParse(g.TicketStart, start) AndAlso Long.TryParse(g.TicketEnd, last) AndAlso n >= start AndAlso n <= last
        End Function

        Private Shared Function NewTicket(TicketNumber As String, g As GuestType, AreaID As Integer, LicenseStateAbbrev As String) As TicketInformation
            Dim ticket As New TicketInformation With {.TicketNumber = TicketNumber, .AreaID = AreaID, .LicenseStateAbbrev = LicenseStateAbbrev}
            If g IsNot Nothing Then
                ticket.GuestTypeID = g.GuestTypeID
                ticket.GuestTypeDesc = g.GuestTypeDesc
                ticket.SystemGuestTypeID = g.SystemGuestTypeID
                ticket.SystemGuestTypeDesc = g.SystemGuestTypeDesc
                ticket.RateID = g.DefaultRateID
                ticket.RateDesc = g.DefaultRateDesc
                ticket.RequestPriority = g.RequestPriority
            End If
            Return ticket
        End Function

#End Region

#Region "Parked vehicles"

        ''' <summary>
        ''' The tickets that match the filters (empty text and -1: any; text matches anywhere, in any case), page
        ''' PageNumber of PageSize (-1: all) in the order of SortFields (columns, comma separated) and SortOrder; RecordCount
        ''' gets the number of matches. AllTimeOrCurrentlyOrHistory: "ALL" every ticket, "HISTORY" those that arrived from
        ''' BeginDate to EndDate, else the open tickets. Voided transactions are left out. ImagePath is not read here.
        ''' </summary>
        Public Function RetrieveAllTimeOrCurrentlyParkedVehicles(TicketNumber As String, HotelRoomNumber As String, License As String, ModelDesc As String, MakeDesc As String, ColorDesc As String,
                                                                 ParkedAreaID As Integer, GuestTypeID As Integer, FirstName As String, LastName As String, AllTimeOrCurrentlyOrHistory As String,
                                                                 BeginDate As String, EndDate As String, PageNumber As Integer, PageSize As Integer, SortFields As String, SortOrder As String,
                                                                 ByRef RecordCount As Integer, Optional ImagePath As String = "", Optional ConnectionString As String = "") As List(Of TicketInformation)
            Dim filters As Object() = {TicketNumber, HotelRoomNumber, License, ModelDesc, MakeDesc, ColorDesc, ParkedAreaID, GuestTypeID, FirstName, LastName, AllTimeOrCurrentlyOrHistory, BeginDate, EndDate}
            RecordCount = CountParked(filters, ConnectionString)
            Dim cmd As New SqlCommand()
            cmd.CommandText = "SELECT t.* FROM TicketInformation t WHERE " & ParkedFilter(cmd, filters) & Page(cmd, GetType(TicketInformation), "t", "ParkingTransID", PageNumber, PageSize, SortFields, SortOrder)
            Return GetListFromCommand(cmd, ConnectionString)
        End Function

        ''' <summary>
        ''' The tickets of RetrieveAllTimeOrCurrentlyParkedVehicles for the picture view: each with ImagePath as given
        ''' and, as ImageLetter, the letter of its entry license-plate photo.
        ''' </summary>
        Public Function RetrieveAllTimeOrCurrentlyParkedVehiclesVisualMode(TicketNumber As String, HotelRoomNumber As String, License As String, ModelDesc As String, MakeDesc As String, ColorDesc As String,
                                                                           ParkedAreaID As Integer, GuestTypeID As Integer, FirstName As String, LastName As String, AllTimeOrCurrentlyOrHistory As String,
                                                                           BeginDate As String, EndDate As String, PageNumber As Integer, PageSize As Integer, SortFields As String, SortOrder As String,
                                                                           ByRef RecordCount As Integer, ImagePath As String, Optional ConnectionString As String = "") As List(Of TicketInformationVisualMode)
            Dim filters As Object() = {TicketNumber, HotelRoomNumber, License, ModelDesc, MakeDesc, ColorDesc, ParkedAreaID, GuestTypeID, FirstName, LastName, AllTimeOrCurrentlyOrHistory, BeginDate, EndDate}
            RecordCount = CountParked(filters, ConnectionString)
            Dim cmd As New SqlCommand()
            cmd.CommandText = "SELECT t.TicketNumber, t.ParkingTransID, t.ArrivalDateTime, @ImagePath AS ImagePath, i.EntryLicensePlateLetter AS ImageLetter, t.License, t.ColorDesc, t.ModelDesc " &
                              "FROM TicketInformation t LEFT JOIN TicketImageInformation i ON i.ParkingTransID = t.ParkingTransID WHERE " & ParkedFilter(cmd, filters) & Page(cmd, GetType(TicketInformation), "t", "ParkingTransID", PageNumber, PageSize, SortFields, SortOrder)
            cmd.Parameters.AddWithValue("@ImagePath", If(ImagePath, ""))
            Return GetListFromCommand(Of TicketInformationVisualMode)(cmd, ConnectionString)
        End Function

        Private Function CountParked(Filters As Object(), ConnectionString As String) As Integer
            Dim cmd As New SqlCommand()
            cmd.CommandText = "SELECT count(*) FROM TicketInformation t WHERE " & ParkedFilter(cmd, Filters)
            Return CInt(GetValueFromCommand(cmd, ConnectionString))
        End Function

        ' The WHERE of the parked-vehicle lists, with its parameters added to cmd; f holds the filters in the order of
        ' RetrieveAllTimeOrCurrentlyParkedVehicles.
        Private Shared Function ParkedFilter(cmd As SqlCommand, f As Object()) As String
            Dim where As New List(Of String) From {"t.VoidDateTime IS NULL"}
            Dim texts As String() = {"TicketNumber", "HotelRoomNumber", "License", "ModelDesc", "MakeDesc", "ColorDesc"}
            For i As Integer = 0 To texts.Length - 1
                AddContains(cmd, where, texts(i), CStr(f(i)))
            Next
            AddContains(cmd, where, "GuestFirstName", CStr(f(8)))
            AddContains(cmd, where, "GuestLastName", CStr(f(9)))
            If CInt(f(6)) > 0 Then where.Add("t.AreaID = @ParkedAreaID") : cmd.Parameters.AddWithValue("@ParkedAreaID", CInt(f(6)))
            If CInt(f(7)) > 0 Then where.Add("t.GuestTypeID = @GuestTypeID") : cmd.Parameters.AddWithValue("@GuestTypeID", CInt(f(7)))
            Select Case UCase(CStr(f(10)))
                Case "ALL"
                Case "HISTORY"
                    Dim first, last As Date
                    If Date.TryParse(CStr(f(11)), first) Then where.Add("t.ArrivalDateTime >= @BeginDate") : cmd.Parameters.AddWithValue("@BeginDate", first)
                    If Date.TryParse(CStr(f(12)), last) Then
                        ' A date without a time takes in the whole day.
                        If last.TimeOfDay = TimeSpan.Zero Then last = last.AddDays(1)
                        where.Add("t.ArrivalDateTime < @EndDate") : cmd.Parameters.AddWithValue("@EndDate", last)
                    End If
                Case Else
                    where.Add(Latest & " AND " & IsOpen)
            End Select
            Return String.Join(" AND ", where)
        End Function

        Private Shared Sub AddContains(cmd As SqlCommand, where As List(Of String), Column As String, Value As String)
            If String.IsNullOrEmpty(Value) Then Return
            where.Add(String.Format("lower(t.{0}) LIKE @{0}", Column))
            cmd.Parameters.AddWithValue("@" & Column, "%" & Value.ToLower() & "%")
        End Sub

        ' ORDER BY the columns of SortFields that are properties of ItemType (then IdColumn), in SortOrder, of the rows
        ' aliased Alias; then page PageNumber of PageSize rows (PageSize -1: all), with its parameters added to cmd.
        Friend Shared Function Page(cmd As SqlCommand, ItemType As Type, [Alias] As String, IdColumn As String, PageNumber As Integer, PageSize As Integer, SortFields As String, SortOrder As String) As String
            Dim direction As String = If(UCase(Trim(SortOrder)) = "DESC", " DESC", "")
            Dim columns As List(Of String) = If(SortFields, "").Split(","c).Select(Function(s) s.Trim()).
                Where(Function(s) s <> "" AndAlso ItemType.GetProperty(s, Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase) IsNot Nothing).
                Select(Function(s) [Alias] & "." & s & direction).ToList()
            columns.Add([Alias] & "." & IdColumn & direction)
            Dim sql As String = " ORDER BY " & String.Join(", ", columns)
            If PageSize > 0 Then
                sql &= " OFFSET @Skip ROWS FETCH NEXT @PageSize ROWS ONLY"
                cmd.Parameters.AddWithValue("@Skip", (Math.Max(PageNumber, 1) - 1) * PageSize)
                cmd.Parameters.AddWithValue("@PageSize", PageSize)
            End If
            Return sql
        End Function

#End Region

    End Class

End Namespace
