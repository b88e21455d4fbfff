Namespace SystemHandler

    ''' <summary>
    ''' Custom providers (table CustomProviderItem).
    ''' </summary>
    Public Class CustomProvidersDAL
        Inherits GenericDALv2(Of CustomProviderItem)

        ''' <summary>
        ''' The custom providers marked IsDefault.
        ''' </summary>
        Public Function RetrieveDefaultCustomProviders(Optional conn As SqlConnection = Nothing) As List(Of CustomProviderItem)
            ' Rows come back in CustomProviderID order, and any conn given is attached to the
            ' command.
            Dim cmd As New SqlCommand("SELECT c.* FROM CustomProviderItem c WHERE c.IsDefault = @IsDefault ORDER BY c.CustomProviderID") With {.Connection = conn}
            ' Rows whose IsDefault is false or NULL fail this comparison and are left out.
            cmd.Parameters.AddWithValue("@IsDefault", True)
            ' No ConnectionString argument is offered, so the empty string passed here equals the
            ' other methods' default.
            Return GetListFromCommand(cmd, "")
        End Function

    End Class

End Namespace
