<%@ Application Inherits="GalraNo.Hie.Gateway.Administration.MvcApplication" Language="C#" %>
