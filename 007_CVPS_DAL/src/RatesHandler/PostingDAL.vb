Namespace RatesHandler

    ''' <summary>
    ''' Room charges posted to the hotel (table Posting; Posted 1 = posted, 3 = voided), and their taxes
    ''' (TicketTaxesInformation rows by PostingID).
    ''' </summary>
    Public Class PostingDAL
        Inherits GenericDALv2(Of Posting)

        ''' <summary>
        ''' Saves a posting by Action (Insert sets Posting.PostingID), with AUI's user, else PostedBy, as its
        ''' creator/updater. ErrorCode is 0 when the posting was written, else -1.
        ''' </summary>
        Public Function AddUpdateOrDeletePosting(Posting As Posting, Action As Enums.Actions, ByRef ErrorCode As Integer, Optional AUI As AuthenticatedUserInformation = Nothing,
                                                 Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As Boolean
            Dim ok As Boolean = RatesSql.Save(Posting, "Posting", "PostingID", Action, If(AUI?.Username, Posting.PostedBy), conn, ConnectionString)
            ErrorCode = If(ok, 0, -1)
            Return ok
        End Function

        ''' <summary>
        ''' The postings of the ticket TicketNumber, oldest first.
        ''' </summary>
        Public Function RetrievePostingsByTicketNumber(TicketNumber As String, Optional ConnectionString As String = "", Optional conn As SqlConnection = Nothing) As List(Of Posting)
            Dim cmd As New SqlCommand("SELECT p.* FROM Posting p WHERE p.TicketNumber = @TicketNumber ORDER BY p.PostingID") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@TicketNumber", If(TicketNumber, ""))
            Return GetListFromCommand(cmd, ConnectionString)
        End Function

        ''' <summary>
        ''' The room charges posted (Posted = 1) for the ticket TicketNumber (as its TicketNumber or
        ''' OriginalTicketNumber) on its current visit up to PaidDateTime (all of them when PaidDateTime is not set).
        ''' </summary>
        Public Function GetHotelPostingAmount(TicketNumber As String, PaidDateTime As Date, Optional ConnectionString As String = "", Optional conn As SqlConnection = Nothing) As Decimal
            Dim cmd As New SqlCommand("SELECT COALESCE(SUM(p.PostingAmount), 0) FROM Posting p WHERE (p.TicketNumber = @TicketNumber OR p.OriginalTicketNumber = @TicketNumber) " &
                                      "AND p.Posted = @Posted AND (@PaidDateTime IS NULL OR p.PostedDateTime <= @PaidDateTime)" & ParkingHandler.ParkingSql.InCurrentVisit("p.PostedDateTime")) With {.Connection = conn}
            cmd.Parameters.AddWithValue("@TicketNumber", If(TicketNumber, ""))
            cmd.Parameters.AddWithValue("@Posted", 1)
            cmd.Parameters.AddWithValue("@PaidDateTime", If(PaidDateTime.Year < 1753, DBNull.Value, CObj(PaidDateTime)))
            Return CDec(GetValueFromCommand(cmd, ConnectionString))
        End Function

        ''' <summary>
        ''' Makes Taxes the taxes of the posting PostingID.
        ''' </summary>
        Public Function UpdatePostingTaxes(PostingID As Long, Taxes As List(Of TicketTaxesInformation), Optional ConnectionString As String = "") As Boolean
            RatesSql.DeleteWhere("TicketTaxesInformation", "PostingID", PostingID, Nothing, ConnectionString)
            For Each t As TicketTaxesInformation In Taxes
                If Not RatesSql.Save(t, "TicketTaxesInformation", "", Enums.Actions.Insert, "", Nothing, ConnectionString,
                                     Extra:=New SqlParameter("@PostingID", PostingID)) Then Return False
            Next
            Return True
        End Function

    End Class

End Namespace
