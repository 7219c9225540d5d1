<%@ WebService Class="BrivaVan.Services.Glossary" %>
