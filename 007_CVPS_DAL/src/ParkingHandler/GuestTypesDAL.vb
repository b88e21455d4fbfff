Namespace ParkingHandler

    ''' <summary>
    ''' Guest types (table GuestType) and the system guest types (table SystemGuestType).
    ''' </summary>
    Public Class GuestTypesDAL
        Inherits GenericDALv2(Of GuestType)

        ''' <summary>
        ''' All guest types.
        ''' </summary>
        Public Function RetrieveGuestTypes(ConnectionString As String) As List(Of GuestType)
            Return GetListFromCommand(ParkingSql.Command("SELECT t.* FROM GuestType t ORDER BY t.GuestTypeID", Nothing), ConnectionString)
        End Function

        ''' <summary>
        ''' The guest type GuestTypeID, or Nothing.
        ''' </summary>
        Public Function RetrieveGuestType(GuestTypeID As Integer, Optional ConnectionString As String = "") As GuestType
            Return GetItemFromCommand(ParkingSql.Command("SELECT t.* FROM GuestType t WHERE t.GuestTypeID = @GuestTypeID", Nothing, "@GuestTypeID", GuestTypeID), ConnectionString)
        End Function

        ''' <summary>
        ''' The guest type used as the default (UseAsDefault; the first one if several are), or Nothing.
        ''' </summary>
        Public Function RetrieveDefaultGuestType(ConnectionString As String) As GuestType
            Return GetItemFromCommand(ParkingSql.Command("SELECT t.* FROM GuestType t WHERE t.UseAsDefault = @UseAsDefault ORDER BY t.GuestTypeID", Nothing, "@UseAsDefault", True), ConnectionString)
        End Function

        ''' <summary>
        ''' All system guest types.
        ''' </summary>
        Public Function RetrieveSystemGuestTypes() As List(Of SystemGuestType)
            Return GetListFromCommand(Of SystemGuestType)(ParkingSql.Command("SELECT t.* FROM SystemGuestType t ORDER BY t.SystemGuestTypeID", Nothing), "")
        End Function

        ''' <summary>
        ''' The system guest type SystemGuestTypeID, or Nothing.
        ''' </summary>
        Public Function RetrieveSystemGuestType(SystemGuestTypeID As Integer) As SystemGuestType
            Return GetItemFromCommand(Of SystemGuestType)(ParkingSql.Command("SELECT t.* FROM SystemGuestType t WHERE t.SystemGuestTypeID = @SystemGuestTypeID", Nothing, "@SystemGuestTypeID", SystemGuestTypeID), "")
        End Function

        ''' <summary>
        ''' Insert adds the guest type (setting GuestTypeID), Update writes it by GuestTypeID, Delete removes it.
        ''' ReturnValue is set to the GuestTypeID written (0 when no row was). Returns whether a row was written.
        ''' </summary>
        Public Function AddUpdateOrDeleteGuestType(GuestType As GuestType, Action As Enums.Actions, UserName As String, ByRef ReturnValue As Integer, Optional ConnectionString As String = "") As Boolean
            ReturnValue = 0
            Dim cmd As SqlCommand = ParkingSql.Save(GuestType, "GuestType", "GuestTypeID", Action, Nothing)
            If cmd Is Nothing Then Return False
            If Action = Enums.Actions.Insert Then
                ObjectRows.SetId(GuestType, "GuestTypeID", GetValueFromCommand(cmd, ConnectionString))
            ElseIf GetValueNonQueryFromCommand(cmd, ConnectionString) = "0" Then
                Return False
            End If
            ReturnValue = GuestType.GuestTypeID
            Return True
        End Function

    End Class

End Namespace
