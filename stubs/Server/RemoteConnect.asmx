<%@ WebService Language="VB" Class="StandIn.RemoteConnectService" %>
