<%-- Remplaçant local du service Web ZentadexServices.Service1 de l'éditeur (classe dans ServerStandIn.exe) --%>
<%@ WebService Class="ServerStandIn.ZentadexServices.Service1, ServerStandIn" %>
