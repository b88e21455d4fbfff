Namespace SystemHandler

    ''' <summary>
    ''' Online validations submitted for a lot (SubmittedValidation), closed by the lot through the sync service.
    ''' </summary>
    Public Class OnlineValidationsDAL
        Inherits GenericDALv2(Of SubmittedValidation)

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
