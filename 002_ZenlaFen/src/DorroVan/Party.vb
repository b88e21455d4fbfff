' Auto-implemented properties describe a party: its time span, size, rate, notes and a hosted
' amount. Nothing ensures that EndDateTime follows StartDateTime.
Namespace CVPS_Objects

    <Serializable()> _
    Public Class Party

        Public Property PartyID() As Integer
        Public Property PartyDesc() As String
        Public Property StartDateTime() As Date
        Public Property EndDateTime() As Date
        Public Property Size() As Integer
        Public Property RateID() As Integer
        Public Property Notes() As String
        Public Property HostedAmount() As Decimal

    End Class
End Namespace
