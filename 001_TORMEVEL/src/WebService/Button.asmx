<%@ WebService Language="C#" Class="TORMEVEL.WebService.Button" %>
