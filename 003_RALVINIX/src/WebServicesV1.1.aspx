<%@ Page Language="VB" Inherits="RALVINIX.WebServicesV11" %>
