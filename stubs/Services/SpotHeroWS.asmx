<%@ WebService Language="VB" Class="Services.SpotHeroWS" %>
