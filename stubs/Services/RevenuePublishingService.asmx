<%@ WebService Language="VB" Class="Services.RevenuePublishingService" %>
