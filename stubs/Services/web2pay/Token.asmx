<%@ WebService Language="VB" Class="Services.Web2PayToken" %>
