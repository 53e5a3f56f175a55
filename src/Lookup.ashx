<%@ WebHandler Language="VB" Class="Lookup" %>
