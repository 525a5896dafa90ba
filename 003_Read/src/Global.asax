<%@ Application Inherits="Read.Global" %>
