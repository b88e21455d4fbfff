<%@ WebService Language="VB" Class="Services.ParkWhizWS" %>
