<%@ WebService Language="C#" Class="TORMEVEL.Report" %>
