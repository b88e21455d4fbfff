Imports CommonUtilities.SerializationHelper
Imports ZenlaFen.CVPS_Objects

Public Class ObjectModelTests

    <Fact>
    Public Sub TicketInformation_GoesOverTheWireWithItsDiscounts()
        ' The ticket carries scalar fields, a date and a nested discount list, so the round trip
        ' below covers each kind of member.
        Dim ticket As New TicketInformation With {.TicketNumber = "A100", .ParkingTransID = 42, .ArrivalDateTime = New Date(2026, 12, 1, 8, 30, 0)}
        ticket.Discounts = New List(Of TicketDiscountInformation) From {New TicketDiscountInformation With {.TicketDiscountInformationID = 7}}

        ' Serialize then Deserialize builds a separate object, so each assertion compares what
        ' survived the round trip.
        Dim copy As TicketInformation = SerializationHelpers.Deserialize(Of TicketInformation)(SerializationHelpers.Serialize(ticket))

        Assert.Equal("A100", copy.TicketNumber)
        Assert.Equal(42L, copy.ParkingTransID)
        Assert.Equal(ticket.ArrivalDateTime, copy.ArrivalDateTime)
        Assert.Equal(7, copy.Discounts.Single().TicketDiscountInformationID)
    End Sub

    <Fact>
    Public Sub PermissionViewModel_ParentIsMixedWhenAnyChildIsMixed()
        Dim root As New PermissionViewModel("root")
        Dim middle As New PermissionViewModel("middle")
        Dim leaf As New PermissionViewModel("leaf")
        middle.Children.AddRange({leaf, New PermissionViewModel("other")})
        root.Children.AddRange({New PermissionViewModel("first"), middle, New PermissionViewModel("last")})
        ' Initialize runs after the whole tree is built and before any IsChecked change, so the
        ' assertions below rely on it having seen every child.
        root.Initialize()

        root.IsChecked = True
        Assert.True(leaf.IsChecked)

        leaf.IsChecked = False
        ' Null is the mixed state: middle's two children now differ, and root takes Null from
        ' middle even though first and last stay checked.
        Assert.Null(middle.IsChecked)
        Assert.Null(root.IsChecked)

        leaf.IsChecked = True
        ' With every leaf checked again, the mixed state clears upward and root is True.
        Assert.True(root.IsChecked)
    End Sub

End Class
