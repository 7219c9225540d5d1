<%@ Page Inherits="beldaVan.FileUpload" %>
