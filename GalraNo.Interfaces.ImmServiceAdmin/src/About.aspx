<%@ Page Language="C#" MasterPageFile="~/Site.Master" Inherits="GalraNo.Interfaces.ImmServiceAdmin.About" Title="About" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <h2>About</h2>
    <p>Settings of the immunization registry query agents.</p>
</asp:Content>
