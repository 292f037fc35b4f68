<%@ WebService Language="C#" Class="TORMEVEL.ErrorReporter" %>
