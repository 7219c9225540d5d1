<%@ Page Inherits="BrivaVan.CDefault" %>
