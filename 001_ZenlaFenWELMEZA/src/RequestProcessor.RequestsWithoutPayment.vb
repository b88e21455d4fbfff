' Four request handlers of the partial RequestProcessor class each read values by key from a
' CVPSRequest's Parameters dictionary, convert them to typed locals and pass them to the matching
' method of a new RequestsDAL. One handler fetches ticket information. The other three record a
' request against a parking transaction or ticket number with no payment step, and report the
' DAL's Boolean result. Those three build every CVPSResponse the same way: ResultError 0 on
' success, -2 with a message on the first failed input check, and -1 with the exception text when
' something throws. The key spellings differ between handlers and must match exactly what callers
' send.
Imports ZenlaFen.CVPS_DAL.ValetHandler
Imports ZenlaFen.CVPS_Objects

Partial Public Class RequestProcessor
    ''' <summary>
    ''' Reads an optional transaction id and returns ticket information without any input check. The
    ''' form of the result depends on a configuration flag.
    ''' </summary>
    Private Function RetrieveTicketInformation(ByVal Request As CVPSRequest) As CVPSResponse
        Dim response As New CVPSResponse
        Dim rDAL As New RequestsDAL
        Try
            Dim _vtktid As Integer
            If Request.Parameters.ContainsKey("ParkingTransactionId") Then
                _vtktid = CInt(Request.Parameters("ParkingTransactionId"))
            Else
                ' A missing key gives -1, which goes straight to the DAL because no check here
                ' rejects it.
                _vtktid = -1
            End If
            ' False is passed as the default, so the non-serialized branch is taken when the
            ' setting is not configured.
            Dim UseWCFCommunication As Boolean = CommonUtilities.ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False)
            ' Both branches make the same DAL call. With WCF communication on, the object is
            ' serialized into Results; otherwise the object itself goes into ResultsObject and
            ' Results is left untouched.
            If UseWCFCommunication Then
                Dim oReturnValue As TicketInformation = rDAL.RetrieveTicketInformation(_vtktid, "", Nothing)
                response.Results = CommonUtilities.SerializationHelper.SerializationHelpers.Serialize(Of TicketInformation)(oReturnValue)
            Else
                Dim oReturnValue As TicketInformation = rDAL.RetrieveTicketInformation(_vtktid, "", Nothing)
                response.ResultsObject = oReturnValue
            End If

            response.MethodProcessed = Request.Method
            response.Message = ""
            response.ResultError = 0
        Catch ex As Exception
            ' Unlike the three handlers below, this one does not turn an exception into a
            ' ResultError -1 response. It logs and rethrows, so the caller receives the exception.
            _log.Error(String.Format("An error ocurred on method {0}, RequestProcessor.", "RetrieveTicketInformation"), ex)
            Throw ex
        End Try

        Return response
    End Function
    ''' <summary>
    ''' Records a call-in request for a parking transaction, with an optional tip and retrieving
    ''' employee, after checking the required ids, date and type.
    ''' </summary>
    Private Function SetRequestCallIn(ByVal Request As CVPSRequest) As CVPSResponse
        Dim response As New CVPSResponse
        Dim rDAL As New RequestsDAL
        Dim _empid As Integer
        Dim _vtktid As Integer
        Dim _loctnid As Integer
        Dim _rqstdttm As DateTime
        Dim _rqsttypid As Integer
        Dim _tipamount As Decimal
        ' Starts at -1 rather than 0, so an absent RetrievalByEmployeeID reaches the DAL as -1. No
        ' check below rejects that value.
        Dim _EmployeeIDForRetrieval As Integer = -1
        Try
            If Request.Parameters.ContainsKey("EmployeeID") Then
                ' Every conversion runs inside the Try. A non-numeric or unparsable value
                ' therefore ends in the Catch with ResultError -1, not in the -2 input checks.
                _empid = CInt(Request.Parameters("EmployeeID"))
            End If
            If Request.Parameters.ContainsKey("ParkingTransID") Then
                _vtktid = CInt(Request.Parameters("ParkingTransID"))
            End If
            If Request.Parameters.ContainsKey("LocationID") Then
                _loctnid = CInt(Request.Parameters("LocationID"))
            End If
            If Request.Parameters.ContainsKey("RequestDateTime") Then
                ' When the key is absent, the date stays at the DateTime default, and whether it
                ' is accepted rests on IsValidSqlDateTime.
                _rqstdttm = CDate(Request.Parameters("RequestDateTime"))
            End If
            If Request.Parameters.ContainsKey("RequestTypeID") Then
                _rqsttypid = CInt(Request.Parameters("RequestTypeID"))
            End If
            If Request.Parameters.ContainsKey("TipAmount") Then
                ' The tip is never checked and stays 0 when absent. Negative or zero amounts pass
                ' to the DAL as given.
                _tipamount = CDec(Request.Parameters("TipAmount"))
            End If
            If Request.Parameters.ContainsKey("RetrievalByEmployeeID") Then
                _EmployeeIDForRetrieval = CInt(Request.Parameters("RetrievalByEmployeeID"))
            End If

            ' The checks run in a fixed order and the first failure returns at once, so only one
            ' missing value is named. For example, EmployeeID 0 and LocationID 0 together yield
            ' only "No request employee ID supplied." and ResultError -2.
            If _empid <= 0 Then
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "No request employee ID supplied."
                response.ResultError = -2
                Return response
            End If
            If _vtktid <= 0 Then
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "No ticket transaction ID supplied."
                response.ResultError = -2
                Return response
            End If
            If _loctnid <= 0 Then
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "No request location ID supplied."
                response.ResultError = -2
                Return response
            End If
            If Not CommonUtilities.DBHelper.IsValidSqlDateTime(_rqstdttm) Then
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "Invalid request date/time supplied."
                response.ResultError = -2
                Return response
            End If
            If _rqsttypid <= 0 Then
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "No request type ID supplied."
                response.ResultError = -2
                Return response
            End If

            ' The three literal arguments True, False and "" are fixed for every call-in request
            ' and cannot be set by the caller.
            Dim oReturnValue As Boolean = rDAL.SetRequestCallIn(_vtktid, _empid, _loctnid, _rqstdttm, _rqsttypid,
                 True, False, "", _tipamount, _EmployeeIDForRetrieval)
            ' The DAL's Boolean is returned as is, and ResultError stays 0 even when it is False.
            ' Callers must read ResultsObject to learn the outcome.
            response.ResultsObject = oReturnValue

            response.MethodProcessed = Request.Method
            response.Message = ""
            response.ResultError = 0
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RequestProcessor.", "SetRequestCallIn"), ex)
            response.Results = Nothing
            response.MethodProcessed = Request.Method
            ' Formatting ex inserts its full ToString text, including the stack trace, into the
            ' message returned to the caller.
            response.Message = String.Format("An error ocurred on method {0}, RequestProcessor. {1}", "SetRequestCallIn", ex)
            response.ResultError = -1
        End Try

        Return response
    End Function
    ''' <summary>
    ''' Same flow as SetRequestCallIn but with no tip or retrieving employee. Its keys end in "Id"
    ''' rather than "ID", so parameters built for the call-in handler may not match here.
    ''' </summary>
    Private Function SetRequestWithoutPayment(ByVal Request As CVPSRequest) As CVPSResponse
        Dim response As New CVPSResponse
        Dim rDAL As New RequestsDAL
        Dim _empid As Integer
        Dim _vtktid As Integer
        Dim _loctnid As Integer
        Dim _rqstdttm As DateTime
        Dim _rqsttypid As Integer
        Try
            ' The spellings "EmployeeId", "ParkingTransId" and "LocationId" are the ones looked
            ' up. Whether another casing also matches depends on the comparer of the Parameters
            ' dictionary.
            If Request.Parameters.ContainsKey("EmployeeId") Then
                _empid = CInt(Request.Parameters("EmployeeId"))
            End If
            If Request.Parameters.ContainsKey("ParkingTransId") Then
                _vtktid = CInt(Request.Parameters("ParkingTransId"))
            End If
            If Request.Parameters.ContainsKey("LocationId") Then
                _loctnid = CInt(Request.Parameters("LocationId"))
            End If
            If Request.Parameters.ContainsKey("RequestDateTime") Then
                _rqstdttm = CDate(Request.Parameters("RequestDateTime"))
            End If
            If Request.Parameters.ContainsKey("RequestTypeId") Then
                _rqsttypid = CInt(Request.Parameters("RequestTypeId"))
            End If

            If _empid <= 0 Then
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "No request employee ID supplied."
                response.ResultError = -2
                Return response
            End If
            If _vtktid <= 0 Then
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "No ticket transaction ID supplied."
                response.ResultError = -2
                Return response
            End If
            If _loctnid <= 0 Then
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "No request location ID supplied."
                response.ResultError = -2
                Return response
            End If
            If Not CommonUtilities.DBHelper.IsValidSqlDateTime(_rqstdttm) Then
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "Invalid request date/time supplied."
                response.ResultError = -2
                Return response
            End If
            If _rqsttypid <= 0 Then
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "No request type ID supplied."
                response.ResultError = -2
                Return response
            End If
            ' Only True and False are fixed here; none of the call-in extras are passed.
            Dim oReturnValue As Boolean = rDAL.SetRequestWithoutPayment(_vtktid, _empid, _loctnid, _rqstdttm, _rqsttypid,
                 True, False)
            response.ResultsObject = oReturnValue

            response.MethodProcessed = Request.Method
            response.Message = ""
            response.ResultError = 0
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RequestProcessor.", "SetRequestWithoutPayment"), ex)
            response.Results = Nothing
            response.MethodProcessed = Request.Method
            response.Message = String.Format("An error ocurred on method {0}, RequestProcessor. {1}", "SetRequestWithoutPayment", ex)
            response.ResultError = -1
        End Try

        Return response
    End Function
    ''' <summary>
    ''' Records a no-payment request identified by ticket number instead of transaction id. It also
    ''' takes optional cancel, user name, checked-out and date-source flags, each with an explicit
    ''' default.
    ''' </summary>
    Private Function SetRequestByTicketNumberWithoutPayment(ByVal Request As CVPSRequest) As CVPSResponse
        Dim response As New CVPSResponse
        Dim rDAL As New RequestsDAL
        Dim _empid As Integer = 0
        Dim _ticketnumber As String = String.Empty
        Dim _loctnid As Integer = 0
        Dim _rqstdttm As DateTime = Date.MinValue
        Dim _rqsttypid As Integer = 0
        Dim _cancel As Boolean = False
        Dim _username As String = String.Empty
        Dim _HotelIsCheckedOut As Boolean = False
        ' Defaults to True, so the DAL receives True unless the caller sends UseGetDate
        ' explicitly.
        Dim _UseGetDate As Boolean = True

        Try
            If Request.Parameters.ContainsKey("EmployeeID") Then
                _empid = CInt(Request.Parameters("EmployeeID"))
            End If
            If Request.Parameters.ContainsKey("TicketNumber") Then
                ' CStr keeps the text as sent, so surrounding spaces reach the check and the DAL
                ' unchanged.
                _ticketnumber = CStr(Request.Parameters("TicketNumber"))
            End If
            If Request.Parameters.ContainsKey("LocationID") Then
                _loctnid = CInt(Request.Parameters("LocationID"))
            End If
            If Request.Parameters.ContainsKey("RequestDateTime") Then
                _rqstdttm = CDate(Request.Parameters("RequestDateTime"))
            End If
            If Request.Parameters.ContainsKey("RequestTypeID") Then
                _rqsttypid = CInt(Request.Parameters("RequestTypeID"))
            End If
            ' The cancel flag stays False unless CancelRequest is present, and then takes its value.
            If Request.Parameters.ContainsKey("CancelRequest") Then
                _cancel = CBool(Request.Parameters("CancelRequest"))
            End If
            If Request.Parameters.ContainsKey("UserName") Then
                ' The user name is optional and is never checked; an absent key sends
                ' String.Empty.
                _username = CStr(Request.Parameters("UserName"))
            End If
            If Request.Parameters.ContainsKey("HotelIsCheckedOut") Then
                _HotelIsCheckedOut = CBool(Request.Parameters("HotelIsCheckedOut"))
            End If
            If Request.Parameters.ContainsKey("UseGetDate") Then
                _UseGetDate = CBool(Request.Parameters("UseGetDate"))
            End If

            If _empid <= 0 Then
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "No request employee ID supplied."
                response.ResultError = -2
                Return response
            End If
            ' In Visual Basic, Nothing compares equal to String.Empty, so a null TicketNumber is
            ' rejected here as well. A value of only spaces passes the check.
            If _ticketnumber = String.Empty Then
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "No ticket number supplied."
                response.ResultError = -2
                Return response
            End If
            If _loctnid <= 0 Then
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "No request location ID supplied."
                response.ResultError = -2
                Return response
            End If
            ' The request date is still required and checked even when UseGetDate is True.
            If Not CommonUtilities.DBHelper.IsValidSqlDateTime(_rqstdttm) Then
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "Invalid request date/time supplied."
                response.ResultError = -2
                Return response
            End If
            If _rqsttypid <= 0 Then
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "No request type ID supplied."
                response.ResultError = -2
                Return response
            End If

            ' The arguments 0 and String.Empty are fixed. The DAL call receives the eleven values
            ' in this exact order, with the user name placed before the cancel flag.
            Dim oReturnValue As Boolean = rDAL.SetRequestByTicketNumberWithoutPayment(_ticketnumber, _empid, _loctnid, _rqstdttm, _rqsttypid, _username,
                 _cancel, 0, String.Empty, _HotelIsCheckedOut, _UseGetDate)
            ' As in the other handlers, a False result still gives ResultError 0; only exceptions
            ' and failed checks change the error code.
            response.ResultsObject = oReturnValue

            response.MethodProcessed = Request.Method
            response.Message = ""
            response.ResultError = 0
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RequestProcessor.", "SetRequestByTicketNumberWithoutPayment"), ex)
            response.Results = Nothing
            response.MethodProcessed = Request.Method
            response.Message = String.Format("An error ocurred on method {0}, RequestProcessor. {1}", "SetRequestByTicketNumberWithoutPayment", ex)
            ' The -1 code separates a caught exception from the -2 input-check failures, so
            ' callers can tell the two cases apart.
            response.ResultError = -1
        End Try

        Return response
    End Function
End Class
