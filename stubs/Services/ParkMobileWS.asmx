<%@ WebService Language="VB" Class="Services.ParkMobileWS" %>
