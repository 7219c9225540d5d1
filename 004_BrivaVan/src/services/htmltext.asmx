<%@ WebService Class="BrivaVan.Services.HTMLText" %>
