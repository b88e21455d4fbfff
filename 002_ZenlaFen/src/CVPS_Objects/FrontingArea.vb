' Serializable snapshot of one fronting area, holding valet counts and minutes for groups A, B and
' C plus how many fronts are waiting and how many valets are logged in.
Namespace CVPS_Objects
<System.Serializable> _
Public Class FrontingArea
    Public Property AreaID As Integer
    Public Property AreaDesc As String
    Public Property GroupAValets As Integer
    Public Property GroupAMinutes As Integer
    Public Property GroupBValets As Integer
    Public Property GroupBMinutes As Integer
    Public Property GroupCValets As Integer
    Public Property GroupCMinutes As Integer
    Public Property FrontsWaiting As Integer
    Public Property ValetsLoggedIn As Integer

End Class
End Namespace
