' Links a vehicle to a driver by their master IDs through three pass-through properties.
Namespace CVPS_Objects
''' <summary>
''' Unlike the classes above, this class is not marked Serializable.
''' </summary>
Public Class Vehicle_Driver

    ''' <summary>
    ''' This ID is a String while the two linked IDs are Long, so comparing it with numeric IDs
    ''' needs a conversion.
    ''' </summary>
    Private _MasterVehicleDriverID As String
    Private _MasterVehicleID As Long
    Private _MasterDriverID As Long

    Public Property MasterVehicleDriverID As String
        Get
            Return _MasterVehicleDriverID
        End Get
        Set(value As String)
            _MasterVehicleDriverID = value
        End Set
    End Property

    Public Property MasterVehicleID As Long
        Get
            Return _MasterVehicleID
        End Get
        Set(value As Long)
            _MasterVehicleID = value
        End Set
    End Property

    Public Property MasterDriverID As Long
        Get
            Return _MasterDriverID
        End Get
        Set(value As Long)
            _MasterDriverID = value
        End Set
    End Property

End Class
End Namespace
