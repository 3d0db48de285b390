<%@ Page Language="C#" MasterPageFile="~/Site.Master" Inherits="GalraNo.Interfaces.ImmServiceAdmin.Account.ChangePasswordSuccess" Title="Change Password" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <p>Your password has been changed.</p>
</asp:Content>
