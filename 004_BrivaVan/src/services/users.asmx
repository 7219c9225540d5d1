<%@ WebService Class="beldaVan.Services.Users" %>
