<%@ WebService Class="beldaVan.Services.Config" %>
