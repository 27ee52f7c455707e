<%-- Remplaçant local du service Web GeneralServices.Service1 de l'éditeur (classe dans ServerStandIn.exe) --%>
<%@ WebService Class="ServerStandIn.GeneralServices.Service1, ServerStandIn" %>
