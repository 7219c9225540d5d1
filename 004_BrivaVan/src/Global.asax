<%@ Application Inherits="BrivaVan.GlobalApplication" %>
