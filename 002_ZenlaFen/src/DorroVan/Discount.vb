' Serializable record of a discount: its group, flat fee, percentage, rate, complimentary hours,
' scan codes and access rules.
Namespace CVPS_Objects
<Serializable()> Public Class Discount
    Public Property DiscountID() As Integer
    Public Property DiscountGroupID() As Integer
    Public Property DiscountDesc() As String
    Public Property DiscountGroupDesc() As String
    Public Property DiscountFlatFee() As Decimal
    Public Property DiscountPercentage() As Decimal
    Public Property DiscountRateID() As Integer
    Public Property DiscountComplimentaryHours() As Decimal
    Public Property Notes() As String
    Public Property ScanNumber() As String

    Public Property IsActive() As Boolean
    Public Property IsManuallySelectable() As Boolean
    Public Property AccessLevel() As CommonUtilities.Enums.AccessLevel

    ''' <summary>
    ''' Only these two flags have explicit False defaults; the other Booleans and numbers start at
    ''' their type's default, and strings start at Nothing.
    ''' </summary>
    Public Property IsExpanded() As Boolean = False
    Public Property IsEditable() As Boolean = False

    Public Property ValidHours() As Integer

    Public Property RequirePlayerCard() As Boolean
    Public Property SelfParkingCode() As String
    Public Property ScanCode() As String

End Class
End Namespace
