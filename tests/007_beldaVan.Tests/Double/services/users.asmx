<%@ WebService Class="TestDouble.UsersService" %>
