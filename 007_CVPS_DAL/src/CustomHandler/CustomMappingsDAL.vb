Namespace CustomHandler

    ''' <summary>
    ''' The custom providers (table CustomProviderItem) as the fee and payment code maps them.
    ''' </summary>
    Public Class CustomMappingsDAL
        Inherits GenericDALv2(Of CustomProviderItem)

        ''' <summary>
        ''' The custom provider CustomProviderID (0: all of them), only those marked IsDefault when OnlyDefault.
        ''' </summary>
        Public Function RetrieveCustomProviders(CustomProviderID As Integer, OnlyDefault As Boolean) As List(Of CustomProviderItem)
            Dim cmd As New SqlCommand("SELECT c.* FROM CustomProviderItem c WHERE (@CustomProviderID = 0 OR c.CustomProviderID = @CustomProviderID)" &
                                      If(OnlyDefault, " AND c.IsDefault = @IsDefault", "") & " ORDER BY c.CustomProviderID")
            cmd.Parameters.AddWithValue("@CustomProviderID", CustomProviderID)
            cmd.Parameters.AddWithValue("@IsDefault", True)
            Return GetListFromCommand(cmd)
        End Function

    End Class

End Namespace
