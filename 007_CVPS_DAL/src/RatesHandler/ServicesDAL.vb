Namespace RatesHandler

    ''' <summary>
    ''' Add-on services (table Service) with their groups (ServiceGroup), and the services ordered on a ticket
    ''' (TicketServiceInformation, by ParkingTransID).
    ''' </summary>
    Public Class ServicesDAL
        Inherits GenericDALv2(Of Service)

        ''' <summary>
        ''' All services, each with its group's description.
        ''' </summary>
        Public Function RetrieveServices() As List(Of Service)
            Return GetListFromCommand(New SqlCommand("SELECT s.*, g.ServiceGroupDesc FROM Service s LEFT JOIN ServiceGroup g ON g.ServiceGroupID = s.ServiceGroupID ORDER BY s.ServiceDesc"), "")
        End Function

        Public Function RetrieveServiceGroups() As List(Of ServiceGroup)
            Return GetListFromCommand(Of ServiceGroup)(New SqlCommand("SELECT g.* FROM ServiceGroup g ORDER BY g.ServiceGroupDesc"), "")
        End Function

        Public Function RetrieveServiceGroup(ServiceGroupID As Integer) As ServiceGroup
            Dim cmd As New SqlCommand("SELECT g.* FROM ServiceGroup g WHERE g.ServiceGroupID = @ServiceGroupID")
            cmd.Parameters.AddWithValue("@ServiceGroupID", ServiceGroupID)
            Return GetItemFromCommand(Of ServiceGroup)(cmd, "")
        End Function

        ''' <summary>
        ''' The services on the ticket ParkingTransID, in the order they were recorded.
        ''' </summary>
        Public Function RetrieveTicketServices(ParkingTransID As Long, Optional ConnectionString As String = "", Optional conn As SqlConnection = Nothing) As List(Of TicketServiceInformation)
            Dim cmd As New SqlCommand("SELECT t.* FROM TicketServiceInformation t WHERE t.ParkingTransID = @ParkingTransID ORDER BY t.ParkingServiceID") With {.Connection = conn}
            cmd.Parameters.AddWithValue("@ParkingTransID", ParkingTransID)
            Return GetListFromCommand(Of TicketServiceInformation)(cmd, ConnectionString)
        End Function

        ''' <summary>
        ''' Makes Services the services of the ticket ParkingTransID (an empty list removes them all); each gets its
        ''' new ParkingServiceID.
        ''' </summary>
        Public Function UpdateTicketServices(ParkingTransID As Long, Services As List(Of TicketServiceInformation), Optional ConnectionString As String = "") As Boolean
            RatesSql.DeleteWhere("TicketServiceInformation", "ParkingTransID", ParkingTransID, Nothing, ConnectionString)
            For Each s As TicketServiceInformation In Services
                If Not RatesSql.Save(s, "TicketServiceInformation", "ParkingServiceID", Enums.Actions.Insert, "", Nothing, ConnectionString,
                                     Extra:=New SqlParameter("@ParkingTransID", ParkingTransID)) Then Return False
            Next
            Return True
        End Function

        ''' <summary>
        ''' Saves a service by Action (Insert sets ServiceID).
        ''' </summary>
        Public Function AddUpdateOrDeleteService(Service As Service, Action As Enums.Actions, AUI As AuthenticatedUserInformation) As Boolean
            Return RatesSql.Save(Service, "Service", "ServiceID", Action, If(AUI?.Username, ""), Nothing, "", Skip:={"ServiceGroupDesc"})
        End Function

        ''' <summary>
        ''' Saves a service group by Action (Insert sets ServiceGroupID).
        ''' </summary>
        Public Function AddUpdateOrDeleteServiceGroup(ServiceGroup As ServiceGroup, Action As Enums.Actions, AUI As AuthenticatedUserInformation) As Boolean
            Return RatesSql.Save(ServiceGroup, "ServiceGroup", "ServiceGroupID", Action, If(AUI?.Username, ""), Nothing, "")
        End Function

    End Class

End Namespace
