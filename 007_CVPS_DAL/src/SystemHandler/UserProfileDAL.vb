Namespace SystemHandler

    ''' <summary>
    ''' User profiles (table UserProfile) with their access to permissions (UserProfilePermissions) and to reports,
    ''' discounts, rates and discount reasons (UserProfileAccess, by ItemType).
    ''' </summary>
    Public Class UserProfileDAL
        Inherits GenericDALv2(Of UserProfile)

        ''' <summary>
        ''' The profile UserProfileID, or all of them for -1.
        ''' </summary>
        Public Function RetrieveUserProfiles(UserProfileID As Integer) As List(Of UserProfile)
            Dim cmd As New SqlCommand("SELECT p.* FROM UserProfile p WHERE @UserProfileID = -1 OR p.UserProfileID = @UserProfileID ORDER BY p.UserProfileDesc")
            cmd.Parameters.AddWithValue("@UserProfileID", UserProfileID)
            Return GetListFromCommand(cmd)
        End Function

        ''' <summary>
        ''' Insert adds the profile (its new id is set on UserProfile), Update renames it; both then replace the
        ''' profile's access sets with the dictionaries given (one left Nothing stays as it is). Delete removes the
        ''' profile and its access sets. Returns whether the profile row was written.
        ''' </summary>
        Public Function AddUpdateOrDeleteUserProfile(UserProfile As UserProfile, ProfilePermissions As Dictionary(Of Integer, Enums.AccessLevel), ReportPermissions As Dictionary(Of Integer, Enums.AccessLevel), DiscountPermissions As Dictionary(Of Integer, Enums.AccessLevel), RatePermissions As Dictionary(Of Integer, Enums.AccessLevel), Action As Integer, UserName As String, DiscountReasonPermissions As Dictionary(Of Integer, Enums.AccessLevel)) As Boolean
            Dim cmd As New SqlCommand()
            cmd.Parameters.AddWithValue("@UserProfileID", UserProfile.UserProfileID)
            cmd.Parameters.AddWithValue("@UserProfileDesc", DBHelper.CheckSqlString(UserProfile.UserProfileDesc))
            Select Case Action
                Case Enums.Actions.Insert
                    cmd.CommandText = "INSERT INTO UserProfile (UserProfileDesc) VALUES (@UserProfileDesc); SELECT SCOPE_IDENTITY()"
                    UserProfile.UserProfileID = CInt(GetValueFromCommand(cmd))
                Case Enums.Actions.Delete, Enums.Actions.PermanentDelete
                    cmd.CommandText = "DELETE FROM UserProfilePermissions WHERE UserProfileID = @UserProfileID; " &
                                      "DELETE FROM UserProfileAccess WHERE UserProfileID = @UserProfileID; " &
                                      "DELETE FROM UserProfile WHERE UserProfileID = @UserProfileID"
                    Return GetValueNonQueryFromCommand(cmd) <> "0"
                Case Else
                    cmd.CommandText = "UPDATE UserProfile SET UserProfileDesc = @UserProfileDesc WHERE UserProfileID = @UserProfileID"
                    If GetValueNonQueryFromCommand(cmd) = "0" Then Return False
            End Select
            SaveAccessSet(AccessSetCommand("UserProfilePermissions", "UserProfileID", UserProfile.UserProfileID, "PermissionID", Nothing, ProfilePermissions))
            SaveAccessSet(AccessSetCommand("UserProfileAccess", "UserProfileID", UserProfile.UserProfileID, "ItemID", "Reports", ReportPermissions))
            SaveAccessSet(AccessSetCommand("UserProfileAccess", "UserProfileID", UserProfile.UserProfileID, "ItemID", "Discounts", DiscountPermissions))
            SaveAccessSet(AccessSetCommand("UserProfileAccess", "UserProfileID", UserProfile.UserProfileID, "ItemID", "Rates", RatePermissions))
            SaveAccessSet(AccessSetCommand("UserProfileAccess", "UserProfileID", UserProfile.UserProfileID, "ItemID", "DiscountReasons", DiscountReasonPermissions))
            Return True
        End Function

        Private Sub SaveAccessSet(cmd As SqlCommand)
            If cmd IsNot Nothing Then GetValueNonQueryFromCommand(cmd)
        End Sub

        ''' <summary>
        ''' A command that replaces the access set of one owner (a profile or a user) in Table: the rows of OwnerID
        ''' (and of ItemType, when the table has that column) with one row per item of Items (item id, AccessLevel).
        ''' Nothing when Items is Nothing.
        ''' </summary>
        Friend Shared Function AccessSetCommand(Table As String, OwnerColumn As String, OwnerID As Integer, ItemColumn As String, ItemType As String, Items As IDictionary) As SqlCommand
            If Items Is Nothing Then Return Nothing
            Dim cmd As New SqlCommand()
            Dim typeColumn As String = If(ItemType Is Nothing, "", ", ItemType")
            Dim typeValue As String = If(ItemType Is Nothing, "", ", @ItemType")
            Dim sql As New Text.StringBuilder($"DELETE FROM {Table} WHERE {OwnerColumn} = @OwnerID{If(ItemType Is Nothing, "", " AND ItemType = @ItemType")};")
            cmd.Parameters.AddWithValue("@OwnerID", OwnerID)
            If ItemType IsNot Nothing Then cmd.Parameters.AddWithValue("@ItemType", ItemType)
            Dim i As Integer = 0
            For Each item As DictionaryEntry In Items
                sql.Append($" INSERT INTO {Table} ({OwnerColumn}{typeColumn}, {ItemColumn}, AccessLevel) VALUES (@OwnerID{typeValue}, @Item{i}, @AccessLevel{i});")
                cmd.Parameters.AddWithValue("@Item" & i, item.Key)
                cmd.Parameters.AddWithValue("@AccessLevel" & i, CInt(item.Value))
                i += 1
            Next
            cmd.CommandText = sql.ToString()
            Return cmd
        End Function

    End Class

End Namespace
