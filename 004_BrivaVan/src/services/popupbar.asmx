<%@ WebService Class="BrivaVan.Services.PopupBar" %>
