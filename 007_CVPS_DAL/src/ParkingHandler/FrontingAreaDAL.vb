Namespace ParkingHandler

    ''' <summary>
    ''' The valet staffing of the fronting areas (table FrontingArea, one row per AreaID).
    ''' </summary>
    Public Class FrontingAreaDAL
        Inherits GenericDALv2(Of FrontingArea)

        ''' <summary>
        ''' The fronting area of the area AreaID (an empty list when it has none).
        ''' </summary>
        Public Function RetrieveFrontingAreas(AreaID As Integer) As List(Of FrontingArea)
            Return GetListFromCommand(ParkingSql.Command("SELECT t.* FROM FrontingArea t WHERE t.AreaID = @AreaID", Nothing, "@AreaID", AreaID), "")
        End Function

        ''' <summary>
        ''' Insert adds the fronting area of its AreaID, Update writes it by AreaID, Delete removes it. Returns
        ''' whether a row was written.
        ''' </summary>
        Public Function AddUpdateOrDeleteFrontingArea(FrontingArea As FrontingArea, Action As Enums.Actions, UserName As String) As Boolean
            Dim sql As String
            Select Case Action
                Case Enums.Actions.Insert
                    sql = "INSERT INTO FrontingArea (AreaID, AreaDesc, GroupAValets, GroupAMinutes, GroupBValets, GroupBMinutes, GroupCValets, GroupCMinutes, FrontsWaiting, ValetsLoggedIn) " &
                          "VALUES (@AreaID, @AreaDesc, @GroupAValets, @GroupAMinutes, @GroupBValets, @GroupBMinutes, @GroupCValets, @GroupCMinutes, @FrontsWaiting, @ValetsLoggedIn)"
                Case Enums.Actions.Update
                    sql = "UPDATE FrontingArea SET AreaDesc = @AreaDesc, GroupAValets = @GroupAValets, GroupAMinutes = @GroupAMinutes, GroupBValets = @GroupBValets, GroupBMinutes = @GroupBMinutes, " &
                          "GroupCValets = @GroupCValets, GroupCMinutes = @GroupCMinutes, FrontsWaiting = @FrontsWaiting, ValetsLoggedIn = @ValetsLoggedIn WHERE AreaID = @AreaID"
                Case Enums.Actions.Delete
                    sql = "DELETE FROM FrontingArea WHERE AreaID = @AreaID"
                Case Else
                    Return False
            End Select
            With FrontingArea
                Return GetValueNonQueryFromCommand(ParkingSql.Command(sql, Nothing, "@AreaID", .AreaID, "@AreaDesc", .AreaDesc, "@GroupAValets", .GroupAValets, "@GroupAMinutes", .GroupAMinutes,
                    "@GroupBValets", .GroupBValets, "@GroupBMinutes", .GroupBMinutes, "@GroupCValets", .GroupCValets, "@GroupCMinutes", .GroupCMinutes,
                    "@FrontsWaiting", .FrontsWaiting, "@ValetsLoggedIn", .ValetsLoggedIn), "") <> "0"
            End With
        End Function

    End Class

End Namespace
