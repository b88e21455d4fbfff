' Record of one hotel interface message and its response, each with a timestamp, plus the port and
' hotel ID, and it is not marked Serializable.
Namespace CVPS_Objects
Public Class HotelInterfaceBatchTransaction

#Region "Properties"
    Public Property TransactionID As Long
    Public Property Message As String
    Public Property MessageReceivedDateTime As DateTime
    Public Property Port As Integer
    Public Property Response As String
    Public Property ResponseDateTime As DateTime
    Public Property HotelID As Integer

#End Region

End Class
End Namespace
