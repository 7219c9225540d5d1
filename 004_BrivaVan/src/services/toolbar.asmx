<%@ WebService Class="BrivaVan.Services.ToolBar" %>
