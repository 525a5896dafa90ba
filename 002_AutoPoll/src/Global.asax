<%@ Application Inherits="AutoPoll.Global" %>
