<%@ Page Inherits="BrivaVan.ErrorPage" %>
<html><head><title>Error</title></head><body><p>An error occurred while processing this page.</p></body></html>
