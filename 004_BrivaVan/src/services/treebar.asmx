<%@ WebService Class="BrivaVan.Services.TreeBar" %>
