' Builds parking-fee calculation requests from ticket data and cleans up scanned ticket and
' employee numbers. ReturnParkingFeeObject reads configuration, fills in missing paid and request
' times based on the fee type, serializes the ticket with its discounts and services, and passes
' the request to CalculateParkingFee on a new RequestProcessor. ParseTicketNumber removes optional
' prefixes and, for URL scans, resolves the text after "HASH=" through ResolveTicketHash.
' ParseEmployeeNumber removes an optional EMP prefix. Both parse methods set ResultError to 0 on
' success, -2 when the parameter is missing and -1 on an exception.
Imports CommonUtilities.SerializationHelper
Imports ZenlaFen.CVPS_Objects
Imports ZenlaFen.CVPS_DAL
Imports System.Data.SqlClient
Imports ZenlaFen.EvvoTia
Imports CommonUtilities


Partial Public Class RequestProcessor

    ''' <summary>
    ''' When conn is given, it is used for every configuration read and for CalculateParkingFee. An
    ''' exception inside the Try is logged and an empty CVPSResponse is returned.
    ''' </summary>
    Private Function ReturnParkingFeeObject(ByVal ts As TicketInformation,
                                            ByVal RequestDateTime As String,
                                            ByVal Type As String,
                                            Optional ByVal conn As SqlConnection = Nothing) As CVPSResponse

        Dim Response As CVPSResponse = New CVPSResponse()
        Dim vdao As SystemHandler.ConfigSystemItemsDAL = New SystemHandler.ConfigSystemItemsDAL()
        Dim ci As ConfigSystemItem
        Dim OffsetHours As Integer = 0
        Dim strDateFormat As String = "MM/dd/yyyy"
        ' These reads and the conversions below sit outside the Try. A failure here reaches the
        ' caller instead of being logged.
        ci = vdao.GetConfigByKey("OffsetHours", "0", -1, conn)
        Dim dateFormat As ConfigSystemItem = vdao.GetConfigByKey("DateFormat", "MM/dd/yyyy", -1, conn)

        ' This relies on Visual Basic implicit conversion, so a non-numeric OffsetHours value
        ' throws here.
        If Not ci Is Nothing Then OffsetHours = ci.ConfigValue
        ' The date format is used only in the error log entry below.
        If Not dateFormat Is Nothing AndAlso Not dateFormat.ConfigValue = "" Then
            strDateFormat = dateFormat.ConfigValue
        End If

        Try
            Dim rp As RequestProcessor = New RequestProcessor

            Dim req As CVPSRequest = New CVPSRequest()
            req.Method = "CalculateParkingFee"

            Dim customProviderID As Integer = -1

            ' The first default provider is used. When the list is Nothing or empty, -1 is sent.
            Dim providerList As List(Of CustomProviderItem) = New SystemHandler.CustomProvidersDAL().RetrieveDefaultCustomProviders(conn)
            If providerList IsNot Nothing AndAlso providerList.Count > 0 Then
                customProviderID = providerList.FirstOrDefault().CustomProviderID
            End If

            Dim UseCalendarRates As Boolean = False
            Dim UseHybridRates As Boolean = False
            Dim GetBilledAmount As Boolean = False
            Dim CustomLocation As String = String.Empty
            Dim configItem As ConfigSystemItem

            ' Each flag is converted implicitly from its stored value, such as "True" or "False".
            configItem = vdao.GetConfigByKey("request_usecalendarrates", "False", -1, conn)
            If Not configItem Is Nothing Then
                UseCalendarRates = configItem.ConfigValue
            End If

            configItem = vdao.GetConfigByKey("request_usehybridrates", "False", -1, conn)
            If Not configItem Is Nothing Then
                UseHybridRates = configItem.ConfigValue
            End If

            configItem = vdao.GetConfigByKey("request_ShowBilledAmount", "False", -1, conn)
            If Not configItem Is Nothing Then
                GetBilledAmount = configItem.ConfigValue
            End If

            configItem = vdao.GetConfigByKey("player_interfacelocation", String.Empty, -1, conn)
            If Not configItem Is Nothing Then
                CustomLocation = configItem.ConfigValue.ToString()
            End If

            req.Parameters.Add("CustomProvider", SerializationHelpers.Serialize(customProviderID))
            req.Parameters.Add("UseCalendarRates", SerializationHelpers.Serialize(UseCalendarRates))
            req.Parameters.Add("UseHybridRates", SerializationHelpers.Serialize(UseHybridRates))
            req.Parameters.Add("GetBilledAmount", SerializationHelpers.Serialize(GetBilledAmount))
            req.Parameters.Add("CustomLocation", SerializationHelpers.Serialize(CustomLocation))

            ' The connection string is passed along so the fee calculation can reach the same
            ' database.
            If Not conn Is Nothing Then req.Parameters.Add("ConnectionString", conn.ConnectionString)

            ' For "Total", only empty paid and request times are filled with the parsed request
            ' time, and existing values are kept. Convert.ToDateTime follows the current culture.
            ' An unparseable RequestDateTime lands in the Catch, which logs the configured format
            ' next to the raw string.
            If Type = "Total" Then
                Dim dateRequested As DateTime = Convert.ToDateTime(RequestDateTime)

                If DBHelper.IsEmptyDotNetDateTime(ts.PaidDateTime) Then ts.PaidDateTime = dateRequested

                If DBHelper.IsEmptyDotNetDateTime(ts.RequestDateTime) Then ts.RequestDateTime = dateRequested
            End If

            ' For "Overnight", empty times become check-in plus one hour plus OffsetHours. For
            ' example, a check-in at 22:30 with an offset of 2 gives 01:30 the next day. Other
            ' Type values leave both times unchanged.
            If Type = "Overnight" Then
                Dim checkInDate As DateTime = ts.CheckInDateTime.AddHours(1).AddHours(OffsetHours)

                If DBHelper.IsEmptyDotNetDateTime(ts.PaidDateTime) Then ts.PaidDateTime = checkInDate

                If DBHelper.IsEmptyDotNetDateTime(ts.RequestDateTime) Then ts.RequestDateTime = checkInDate
            End If

            ' The ticket is serialized after the time defaults are applied, so the calculation
            ' sees the filled-in times.
            req.Parameters.Add("Ticket", SerializationHelpers.Serialize(Of TicketInformation)(ts))
            req.Parameters.Add("Discounts", SerializationHelpers.Serialize(Of List(Of TicketDiscountInformation))(ts.Discounts))
            req.Parameters.Add("Services", SerializationHelpers.Serialize(Of List(Of TicketServiceInformation))(ts.Services))

            Return rp.CalculateParkingFee(req, conn)
        Catch ex As Exception
            _log.Error(ex.ToString() + ", DF: " + strDateFormat + ", RDT: " + RequestDateTime)
        End Try

        Return Response
    End Function

    ''' <summary>
    ''' Normalizes a raw ticket scan. Steps run in order: VAL removal, ARIA removal, then hash
    ''' resolution. The result is returned unserialized in ResultsObject.
    ''' </summary>
    Private Function ParseTicketNumber(ByVal Request As CVPSRequest) As CVPSResponse

        Dim Response As CVPSResponse = New CVPSResponse()

        Dim TicketNumber As String
        Dim AppRemoveVALFromTicketNumber As Boolean = False

        Try
            If Request.Parameters.ContainsKey("TicketNumber") Then
                TicketNumber = Request.Parameters("TicketNumber")
            Else
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No ticket number specified."
                Response.ResultError = -2
                Return Response
            End If

            'check if the app config app_remove_val_from_ticket_number is enabled so we will remove the VAL from the ticket scan. 
            Dim vdao As SystemHandler.ConfigSystemItemsDAL = New SystemHandler.ConfigSystemItemsDAL()
            Dim configItem As ConfigSystemItem
            ' No connection is passed here, so this read does not take part in any caller's
            ' connection.
            configItem = vdao.GetConfigByKey("app_remove_val_from_ticket_number", "FALSE")
            If Not configItem Is Nothing Then
                If configItem.ConfigValue.ToUpper.Equals("TRUE") Then
                    AppRemoveVALFromTicketNumber = True
                End If
            End If

            ' The VAL check is case-sensitive and runs only when the flag is on. Its length test
            ' keeps a bare "VAL" unchanged. For example, "VAL12345" becomes "12345".
            If AppRemoveVALFromTicketNumber AndAlso TicketNumber.Length > 3 Then
                If Mid(TicketNumber, 1, 3) = "VAL" Then
                    TicketNumber = Mid(TicketNumber, 4, TicketNumber.Length - 3)
                End If
            End If

            ' ARIA is stripped case-insensitively whether or not the flag is set, and after VAL.
            ' For example, "VALARIA77" with the flag on becomes "77".
            If TicketNumber.Length > 4 Then
                If Mid(TicketNumber, 1, 4).ToUpper() = "ARIA" Then
                    TicketNumber = Mid(TicketNumber, 5, TicketNumber.Length - 4)
                End If
            End If

            If TicketNumber.Length >= 4 AndAlso Mid(TicketNumber, 1, 4).ToUpper() = "HTTP" Then
                _log.Info(String.Format("Checking hash for: {0}", TicketNumber))

                Dim Start As Integer = InStr(TicketNumber.ToUpper(), "HASH=")
                If Start > 0 Then
                    Dim Hash As String = Mid(TicketNumber, Start + 5, TicketNumber.Length - Start - 4)
                    Try
                        Dim req As CVPSRequest = New CVPSRequest()
                        Dim resp As CVPSResponse = New CVPSResponse()

                        req.Method = "ResolveTicketHash"
                        req.Parameters.Clear()
                        req.Parameters.Add("HashText", Hash)

                        ' On a non-zero ResultError the ticket number stays as the full URL. On an
                        ' exception it becomes empty. With WCF communication the resolved number
                        ' arrives serialized in Results, otherwise it arrives in ResultsObject.
                        resp = ResolveTicketHash(req)
                        If Not resp Is Nothing AndAlso resp.ResultError = 0 Then
                            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) Then
                                TicketNumber = SerializationHelpers.Deserialize(Of String)(resp.Results)
                            Else
                                TicketNumber = resp.ResultsObject
                            End If
                        End If
                        req = Nothing
                        resp = Nothing
                    Catch ex As Exception
                        TicketNumber = String.Empty
                        _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "ResolveTicketHash"), ex)
                    End Try
                Else
                    ' A URL without "HASH=" produces an empty ticket number, but the response
                    ' still reports success.
                    TicketNumber = ""
                End If
            End If

            Response.ResultsObject = TicketNumber
            Response.Message = String.Empty
            Response.ResultError = 0
            Response.MethodProcessed = Request.Method

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "ParseTicketNumber"), ex)
            Response.Results = Nothing
            Response.MethodProcessed = Request.Method
            ' The braces are literal text, not a format placeholder.
            Response.Message = "An error ocurred on method {ParseTicketNumber}, ValetProcessor."
            Response.ResultError = -1
        End Try

        Return Response
    End Function

    ''' <summary>
    ''' Mirrors ParseTicketNumber but handles only the optional EMP prefix. There is no hash or URL
    ''' handling.
    ''' </summary>
    Private Function ParseEmployeeNumber(ByVal Request As CVPSRequest) As CVPSResponse

        Dim Response As CVPSResponse = New CVPSResponse()

        Dim EmployeeNumber As String
        Dim AppRemoveEmpFromEmployeeNumber As Boolean = False

        Try
            If Request.Parameters.ContainsKey("EmployeeNumber") Then
                EmployeeNumber = Request.Parameters("EmployeeNumber")
            Else
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No employee number specified."
                Response.ResultError = -2
                Return Response
            End If

            'check if the app config app_remove_emp_from_employee_number is enabled so we will remove the EMP from the employee scan. 
            Dim vdao As SystemHandler.ConfigSystemItemsDAL = New SystemHandler.ConfigSystemItemsDAL()
            Dim configItem As ConfigSystemItem
            ' As with tickets, the flag is read without a connection and compared
            ' case-insensitively against "TRUE".
            configItem = vdao.GetConfigByKey("app_remove_emp_from_employee_number", "FALSE")
            If Not configItem Is Nothing Then
                If configItem.ConfigValue.ToUpper.Equals("TRUE") Then
                    AppRemoveEmpFromEmployeeNumber = True
                End If
            End If

            ' The EMP check is case-sensitive and needs more than three characters. For example,
            ' "EMP042" becomes "042", while "emp042" and a bare "EMP" stay unchanged.
            If AppRemoveEmpFromEmployeeNumber AndAlso EmployeeNumber.Length > 3 Then
                If Mid(EmployeeNumber, 1, 3) = "EMP" Then
                    EmployeeNumber = Mid(EmployeeNumber, 4, EmployeeNumber.Length - 3)
                End If
            End If

            Response.ResultsObject = EmployeeNumber
            Response.Message = String.Empty
            Response.ResultError = 0
            Response.MethodProcessed = Request.Method

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "ParseEmployeeNumber"), ex)
            Response.Results = Nothing
            Response.MethodProcessed = Request.Method
            Response.Message = "An error ocurred on method {ParseEmployeeNumber}, ValetProcessor."
            Response.ResultError = -1
        End Try

        Return Response
    End Function
End Class
