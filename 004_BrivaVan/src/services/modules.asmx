<%@ WebService Class="beldaVan.Services.Modules" %>
