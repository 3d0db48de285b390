<%@ Application Language="C#" Inherits="GalraNo.Interfaces.ImmServiceAdmin.Global" %>
