<%@ WebService Language="C#" Class="TORMEVEL.WebService.GEM" %>
