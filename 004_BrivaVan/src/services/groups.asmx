<%@ WebService Class="BrivaVan.Services.Groups" %>
