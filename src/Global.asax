<%@ Application Inherits="SignInStandIn" %>
