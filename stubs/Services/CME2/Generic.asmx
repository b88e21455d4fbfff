<%@ WebService Language="VB" Class="Services.CME2Generic" %>
