<%@ WebService Class="ws" %>
