Namespace ValetHandler

    ''' <summary>
    ''' Retrieval times: from the request for a car to its retrieval.
    ''' </summary>
    Public Class RetrievalsDAL
        Inherits GenericDALv2(Of RetrievalStatus)

        ''' <summary>For each parking area, the average retrieval time in minutes of the cars retrieved today (server time).</summary>
        Public Function RetrieveAverageTime(Optional ConnectionString As String = "") As List(Of RetrievalStatus)
            Dim cmd As New SqlCommand("SELECT t.AreaDesc, t.RequestDateTime, t.RetrievalDateTime FROM TicketInformation t WHERE t.VoidDateTime IS NULL AND t.RequestDateTime IS NOT NULL " &
                                      "AND t.RetrievalDateTime >= CAST(getdate() AS date) AND t.RetrievalDateTime >= t.RequestDateTime")
            Return GetDataSetFromCommand(cmd, ConnectionString).Tables(0).Rows.Cast(Of DataRow)().
                GroupBy(Function(r) If(r.IsNull("AreaDesc"), "", CStr(r("AreaDesc")))).
                Select(Function(g) New RetrievalStatus With {.AreaDesc = g.Key, .AverageTime = Math.Round(CDec(g.Average(Function(r) (CDate(r("RetrievalDateTime")) - CDate(r("RequestDateTime"))).TotalMinutes)), 2)}).
                OrderBy(Function(s) s.AreaDesc).ToList()
        End Function

    End Class

End Namespace
