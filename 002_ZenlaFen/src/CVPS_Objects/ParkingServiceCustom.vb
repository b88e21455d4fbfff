Namespace CVPS_Objects

''' <summary>
''' Site-specific fields of one service ordered on a ticket.
''' </summary>
<Serializable()> _
Public Class ParkingServiceCustom
    Inherits Base
    ''' <summary>
    ''' ParkingServiceID ties the fields to one ordered service; the custom fields are numbered from
    ''' 1, unlike ParkingCustom's, which start at 0, and the audit fields come from Base.
    ''' </summary>
    Public Property ParkingServiceID As Long
    Public Property CustomFieldPS1 As String
    Public Property CustomFieldPS2 As String
    Public Property CustomFieldPS3 As String
    Public Property CustomFieldPS4 As String
    Public Property CustomFieldPS5 As String
    Public Property CustomFieldPS6 As String
    Public Property CustomFieldPS7 As String
    Public Property CustomFieldPS8 As String
    Public Property CustomFieldPS9 As String
    Public Property CustomFieldPS10 As String
End Class

End Namespace
