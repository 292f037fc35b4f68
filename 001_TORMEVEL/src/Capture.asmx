<%@ WebService Language="C#" Class="TORMEVEL.Capture" %>
