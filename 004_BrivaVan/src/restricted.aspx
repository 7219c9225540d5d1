<%@ Page Inherits="BrivaVan.ErrorPage" %>
<html><head><title>restricted</title></head><body><p>You have no access to this page.</p></body></html>
