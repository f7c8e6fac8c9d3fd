<%@ Application Inherits="ValviTor.Global" %>
