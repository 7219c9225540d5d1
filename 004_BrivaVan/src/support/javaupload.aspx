<%@ Page Inherits="beldaVan.JavaUpload" %>
