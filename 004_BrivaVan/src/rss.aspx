<%@ Page Inherits="BrivaVan.RSS" %>
