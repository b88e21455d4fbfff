<%@ WebService Language="VB" Class="RALVINIX.WebServicesV1" %>
