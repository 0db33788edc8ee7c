<%@ Application Codebehind="Global.asax.cs" Inherits="Control.MvcApplication" Language="C#" %>
