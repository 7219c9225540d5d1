<%@ WebService Class="beldaVan.Services.WorkFlow" %>
