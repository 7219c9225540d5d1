<%@ WebService Class="BrivaVan.Services.TabBar" %>
