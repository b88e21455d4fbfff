<%@ WebService Class="RALVINIX.WebServicesV1" %>
