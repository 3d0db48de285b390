<%@ Page Language="C#" MasterPageFile="~/Site.Master" Inherits="GalraNo.Interfaces.ImmServiceAdmin.Account.ChangePassword" Title="Change Password" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <asp:ChangePassword ID="ChangeUserPassword" runat="server" SuccessPageUrl="~/Account/ChangePasswordSuccess.aspx" />
</asp:Content>
