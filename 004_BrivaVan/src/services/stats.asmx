<%@ WebService Class="beldaVan.Services.Stats" %>
