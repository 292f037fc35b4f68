<%@ WebService Language="C#" Class="TORMEVEL.FileDownload" %>
