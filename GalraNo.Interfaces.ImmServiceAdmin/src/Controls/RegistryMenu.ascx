<%@ Control Language="C#" Inherits="GalraNo.Interfaces.ImmServiceAdmin.Controls.RegistryMenu" %>
<asp:Menu ID="regMenu" runat="server" Orientation="Horizontal" />
