<%@ WebService Class="TestDouble.StatsService" %>
