<%@ WebService Language="C#" Class="TORMEVEL.FileUpload" %>
