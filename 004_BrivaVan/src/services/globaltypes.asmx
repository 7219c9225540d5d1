<%@ WebService Class="beldaVan.Services.GlobalTypes" %>
