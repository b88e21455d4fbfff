' Handles a page load by reading the op query value and passing ticket fields from the query
' string to a WebServicesV1 client's TicketRequest or TicketRequestv2. It then writes the reply to
' the response. Any exception is written as a JSON error object with code -1005, and the handler
' returns before the normal write.
Imports System.Web.UI

Public Class WebServicesV11
    Inherits Page

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load


        Dim ws As New WebServiceV1.WebServicesV1
        ' Starts as an empty string, so an op value that matches neither case writes an empty
        ' reply.
        Dim errstr As Object = String.Empty
        Dim resultstr As String = String.Empty
        Dim strTicketNumber As String = String.Empty
        Dim strLocationID As String = String.Empty
        Dim strSMSNumber As String = String.Empty
        Dim bIsHotelCheckOut As Boolean = False

        Dim RequestTypeID As Integer = 0

        Try
            Select Case Request.QueryString("op").ToString.ToLower
                Case "ticketrequest"
                    strTicketNumber = Request.QueryString("TicketNumber")
                    ' LocationID must parse as an integer, because CInt throws otherwise and the
                    ' JSON error is sent. The result is stored back as text.
                    strLocationID = CInt(Request.QueryString("LocationID"))
                    strSMSNumber = Request.QueryString("SMSNumber")
                    bIsHotelCheckOut = Request.QueryString("IsHotelCheckOut")
                    errstr = ws.TicketRequest(strTicketNumber, strLocationID, strSMSNumber, bIsHotelCheckOut)
                Case "ticketrequestv2"
                    strTicketNumber = Request.QueryString("TicketNumber")
                    strLocationID = CInt(Request.QueryString("LocationID"))
                    strSMSNumber = Request.QueryString("SMSNumber")
                    bIsHotelCheckOut = Request.QueryString("IsHotelCheckOut")
                    RequestTypeID = Request.QueryString("RequestTypeID")
                    errstr = ws.TicketRequestv2(strTicketNumber, strLocationID, strSMSNumber, bIsHotelCheckOut, RequestTypeID)
            End Select


        Catch ex As Exception
            ' JavaScriptStringEncode escapes quotes and backslashes in the message so the
            ' hand-built JSON string stays well formed.
            Response.Write("{""error"":""-1005"",""message"":""" & System.Web.HttpUtility.JavaScriptStringEncode(ex.Message) & """}")
            Return
        Finally
            ws = Nothing
        End Try
        ' Every backslash in the service reply is doubled before writing.
        Response.Write(errstr.replace("\", "\\"))
    End Sub

End Class
