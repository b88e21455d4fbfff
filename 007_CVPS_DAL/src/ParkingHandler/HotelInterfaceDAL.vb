Namespace ParkingHandler

    ''' <summary>
    ''' The queue of messages to a hotel's PMS interface in batch mode (table HotelInterfaceBatchTransaction): the
    ''' interface sets MessageReceivedDateTime when it takes a message, and Response and ResponseDateTime when it
    ''' answers.
    ''' </summary>
    Public Class HotelInterfaceDAL
        Inherits GenericDALv2(Of HotelInterfaceBatchTransaction)

        ''' <summary>
        ''' Insert queues the message (setting TransactionID), Update writes it by TransactionID, Delete removes it.
        ''' Returns whether a row was written.
        ''' </summary>
        Public Function AddUpdateOrDeleteHotelInterfaceBatchTransaction(Transaction As HotelInterfaceBatchTransaction, Action As Enums.Actions, conn As SqlConnection) As Boolean
            Dim cmd As SqlCommand = ParkingSql.Save(Transaction, "HotelInterfaceBatchTransaction", "TransactionID", Action, conn)
            If cmd Is Nothing Then Return False
            If Action <> Enums.Actions.Insert Then Return GetValueNonQueryFromCommand(cmd, "") <> "0"
            ObjectRows.SetId(Transaction, "TransactionID", GetValueFromCommand(cmd, ""))
            Return True
        End Function

        ''' <summary>
        ''' The queued messages of the hotel HotelID and with the id TransactionID (0: any of either): all of them,
        ''' those not yet taken, or those not yet answered, as RetrievalType says.
        ''' </summary>
        Public Function RetrieveHotelInterfaceBatchTransactions(RetrievalType As Enums.HotelInterfaceBatchRetrievalType, HotelID As Integer, TransactionID As Integer, ConnectionString As String) As List(Of HotelInterfaceBatchTransaction)
            Dim cmd As SqlCommand = ParkingSql.Command("SELECT t.* FROM HotelInterfaceBatchTransaction t WHERE (@HotelID <= 0 OR t.HotelID = @HotelID) AND (@TransactionID <= 0 OR t.TransactionID = @TransactionID) " &
                                                       "AND (@RetrievalType = 0 OR (@RetrievalType = 1 AND t.MessageReceivedDateTime IS NULL) OR (@RetrievalType = 2 AND t.ResponseDateTime IS NULL)) ORDER BY t.TransactionID", Nothing,
                                                       "@HotelID", HotelID, "@TransactionID", TransactionID, "@RetrievalType", CInt(RetrievalType))
            Return GetListFromCommand(cmd, ConnectionString)
        End Function

    End Class

End Namespace
