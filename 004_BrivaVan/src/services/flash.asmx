<%@ WebService Class="BrivaVan.Services.Flash" %>
