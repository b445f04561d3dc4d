<%@ WebService Language="VB" Class="StandIn.VELMETIARemoteService" %>
