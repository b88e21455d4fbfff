Imports System.Runtime.Serialization

Namespace CVPS_Objects

''' <summary>
''' An online validation of a ticket, waiting for its lot (ClientID) to apply it and report the end result
''' (SyncService).
''' </summary>
<DataContract()> _
Public Class SubmittedValidation
    <DataMember()> Public Property SubmittedValidationID As Long
    <DataMember()> Public Property ClientID As String
    <DataMember()> Public Property TicketNumber As String
    <DataMember()> Public Property DiscountID As Integer
    <DataMember()> Public Property EndResult As String
End Class

End Namespace
