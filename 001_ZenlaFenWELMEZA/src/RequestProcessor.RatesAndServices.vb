' Request handlers for rates, rate schedules, rate schedule time frames, services, service groups
' and the services and discounts on a parking ticket. Each handler reads its inputs by key from
' Request.Parameters, calls a RatesDAL, ServicesDAL or DiscountsDAL method, and wraps the result
' in a new CVPSResponse. The "UseWCFCommunication" setting, queried per request with a default of
' False, decides the result's form. When True, the result is serialized into Results; otherwise
' the live object goes into ResultsObject. ResultError is 0 on success, -2 when a required ID is
' missing or not positive, and -1 when an exception is caught; the -1 case also logs through _log.
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports ZenlaFen.CVPS_Objects.DBFields.General
Imports ZenlaFen.CVPS_Objects.DBFields.User
Imports CommonUtilities
Imports CommonUtilities.SerializationHelper
Imports ZenlaFen.CVPS_DAL
Imports ZenlaFen.CVPS_Objects.DBFields.Rates
Imports System.Runtime.CompilerServices
Imports System.Runtime.Serialization.Formatters.Binary
Imports ZenlaFen.CVPS_Objects.DBFields.Parking
Imports ZenlaFen.TransactionObjects
Imports ZenlaFen.CVPS_Objects.DBFields
Imports ZenlaFen.CVPS_WS.WELMEZA.CVPS_Requests.Classes
Imports ZenlaFen.CVPS_Objects.DBFields.Display
Imports ZenlaFen.CVPS_Rates_Objects
Imports ZenlaFen.CVPS_DAL.SystemHandler

Partial Public Class RequestProcessor

