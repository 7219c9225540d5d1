<%@ Control Inherits="beldaVan.Support.ModuleControl" %>
