Namespace CVPS_Objects

''' <summary>
''' Site-specific fields of one parking transaction (ticket).
''' </summary>
<Serializable()> _
Public Class ParkingCustom
    Inherits Base
    ''' <summary>
    ''' ParkingTransID ties these fields to their ticket; an unset Date holds Date.MinValue and an
    ''' unset number holds 0, not Nothing, so readers cannot tell "not set" apart from those values.
    ''' </summary>
    Public Property ParkingTransID As Long
    Public Property CustomField0 As String
    Public Property CustomField1 As String
    Public Property CustomField2 As String
    Public Property CustomField3 As String
    Public Property CustomField4 As String
    Public Property CustomField5 As String
    Public Property CustomField6 As String
    Public Property CustomField7 As String
    Public Property CustomField8 As String
    Public Property CustomField9 As String
    Public Property CustomField10 As String
    Public Property CustomField11 As String
    ''' <summary>
    ''' CustomBinaryField0 is the only binary field and stays Nothing until it is assigned.
    ''' </summary>
    Public Property CustomBinaryField0 As Byte()
    Public Property CashCardNumber As String
    Public Property PatronID As String
    Public Property CheckNumber As String
    Public Property PickupAssignmentDateTime As Date
    Public Property PickupDateTime As Date
    Public Property PickupBy_EmployeeID As Integer
    Public Property PickupCreateDateTime As Date
    ''' <summary>
    ''' IsTicketlessRequest is a String, so any flag value it holds is compared as text.
    ''' </summary>
    Public Property IsTicketlessRequest As String
    Public Property ExternalAPIPropertyID As Integer
End Class

End Namespace