#Region "Rates"

    ''' <summary>
    ''' Adds, updates or deletes a Rate according to the numeric Action, passing the user name along
    ''' for the DAL. It is the only rates handler whose ResultError is not fixed at 0 on success.
    ''' </summary>
    Private Function AddUpdateOrDeleteRates(Request As CVPS_Objects.CVPSRequest) As CVPS_Objects.CVPSResponse
        Dim Response As New CVPS_Objects.CVPSResponse()
        Dim RatesDAL As New CVPS_DAL.RatesHandler.RatesDAL
        Dim _action As Integer
        Dim _rate As New CVPS_Objects.Rate
        Dim _userName As String = String.Empty
        Dim _resultError As Integer

        Try
            ' Each key is optional. Without "Action" the DAL gets 0, without "Rate" an empty new
            ' Rate, and without "UserName" an empty string; this handler does no validation of its
            ' own. A non-numeric Action or a Rate parameter of another type throws here and ends
            ' in the catch with -1.
            If Request.Parameters.ContainsKey("Action") Then _action = CInt(Request.Parameters.Item("Action"))
            If Request.Parameters.ContainsKey("Rate") Then _rate = DirectCast(Request.Parameters("Rate"), CVPS_Objects.Rate)
            If Request.Parameters.ContainsKey("UserName") Then _userName = CStr(Request.Parameters("UserName"))

            ' The DAL is called in only one branch, so the write happens once whichever result
            ' form is chosen. In WCF mode the Boolean result is serialized into Results; otherwise
            ' the Boolean is boxed into ResultsObject.
            Dim useWCF As Boolean = ConfigHandler.GetConfigValue("UseWCFCommunication", False)
            If useWCF = True Then
                Response.Results = SerializationHelpers.Serialize(Of Boolean)(RatesDAL.AddUpdateOrDeleteRates(_rate, _action, _userName, _resultError))
            Else
                Response.ResultsObject = RatesDAL.AddUpdateOrDeleteRates(_rate, _action, _userName, _resultError)
            End If

            Response.MethodProcessed = Request.Method
            Response.Message = String.Empty
            ' A success response can still carry a non-zero code if the DAL call leaves
            ' _resultError non-zero, so callers must check ResultError and not just the absence of
            ' a message.
            Response.ResultError = _resultError

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "AddUpdateOrDeleteDiscountGroup"), ex)
            Response.Results = Nothing
            ' Clearing Parameters leaves no partial output parameters on a failed response.
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = String.Format("An error ocurred on method {0}, RatesProcessor.", "AddUpdateOrDeleteDiscountGroup")
            Response.ResultError = -1
        End Try

        Return Response
    End Function

    ''' <summary>
    ''' Same flow as the rate handler, for a RateSchedule under the "RateSchedule" key. No error
    ''' code is passed to the DAL, so success always reports ResultError 0 whatever Boolean the DAL
    ''' returns.
    ''' </summary>
    Private Function AddUpdateOrDeleteRateSchedules(Request As CVPS_Objects.CVPSRequest) As CVPS_Objects.CVPSResponse
        Dim Response As New CVPS_Objects.CVPSResponse()
        Dim RatesDAL As New CVPS_DAL.RatesHandler.RatesDAL
        Dim _action As Integer
        Dim _rateSchedule As New CVPS_Objects.RateSchedule
        Dim _userName As String = String.Empty

        Try
            If Request.Parameters.ContainsKey("Action") Then _action = CInt(Request.Parameters.Item("Action"))
            If Request.Parameters.ContainsKey("RateSchedule") Then _rateSchedule = DirectCast(Request.Parameters("RateSchedule"), CVPS_Objects.RateSchedule)
            If Request.Parameters.ContainsKey("UserName") Then _userName = CStr(Request.Parameters("UserName"))

            Dim useWCF As Boolean = ConfigHandler.GetConfigValue("UseWCFCommunication", False)
            If useWCF = True Then
                ' The Boolean outcome of the DAL is the only success signal. Callers must read it
                ' from Results or ResultsObject, because ResultError stays 0 even when the DAL
                ' returns False.
                Response.Results = SerializationHelpers.Serialize(Of Boolean)(RatesDAL.AddUpdateOrDeleteRateSchedules(_rateSchedule, _action, _userName))
            Else
                Response.ResultsObject = RatesDAL.AddUpdateOrDeleteRateSchedules(_rateSchedule, _action, _userName)
            End If

            Response.MethodProcessed = Request.Method
            Response.Message = String.Empty
            Response.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "AddUpdateOrDeleteRateSchedules"), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = String.Format("An error ocurred on method {0}, RatesProcessor.", "AddUpdateOrDeleteRateSchedules")
            Response.ResultError = -1
        End Try

        Return Response
    End Function

    ''' <summary>
    ''' Same flow for a RateScheduleTimeframe under the "RateScheduleTimeframe" key, with the key
    ''' spelled with a lower-case f. A missing key sends an empty RateScheduleTimeframe with the
    ''' given Action to the DAL.
    ''' </summary>
    Private Function AddUpdateOrDeleteRateSchedulesTimeFrames(Request As CVPS_Objects.CVPSRequest) As CVPS_Objects.CVPSResponse
        Dim Response As New CVPS_Objects.CVPSResponse()
        Dim RatesDAL As New CVPS_DAL.RatesHandler.RatesDAL
        Dim _action As Integer
        Dim _rateScheduleTimeFrame As New CVPS_Objects.RateScheduleTimeframe
        Dim _userName As String = String.Empty

        Try
            If Request.Parameters.ContainsKey("Action") Then _action = CInt(Request.Parameters.Item("Action"))
            If Request.Parameters.ContainsKey("RateScheduleTimeframe") Then _rateScheduleTimeFrame = DirectCast(Request.Parameters("RateScheduleTimeframe"), CVPS_Objects.RateScheduleTimeframe)
            If Request.Parameters.ContainsKey("UserName") Then _userName = CStr(Request.Parameters("UserName"))

            Dim useWCF As Boolean = ConfigHandler.GetConfigValue("UseWCFCommunication", False)
            If useWCF = True Then

                ' Results carries the serialized Boolean from the DAL; the other branch carries it
                ' unserialized.
                Response.Results = SerializationHelpers.Serialize(Of Boolean)(RatesDAL.AddUpdateOrDeleteRateSchedulesTimeFrames(_rateScheduleTimeFrame, _action, _userName))
            Else
                Response.ResultsObject = RatesDAL.AddUpdateOrDeleteRateSchedulesTimeFrames(_rateScheduleTimeFrame, _action, _userName)
            End If

            Response.MethodProcessed = Request.Method
            Response.Message = String.Empty
            Response.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "AddUpdateOrDeleteRateSchedulesTimeframe"), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = String.Format("An error ocurred on method {0}, RatesProcessor.", "AddUpdateOrDeleteRateSchedulesTimeframe")
            Response.ResultError = -1
        End Try

        Return Response
    End Function

