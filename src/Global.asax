<%@ Application Inherits="WELNEFEN.Global" %>
