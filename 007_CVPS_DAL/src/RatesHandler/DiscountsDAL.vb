Namespace RatesHandler

    ''' <summary>
    ''' Discounts (table Discount) with their groups (DiscountGroup) and reasons (DiscountReason); validations sold
    ''' to companies (DiscountSold, DiscountCompany): each issue holds the validation numbers SequentialNumberStart
    ''' to SequentialNumberEnd, and the prints of a multi-use one are DiscountSoldPrinted rows; and the discounts on
    ''' a ticket (TicketDiscountInformation, by ParkingTransID).
    ''' </summary>
    Public Class DiscountsDAL
        Inherits GenericDALv2(Of Discount)

        Private Const DiscountSql As String = "SELECT d.*, g.DiscountGroupDesc FROM Discount d LEFT JOIN DiscountGroup g ON g.DiscountGroupID = d.DiscountGroupID"
        Private Const DiscountSoldSql As String = "SELECT s.*, d.DiscountDesc, c.CompanyName AS DiscountCompanyName FROM DiscountSold s " &
                                                  "LEFT JOIN Discount d ON d.DiscountID = s.DiscountID LEFT JOIN DiscountCompany c ON c.DiscountCompanyID = s.DiscountCompanyID"

        ''' <summary>
        ''' The discount DiscountID, or Nothing.
        ''' </summary>
        Public Function RetrieveDiscount(DiscountID As Integer, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As Discount
            Dim cmd As New SqlCommand(DiscountSql & " WHERE d.DiscountID = @DiscountID") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@DiscountID", DiscountID)
            Return GetItemFromCommand(cmd, ConnectionString)
        End Function

        ''' <summary>
        ''' The discounts; JustActive and ManuallySelectable are "" (either), "Y" or "N".
        ''' </summary>
        Public Function RetrieveDiscounts(Optional JustActive As String = "", Optional ManuallySelectable As String = "", Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As List(Of Discount)
            Dim cmd As New SqlCommand(DiscountSql & " WHERE 1 = 1") With {.Connection = conn}
            If UCase(JustActive) = "Y" OrElse UCase(JustActive) = "N" Then
                cmd.CommandText &= " AND d.IsActive = @IsActive"
                cmd.Parameters.AddWithValue("@IsActive", UCase(JustActive) = "Y")
            End If
            If UCase(ManuallySelectable) = "Y" OrElse UCase(ManuallySelectable) = "N" Then
                cmd.CommandText &= " AND d.IsManuallySelectable = @IsManuallySelectable"
                cmd.Parameters.AddWithValue("@IsManuallySelectable", UCase(ManuallySelectable) = "Y")
            End If
            cmd.CommandText &= " ORDER BY d.DiscountDesc"
            Return GetListFromCommand(cmd, ConnectionString)
        End Function

        ''' <summary>
        ''' The discount whose ScanCode is ScanCode, or Nothing.
        ''' </summary>
        Public Function RetrieveDiscountByScanCode(ScanCode As String, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As Discount
            Dim cmd As New SqlCommand(DiscountSql & " WHERE d.ScanCode = @ScanCode ORDER BY d.DiscountID") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@ScanCode", If(ScanCode, ""))
            Return GetItemFromCommand(cmd, ConnectionString)
        End Function

        ''' <summary>
        ''' The discount of the validation ValidationNumber: that of the issue whose range holds the number, when
        ''' the issue has not expired (else Nothing). Its ScanNumber is the validation number, which is what a
        ''' ticket's DiscountNumber then records.
        ''' </summary>
        Public Function RetrieveDiscountValidation(ValidationNumber As Integer, Optional ConnectionString As String = "") As Discount
            Dim cmd As New SqlCommand(DiscountSql & " JOIN DiscountSold s ON s.DiscountID = d.DiscountID " &
                                      "WHERE @ValidationNumber BETWEEN s.SequentialNumberStart AND s.SequentialNumberEnd " &
                                      "AND (s.ExpirationDateTime IS NULL OR s.ExpirationDateTime >= getdate()) ORDER BY s.DiscountIssueID DESC")
            cmd.Parameters.AddWithValue("@ValidationNumber", ValidationNumber)
            Dim d As Discount = GetItemFromCommand(cmd, ConnectionString)
            If d IsNot Nothing Then d.ScanNumber = ValidationNumber.ToString()
            Return d
        End Function

        ''' <summary>
        ''' The issue DiscountIssueID, or, when that is not above 0, the latest issue whose range holds
        ''' ValidationNumber; Nothing when there is none.
        ''' </summary>
        Public Function RetrieveDiscountSold(DiscountIssueID As Integer, ValidationNumber As Integer, Optional ConnectionString As String = "") As DiscountSold
            Dim cmd As New SqlCommand(DiscountSoldSql & " WHERE s.DiscountIssueID = @DiscountIssueID OR (@DiscountIssueID <= 0 AND " &
                                      "@ValidationNumber BETWEEN s.SequentialNumberStart AND s.SequentialNumberEnd) ORDER BY s.DiscountIssueID DESC")
            cmd.Parameters.AddWithValue("@DiscountIssueID", DiscountIssueID)
            cmd.Parameters.AddWithValue("@ValidationNumber", ValidationNumber)
            Return GetItemFromCommand(Of DiscountSold)(cmd, ConnectionString)
        End Function

        ''' <summary>
        ''' All issues, newest first.
        ''' </summary>
        Public Function RetrieveDiscountsSold() As List(Of DiscountSold)
            Return GetListFromCommand(Of DiscountSold)(New SqlCommand(DiscountSoldSql & " ORDER BY s.DiscountIssueID DESC"), "")
        End Function

        ''' <summary>
        ''' The print of validation ValidationNumber of the issue DiscountIssueID, or Nothing.
        ''' </summary>
        Public Function RetrieveDiscountSoldPrinted(DiscountIssueID As Integer, ValidationNumber As Integer, Optional ConnectionString As String = "") As DiscountSoldPrinted
            Dim cmd As New SqlCommand("SELECT p.* FROM DiscountSoldPrinted p WHERE p.DiscountIssueID = @DiscountIssueID AND p.SequentialNumber = @SequentialNumber")
            cmd.Parameters.AddWithValue("@DiscountIssueID", DiscountIssueID)
            cmd.Parameters.AddWithValue("@SequentialNumber", ValidationNumber)
            Return GetItemFromCommand(Of DiscountSoldPrinted)(cmd, ConnectionString)
        End Function

        ''' <summary>
        ''' The first validation number no issue holds yet (1 when there is none): numbers from it on are not valid.
        ''' </summary>
        Public Function GetNextValidationNumber(Optional ConnectionString As String = "") As Integer
            Return CInt(GetValueFromCommand(New SqlCommand("SELECT COALESCE(MAX(SequentialNumberEnd), 0) + 1 FROM DiscountSold"), ConnectionString))
        End Function

        ''' <summary>
        ''' Whether a ticket's discount already records ValidationCode as its DiscountNumber.
        ''' </summary>
        Public Function IsValidationUsed(ValidationCode As String, Optional ConnectionString As String = "") As Boolean
            Dim cmd As New SqlCommand("SELECT COUNT(*) FROM TicketDiscountInformation WHERE DiscountNumber = @DiscountNumber")
            cmd.Parameters.AddWithValue("@DiscountNumber", If(ValidationCode, ""))
            Return CInt(GetValueFromCommand(cmd, ConnectionString)) > 0
        End Function

        Public Function RetrieveDiscountGroups() As List(Of DiscountGroup)
            Return GetListFromCommand(Of DiscountGroup)(New SqlCommand("SELECT g.* FROM DiscountGroup g ORDER BY g.DiscountGroupDesc"), "")
        End Function

        Public Function RetrieveDiscountGroup(DiscountGroupID As Integer) As DiscountGroup
            Dim cmd As New SqlCommand("SELECT g.* FROM DiscountGroup g WHERE g.DiscountGroupID = @DiscountGroupID")
            cmd.Parameters.AddWithValue("@DiscountGroupID", DiscountGroupID)
            Return GetItemFromCommand(Of DiscountGroup)(cmd, "")
        End Function

        Public Function RetrieveDiscountReasons() As List(Of DiscountReason)
            Return GetListFromCommand(Of DiscountReason)(New SqlCommand("SELECT r.* FROM DiscountReason r ORDER BY r.DiscountReasonDesc"), "")
        End Function

        Public Function RetrieveDiscountReason(DiscountReasonID As Integer) As DiscountReason
            Dim cmd As New SqlCommand("SELECT r.* FROM DiscountReason r WHERE r.DiscountReasonID = @DiscountReasonID")
            cmd.Parameters.AddWithValue("@DiscountReasonID", DiscountReasonID)
            Return GetItemFromCommand(Of DiscountReason)(cmd, "")
        End Function

        Public Function RetrieveDiscountCompanies(Optional ConnectionString As String = "") As List(Of DiscountCompany)
            Return GetListFromCommand(Of DiscountCompany)(New SqlCommand("SELECT c.* FROM DiscountCompany c ORDER BY c.CompanyName"), ConnectionString)
        End Function

        Public Function RetrieveDiscountCompany(DiscountCompanyID As Integer) As DiscountCompany
            Dim cmd As New SqlCommand("SELECT c.* FROM DiscountCompany c WHERE c.DiscountCompanyID = @DiscountCompanyID")
            cmd.Parameters.AddWithValue("@DiscountCompanyID", DiscountCompanyID)
            Return GetItemFromCommand(Of DiscountCompany)(cmd, "")
        End Function

        ''' <summary>
        ''' The discounts on the ticket ParkingTransID, in the order they were recorded.
        ''' </summary>
        Public Function RetrieveTicketDiscounts(ParkingTransID As Long, Optional ConnectionString As String = "", Optional conn As SqlConnection = Nothing) As List(Of TicketDiscountInformation)
            Dim cmd As New SqlCommand("SELECT t.* FROM TicketDiscountInformation t WHERE t.ParkingTransID = @ParkingTransID ORDER BY t.TicketDiscountInformationID") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@ParkingTransID", ParkingTransID)
            Return GetListFromCommand(Of TicketDiscountInformation)(cmd, ConnectionString)
        End Function

        ''' <summary>
        ''' Makes Discounts the discounts of the ticket ParkingTransID (an empty list removes them all). A discount
        ''' with no recorder gets AUI's user and the time; each gets its new TicketDiscountInformationID.
        ''' </summary>
        Public Function UpdateTicketDiscounts(ParkingTransID As Long, Discounts As List(Of TicketDiscountInformation), AUI As AuthenticatedUserInformation, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As Boolean
            RatesSql.DeleteWhere("TicketDiscountInformation", "ParkingTransID", ParkingTransID, conn, ConnectionString)
            For Each d As TicketDiscountInformation In Discounts
                If d.RecordedUserID <= 0 AndAlso AUI IsNot Nothing Then d.RecordedUserID = AUI.UserID
                If d.RecordedDatetime = Date.MinValue Then d.RecordedDatetime = Now
                If Not RatesSql.Save(d, "TicketDiscountInformation", "TicketDiscountInformationID", Enums.Actions.Insert, "", conn, ConnectionString,
                                     Extra:=New SqlParameter("@ParkingTransID", ParkingTransID)) Then Return False
            Next
            Return True
        End Function

        ''' <summary>
        ''' Saves a discount by Action (Insert sets DiscountID; Delete clears IsActive; PermanentDelete removes it).
        ''' </summary>
        Public Function AddUpdateOrDeleteDiscounts(Discount As Discount, Action As Enums.Actions, UserName As String) As Boolean
            Return RatesSql.Save(Discount, "Discount", "DiscountID", Action, UserName, Nothing, "", "IsActive", {"DiscountGroupDesc"})
        End Function

        ''' <summary>
        ''' Saves an issue of validations by Action (Insert sets DiscountIssueID; Delete sets IsActive to 0;
        ''' PermanentDelete removes it).
        ''' </summary>
        Public Function AddUpdateOrDeleteDiscountSold(DiscountSold As DiscountSold, Action As Enums.Actions, UserName As String) As Boolean
            Return RatesSql.Save(DiscountSold, "DiscountSold", "DiscountIssueID", Action, UserName, Nothing, "", "IsActive", {"DiscountDesc", "DiscountCompanyName"})
        End Function

        Public Function AddUpdateOrDeleteDiscountGroup(DiscountGroup As DiscountGroup, Action As Enums.Actions, UserName As String) As Boolean
            Return RatesSql.Save(DiscountGroup, "DiscountGroup", "DiscountGroupID", Action, UserName, Nothing, "")
        End Function

        Public Function AddUpdateOrDeleteDiscountReason(DiscountReason As DiscountReason, Action As Enums.Actions, UserName As String) As Boolean
            Return RatesSql.Save(DiscountReason, "DiscountReason", "DiscountReasonID", Action, UserName, Nothing, "")
        End Function

        ''' <summary>
        ''' Saves a company by Action (Insert sets DiscountCompanyID, and CreationDateTime when it is unset).
        ''' </summary>
        Public Function AddUpdateOrDeleteDiscountCompany(DiscountCompany As DiscountCompany, Action As Enums.Actions, UserName As String) As Boolean
            If Action = Enums.Actions.Insert AndAlso DiscountCompany.CreationDateTime = Date.MinValue Then DiscountCompany.CreationDateTime = Now
            Return RatesSql.Save(DiscountCompany, "DiscountCompany", "DiscountCompanyID", Action, UserName, Nothing, "")
        End Function

    End Class

End Namespace
