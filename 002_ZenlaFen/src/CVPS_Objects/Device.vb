' Serializable device record built on Base. It holds identity and type, activation and licence
' dates, model and OS version, the owning property and entry/exit role, and beacon settings.
Imports CommonUtilities

Namespace CVPS_Objects

<Serializable()> _
Public Class Device
    Inherits Base 'Namespace CommonUtilities
    Public Property DeviceID As Integer
    Public Property DeviceName As String
    Public Property MAC As String
    Public Property DeviceTypeName As String
    Public Property DeviceTypeID As Integer
    Public Property Notes As String
    Public Property ActivationCode As String
    ''' <summary>
    ''' Date is a value type, so an expiration that was never set reads Date.MinValue rather than
    ''' Nothing.
    ''' </summary>
    Public Property ActivationExpiration As Date
    Public Property IsActive As Boolean
    Public Property RenewalLicenseDate As Date
    Public Property DeviceModel As String
    Public Property iOSVersion As String
    Public Property PropertyID As Integer
    Public Property EntryExit As String
    'Beacons
    Public Property Major As Integer
    ''' <summary>
    ''' Major and Minor are plain Integers; this class does not check them against any range.
    ''' </summary>
    Public Property Minor As Integer
    Public Property MobileGateVend As Boolean
    Public Property OrderBeaconArea As String
    Public Property ProximityID As String
    Public Property BeaconDistance As String
    Public Property LocationID As String '09072021

End Class
End Namespace
