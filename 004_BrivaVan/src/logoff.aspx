<%@ Page Inherits="BrivaVan.Logoff" %>
