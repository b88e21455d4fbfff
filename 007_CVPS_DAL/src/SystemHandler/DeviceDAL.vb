Namespace SystemHandler

    ''' <summary>
    ''' Devices (table Device).
    ''' </summary>
    Public Class DeviceDAL
        Inherits GenericDALv2(Of Device)

        ''' <summary>
        ''' The device whose MAC is one of MACs (a list separated by commas, semicolons or bars; case ignored), or
        ''' Nothing.
        ''' </summary>
        Public Function RetrieveDeviceByMACAddresses(MACs As String, Optional ConnectionString As String = "") As Device
            Dim macList = If(MACs, "").Split({","c, ";"c, "|"c}).Select(Function(m) m.Trim().ToUpperInvariant()).Where(Function(m) m <> "").ToList()
            If macList.Count = 0 Then Return Nothing
            Dim cmd As New SqlCommand("SELECT d.* FROM Device d WHERE upper(d.MAC) IN (" & String.Join(", ", macList.Select(Function(m, i) "@MAC" & i)) & ") ORDER BY d.DeviceID")
            For i As Integer = 0 To macList.Count - 1
                cmd.Parameters.AddWithValue("@MAC" & i, macList(i))
            Next
            Return GetItemFromCommand(cmd, ConnectionString)
        End Function

    End Class

End Namespace
