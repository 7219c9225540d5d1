<%@ WebService Class="BrivaVan.Services.CustomTables" %>
