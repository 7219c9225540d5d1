<%@ WebService Class="TestDouble.ConfigService" %>
