<%@ WebService Language="VB" Class="Services.DESIGNAWS" %>
