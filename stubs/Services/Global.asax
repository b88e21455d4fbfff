<%@ Application Language="C#" Inherits="Services.Global" %>
