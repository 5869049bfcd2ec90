<%@ Application Codebehind="Global.asax.vb" Inherits="MvcScheduleTestAppVB.MvcApplication" Language="C#" %>
