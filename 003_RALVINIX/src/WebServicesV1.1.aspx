<%@ Page AutoEventWireup="false" Inherits="RALVINIX.WebServicesV11" %>
