<%@ WebService Class="BrivaVan.Services.Reviewer" %>
