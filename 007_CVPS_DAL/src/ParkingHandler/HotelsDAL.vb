Namespace ParkingHandler

    ''' <summary>
    ''' Hotels (table Hotel).
    ''' </summary>
    Public Class HotelsDAL
        Inherits GenericDALv2(Of Hotel)

        ''' <summary>
        ''' The hotel HotelID, or all hotels when HotelID is 0 or less.
        ''' </summary>
        Public Function RetrieveHotels(HotelID As Integer, Optional ConnectionString As String = "") As List(Of Hotel)
            Return GetListFromCommand(ParkingSql.Command("SELECT t.* FROM Hotel t WHERE @HotelID <= 0 OR t.HotelID = @HotelID ORDER BY t.HotelID", Nothing, "@HotelID", HotelID), ConnectionString)
        End Function

        ''' <summary>
        ''' Insert adds the hotel (setting HotelID), Update writes it by HotelID, Delete removes it. ReturnValue is
        ''' set to the HotelID written (0 when no row was). Returns whether a row was written.
        ''' </summary>
        Public Function AddUpdateOrDeleteHotel(Hotel As Hotel, Action As Enums.Actions, Optional ByRef ReturnValue As Integer = 0, Optional ConnectionString As String = "") As Boolean
            ReturnValue = 0
            Dim cmd As SqlCommand = ParkingSql.Save(Hotel, "Hotel", "HotelID", Action, Nothing)
            If cmd Is Nothing Then Return False
            If Action = Enums.Actions.Insert Then
                ObjectRows.SetId(Hotel, "HotelID", GetValueFromCommand(cmd, ConnectionString))
            ElseIf GetValueNonQueryFromCommand(cmd, ConnectionString) = "0" Then
                Return False
            End If
            ReturnValue = Hotel.HotelID
            Return True
        End Function

    End Class

End Namespace
