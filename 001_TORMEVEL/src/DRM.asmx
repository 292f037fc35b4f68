<%@ WebService Language="C#" Class="TORMEVEL.DRM" %>
