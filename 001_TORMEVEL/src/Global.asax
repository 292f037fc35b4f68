<%@ Application Language="C#" Inherits="TORMEVEL.clsGlobal" %>
