<%@ WebService Language="VB" Class="StandIn.RemoteConnectService" %>
<%-- Stand-in for the RemoteConnect web service: see RemoteConnectService.vb. --%>
