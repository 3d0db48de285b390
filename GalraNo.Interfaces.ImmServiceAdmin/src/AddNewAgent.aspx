<%@ Page Language="C#" MasterPageFile="~/Site.Master" Inherits="GalraNo.Interfaces.ImmServiceAdmin.AddNewAgent" Title="Add New Agent" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <h2>Add New Agent</h2>
    <p>External system: <asp:DropDownList ID="lstExternalSystem" runat="server" /></p>
    <p>
        <asp:Button ID="btnOK" runat="server" Text="OK" OnClick="btnOK_Click" />
        <asp:Button ID="btnCancel" runat="server" Text="Cancel" OnClick="btnCancel_Click" CausesValidation="false" />
    </p>
    <asp:TextBox ID="txtErrorMessage" runat="server" ReadOnly="true" BorderStyle="None" ForeColor="Red" />
</asp:Content>
