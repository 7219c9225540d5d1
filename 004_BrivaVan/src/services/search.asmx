<%@ WebService Class="beldaVan.Services.Search" %>
