Namespace ReservationsHandler

    ''' <summary>
    ''' Companies of the reservations, handed down to the lots: a company records the lot that took it last (LotID).
    ''' </summary>
    Public Class CompaniesDAL
        Inherits GenericDALv2(Of DataSet)

        ''' <summary>
        ''' The companies that the lot has not taken (their LotID is another lot's, or none).
        ''' </summary>
        Public Function RetrieveCompaniesWithoutBy(LotID As String, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As DataSet
            Dim cmd As New SqlCommand("SELECT c.* FROM Company c WHERE COALESCE(c.LotID, '') <> @LotID ORDER BY c.CompanyID") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@LotID", LotID)
            Return GetDataSetFromCommand(cmd, ConnectionString)
        End Function

        ''' <summary>
        ''' Records that the lot has taken the company; returns whether it was found.
        ''' </summary>
        Public Function UpdateCompanyWithLotID(CompanyID As Long, LotID As String, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As Boolean
            Dim cmd As New SqlCommand("UPDATE Company SET LotID = @LotID WHERE CompanyID = @CompanyID") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@LotID", LotID)
            cmd.Parameters.AddWithValue("@CompanyID", CompanyID)
            Return GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0"
        End Function

    End Class

End Namespace
