<%@ WebService Language="C#" Class="TORMEVEL.WebService.TACIT" %>
