<%@ WebService Class="beldaVan.Services.Elements" %>
