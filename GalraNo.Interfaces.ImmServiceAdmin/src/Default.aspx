<%@ Page Language="C#" MasterPageFile="~/Site.Master" Inherits="GalraNo.Interfaces.ImmServiceAdmin.Default" Title="Registry Agents" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <p><asp:Label ID="lblStatusMessage" runat="server" /></p>
    <asp:Button ID="btnAdd" runat="server" Text="Add New Agent" OnClick="btnAdd_Click" />
</asp:Content>
