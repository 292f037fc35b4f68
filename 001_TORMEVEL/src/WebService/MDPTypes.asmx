<%@ WebService Language="C#" Class="TORMEVEL.WebService.MDPTypes" %>
