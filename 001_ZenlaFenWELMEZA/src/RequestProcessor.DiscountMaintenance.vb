' Handles the rate-scheme requests for sold discounts, discount companies, hotel groups, the next
' validation number, and the add, update or delete of discount groups, reasons, discounts, sold
' discounts and companies. Each method reads its inputs by key from Request.Parameters, creates
' its own DiscountsDAL or RatesDAL, and wraps the DAL result in a new CVPSResponse. The
' UseWCFCommunication setting is read on every call: when true the result is serialized into
' Results, otherwise the object is placed in ResultsObject unchanged. ResultError is 0 on success,
' -2 when a required input is missing or invalid, and -1 when an exception is caught and logged
' through the shared _log field. The methods share no other state, so they can be called in any
' order.
Imports CommonUtilities
Imports CommonUtilities.SerializationHelper
Imports CommonUtilities.Communication
Imports ZenlaFen.CVPS_Objects

Partial Public Class RequestProcessor

#Region "Private Rate Schemes Functions"
#Region "Discounts"

    ''' <summary>
    ''' Retrieve Single Discount Sold.
    ''' </summary>
    ''' <param name="Request">Request Object</param>
    ''' <returns>DiscountSold object</returns>
    Private Function RetrieveDiscountSold(ByVal Request As CVPSRequest) As CVPSResponse
        ' Both keys start at 0 so that an absent parameter reads as "not supplied" in the check
        ' below.
        Dim lDiscountissueID As Integer = 0
        Dim lValidationID As Integer = 0
        Dim lresponse As New CVPSResponse
        ' A new DAL instance is created on every request and is not kept after the method returns.
        Dim lDiscountsDAL As New CVPS_DAL.RatesHandler.DiscountsDAL

        ' These reads convert the parameter value to Integer implicitly and run before the Try, so
        ' a value that cannot be converted raises an exception to the caller instead of producing
        ' ResultError -1.
        If Request.Parameters.ContainsKey("DiscountIssueID") Then
            lDiscountissueID = Request.Parameters("DiscountIssueID")
        End If
        If Request.Parameters.ContainsKey("ValidationID") Then
            lValidationID = Request.Parameters("ValidationID")
        End If


        ' The request is rejected only when the issue ID is not positive and ValidationID is
        ' exactly 0. For example, DiscountIssueID = -3 with no ValidationID returns -2.
        ' DiscountIssueID absent with ValidationID = 12 continues, and so does a negative
        ' ValidationID, which then reaches the ValidationID branch unchanged.
        If lDiscountissueID <= 0 And lValidationID = 0 Then
            lresponse.Results = Nothing
            lresponse.MethodProcessed = Request.Method
            lresponse.Message = "No Discount Issue ID supplied."
            lresponse.ResultError = -2
            Return lresponse
        End If

        ' Retrieve the Discount Sold
        Try

            ' The issue ID wins whenever it is positive, and any ValidationID supplied with it
            ' is ignored. The key not in use is passed to the DAL as -1.
            If lDiscountissueID > 0 Then

                ' The setting is looked up again on each call with False as the fallback, so a
                ' change to it affects the next request without a restart.
                If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) = True Then
                    ' For DiscountIssueID = 57 and ValidationID = 12, the DAL receives (57, -1,
                    ' "") and the 12 is dropped. The serialized text goes into Results, and
                    ' ResultsObject is left unset.
                    lresponse.Results = SerializationHelpers.Serialize(Of DiscountSold)(lDiscountsDAL.RetrieveDiscountSold(lDiscountissueID, -1, ""))
                Else
                    ' In this mode the DiscountSold object is passed back as is, and Results is
                    ' not assigned.
                    lresponse.ResultsObject = lDiscountsDAL.RetrieveDiscountSold(lDiscountissueID, -1, "")
                End If

            Else

                If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) = True Then
                    ' Reached only when the issue ID is not positive and ValidationID is nonzero,
                    ' for example (-1, 12, "").
                    lresponse.Results = SerializationHelpers.Serialize(Of DiscountSold)(lDiscountsDAL.RetrieveDiscountSold(-1, lValidationID, ""))
                Else
                    lresponse.ResultsObject = lDiscountsDAL.RetrieveDiscountSold(-1, lValidationID, "")
                End If

            End If


            ' Success fields are set only after the DAL call returns, so an exception thrown by
            ' the DAL skips them and the Catch values are used instead.
            lresponse.MethodProcessed = Request.Method
            lresponse.Message = String.Empty
            lresponse.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", NameOf(RetrieveDiscountSold)), ex)
            ' Only Results is cleared here. ResultsObject holds nothing at this point, because the
            ' assignment to it is the step that failed.
            lresponse.Results = Nothing
            lresponse.MethodProcessed = Request.Method
            lresponse.Message = "An error ocurred on method {RetrieveDiscountSold}, RatesProcessor."
            lresponse.ResultError = -1
        End Try

        ' Every path ends with a response and no exception leaves the Try, so callers must check
        ' ResultError rather than catch.
        Return lresponse
    End Function

    ''' <summary>
    ''' Retrieve List of Discounts Sold.
    ''' </summary>
    ''' <param name="Request">Request Object</param>
    ''' <returns>List of DiscountSold objects</returns>
    Private Function RetrieveDiscountsSold(ByVal Request As CVPSRequest) As CVPSResponse
        ' Takes no parameters from the request and always returns the full list from the DAL, with
        ' no filter and no paging.
        Dim lResponse As New CVPSResponse
        Dim lDiscountsDAL As New CVPS_DAL.RatesHandler.DiscountsDAL

        Try
            'Retrieve the Discounts Sold 
            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) = True Then
                ' The type argument List(Of DiscountSold) must match what the receiving side
                ' deserializes, or the text in Results cannot be read back.
                lResponse.Results = SerializationHelpers.Serialize(Of List(Of DiscountSold))(lDiscountsDAL.RetrieveDiscountsSold())
            Else
                lResponse.ResultsObject = lDiscountsDAL.RetrieveDiscountsSold()
            End If

            ' The request's Method is echoed back so the caller can match the response to the
            ' request.
            lResponse.MethodProcessed = Request.Method
            lResponse.Message = String.Empty
            lResponse.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", NameOf(RetrieveDiscountSold)), ex)
            ' The logged name and message text come from the single-item method name, so log
            ' searches for this list call should use that name.
            lResponse.Results = Nothing
            lResponse.MethodProcessed = Request.Method
            lResponse.Message = "An error ocurred on method {RetrieveDiscountSold}, RatesProcessor."
            lResponse.ResultError = -1
        End Try

        Return lResponse
    End Function

    ''' <summary>
    ''' Retrieves the Discount Companies.
    ''' </summary>
    ''' <param name="Request">Request Object</param>
    ''' <returns>List of DiscountCompany objects</returns>
    Private Function RetrieveDiscountCompanies(ByVal Request As CVPSRequest) As CVPSResponse
        ' Like the sold-discount list, this call ignores request parameters. It passes "" as the
        ' DAL's string argument.
        Dim lResponse As New CVPSResponse
        Dim lDiscountsDAL As New CVPS_DAL.RatesHandler.DiscountsDAL

        ' Retrieve the Discount Companies and serialize the results
        Try
            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) = True Then
                ' The list is serialized as List(Of DiscountCompany). An empty list from the DAL
                ' is still a success with ResultError 0.
                lResponse.Results = SerializationHelpers.Serialize(Of List(Of DiscountCompany))(lDiscountsDAL.RetrieveDiscountCompanies(""))
            Else
                lResponse.ResultsObject = lDiscountsDAL.RetrieveDiscountCompanies("")
            End If

            lResponse.MethodProcessed = Request.Method
            lResponse.Message = String.Empty
            lResponse.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", NameOf(RetrieveDiscountCompanies)), ex)
            lResponse.Results = Nothing
            lResponse.MethodProcessed = Request.Method
            lResponse.Message = "An error ocurred on method {RetrieveDiscountCompanies}, RatesProcessor."
            lResponse.ResultError = -1
        End Try

        Return lResponse
    End Function

    ''' <summary>
    ''' Retrieves a Discount Company.
    ''' </summary>
    ''' <param name="Request">Request Object</param>
    ''' <returns>Discount Company Object</returns>
    Private Function RetrieveDiscountCompany(ByVal Request As CVPSRequest) As CVPSResponse
        ' Unlike RetrieveDiscountSold, the ID is read inside the Try, so a value that cannot be
        ' converted to Integer ends in ResultError -1 instead of propagating.
        Dim lResponse As New CVPSResponse
        Dim lDiscountsDAL As New CVPS_DAL.RatesHandler.DiscountsDAL
        Dim lDiscountCompanyID As Integer = 0

        ' Retrieve the Discount Company and serialize the results
        Try

            ' Get the ID from the parameters
            If Request.Parameters.ContainsKey("DiscountCompanyID") Then
                ' The value is converted implicitly to Integer. A missing key leaves the ID at 0,
                ' which the check below rejects.
                lDiscountCompanyID = Request.Parameters("DiscountCompanyID")
            End If

            ' Validate the ID
            If lDiscountCompanyID <= 0 Then
                ' Zero and negative IDs are both treated as "not supplied" and return -2 without
                ' touching the DAL. The Return inside the Try skips the success fields below.
                lResponse.Results = Nothing
                lResponse.MethodProcessed = Request.Method
                lResponse.Message = "No Discount Company ID supplied."
                lResponse.ResultError = -2
                Return lResponse
            End If

            ' Only a positive ID reaches this point, for example DiscountCompanyID = 8 calls
            ' RetrieveDiscountCompany(8).
            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) = True Then
                lResponse.Results = SerializationHelpers.Serialize(Of DiscountCompany)(lDiscountsDAL.RetrieveDiscountCompany(lDiscountCompanyID))
            Else
                lResponse.ResultsObject = lDiscountsDAL.RetrieveDiscountCompany(lDiscountCompanyID)
            End If

            lResponse.MethodProcessed = Request.Method
            lResponse.Message = String.Empty
            lResponse.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", NameOf(RetrieveDiscountCompany)), ex)
            lResponse.Results = Nothing
            ' This Catch also clears the response's Parameters collection, so no parameter data
            ' goes back with a -1 error.
            lResponse.Parameters.Clear()
            lResponse.MethodProcessed = Request.Method
            lResponse.Message = String.Format("An error ocurred on method {0}, RatesProcessor.", NameOf(RetrieveDiscountCompany))
            lResponse.ResultError = -1
        End Try

        Return lResponse
    End Function

