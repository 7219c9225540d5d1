<%@ WebService Class="BrivaVan.Services.Java" %>
