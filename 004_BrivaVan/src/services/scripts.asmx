<%@ WebService Class="BrivaVan.Services.Scripts" %>
