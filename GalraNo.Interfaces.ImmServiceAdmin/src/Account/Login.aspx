<%@ Page Language="C#" MasterPageFile="~/Site.Master" Inherits="GalraNo.Interfaces.ImmServiceAdmin.Account.Login" Title="Log In" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <asp:Login ID="LoginUser" runat="server" />
    <asp:HyperLink ID="RegisterHyperLink" runat="server" Text="Register" />
</asp:Content>