#Region "Services"
    ''' <summary>
    ''' Returns the full service list. It reads no request parameters, so any Parameters sent with
    ''' the request are ignored.
    ''' </summary>
    Private Function RetrieveServices(Request As CVPS_Objects.CVPSRequest) As CVPS_Objects.CVPSResponse
        Dim response As New CVPS_Objects.CVPSResponse()
        Dim ServicesDal As New CVPS_DAL.RatesHandler.ServicesDAL

        Try

            Dim useWCF As Boolean = ConfigHandler.GetConfigValue("UseWCFCommunication", False)
            If useWCF = True Then
                ' The generic type passed to Serialize must match the DAL's return type, List(Of
                ' Service), for the caller to deserialize Results into the same type.
                response.Results = SerializationHelpers.Serialize(Of List(Of CVPS_Objects.Service))(ServicesDal.RetrieveServices)


            Else
                response.ResultsObject = ServicesDal.RetrieveServices
            End If
            response.MethodProcessed = Request.Method
            response.Message = String.Empty
            response.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "RetrieveServices"), ex)
            response.Results = Nothing
            response.MethodProcessed = Request.Method
            ' This message is a plain literal, not a format string, so the braces appear in the
            ' text as written. Unlike the add/update handlers, this catch does not clear
            ' Response.Parameters.
            response.Message = "An error ocurred on method {RetrieveServices}, RatesProcessor."
            response.ResultError = -1
        End Try

        Return response
    End Function
    ''' <summary>
    ''' Returns all service groups, with the same parameterless shape and error handling as
    ''' RetrieveServices.
    ''' </summary>
    Private Function RetrieveServiceGroups(Request As CVPS_Objects.CVPSRequest) As CVPS_Objects.CVPSResponse
        Dim response As New CVPS_Objects.CVPSResponse()
        Dim ServicesDal As New CVPS_DAL.RatesHandler.ServicesDAL

        Try

            Dim useWCF As Boolean = ConfigHandler.GetConfigValue("UseWCFCommunication", False)
            If useWCF = True Then
                response.Results = SerializationHelpers.Serialize(Of List(Of CVPS_Objects.ServiceGroup))(ServicesDal.RetrieveServiceGroups)


            Else
                response.ResultsObject = ServicesDal.RetrieveServiceGroups
            End If
            response.MethodProcessed = Request.Method
            response.Message = String.Empty
            response.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "RetrieveServiceGroups"), ex)
            response.Results = Nothing
            response.MethodProcessed = Request.Method
            response.Message = "An error ocurred on method {RetrieveServiceGroups}, RatesProcessor."
            response.ResultError = -1
        End Try

        Return response
    End Function
    ''' <summary>
    ''' Returns one ServiceGroup by the "ServiceGroupID" parameter. The ID is checked before any DAL
    ''' work is done.
    ''' </summary>
    Private Function RetrieveServiceGroup(Request As CVPS_Objects.CVPSRequest) As CVPS_Objects.CVPSResponse

        Dim serviceGroupID As Integer = 0
        Dim response As New CVPS_Objects.CVPSResponse()
        Dim ServicesDAL As New CVPS_DAL.RatesHandler.ServicesDAL


        Try
            If Request.Parameters.ContainsKey("ServiceGroupID") Then serviceGroupID = CInt(Request.Parameters.Item("ServiceGroupID"))


            ' A missing key leaves the ID at 0, so a missing key and an explicit 0 or negative
            ' value all return -2 without touching the database. For example, "15" passes and is
            ' looked up, while "0" or no key returns -2 with "No Service Group ID supplied.".
            If serviceGroupID <= 0 Then
                response.Results = Nothing
                response.MethodProcessed = Request.Method
                response.Message = "No Service Group ID supplied."
                response.ResultError = -2
                Return response
            End If

            Dim useWCF As Boolean = ConfigHandler.GetConfigValue("UseWCFCommunication", False)
            If useWCF = True Then
                ' What the response carries when the DAL finds no group for a positive ID depends
                ' on the DAL; this handler still reports ResultError 0.
                response.Results = SerializationHelpers.Serialize(Of CVPS_Objects.ServiceGroup)(ServicesDAL.RetrieveServiceGroup(serviceGroupID))
            Else
                response.ResultsObject = ServicesDAL.RetrieveServiceGroup(serviceGroupID)
            End If

            response.MethodProcessed = Request.Method
            response.Message = String.Empty
            response.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "RetrieveServiceGroup"), ex)
            response.Results = Nothing
            response.Parameters.Clear()
            response.MethodProcessed = Request.Method
            response.Message = String.Format("An error ocurred on method {0}, RatesProcessor.", "RetrieveServiceGroup")
            response.ResultError = -1
        End Try

        Return response

    End Function
    ''' <summary>
    ''' Adds, updates or deletes a ServiceGroup. It passes the caller's AuthenticatedUserInformation
    ''' instead of a user name string.
    ''' </summary>
    Private Function AddUpdateOrDeleteServiceGroup(Request As CVPS_Objects.CVPSRequest) As CVPS_Objects.CVPSResponse
        Dim Response As New CVPS_Objects.CVPSResponse()
        Dim ServicesDAL As New CVPS_DAL.RatesHandler.ServicesDAL
        Dim _action As Integer
        Dim _servicegroup As New CVPS_Objects.ServiceGroup
        ' Left unassigned, so if the "AUI" key is absent the DAL receives Nothing for the user
        ' information.
        Dim _aui As CVPS_Objects.AuthenticatedUserInformation


        Try
            If Request.Parameters.ContainsKey("Action") Then _action = CInt(Request.Parameters.Item("Action"))
            If Request.Parameters.ContainsKey("ServiceGroup") Then _servicegroup = DirectCast(Request.Parameters("ServiceGroup"), CVPS_Objects.ServiceGroup)
            ' DirectCast requires the stored parameter to be an AuthenticatedUserInformation. Any
            ' other type throws and the response gets -1.
            If Request.Parameters.ContainsKey("AUI") Then _aui = DirectCast(Request.Parameters("AUI"), CVPS_Objects.AuthenticatedUserInformation)


            Dim useWCF As Boolean = ConfigHandler.GetConfigValue("UseWCFCommunication", False)
            If useWCF = True Then
                Response.Results = SerializationHelpers.Serialize(Of Boolean)(ServicesDAL.AddUpdateOrDeleteServiceGroup(_servicegroup, _action, _aui))
            Else
                Response.ResultsObject = ServicesDAL.AddUpdateOrDeleteServiceGroup(_servicegroup, _action, _aui)
            End If

            Response.MethodProcessed = Request.Method
            Response.Message = String.Empty
            Response.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "AddUpdateOrDeleteServiceGroup"), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = String.Format("An error ocurred on method {0}, RatesProcessor.", "AddUpdateOrDeleteServiceGroup")
            Response.ResultError = -1
        End Try

        Return Response
    End Function
    ''' <summary>
    ''' Same flow as AddUpdateOrDeleteServiceGroup, for a single Service under the "Service" key,
    ''' with the same "AUI" handling.
    ''' </summary>
    Private Function AddUpdateOrDeleteService(Request As CVPS_Objects.CVPSRequest) As CVPS_Objects.CVPSResponse
        Dim Response As New CVPS_Objects.CVPSResponse()
        Dim ServicesDAL As New CVPS_DAL.RatesHandler.ServicesDAL
        Dim _action As Integer
        Dim _serviceItem As New CVPS_Objects.Service
        Dim _aui As CVPS_Objects.AuthenticatedUserInformation

        Try
            If Request.Parameters.ContainsKey("Action") Then _action = CInt(Request.Parameters.Item("Action"))
            If Request.Parameters.ContainsKey("Service") Then _serviceItem = DirectCast(Request.Parameters("Service"), CVPS_Objects.Service)
            If Request.Parameters.ContainsKey("AUI") Then _aui = DirectCast(Request.Parameters("AUI"), CVPS_Objects.AuthenticatedUserInformation)

            Dim useWCF As Boolean = ConfigHandler.GetConfigValue("UseWCFCommunication", False)
            If useWCF = True Then
                Response.Results = SerializationHelpers.Serialize(Of Boolean)(ServicesDAL.AddUpdateOrDeleteService(_serviceItem, _action, _aui))
            Else
                ' The Boolean from the DAL is the only indication of whether the write took
                ' effect; ResultError is set to 0 either way.
                Response.ResultsObject = ServicesDAL.AddUpdateOrDeleteService(_serviceItem, _action, _aui)

            End If
            Response.MethodProcessed = Request.Method
            Response.Message = String.Empty
            Response.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "AddUpdateOrDeleteService"), ex)
            Response.Results = Nothing
            Response.Parameters.Clear()
            Response.MethodProcessed = Request.Method
            Response.Message = String.Format("An error ocurred on method {0}, RatesProcessor.", "AddUpdateOrDeleteService")
            Response.ResultError = -1
        End Try

        Return Response
    End Function

    ''' <summary>
    ''' Lists the services attached to one parking transaction, identified by "ParkingTransID" and
    ''' parsed as a Long. Unlike the other handlers in this region, it is Public.
    ''' </summary>
    Public Function RetrieveTicketServices(Request As CVPS_Objects.CVPSRequest) As CVPS_Objects.CVPSResponse
        Dim Response As New CVPS_Objects.CVPSResponse()
        Dim _parkinTransId As Long = 0
        Dim ServicesDal As New CVPS_DAL.RatesHandler.ServicesDAL

        Try
            'Validate that the ticket ID is present
            If Request.Parameters.ContainsKey("ParkingTransID") Then _parkinTransId = CLng(Request.Parameters.Item("ParkingTransID"))


            ' Zero covers both a missing key and an explicit 0. Any value of 0 or below returns -2
            ' before the DAL is reached.
            If _parkinTransId <= 0 Then
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No parking transaction ID supplied."
                Response.ResultError = -2
                Return Response
            End If

            Dim useWCF As Boolean = ConfigHandler.GetConfigValue("UseWCFCommunication", False)
            If useWCF = True Then
                Response.Results = SerializationHelpers.Serialize(Of List(Of CVPS_Objects.TicketServiceInformation))(ServicesDal.RetrieveTicketServices(_parkinTransId))


            Else
                Response.ResultsObject = ServicesDal.RetrieveTicketServices(_parkinTransId)
            End If
            Response.MethodProcessed = Request.Method
            Response.Message = String.Empty
            Response.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "RetrieveTicketServices"), ex)
            Response.Results = Nothing
            Response.MethodProcessed = Request.Method
            Response.Message = "An error ocurred on method {RetrieveTicketServices}, RatesProcessor."
            Response.ResultError = -1
        End Try

        Return Response

    End Function

    ''' <summary>
    ''' Builds the discount list for a parking transaction. When the self parking system is TIBA,
    ''' each unpaid discount with a discount number is rechecked through CheckParcsValidation and
    ''' replaced by what that check returns. Paid discounts and discounts that need no check pass
    ''' through unchanged. The output keeps the DAL's order, and a discount whose check fails is
    ''' left out.
    ''' </summary>
    Private Function RetrieveTicketDiscounts(Request As CVPS_Objects.CVPSRequest) As CVPS_Objects.CVPSResponse
        Dim Response As New CVPS_Objects.CVPSResponse()
        Dim _parkinTransId As Long = 0
        Dim DiscountsDal As New CVPS_DAL.RatesHandler.DiscountsDAL
        Dim _discountTicketsTMP As List(Of CVPS_Objects.TicketDiscountInformation)
        Dim _discountTickets As List(Of CVPS_Objects.TicketDiscountInformation) = Nothing
        Dim ParcsRequest As New CVPS_Objects.CVPSRequest
        Dim ParcsResponse As New CVPS_Objects.CVPSResponse

        Try
            'Validate that the ticket ID is present
            If Request.Parameters.ContainsKey("ParkingTransID") Then _parkinTransId = CLng(Request.Parameters.Item("ParkingTransID"))


            If _parkinTransId <= 0 Then
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "No parking transaction ID supplied."
                Response.ResultError = -2
                Return Response
            End If

            ' For Each over a Nothing list throws, so a Nothing result from the DAL ends in the
            ' outer catch with -1, not an empty list.
            _discountTicketsTMP = DiscountsDal.RetrieveTicketDiscounts(_parkinTransId)


            'If the self parking system is TIBA, unpaid discounts are checked with PARCS
            Dim selfParkingSystem As CVPS_Objects.ConfigSystemItem = New ZenlaFen.CVPS_DAL.SystemHandler.ConfigSystemItemsDAL().GetConfigByKey("selfparking_system")

            ' The "selfparking_system" entry is fetched once before the loop and shared by every
            ' iteration. A missing entry (Nothing) means no discount is sent for the check.
            For Each _discount In _discountTicketsTMP

                ' A discount counts as unpaid only when all seven payment transaction IDs (cash,
                ' credit card, mobile, player card, posting, Eftpos, comp) are 0 or below. For
                ' example, a discount with CreditCard_TransactionID 812 and the rest 0 is paid and
                ' goes straight to the output.
                If _discount.Cash_TransactionID <= 0 And _discount.CreditCard_TransactionID <= 0 And _discount.MobilePayment_TransactionID <= 0 And _
               _discount.PlayerCard_TransactionID <= 0 And _discount.Posting_TransactionID <= 0 And _discount.Eftpos_TransactionID <= 0 And _discount.Comp_TransactionID <= 0 Then

                    ' ToUpper makes the system name match case-insensitively, so "tiba" and "Tiba"
                    ' both trigger the check. An empty DiscountNumber skips the check and the
                    ' discount is kept unchanged.
                    If Not String.IsNullOrEmpty(_discount.DiscountNumber) AndAlso selfParkingSystem IsNot Nothing AndAlso selfParkingSystem.ConfigValue.ToUpper = "TIBA" Then
                        Try
                            'Change Discount Object to Ticket Object so it can be added to the list
                            'Check with PARCS

                            ParcsRequest = New CVPS_Objects.CVPSRequest
                            ParcsResponse = New CVPS_Objects.CVPSResponse

                            ' A fresh request and response are built for each discount, so
                            ' parameters from an earlier iteration cannot leak into the next call.
                            ParcsRequest.Method = "CheckParcsValidation"
                            ParcsRequest.Parameters.Add("DiscountNumber", _discount.DiscountNumber)
                            ParcsRequest.Parameters.Add("ParcsSystem", selfParkingSystem.ConfigValue.ToUpper)

                            ParcsResponse = CheckParcsValidation(ParcsRequest)

                            ' A non-zero ResultError from the check is only logged at Info level.
                            ' The discount is then neither replaced nor kept, so it disappears
                            ' from the output.
                            If ParcsResponse.ResultError <> 0 Then
                                _log.Info("Error checking Parcs validation: " & ParcsResponse.Message)
                            Else

                                Dim discount As New CVPS_Objects.TicketDiscountInformation
                                ' ResultsObject is assigned to a Discount without an explicit
                                ' cast. If it holds another type, the conversion throws and the
                                ' inner catch drops this discount.
                                Dim discountDetails As CVPS_Objects.Discount = ParcsResponse.ResultsObject
                                discount.DiscountID = discountDetails.DiscountID
                                discount.DiscountDesc = discountDetails.DiscountDesc
                                discount.DiscountGroupID = discountDetails.DiscountGroupID
                                discount.DiscountGroupDesc = discountDetails.DiscountGroupDesc
                                discount.DiscountNumber = _discount.DiscountNumber
                                discount.ConfigRateID = discountDetails.DiscountRateID
                                discount.Notes = discountDetails.Notes
                                discount.IsOverride = False
                                discount.UseInCalculation = True
                                ' The percentage is checked first, so a discount with both a
                                ' percentage and hours is treated as a percentage discount. For
                                ' example, percentage 10 with hours 2 yields ConfigPercentage 10
                                ' and every amount and hour field at 0.
                                If CDbl(discountDetails.DiscountPercentage) > 0 Then
                                    discount.ActualAmount = 0
                                    discount.ConfigAmount = 0
                                    discount.ConfigFlatFee = 0
                                    discount.ConfigComplimentaryHours = 0
                                    discount.ConfigPercentage = discountDetails.DiscountPercentage
                                ElseIf CDbl(discountDetails.DiscountComplimentaryHours) > 0 Then
                                    discount.ActualAmount = 0
                                    discount.ConfigAmount = 0
                                    discount.ConfigFlatFee = 0
                                    discount.ConfigComplimentaryHours = discountDetails.DiscountComplimentaryHours
                                    discount.ConfigPercentage = discountDetails.DiscountPercentage
                                Else
                                    ' Fallback when both percentage and hours are 0 or below: the
                                    ' flat fee fills ActualAmount, ConfigAmount and ConfigFlatFee.
                                    ' For example, fee 5 sets all three to 5.
                                    discount.ActualAmount = discountDetails.DiscountFlatFee
                                    discount.ConfigAmount = discountDetails.DiscountFlatFee
                                    discount.ConfigFlatFee = discountDetails.DiscountFlatFee
                                    discount.ConfigComplimentaryHours = 0
                                    discount.ConfigPercentage = 0
                                End If
                                ' Valid hours are copied in every branch, whichever kind of
                                ' discount was chosen above.
                                discount.ConfigValidHours = discountDetails.ValidHours

                                ' The validation ID comes back in the check response's Parameters,
                                ' not in ResultsObject. Failure to read it here throws into the
                                ' inner catch, and the discount is left out.
                                discount.ParcsValidationID = CStr(ParcsResponse.Parameters.Item("ValidationID"))

                                ' The output list is created lazily on first add, at each of the
                                ' three add points.
                                If _discountTickets Is Nothing Then _discountTickets = New List(Of CVPS_Objects.TicketDiscountInformation)
                                _discountTickets.Add(discount)

                            End If


                        Catch ex As Exception
                            ' The inner catch isolates failures per discount: the error is logged
                            ' and the loop moves on to the next discount instead of failing the
                            ' whole request.
                            _log.Error("Error checking Parcs vaildation. ", ex)
                        End Try
                    Else

                        ' Unpaid discounts that skip the check keep the DAL's object as is,
                        ' including any ParcsValidationID it already had.
                        If _discountTickets Is Nothing Then _discountTickets = New List(Of CVPS_Objects.TicketDiscountInformation)
                        _discountTickets.Add(_discount)
                    End If

                Else
                    ' Paid discounts are passed through untouched.
                    If _discountTickets Is Nothing Then _discountTickets = New List(Of CVPS_Objects.TicketDiscountInformation)
                    _discountTickets.Add(_discount)
                End If

            Next

            ' Ensures the response holds an empty list, not Nothing, when the DAL returned no rows
            ' or every checked discount was dropped.
            If _discountTickets Is Nothing Then _discountTickets = New List(Of CVPS_Objects.TicketDiscountInformation)

            ' Unlike the other handlers, the WCF choice is made after all the work, so the same
            ' filtered list is what gets either serialized into Results or placed in
            ' ResultsObject.
            Dim useWCF As Boolean = ConfigHandler.GetConfigValue("UseWCFCommunication", False)
            If useWCF = True Then

                Response.Results = SerializationHelpers.Serialize(Of List(Of CVPS_Objects.TicketDiscountInformation))(_discountTickets)
            Else
                Response.ResultsObject = _discountTickets
            End If
            Response.MethodProcessed = Request.Method
            Response.Message = String.Empty
            Response.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "RetrieveTicketDiscounts"), ex)
            Response.Results = Nothing
            Response.MethodProcessed = Request.Method
            Response.Message = "An error ocurred on method {RetrieveTicketDiscounts}, RatesProcessor."
            Response.ResultError = -1
        End Try

        Return Response
    End Function

#End Region ' "Services"

#End Region ' "Rates"

End Class
