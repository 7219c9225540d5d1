<%@ Control Inherits="beldaVan.Denied" %>
