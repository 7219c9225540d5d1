<%@ WebService Class="BrivaVan.Services.CalendarBar" %>
