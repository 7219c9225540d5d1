<%@ Page Inherits="beldaVan.FileView" %>
