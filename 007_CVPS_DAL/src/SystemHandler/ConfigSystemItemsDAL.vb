Namespace SystemHandler

    ''' <summary>
    ''' Settings rows (syst.ConfigSystem), read through syst.GetConfigSystemByKeyPrefixOrConfigKey.
    ''' </summary>
    Public Class ConfigSystemItemsDAL
        Inherits GenericDALv2(Of ConfigSystemItem)

        Private Function ReadConfig(ConfigKey As String, KeyPrefix As String, DeviceID As Integer, AllDevices As Boolean, conn As SqlConnection, ConnectionString As String) As List(Of ConfigSystemItem)
            Dim cmd As New SqlCommand("syst.GetConfigSystemByKeyPrefixOrConfigKey") With {.CommandType = CommandType.StoredProcedure, .Connection = conn}
            cmd.Parameters.AddWithValue("@ConfigKey", ConfigKey)
            cmd.Parameters.AddWithValue("@KeyPrefix", KeyPrefix)
            cmd.Parameters.AddWithValue("@DeviceID", DeviceID)
            cmd.Parameters.AddWithValue("@AllDevices", AllDevices)
            Return GetListFromCommand(cmd, ConnectionString)
        End Function

        ''' <summary>
        ''' The setting for the device, else the one for all devices; when neither is stored, an item that holds
        ''' DefaultValue.
        ''' </summary>
        Public Function GetConfigByKey(Key As String, Optional DefaultValue As String = "", Optional DeviceID As Integer = -1, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As ConfigSystemItem
            Dim items As List(Of ConfigSystemItem) = ReadConfig(Key, "", DeviceID, False, conn, ConnectionString)
            If items IsNot Nothing AndAlso items.Count > 0 Then Return items(0)
            Return New ConfigSystemItem With {.ConfigKey = Key, .ConfigValue = DefaultValue, .DeviceID = DeviceID}
        End Function

        ''' <summary>
        ''' The settings whose key starts with Prefix: the device's and those for all devices, or, with
        ''' AllDevices, those of every device.
        ''' </summary>
        Public Function GetConfigByKeyPrefix(Prefix As String, Optional DeviceID As Integer = -1, Optional AllDevices As Boolean = False, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As List(Of ConfigSystemItem)
            Return ReadConfig("", Prefix, DeviceID, AllDevices, conn, ConnectionString)
        End Function

        ''' <summary>
        ''' Stores a setting by its key and device: Insert and Update write its value (adding the row when it is
        ''' not there yet), Delete removes it. Returns whether a row was written.
        ''' </summary>
        Public Function AddUpdateConfigSystem(Item As ConfigSystemItem, Action As Enums.Actions, UserName As String, Optional conn As SqlConnection = Nothing, Optional ConnectionString As String = "") As Boolean
            Dim sql As String
            If Action = Enums.Actions.Delete Then
                sql = "DELETE FROM syst.ConfigSystem WHERE ConfigKey = @ConfigKey AND DeviceID = @DeviceID"
            Else
                sql = "UPDATE syst.ConfigSystem SET ConfigValue = @ConfigValue WHERE ConfigKey = @ConfigKey AND DeviceID = @DeviceID; " &
                      "INSERT INTO syst.ConfigSystem (ConfigKey, ConfigValue, ConfigName, DeviceID, ConfigSystemtypeID, ConfigDescription, ValueType) " &
                      "SELECT @ConfigKey, @ConfigValue, @ConfigName, @DeviceID, @ConfigSystemtypeID, @ConfigDescription, @ValueType " &
                      "WHERE NOT EXISTS (SELECT 1 FROM syst.ConfigSystem WHERE ConfigKey = @ConfigKey AND DeviceID = @DeviceID)"
            End If
            Dim cmd As New SqlCommand(sql) With {.Connection = conn}
            cmd.Parameters.AddWithValue("@ConfigKey", Item.ConfigKey)
            cmd.Parameters.AddWithValue("@ConfigValue", If(CObj(Item.ConfigValue), DBNull.Value))
            cmd.Parameters.AddWithValue("@ConfigName", If(CObj(Item.ConfigName), DBNull.Value))
            cmd.Parameters.AddWithValue("@DeviceID", Item.DeviceID)
            cmd.Parameters.AddWithValue("@ConfigSystemtypeID", Item.ConfigSystemtypeID)
            cmd.Parameters.AddWithValue("@ConfigDescription", If(CObj(Item.ConfigDescription), DBNull.Value))
            cmd.Parameters.AddWithValue("@ValueType", If(CObj(Item.ValueType), DBNull.Value))
            Return GetValueNonQueryFromCommand(cmd, ConnectionString) <> "0"
        End Function

    End Class

End Namespace
