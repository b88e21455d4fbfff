Namespace SystemHandler

    ''' <summary>
    ''' Online validations submitted for a lot (SubmittedValidation), closed by the lot through the sync service.
    ''' </summary>
    Public Class OnlineValidationsDAL
        Inherits GenericDALv2(Of SubmittedValidation)

        ''' <summary>
        ''' The lot's validations that have no end result yet.
        ''' </summary>
        Public Function RetrieveSubmittedValidations(ClientID As String, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As List(Of SubmittedValidation)
            Dim cmd As New SqlCommand("SELECT * FROM SubmittedValidation WHERE ClientID = @ClientID AND EndResult IS NULL ORDER BY SubmittedValidationID") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@ClientID", ClientID)
            Return GetListFromCommand(cmd, ConnectionString)
        End Function

        ''' <summary>
        ''' Stores the lot's end result on the validation; returns whether it was found.
        ''' </summary>
        Public Function CompleteSubmittedValidation(SubmittedValidationID As String, EndResult As String, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As Boolean
            Dim cmd As New SqlCommand("UPDATE SubmittedValidation SET EndResult = @EndResult WHERE SubmittedValidationID = CAST(@SubmittedValidationID AS bigint)") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@EndResult", If(CObj(EndResult), DBNull.Value))
            cmd.Parameters.AddWithValue("@SubmittedValidationID", SubmittedValidationID)
            Return GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0"
        End Function

    End Class

End Namespace
