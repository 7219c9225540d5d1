<%@ WebService Class="BrivaVan.Services.JumpPages" %>
