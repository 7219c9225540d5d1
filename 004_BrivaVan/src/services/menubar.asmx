<%@ WebService Class="BrivaVan.Services.MenuBar" %>
