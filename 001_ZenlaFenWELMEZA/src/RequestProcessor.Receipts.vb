' Builds a parking receipt for one ticket and returns it as a string in the response, either as
' fixed-width plain text or as an HTML table for the valet app. It first reads configuration for
' the header and date style. It then takes the ticket, fee and payment values from
' Request.Parameters, checks them, and reads the tip and prepaid switches. It branches once on
' ForValetApp to build one of the two layouts. EncodeReceiptText escapes the free-text ticket
' fields that go into the HTML layout.
Imports ZenlaFen.CVPS_DAL
Imports ZenlaFen.CVPS_Objects
Imports System.Xml.Serialization
Imports CommonUtilities
Imports System.Net.Json
Imports System.Net

Partial Public Class RequestProcessor

#Region " Fields and Properties "
#End Region

#Region " Methods "

    ''' <summary>
    ''' Returns the receipt in ResultsObject with Success, or a response whose Results is Nothing
    ''' together with an error code and message. Exceptions raised while either layout is built are
    ''' logged and reported as InnerException. The configuration reads and parameter casts before
    ''' that point sit outside any Try, so their exceptions leave this method.
    ''' </summary>
    Private Function CreateReceipt(ByVal Request As CVPSRequest) As CVPSResponse
        Dim Response As New CVPSResponse()
        '/////////////////////////////////////////////////////
        ' Set the defaults for variables.
        '/////////////////////////////////////////////////////
        Dim CurrentTicket As New TicketInformation()
        Dim ParkingFee As New ParkingFee()
        Dim Receipt As String = String.Empty
        ' A CR+LF pair ends every line of the plain-text layout; the HTML layout uses table rows
        ' instead.
        Dim Newline As String = Chr(13) + Chr(10)
        Dim oConfigManager As New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
        Dim receiptForValetApp As Boolean = False
        ' The payment values arrive as strings, and each one keeps the "0.00" default when its
        ' parameter is absent.
        Dim tip_amt As String = "0.00"
        Dim paid_amt As String = "0.00"
        Dim payment_amt As String = "0.00"
        Dim change_amt As String = "0.00"

        '/////////////////////////////////////////////////////
        ' Retrieve the configuration items.
        '/////////////////////////////////////////////////////
        Dim company_name As ConfigSystemItem = oConfigManager.GetConfigByKey("company_name", String.Empty, -1, Nothing, "")
        Dim receipt_message1 As ConfigSystemItem = oConfigManager.GetConfigByKey("receipt_message1", String.Empty, -1, Nothing, "")
        Dim receipt_message2 As ConfigSystemItem = oConfigManager.GetConfigByKey("receipt_message2", String.Empty, -1, Nothing, "")
        ' DateFormat only chooses between month-first and day-first output below; its pattern is
        ' never passed to ToString.
        Dim date_format As String = oConfigManager.GetConfigByKey("DateFormat", "MM-dd-yyyy", -1, Nothing, "").ConfigValue
        ' Both flags stay False unless the configuration reads further down succeed and return
        ' "TRUE".
        Dim allowTips As Boolean = False
        Dim allowPrepaid As Boolean = False

        '/////////////////////////////////////////////////////
        ' Retrieve the ticket information from the request.
        '/////////////////////////////////////////////////////
        If Request.Parameters.ContainsKey("Ticket") Then
            ' CType throws InvalidCastException if the stored object is of another type, and this
            ' is not caught here.
            CurrentTicket = CType(Request.Parameters("Ticket"), CVPS_Objects.TicketInformation)
        End If
        If Request.Parameters.ContainsKey("ParkingFee") Then
            ParkingFee = CType(Request.Parameters("ParkingFee"), CVPS_Objects.ParkingFee)
        End If

        '/////////////////////////////////////////////////////
        ' Get the parameter ForValetApp
        '/////////////////////////////////////////////////////
        If Request.Parameters.ContainsKey("ForValetApp") Then
            ' CType from Object to Boolean uses VB conversion rules, so a stored string such as
            ' "True" is accepted as well as a Boolean.
            receiptForValetApp = CType(Request.Parameters("ForValetApp"), Boolean)
        End If
        If Request.Parameters.ContainsKey("PaymentAmount") Then
            ' The payment strings are kept as given; only TipAmount and AmountTendered are
            ' converted to numbers later, in the HTML layout.
            payment_amt = CType(Request.Parameters("PaymentAmount"), String)
        End If
        If Request.Parameters.ContainsKey("TipAmount") Then
            tip_amt = CType(Request.Parameters("TipAmount"), String)
        End If
        If Request.Parameters.ContainsKey("AmountTendered") Then
            paid_amt = CType(Request.Parameters("AmountTendered"), String)
        End If
        If Request.Parameters.ContainsKey("ChangeDue") Then
            change_amt = CType(Request.Parameters("ChangeDue"), String)
        End If

        '/////////////////////////////////////////////////////
        ' Make sure we have a ticket.
        '/////////////////////////////////////////////////////
        If CurrentTicket Is Nothing Then
            ' CurrentTicket and ParkingFee start as new objects, so this check and the next one
            ' fire only when the key is present with a Nothing value; a missing key carries on
            ' with an empty ticket or fee.
            Response.Results = Nothing
            Response.MethodProcessed = Request.Method
            Response.Message = "No ticket supplied."
            Response.ResultError = CVPSErrorCode.InvalidDataReturned
            Return Response
        End If
        ' The error code is the same as in the ticket case; only the message tells the two apart.
        If ParkingFee Is Nothing Then
            Response.Results = Nothing
            Response.MethodProcessed = Request.Method
            Response.Message = "No parking fee supplied."
            Response.ResultError = CVPSErrorCode.InvalidDataReturned
            Return Response
        End If

        '/////////////////////////////////////////////////////
        ' read config
        '/////////////////////////////////////////////////////
        Dim dao As New CVPS_DAL.SystemHandler.ConfigSystemItemsDAL
        Dim configValue As New ConfigSystemItem
        ' Any exception while reading these switches is swallowed, and each flag keeps the value
        ' it had when the failure hit, so the tip and prepaid rows are usually just left out.
        Try
            'tips
            configValue = dao.GetConfigByKey("request_AllowTips", "FALSE", -1, Nothing, "")
            If (Not configValue Is Nothing) Then
                ' ToUpper makes the match case-insensitive, so "true" also enables tips; any other
                ' value, including an empty one, leaves them off.
                If configValue.ConfigValue.ToUpper() = "TRUE" Then
                    allowTips = True
                End If
            End If
            'prepaid
            configValue = dao.GetConfigByKey("request_allowprepaid", "FALSE", -1, Nothing, "")
            If (Not configValue Is Nothing) Then
                If configValue.ConfigValue.ToUpper() = "TRUE" Then
                    allowPrepaid = True
                End If
            End If
        Catch ex As Exception

        Finally
            dao = Nothing
        End Try

        '///////////////////////////////////////////////////////////////////////
        ' Get receipt formated for valet app
        '///////////////////////////////////////////////////////////////////////
        If (receiptForValetApp = False) Then

            '/////////////////////////////////////////////////////
            ' Build the receipt.
            '/////////////////////////////////////////////////////
            Try
                ' Each label is padded to 16 characters and followed by ": ", so every value
                ' starts at column 19 in a monospaced font.
                Receipt &= " Ticket/Location: " & CurrentTicket.TicketNumber & Newline
                Receipt &= "   License/State: " & CurrentTicket.License & " " & CurrentTicket.LicenseStateAbbrev & Newline
                Receipt &= "           Color: " & CurrentTicket.ColorDesc & Newline
                Receipt &= "           Model: " & CurrentTicket.ModelDesc & Newline
                Receipt &= "            Make: " & CurrentTicket.MakeDesc & Newline
                Receipt &= " Garage Location: " & CurrentTicket.AreaDesc & Newline
                Receipt &= "Request Location: " & CurrentTicket.RequestLocationDesc & Newline
                ' Only a DateFormat containing "MM/dd/yyyy" or "MM-dd-yyyy" gives month-first
                ' dates. Any other value gives dd/MM/yyyy. The "/" is replaced by the
                ' current culture's date separator, and the time is always 24-hour HH:mm.
                If (date_format.Contains("MM/dd/yyyy") OrElse date_format.Contains("MM-dd-yyyy")) Then
                    Receipt &= "    Arrival Date: " & String.Format("{0} {1}", CurrentTicket.ArrivalDateTime.ToString("MM/dd/yyyy"), CurrentTicket.ArrivalDateTime.ToString("HH:mm")) & Newline
                    Receipt &= "    Request Date: " & String.Format("{0} {1}", CurrentTicket.RequestDateTime.ToString("MM/dd/yyyy"), CurrentTicket.RequestDateTime.ToString("HH:mm")) & Newline
                Else
                    Receipt &= "    Arrival Date: " & String.Format("{0} {1}", CurrentTicket.ArrivalDateTime.ToString("dd/MM/yyyy"), CurrentTicket.ArrivalDateTime.ToString("HH:mm")) & Newline
                    Receipt &= "    Request Date: " & String.Format("{0} {1}", CurrentTicket.RequestDateTime.ToString("dd/MM/yyyy"), CurrentTicket.RequestDateTime.ToString("HH:mm")) & Newline
                End If
                Receipt &= "        Customer: " & CurrentTicket.GuestName & Newline
                Receipt &= "         Cashier: " & CurrentTicket.CashierFullName & Newline
                Receipt &= "            Rate: " & CurrentTicket.RateDesc & Newline

                ' "###,##0.00" groups thousands and always prints two decimals. For example,
                ' 1234.5 prints as "1,234.50" in an en-US culture; the separators follow the
                ' current culture.
                Receipt &= "  Parking Charge: " & ParkingFee.ParkingFee.ToString("###,##0.00") & Newline

                If allowPrepaid = True Then
                    ' The prepaid amount is only shown; the total charge below does not include
                    ' it.
                    Receipt &= "  Prepaid Amount: " & ParkingFee.TotalPrepaid.ToString("###,##0.00") & Newline
                End If

                ' Discounts print as a positive figure and are subtracted only in the total line.
                Receipt &= "       Discounts: " & ParkingFee.TotalDiscounts.ToString("###,##0.00") & Newline
                Receipt &= "        Services: " & ParkingFee.TotalServices.ToString("###,##0.00") & Newline
                ' One row is printed for each entry in ParkingFee.Taxes, in list order; an empty
                ' list prints no tax rows.
                For Each tax As TicketTaxesInformation In ParkingFee.Taxes
                    ' Left cuts the description to 16 characters and Right keeps the last 16
                    ' characters of the space-padded string, which right-aligns it. For example,
                    ' "City Tax" becomes 8 spaces plus "City Tax", so its colon lines up with the
                    ' fixed labels above.
                    Receipt &= Right("                " & Left(tax.TaxDesc, 16), 16) & ": " & tax.Amount.ToString("###,##0.00") & Newline
                Next

                If allowTips Then
                    ' This layout prints the ticket's own TipAmount, which is the same value that
                    ' enters the total.
                    Receipt &= "             Tip: " & CurrentTicket.TipAmount.ToString("###,##0.00") & Newline
                End If

                ' The room-charge row appears only for a positive total, and like the prepaid row
                ' it is not part of the total charge.
                If ParkingFee.TotalRoomCharges > 0 Then
                    Receipt &= "Paid Room Charges:" & ParkingFee.TotalRoomCharges.ToString("###,##0.00") & Newline
                End If

                ' Total = fee − discounts + services + tax + tip. For example, 20.00 − 2.00 + 5.00
                ' + 1.80 + 3.00 = 27.80. TotalTax is read directly; the per-tax rows above are not
                ' summed here.
                Receipt &= "    Total Charge: " & (ParkingFee.ParkingFee - ParkingFee.TotalDiscounts + ParkingFee.TotalServices + ParkingFee.TotalTax + CurrentTicket.TipAmount).ToString("###,##0.00") + Newline

                ' On success the receipt goes to ResultsObject and Results keeps its default; the
                ' error paths clear Results instead.
                Response.ResultsObject = Receipt
                Response.Message = String.Empty
                Response.ResultError = CVPSErrorCode.Success
                Response.MethodProcessed = Request.Method

            Catch ex As Exception
                ' The exception goes only to the log; the response carries a fixed message with no
                ' detail.
                _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "CreateReceipt"), ex)
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "An error ocurred on method {CreateReceipt}, ValetProcessor."
                Response.ResultError = CVPSErrorCode.InnerException
            End Try

        Else
            ' /////// ReceiptForValetApp: receipt formated as an HTML table for display in browser ////////////

            '/////////////////////////////////////////////////////
            ' Build the receipt.
            '/////////////////////////////////////////////////////

            Try
                ' The label starts as CASH and is then set by one of three exclusive branches,
                ' checked in this order: player card, room charge, credit cards.
                Dim paid_method As String = "CASH"

                ' A positive PlayerCardAmount takes precedence. The label starts with "PLAY" and
                ' each approved card (StatusCode "A") adds "/" and its type. For example, a player
                ' card plus one approved MC gives "PLAY/MC". A Nothing CreditCardTransactions
                ' leaves the label as "PLAY".
                If Convert.ToDouble(CurrentTicket.PlayerCardAmount) > 0.00 Then
                    ' A positive PlayerCardAmount wins even when a room charge or card
                    ' transactions are also present.
                    paid_method = "PLAY"

                    If CurrentTicket.CreditCardTransactions IsNot Nothing Then
                        For Each ccInfo As CVPS_Objects.CreditCardTransaction In CurrentTicket.CreditCardTransactions
                            ' Only transactions with StatusCode "A" add to the label; all others
                            ' are skipped.
                            If ccInfo.StatusCode = "A" Then
                                paid_method &= "/"
                                Select Case ccInfo.CardTypeID

                                    Case 1
                                        paid_method &= "VISA"
                                    Case 2
                                        paid_method &= "MC"

                                    Case 3
                                        paid_method &= "DINE"

                                    Case 4
                                        paid_method &= "AMEX"

                                    Case Else
                                        ' Any card type ID other than 1 to 4 is labelled DISC.
                                        paid_method &= "DISC"

                                End Select

                            End If
                        Next
                    End If
                ElseIf CurrentTicket.RoomChargeTotal > 0 Then
                    ' This branch is reached only without a positive player-card amount, and then
                    ' any positive room charge gives ROOM whatever card transactions exist.
                    paid_method = "ROOM"
                Else
                    ' A Nothing list and an empty list both leave the payment labelled CASH.
                    If CurrentTicket.CreditCardTransactions Is Nothing Then
                        paid_method = "CASH"
                    Else
                        If CurrentTicket.CreditCardTransactions.Count = 0 Then
                            paid_method = "CASH"
                        Else
                            ' The label starts empty here and is built from the approved cards
                            ' only. For example, approved VISA 10.00 and AMEX 5.00 against a
                            ' TotalFee of 20.00 give "VISA/AMEX/CASH".
                            paid_method = ""
                            Dim cnt As Integer = 0
                            Dim ccDued As Decimal = 0.00
                            For Each ccInfo As CVPS_Objects.CreditCardTransaction In CurrentTicket.CreditCardTransactions
                                If ccInfo.StatusCode = "A" Then
                                    cnt = cnt + 1
                                    ' Only approved amounts add to ccDued, so declined
                                    ' transactions do not count toward the card share of the fee.
                                    ccDued += ccInfo.Amount
                                    ' The separator goes before every approved card after the
                                    ' first, while in the player-card branch every card gets a
                                    ' leading "/".
                                    If cnt > 1 Then
                                        paid_method &= "/"
                                    End If
                                    Select Case ccInfo.CardTypeID

                                        Case 1
                                            paid_method &= "VISA"
                                        Case 2
                                            paid_method &= "MC"

                                        Case 3
                                            paid_method &= "DINE"

                                        Case 4
                                            paid_method &= "AMEX"

                                        Case Else
                                            paid_method &= "DISC"

                                    End Select

                                End If
                            Next
                            ' If no card was approved, the empty label falls back to CASH. If
                            ' approved cards cover less than TotalFee, "/CASH" is appended;
                            ' covering it exactly or more adds nothing.
                            If cnt = 0 Then
                                paid_method = "CASH"
                            ElseIf ccDued < CurrentTicket.TotalFee Then
                                paid_method &= "/CASH"
                            End If
                        End If
                    End If

                End If

                ' The table is 300 pixels wide, with bold right-aligned labels in the left column
                ' and values in the right column.
                Receipt &= "<table cellpadding=""0"" cellspacing=""0"" width=""300"" style=""font-family:Arial; font-size:12px;"">"
                Receipt &= "<tr>"
                Receipt &= "<td colspan=""2"" align=""center"" style=""font-size:13px;"">"
                ' The header text comes from configuration and is inserted as stored, one value
                ' per line, inside a centred cell that spans both columns.
                Receipt &= "<b>" & company_name.ConfigValue & "</b><br />"
                Receipt &= receipt_message1.ConfigValue & "<br />"
                Receipt &= receipt_message2.ConfigValue
                Receipt &= "</td>"
                Receipt &= "</tr>"
                Receipt &= "<tr>"
                Receipt &= "<td colspan=""2""></td>"
                Receipt &= "</tr>"
                Receipt &= "<tr>"
                Receipt &= "<td align=""right"" style=""padding:2px; font-weight:bold; width:40%;"">Ticket:</td>"
                ' Free-text ticket fields go through EncodeReceiptText, so characters such as "<"
                ' or "&" in a value appear as text instead of becoming markup.
                Receipt &= "<td align=""left"" style=""padding:2px;"">&nbsp;&nbsp;&nbsp;" & EncodeReceiptText(CurrentTicket.TicketNumber) & "</td>"
                Receipt &= "</tr>"
                Receipt &= "<tr>"
                Receipt &= "<td align=""right"" style=""padding:2px; font-weight:bold;"">License/State:</td>"
                Receipt &= "<td align=""left"" style=""padding:2px;"">&nbsp;&nbsp;&nbsp;" & EncodeReceiptText(CurrentTicket.License) & " " & EncodeReceiptText(CurrentTicket.LicenseStateAbbrev) & "</td>"
                Receipt &= "</tr>"
                Receipt &= "<tr>"
                Receipt &= "<td align=""right"" style=""padding:2px; font-weight:bold;"">Color:</td>"
                Receipt &= "<td align=""left"" style=""padding:2px;"">&nbsp;&nbsp;&nbsp;" & EncodeReceiptText(CurrentTicket.ColorDesc) & "</td>"
                Receipt &= "</tr>"
                Receipt &= "<tr>"
                Receipt &= "<td align=""right"" style=""padding:2px; font-weight:bold;"">Model:</td>"
                Receipt &= "<td align=""left"" style=""padding:2px;"">&nbsp;&nbsp;&nbsp;" & EncodeReceiptText(CurrentTicket.ModelDesc) & "</td>"
                Receipt &= "</tr>"
                Receipt &= "<tr>"
                Receipt &= "<td align=""right"" style=""padding:2px; font-weight:bold;"">Make:</td>"
                Receipt &= "<td align=""left"" style=""padding:2px;"">&nbsp;&nbsp;&nbsp;" & EncodeReceiptText(CurrentTicket.MakeDesc) & "</td>"
                Receipt &= "</tr>"
                Receipt &= "<tr>"
                Receipt &= "<td align=""right"" style=""padding:2px; font-weight:bold;"">Garage Location:</td>"
                Receipt &= "<td align=""left"" style=""padding:2px;"">&nbsp;&nbsp;&nbsp;" & EncodeReceiptText(CurrentTicket.AreaDesc) & "</td>"
                Receipt &= "</tr>"
                Receipt &= "<tr>"
                Receipt &= "<td align=""right"" style=""padding:2px; font-weight:bold;"">Request Location:</td>"
                Receipt &= "<td align=""left"" style=""padding:2px;"">&nbsp;&nbsp;&nbsp;" & EncodeReceiptText(CurrentTicket.RequestLocationDesc) & "</td>"
                Receipt &= "</tr>"

                ' The same month-first or day-first rule as the plain-text layout applies here,
                ' again with 24-hour times.
                If (date_format.Contains("MM/dd/yyyy") OrElse date_format.Contains("MM-dd-yyyy")) Then
                    Receipt &= "<tr>"
                    Receipt &= "<td align=""right"" style=""padding:2px; font-weight:bold;"">Arrival Date:</td>"
                    Receipt &= "<td align=""left"" style=""padding:2px;"">&nbsp;&nbsp;&nbsp;" & String.Format("{0} {1}", CurrentTicket.ArrivalDateTime.ToString("MM/dd/yyyy"), CurrentTicket.ArrivalDateTime.ToString("HH:mm")) & "</td>"
                    Receipt &= "</tr>"
                    Receipt &= "<tr>"
                    Receipt &= "<td align=""right"" style=""padding:2px; font-weight:bold;"">Request Date:</td>"
                    Receipt &= "<td align=""left"" style=""padding:2px;"">&nbsp;&nbsp;&nbsp;" & String.Format("{0} {1}", CurrentTicket.RequestDateTime.ToString("MM/dd/yyyy"), CurrentTicket.RequestDateTime.ToString("HH:mm")) & "</td>"
                    Receipt &= "</tr>"
                Else
                    Receipt &= "<tr>"
                    Receipt &= "<td align=""right"" style=""padding:2px; font-weight:bold;"">Arrival Date:</td>"
                    Receipt &= "<td align=""left"" style=""padding:2px;"">&nbsp;&nbsp;&nbsp;" & String.Format("{0} {1}", CurrentTicket.ArrivalDateTime.ToString("dd/MM/yyyy"), CurrentTicket.ArrivalDateTime.ToString("HH:mm")) & "</td>"
                    Receipt &= "</tr>"
                    Receipt &= "<tr>"
                    Receipt &= "<td align=""right"" style=""padding:2px; font-weight:bold;"">Request Date:</td>"
                    Receipt &= "<td align=""left"" style=""padding:2px;"">&nbsp;&nbsp;&nbsp;" & String.Format("{0} {1}", CurrentTicket.RequestDateTime.ToString("dd/MM/yyyy"), CurrentTicket.RequestDateTime.ToString("HH:mm")) & "</td>"
                    Receipt &= "</tr>"
                End If

                Receipt &= "<tr>"
                Receipt &= "<td align=""right"" style=""padding:2px; font-weight:bold;"">Customer:</td>"
                Receipt &= "<td align=""left"" style=""padding:2px;"">&nbsp;&nbsp;&nbsp;" & EncodeReceiptText(CurrentTicket.GuestName) & "</td>"
                Receipt &= "</tr>"
                Receipt &= "<tr>"
                Receipt &= "<td align=""right"" style=""padding:2px; font-weight:bold;"">Cashier:</td>"
                Receipt &= "<td align=""left"" style=""padding:2px;"">&nbsp;&nbsp;&nbsp;" & EncodeReceiptText(CurrentTicket.CashierFullName) & "</td>"
                Receipt &= "</tr>"
                Receipt &= "<tr>"
                Receipt &= "<td align=""right"" style=""padding:2px; font-weight:bold;"">Rate:</td>"
                ' Rate and money values are indented with nine non-breaking spaces, where the
                ' descriptive fields above use three.
                Receipt &= "<td align=""left"" style=""padding:2px;"">&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & EncodeReceiptText(CurrentTicket.RateDesc) & "</td>"
                Receipt &= "</tr>"
                Receipt &= "<tr>"
                Receipt &= "<td align=""right"" style=""padding:2px; font-weight:bold;"">Parking Charge:</td>"
                Receipt &= "<td align=""left"" style=""padding:2px;"">&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & ParkingFee.ParkingFee.ToString("###,##0.00") & "</td>"
                Receipt &= "</tr>"

                If allowPrepaid = True Then
                    Receipt &= "<tr>"
                    Receipt &= "<td align=""right"" style=""padding:2px; font-weight:bold;"">Prepaid:</td>"
                    Receipt &= "<td align=""left"" style=""padding:2px;"">&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & ParkingFee.TotalPrepaid.ToString("###,##0.00") & "</td>"
                    Receipt &= "</tr>"
                End If

                Receipt &= "<tr>"
                Receipt &= "<td align=""right"" style=""padding:2px; font-weight:bold;"">Discounts:</td>"
                Receipt &= "<td align=""left"" style=""padding:2px;"">&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & ParkingFee.TotalDiscounts.ToString("###,##0.00") & "</td>"
                Receipt &= "</tr>"
                Receipt &= "<tr>"
                Receipt &= "<td align=""right"" style=""padding:2px; font-weight:bold;"">Services:</td>"
                Receipt &= "<td align=""left"" style=""padding:2px;"">&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & ParkingFee.TotalServices.ToString("###,##0.00") & "</td>"
                Receipt &= "</tr>"

                For Each tax As TicketTaxesInformation In ParkingFee.Taxes
                    Receipt &= "<tr>"
                    ' Tax descriptions are encoded and shown in full here; the 16-character cut
                    ' applies only to the plain-text layout.
                    Receipt &= "<td align=""right"" style=""padding:2px; font-weight:bold;"">" & EncodeReceiptText(tax.TaxDesc) & ":</td>"
                    Receipt &= "<td align=""left"" style=""padding:2px;"">&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & tax.Amount.ToString("###,##0.00") & "</td>"
                    Receipt &= "</tr>"
                Next

                If allowTips Then
                    Receipt &= "<tr>"
                    Receipt &= "<td align=""right"" style=""padding:2px; font-weight:bold;"">Tip:</td>"
                    Receipt &= "<td align=""left"" style=""padding:2px;"">&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & Convert.ToDouble(tip_amt).ToString("###,##0.00") & "</td>"
                    Receipt &= "</tr>"
                End If

                ' As in the text layout, room charges appear only when positive and do not enter
                ' the total.
                If ParkingFee.TotalRoomCharges > 0 Then
                    Receipt &= "<tr>"
                    Receipt &= "<td align=""right"" style=""padding:2px; font-weight:bold;"">Paid Room Charges:</td>"
                    Receipt &= "<td align=""left"" style=""padding:2px;"">&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & ParkingFee.TotalRoomCharges.ToString("###,##0.00") & "</td>"
                    Receipt &= "</tr>"
                End If

                Receipt &= "<tr>"
                Receipt &= "<td align=""right"" style=""padding:2px; font-weight:bold;"">Total Charge:</td>"
                ' The total uses the same formula as the text layout, so the prepaid and
                ' room-charge rows above do not reduce it.
                Receipt &= "<td align=""left"" style=""padding:2px;"">&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & (ParkingFee.ParkingFee - ParkingFee.TotalDiscounts + ParkingFee.TotalServices + ParkingFee.TotalTax + CurrentTicket.TipAmount).ToString("###,##0.00") & "</td>"
                Receipt &= "</tr>"

                Receipt &= "<tr>"
                Receipt &= "<td align=""right"" style=""padding:2px; font-weight:bold;"">Amount Paid:</td>"
                ' AmountTendered is parsed under the current culture; a string that cannot be
                ' parsed throws and ends in the InnerException response.
                Receipt &= "<td align=""left"" style=""padding:2px;"">&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & Convert.ToDouble(paid_amt).ToString("###,##0.00") & "</td>"
                Receipt &= "</tr>"

                Receipt &= "<tr>"
                Receipt &= "<td align=""right"" style=""padding:2px; font-weight:bold;"">Change Due:</td>"
                ' paid_amt is a string, and it is converted to a number for this comparison and
                ' the subtraction. AmountTendered 30.00 against a 27.80 total shows 2.20; an
                ' amount at or below the total shows 0.00, so the change is never negative.
                If paid_amt > (ParkingFee.ParkingFee - ParkingFee.TotalDiscounts + ParkingFee.TotalServices + ParkingFee.TotalTax + CurrentTicket.TipAmount) Then
                    Receipt &= "<td align=""left"" style=""padding:2px;"">&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & (paid_amt - (ParkingFee.ParkingFee - ParkingFee.TotalDiscounts + ParkingFee.TotalServices + ParkingFee.TotalTax + CurrentTicket.TipAmount)).ToString("###,##0.00") & "</td>"
                Else
                    Receipt &= "<td align=""left"" style=""padding:2px;"">&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;0.00</td>"
                End If
                Receipt &= "</tr>"

                Receipt &= "<tr>"
                Receipt &= "<td align=""right"" style=""padding:2px; font-weight:bold;"">Payment Type:</td>"
                ' paid_method already holds the label chosen at the top of this block.
                Receipt &= "<td align=""left"" style=""padding:2px;"">&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & paid_method.ToString() & "</td>"
                Receipt &= "</tr>"

                ' The whole table is one string with no line breaks; it is returned as it is, not
                ' wrapped in a page.
                Receipt &= "</table>"

                ' Success sets the same four response fields as the plain-text layout.
                Response.ResultsObject = Receipt
                Response.Message = String.Empty
                Response.ResultError = CVPSErrorCode.Success
                Response.MethodProcessed = Request.Method

            Catch ex As Exception
                _log.Error(String.Format("An error ocurred on method {0}, ValetProcessor.", "CreateReceipt"), ex)
                Response.Results = Nothing
                Response.MethodProcessed = Request.Method
                Response.Message = "An error ocurred on method {CreateReceipt}, ValetProcessor."
                Response.ResultError = CVPSErrorCode.InnerException
            End Try

        End If
        ' Both layouts and both early checks leave a fully prepared response; this return covers
        ' the layout paths.
        Return (Response)

    End Function

    ''' <summary>
    ''' Convert.ToString turns Nothing into an empty string and other values into their
    ''' current-culture text. HtmlEncode then escapes the markup characters, so "A&amp;B &lt;1&gt;"
    ''' becomes "A&amp;amp;B &amp;lt;1&amp;gt;". The method is Shared because it uses no instance
    ''' state.
    ''' </summary>
    Private Shared Function EncodeReceiptText(ByVal value As Object) As String
        Return WebUtility.HtmlEncode(Convert.ToString(value))
    End Function

#End Region

End Class
