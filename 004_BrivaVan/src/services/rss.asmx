<%@ WebService Class="BrivaVan.Services.RSS" %>
