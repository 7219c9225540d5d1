<%@ WebService Class="BrivaVan.Services.CommonUtils" %>
