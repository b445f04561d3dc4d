<%@ WebHandler Language="VB" Class="StandIn.ClientPatcher" %>
<%-- Stand-in for the patch server: see ClientPatcher in VELMETIARemoteService.vb. --%>
