<%-- Remplaçant local du service Web PGWS.PgsqlServices de l'éditeur (classe dans ServerStandIn.exe) --%>
<%@ WebService Class="ServerStandIn.PGWS.PgsqlServices, ServerStandIn" %>
