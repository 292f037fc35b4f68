<%@ WebService Language="C#" Class="TORMEVEL.WebService.BoolSearch" %>
