<%@ WebService Language="VB" Class="Services.ParkonectWS" %>
