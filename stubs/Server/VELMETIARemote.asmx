<%@ WebService Language="VB" Class="StandIn.VELMETIARemoteService" %>
<%-- Stand-in for the VELMETIARemote web service: see VELMETIARemoteService.vb. --%>
