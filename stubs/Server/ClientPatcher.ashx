<%@ WebHandler Language="VB" Class="StandIn.ClientPatcher" %>
