Namespace ValetHandler

    ''' <summary>
    ''' The vehicle makes, models and colors that a ticket may name (tables VehicleMake, VehicleModel, VehicleColor).
    ''' </summary>
    Public Class VehiclesDAL
        Inherits GenericDALv2(Of VehicleMake)

        ''' <summary>Whether the make MakeID exists.</summary>
        Public Function IsValidVehicleMake(MakeID As Integer, Optional ConnectionString As String = "") As Boolean
            Return Exists("SELECT count(*) FROM VehicleMake WHERE MakeID = @ID", MakeID, ConnectionString)
        End Function

        ''' <summary>Whether the model ModelID exists.</summary>
        Public Function IsValidVehicleModel(ModelID As Integer, Optional ConnectionString As String = "") As Boolean
            Return Exists("SELECT count(*) FROM VehicleModel WHERE ModelID = @ID", ModelID, ConnectionString)
        End Function

        ''' <summary>Whether the color ColorID exists.</summary>
        Public Function IsValidVehicleColor(ColorID As Integer, Optional ConnectionString As String = "") As Boolean
            Return Exists("SELECT count(*) FROM VehicleColor WHERE ColorID = @ID", ColorID, ConnectionString)
        End Function

        Private Function Exists(Sql As String, ID As Integer, ConnectionString As String) As Boolean
            Dim cmd As New SqlCommand(Sql)
            cmd.Parameters.AddWithValue("@ID", ID)
            Return CInt(GetValueFromCommand(cmd, ConnectionString)) > 0
        End Function

    End Class

End Namespace
