<%@ WebService Language="VB" Class="Services.TransactionPublishingService" %>
