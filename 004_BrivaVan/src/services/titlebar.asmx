<%@ WebService Class="BrivaVan.Services.TitleBar" %>
