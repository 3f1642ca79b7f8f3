<%@ WebHandler Language="VB" Class="RenroTia.adTempus.WebConsole.capturedfileserver" %>
