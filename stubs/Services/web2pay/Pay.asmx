<%@ WebService Language="VB" Class="Services.Web2PayPay" %>