#End Region

    ''' <summary>
    ''' Adds a new Hotel Group.
    ''' Updates an existing Hotel Groups.
    ''' Deletes an existing Hotel Groups.
    ''' </summary>
    ''' <param name="Request">Request Object</param>
    ''' <returns>Boolean.  True for Success, False for failure.</returns>
    Private Function AddUpdateOrDeleteHotelGroups(ByVal Request As CVPSRequest) As CVPSResponse
        ' The add, update or delete choice is made by the DAL from the Action value. This method
        ' only forwards the three inputs and wraps the DAL's Boolean result.
        Dim lResponse As New CVPSResponse
        Dim lRatesDAL As New CVPS_DAL.RatesHandler.RatesDAL
        ' Stays 0 when the request has no Action key. The DAL receives that 0 as the action.
        Dim laction As Integer
        ' Starts as a new empty HotelGroup so the DAL never receives Nothing when the key is
        ' absent. The parameter value, when present, replaces it through an implicit conversion.
        Dim lHotelGroup As New HotelGroup
        Dim lUserName As String = String.Empty
        Dim lrows As Integer

        Try

            With Request.Parameters
                If .ContainsKey("Action") Then laction = .Item("Action")
                If .ContainsKey("HotelGroup") Then lHotelGroup = .Item("HotelGroup")
                ' UserName is optional here and defaults to the empty string, while the discount
                ' group and reason methods reject a request without it.
                If .ContainsKey("UserName") Then lUserName = .Item("UserName")
            End With

            ' The Boolean result from the DAL is the outcome: serialized into Results in WCF mode
            ' or returned in ResultsObject otherwise.
            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) = True Then
                lResponse.Results = SerializationHelpers.Serialize(Of Boolean)(lRatesDAL.AddUpdateOrDeleteHotelGroups(lHotelGroup, laction, lUserName))
            Else
                lResponse.ResultsObject = lRatesDAL.AddUpdateOrDeleteHotelGroups(lHotelGroup, laction, lUserName)
            End If

            lResponse.MethodProcessed = Request.Method
            lResponse.Message = String.Empty
            lResponse.ResultError = lrows

        Catch ex As Exception
            ' A fixed string is used here instead of NameOf, so renaming the method will not
            ' change the logged name.
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", "AddUpdateOrDeleteHotelGroup"), ex)
            lResponse.Results = Nothing
            lResponse.Parameters.Clear()
            lResponse.MethodProcessed = Request.Method
            lResponse.Message = String.Format("An error ocurred on method {0}, RatesProcessor.", "AddUpdateOrDeleteHotelGroup")
            lResponse.ResultError = -1
        End Try

        Return lResponse
    End Function

    ''' <summary>
    ''' Retrieves all existing Hotel Groups
    ''' </summary>
    ''' <param name="Request">Request Object</param>
    ''' <returns>List of HotelGroup objects</returns>
    Private Function RetrieveHotelGroups(ByVal Request As CVPSRequest) As CVPSResponse
        ' Returns every hotel group from RatesDAL. No parameters are read from the request.
        Dim lResponse As New CVPSResponse
        Dim lRatesDAL As New CVPS_DAL.RatesHandler.RatesDAL

        Try
            'Retrieve the Hotel Groups 
            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) = True Then
                ' Serialized as List(Of HotelGroup), which the receiving side must deserialize as
                ' the same type.
                lResponse.Results = SerializationHelpers.Serialize(Of List(Of HotelGroup))(lRatesDAL.RetrieveHotelGroups())
            Else
                lResponse.ResultsObject = lRatesDAL.RetrieveHotelGroups()
            End If
            lResponse.MethodProcessed = Request.Method
            lResponse.Message = String.Empty
            lResponse.ResultError = 0
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", NameOf(RetrieveHotelGroups)), ex)
            lResponse.Results = Nothing
            lResponse.MethodProcessed = Request.Method
            lResponse.Message = "An error ocurred on method {RetrieveHotelGroups}, RatesProcessor."
            lResponse.ResultError = -1
        End Try

        Return lResponse
    End Function

    ''' <summary>
    ''' Retrieves a Hotel Group.
    ''' </summary>
    ''' <param name="Request">Request Object</param>
    ''' <returns>HotelGroup object.</returns>
    Private Function RetrieveHotelGroup(ByVal Request As CVPSRequest) As CVPSResponse
        Dim lResponse As New CVPSResponse
        Dim lRatesDAL As New CVPS_DAL.RatesHandler.RatesDAL
        ' The ID comes from the "GroupID" key, not a "HotelGroupID" key, so callers must use that
        ' exact name.
        Dim lhotelgroupID As Integer = 0

        'Retrieve the Right Group. 
        Try
            ' Get the ID from the parameters
            If Request.Parameters.ContainsKey("GroupID") Then
                ' A missing key leaves the ID at 0, and the check below then returns -2 with "No
                ' Group ID supplied."
                lhotelgroupID = Request.Parameters("GroupID")
            End If

            ' Validate the ID
            If lhotelgroupID <= 0 Then
                ' Rejects 0 and negative IDs before any database work, for example GroupID = 0
                ' returns -2 and the DAL is never called.
                lResponse.Results = Nothing
                lResponse.MethodProcessed = Request.Method
                lResponse.Message = "No Group ID supplied."
                lResponse.ResultError = -2
                Return lResponse
            End If

            'Retrieve the Hotel Group 
            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) = True Then
                ' Passes "" as the DAL's second argument, as the other single-record lookups in
                ' this file do.
                lResponse.Results = SerializationHelpers.Serialize(Of HotelGroup)(lRatesDAL.RetrieveHotelGroup(lhotelgroupID, ""))
            Else
                lResponse.ResultsObject = lRatesDAL.RetrieveHotelGroup(lhotelgroupID, "")
            End If
            lResponse.MethodProcessed = Request.Method
            lResponse.Message = String.Empty
            lResponse.ResultError = 0
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", NameOf(RetrieveHotelGroup)), ex)
            lResponse.Results = Nothing
            lResponse.Parameters.Clear()
            lResponse.MethodProcessed = Request.Method
            lResponse.Message = String.Format("An error ocurred on method {0}, RatesProcessor.", NameOf(RetrieveHotelGroup))
            lResponse.ResultError = -1
        End Try

        Return lResponse
    End Function


    ''' <summary>
    ''' Get Next Validation Code or Number
    ''' </summary>
    ''' <param name="Request">Request Object</param>
    ''' <returns>Next Available number for the Validation Code.</returns>
    Private Function GetNextValidationNumber(ByVal Request As CVPSRequest) As CVPSResponse
        ' Takes nothing from the request and returns the Integer the DAL produces. Repeated calls
        ' return whatever the DAL yields at that moment.
        Dim lResponse As New CVPSResponse
        Dim lDiscountsDAL As New CVPS_DAL.RatesHandler.DiscountsDAL

        ' Retrieve the Discount Next Validation Number.
        Try
            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) = True Then
                ' Serialized as Integer in WCF mode, otherwise returned as a boxed Integer in
                ' ResultsObject.
                lResponse.Results = SerializationHelpers.Serialize(Of Integer)(lDiscountsDAL.GetNextValidationNumber(""))
            Else
                lResponse.ResultsObject = lDiscountsDAL.GetNextValidationNumber("")
            End If

            lResponse.MethodProcessed = Request.Method
            lResponse.Message = String.Empty
            lResponse.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", NameOf(GetNextValidationNumber)), ex)
            lResponse.Results = Nothing
            lResponse.MethodProcessed = Request.Method
            lResponse.Message = "An error ocurred on method {GetNextValidationNumber}, RatesProcessor."
            lResponse.ResultError = -1
        End Try

        Return lResponse
    End Function


    ''' <summary>
    ''' Adds a new Discount Group.
    ''' Updates an existing Discount Group.
    ''' Deletes an existing Discount Group.
    ''' </summary>
    ''' <param name="Request">Request Object</param>
    ''' <returns>Boolean.  True for Success, False for failure.</returns>
    Private Function AddUpdateOrDeleteDiscountGroup(ByVal Request As CVPSRequest) As CVPSResponse
        ' Unlike the hotel group, discount, sold-discount and company methods, this method
        ' requires UserName and rejects the request without it.
        Dim lResponse As New CVPSResponse
        Dim lDiscountsDAL As New CVPS_DAL.RatesHandler.DiscountsDAL
        Dim laction As Integer
        Dim lDiscountGroup As New DiscountGroup
        ' Has no initial value and is assigned only when the key exists. Every other path returns
        ' before the variable is used.
        Dim lUserName As String

        Try
            ' Action and DiscountGroup stay optional: a missing Action is sent as 0, and a missing
            ' DiscountGroup is sent as a new empty DiscountGroup.
            If Request.Parameters.ContainsKey("Action") Then laction = Request.Parameters.Item("Action")
            If Request.Parameters.ContainsKey("DiscountGroup") Then lDiscountGroup = Request.Parameters.Item("DiscountGroup")
            ' Only the presence of the key is checked. A UserName that is present but empty still
            ' passes and goes to the DAL.
            If Request.Parameters.ContainsKey("UserName") Then
                lUserName = Request.Parameters.Item("UserName")
            Else
                ' This early return is inside the Try, so the Catch does not run and Parameters is
                ' not cleared. The response carries -2 and "No User Name specified."
                lResponse.Results = Nothing
                lResponse.MethodProcessed = Request.Method
                lResponse.Message = "No User Name specified."
                lResponse.ResultError = -2
                Return lResponse
            End If

            ' The DAL's Boolean result is the outcome for add, update and delete alike, and
            ' ResultError stays 0 even when that Boolean is False.
            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) = True Then
                lResponse.Results = SerializationHelpers.Serialize(Of Boolean)(lDiscountsDAL.AddUpdateOrDeleteDiscountGroup(lDiscountGroup, laction, lUserName))
            Else
                lResponse.ResultsObject = lDiscountsDAL.AddUpdateOrDeleteDiscountGroup(lDiscountGroup, laction, lUserName)
            End If

            lResponse.MethodProcessed = Request.Method
            lResponse.Message = String.Empty
            lResponse.ResultError = 0
        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", NameOf(AddUpdateOrDeleteDiscountGroup)), ex)
            lResponse.Results = Nothing
            lResponse.Parameters.Clear()
            lResponse.MethodProcessed = Request.Method
            lResponse.Message = String.Format("An error ocurred on method {0}, RatesProcessor.", NameOf(AddUpdateOrDeleteDiscountGroup))
            lResponse.ResultError = -1
        End Try

        Return lResponse
    End Function

    ''' <summary>
    ''' Adds a new Discount Reason.
    ''' Updates an existing Discount Reason.
    ''' Deletes an existing Discount Reason.
    ''' </summary>
    ''' <param name="Request">Request Object</param>
    ''' <returns>Boolean.  True for Success, False for failure.</returns>
    Private Function AddUpdateOrDeleteDiscountReason(ByVal Request As CVPSRequest) As CVPSResponse
        ' Follows the same pattern as the discount group method: Action and DiscountReason are
        ' optional, while UserName must be present.
        Dim lResponse As New CVPSResponse
        Dim lDiscountsDAL As New CVPS_DAL.RatesHandler.DiscountsDAL
        Dim laction As Integer
        Dim lDiscountReason As New DiscountReason
        Dim lUserName As String

        Try
            If Request.Parameters.ContainsKey("Action") Then laction = Request.Parameters.Item("Action")
            If Request.Parameters.ContainsKey("DiscountReason") Then lDiscountReason = Request.Parameters.Item("DiscountReason")
            ' A request without a UserName key returns -2 before the DAL is created or called.
            If Request.Parameters.ContainsKey("UserName") Then
                lUserName = Request.Parameters.Item("UserName")
            Else
                lResponse.Results = Nothing
                lResponse.MethodProcessed = Request.Method
                lResponse.Message = "No User Name specified."
                lResponse.ResultError = -2
                Return lResponse
            End If

            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) = True Then
                lResponse.Results = SerializationHelpers.Serialize(Of Boolean)(lDiscountsDAL.AddUpdateOrDeleteDiscountReason(lDiscountReason, laction, lUserName))
            Else
                lResponse.ResultsObject = lDiscountsDAL.AddUpdateOrDeleteDiscountReason(lDiscountReason, laction, lUserName)
            End If

            lResponse.MethodProcessed = Request.Method
            lResponse.Message = String.Empty
            lResponse.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", NameOf(AddUpdateOrDeleteDiscountReason)), ex)
            lResponse.Results = Nothing
            lResponse.Parameters.Clear()
            lResponse.MethodProcessed = Request.Method
            lResponse.Message = String.Format("An error ocurred on method {0}, RatesProcessor.", NameOf(AddUpdateOrDeleteDiscountReason))
            lResponse.ResultError = -1
        End Try

        Return lResponse
    End Function

    ''' <summary>
    ''' Adds a new Discount.
    ''' Updates an existing Discount.
    ''' Deletes an existing Discount.
    ''' </summary>
    ''' <param name="Request">Request Object</param>
    ''' <returns>Boolean.  True for Success, False for failure.</returns>
    Private Function AddUpdateOrDeleteDiscounts(ByVal Request As CVPSRequest) As CVPSResponse
        ' UserName is optional here and is sent as the empty string when absent. Action is sent as
        ' 0 and Discount as a new empty Discount.
        Dim lResponse As New CVPSResponse
        Dim lDiscountsDAL As New CVPS_DAL.RatesHandler.DiscountsDAL
        Dim laction As Integer
        Dim lDiscount As New Discount
        Dim lUserName As String = String.Empty

        Try

            With Request.Parameters
                ' Each value is converted implicitly from the dictionary entry. A value of the
                ' wrong type throws, and the Catch turns that into ResultError -1.
                If .ContainsKey("Action") Then laction = .Item("Action")
                If .ContainsKey("Discount") Then lDiscount = .Item("Discount")
                If .ContainsKey("UserName") Then lUserName = .Item("UserName")
            End With

            ' ResultError is 0 whenever the DAL call returns, whatever Boolean it gives, so
            ' callers must read the Boolean to know whether the change was applied.
            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) = True Then
                lResponse.Results = SerializationHelpers.Serialize(Of Boolean)(lDiscountsDAL.AddUpdateOrDeleteDiscounts(lDiscount, laction, lUserName))
            Else
                lResponse.ResultsObject = lDiscountsDAL.AddUpdateOrDeleteDiscounts(lDiscount, laction, lUserName)
            End If

            lResponse.MethodProcessed = Request.Method
            lResponse.Message = String.Empty
            lResponse.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", NameOf(AddUpdateOrDeleteDiscounts)), ex)
            lResponse.Results = Nothing
            lResponse.Parameters.Clear()
            lResponse.MethodProcessed = Request.Method
            lResponse.Message = String.Format("An error ocurred on method {0}, RatesProcessor.", NameOf(AddUpdateOrDeleteDiscounts))
            lResponse.ResultError = -1
        End Try

        Return lResponse
    End Function

    ''' <summary>
    ''' Adds a new Discount Sold.
    ''' Updates an existing Discount Sold.
    ''' Deletes an existing Discount Sold.
    ''' </summary>
    ''' <param name="Request">Request Object</param>
    ''' <returns>Boolean.  True for Success, False for failure.</returns>
    Private Function AddUpdateOrDeleteDiscountSold(ByVal Request As CVPSRequest) As CVPSResponse
        ' Uses the same shape as the discount method, with a new empty DiscountSold as the default
        ' when the request does not include one.
        Dim lResponse As New CVPSResponse
        Dim lDiscountsDAL As New CVPS_DAL.RatesHandler.DiscountsDAL
        Dim laction As Integer
        Dim lDiscountSold As New DiscountSold
        Dim lUserName As String = String.Empty

        Try

            With Request.Parameters
                If .ContainsKey("Action") Then laction = .Item("Action")
                If .ContainsKey("DiscountSold") Then lDiscountSold = .Item("DiscountSold")
                If .ContainsKey("UserName") Then lUserName = .Item("UserName")
            End With

            ' The DAL decides the add, update or delete path from laction, and this method does
            ' not check the value. For example, a missing Action sends 0 with the DiscountSold
            ' object.
            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) = True Then
                lResponse.Results = SerializationHelpers.Serialize(Of Boolean)(lDiscountsDAL.AddUpdateOrDeleteDiscountSold(lDiscountSold, laction, lUserName))
            Else
                lResponse.ResultsObject = lDiscountsDAL.AddUpdateOrDeleteDiscountSold(lDiscountSold, laction, lUserName)
            End If

            lResponse.MethodProcessed = Request.Method
            lResponse.Message = String.Empty
            lResponse.ResultError = 0

        Catch ex As Exception
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", NameOf(AddUpdateOrDeleteDiscountSold)), ex)
            lResponse.Results = Nothing
            lResponse.Parameters.Clear()
            lResponse.MethodProcessed = Request.Method
            lResponse.Message = String.Format("An error ocurred on method {0}, RatesProcessor.", NameOf(AddUpdateOrDeleteDiscountSold))
            lResponse.ResultError = -1
        End Try

        Return lResponse
    End Function

    ''' <summary>
    ''' Adds a new Discount Company.
    ''' Updates an existing Discount Company.
    ''' Deletes an existing Discount Company.
    ''' </summary>
    ''' <param name="Request">Request Object</param>
    ''' <returns>Boolean.  True for Success, False for failure.</returns>
    Private Function AddUpdateOrDeleteDiscountCompanies(ByVal Request As CVPSRequest) As CVPSResponse
        ' The method name is plural, but it sends one DiscountCompany to the singular DAL method
        ' AddUpdateOrDeleteDiscountCompany.
        Dim lResponse As New CVPSResponse
        Dim lDiscountsDAL As New CVPS_DAL.RatesHandler.DiscountsDAL
        Dim laction As Integer
        Dim lDiscountCompany As New DiscountCompany
        Dim lUserName As String = String.Empty

        Try

            With Request.Parameters
                If .ContainsKey("Action") Then laction = .Item("Action")
                If .ContainsKey("DiscountCompany") Then lDiscountCompany = .Item("DiscountCompany")
                If .ContainsKey("UserName") Then lUserName = .Item("UserName")
            End With

            ' The company read from "DiscountCompany", or a new empty one, is sent with the action
            ' and user name, and the DAL's Boolean becomes the result.
            If ConfigHandler.GetConfigValue(Of Boolean)("UseWCFCommunication", False) = True Then
                lResponse.Results = SerializationHelpers.Serialize(Of Boolean)(lDiscountsDAL.AddUpdateOrDeleteDiscountCompany(lDiscountCompany, laction, lUserName))
            Else
                lResponse.ResultsObject = lDiscountsDAL.AddUpdateOrDeleteDiscountCompany(lDiscountCompany, laction, lUserName)
            End If

            lResponse.MethodProcessed = Request.Method
            lResponse.Message = String.Empty
            lResponse.ResultError = 0

        Catch ex As Exception
            ' The log entry and message use the plural method name through NameOf, so log searches
            ' should use that name and not the singular DAL name.
            _log.Error(String.Format("An error ocurred on method {0}, RatesProcessor.", NameOf(AddUpdateOrDeleteDiscountCompanies)), ex)
            lResponse.Results = Nothing
            lResponse.Parameters.Clear()
            lResponse.MethodProcessed = Request.Method
            lResponse.Message = String.Format("An error ocurred on method {0}, RatesProcessor.", NameOf(AddUpdateOrDeleteDiscountCompanies))
            lResponse.ResultError = -1
        End Try

        Return lResponse
    End Function

#End Region


End Class
