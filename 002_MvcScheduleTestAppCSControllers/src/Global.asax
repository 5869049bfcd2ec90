<%@ Application Codebehind="Global.asax.cs" Inherits="MvcScheduleTestAppCS.MvcApplication" Language="C#" %>
