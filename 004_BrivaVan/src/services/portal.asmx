<%@ WebService Class="beldaVan.Services.Portal" %>
