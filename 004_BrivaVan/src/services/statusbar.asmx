<%@ WebService Class="BrivaVan.Services.StatusBar" %>
