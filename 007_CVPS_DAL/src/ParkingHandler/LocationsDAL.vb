Namespace ParkingHandler

    ''' <summary>
    ''' Locations (table Location).
    ''' </summary>
    Public Class LocationsDAL
        Inherits GenericDALv2(Of Location)

        ''' <summary>
        ''' The location LocationID, or all locations when LocationID is 0 or less.
        ''' </summary>
        Public Function RetrieveLocations(LocationID As Integer, ConnectionString As String, conn As SqlConnection) As List(Of Location)
            Return GetListFromCommand(ParkingSql.Command("SELECT t.* FROM Location t WHERE @LocationID <= 0 OR t.LocationID = @LocationID ORDER BY t.LocationID", conn, "@LocationID", LocationID), ConnectionString)
        End Function

        ''' <summary>
        ''' Insert adds the location (setting LocationID), Update writes it by LocationID, Delete removes it.
        ''' Returns whether a row was written.
        ''' </summary>
        Public Function AddUpdateOrDeleteLocation(Location As Location, Action As Enums.Actions, UserName As String) As Boolean
            Dim cmd As SqlCommand = ParkingSql.Save(Location, "Location", "LocationID", Action, Nothing)
            If cmd Is Nothing Then Return False
            If Action <> Enums.Actions.Insert Then Return GetValueNonQueryFromCommand(cmd, "") <> "0"
            ObjectRows.SetId(Location, "LocationID", GetValueFromCommand(cmd, ""))
            Return True
        End Function

    End Class

End Namespace
