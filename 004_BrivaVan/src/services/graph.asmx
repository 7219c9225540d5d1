<%@ WebService Class="BrivaVan.Services.Graph" %>
