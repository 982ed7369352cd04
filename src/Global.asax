<%@ Application Codebehind="Global.asax.vb" Inherits="calendar.Global_asax" Language="vb" %>
