<%@ Page Language="C#" MasterPageFile="~/Site.Master" Inherits="GalraNo.Interfaces.ImmServiceAdmin.RegistrySettings1" Title="Registry Settings" EnableEventValidation="false" %>
<%-- Event validation is off: Mono's RadioButton checks its post value against a registration it never makes, so any postback of this page failed. --%>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <h2><asp:Label ID="lblConfigurationPageTitle" runat="server" /></h2>
    <p>
        <asp:Button ID="btnAdd" runat="server" Text="Add" OnClick="btnAdd_Click" CausesValidation="false" />
        <asp:Button ID="btnDelete" runat="server" Text="Delete" OnClick="btnDelete_Click" CausesValidation="false" />
        <asp:Button ID="btnCancel" runat="server" Text="Cancel" OnClick="btnCancel_Click" CausesValidation="false" />
        <asp:Button ID="btnSave" runat="server" Text="Save" OnClick="btnSave_Click" />
    </p>
    <asp:ValidationSummary ID="RegistryInputValidationSummary" runat="server" />
    <table>
        <tr><td><asp:Label ID="Label1" runat="server" Text="HL7 version ID" /></td>
            <td><asp:TextBox ID="txtHL7VersionId" runat="server" />
                <asp:RequiredFieldValidator ID="hL7VersionIdValidator" runat="server" ControlToValidate="txtHL7VersionId" ErrorMessage="HL7 version ID is required." Text="*" /></td></tr>
        <tr><td><asp:Label ID="Label2" runat="server" Text="Sending application" /></td>
            <td><asp:TextBox ID="txtSendingApplicationName" runat="server" /></td></tr>
        <tr><td><asp:Label ID="Label3" runat="server" Text="Sending facility" /></td>
            <td><asp:TextBox ID="txtSendingFacilityName" runat="server" /></td></tr>
        <tr><td><asp:Label ID="Label4" runat="server" Text="Receiving application" /></td>
            <td><asp:TextBox ID="txtReceivingApplicationName" runat="server" /></td></tr>
        <tr><td><asp:Label ID="Label5" runat="server" Text="Receiving facility" /></td>
            <td><asp:TextBox ID="txtReceivingFacilityName" runat="server" /></td></tr>
        <tr><td><asp:Label ID="Label6" runat="server" Text="Processing ID" /></td>
            <td><asp:RadioButton ID="rbnDebugging" runat="server" GroupName="ProcessingID" Text="Debugging" />
                <asp:RadioButton ID="rbnProduction" runat="server" GroupName="ProcessingID" Text="Production" />
                <asp:RadioButton ID="rbnTesting" runat="server" GroupName="ProcessingID" Text="Testing" /></td></tr>
        <tr><td><asp:Label ID="Label7" runat="server" Text="Maximum number of records" /></td>
            <td><asp:TextBox ID="txtMaxNumberOfRecords" runat="server" />
                <asp:RequiredFieldValidator ID="maxNumberOfRecordsValidator" runat="server" ControlToValidate="txtMaxNumberOfRecords" ErrorMessage="Maximum number of records is required." Text="*" /></td></tr>
        <tr><td><asp:Label ID="Label8" runat="server" Text="Record type" /></td>
            <td><asp:DropDownList ID="ddlRecordType" runat="server">
                    <asp:ListItem>RD</asp:ListItem>
                    <asp:ListItem>CH</asp:ListItem>
                    <asp:ListItem>LI</asp:ListItem>
                    <asp:ListItem>PG</asp:ListItem>
                    <asp:ListItem>ZO</asp:ListItem>
                </asp:DropDownList></td></tr>
        <tr><td><asp:Label ID="Label9" runat="server" Text="Record type description" /></td>
            <td><asp:TextBox ID="txtRecordsTypeDesc" runat="server" /></td></tr>
        <tr><td><asp:Label ID="Label10" runat="server" Text="What department data code" /></td>
            <td><asp:TextBox ID="txtDepartmentDataCode" runat="server" /></td></tr>
        <tr><td><asp:Label ID="Label11" runat="server" Text="Department to be queried" /></td>
            <td><asp:TextBox ID="txtDepartmentTobeQuerried" runat="server" />
                <asp:RequiredFieldValidator ID="departmentTobeQuerriedValidator" runat="server" ControlToValidate="txtDepartmentTobeQuerried" ErrorMessage="Department to be queried is required." Text="*" /></td></tr>
        <tr><td><asp:Label ID="Label12" runat="server" Text="Patient ID type" /></td>
            <td><asp:TextBox ID="txtPatientIdType" runat="server" /></td></tr>
        <tr><td><asp:Label ID="Label13" runat="server" Text="Provider ID" /></td>
            <td><asp:RadioButton ID="rbXrefProviderId" runat="server" GroupName="ProviderID" Text="External system cross-reference" />
                <asp:RadioButton ID="rbUpinProviderId" runat="server" GroupName="ProviderID" Text="UPIN" />
                <asp:RadioButton ID="rbNpiProviderId" runat="server" GroupName="ProviderID" Text="NPI" />
                <asp:RadioButton ID="rbGalraNoProviderIdType" runat="server" GroupName="ProviderID" Text="Internal ID" /></td></tr>
        <tr><td><asp:Label ID="Label14" runat="server" Text="Location ID" /></td>
            <td><asp:RadioButton ID="rbXrefLocationId" runat="server" GroupName="LocationID" Text="External system cross-reference" />
                <asp:RadioButton ID="rbGalraNoLocationId" runat="server" GroupName="LocationID" Text="Internal ID" /></td></tr>
        <tr><td><asp:Label ID="Label15" runat="server" Text="Encounter ID" /></td>
            <td><asp:RadioButton ID="rbXrefEncounterId" runat="server" GroupName="EncounterID" Text="External system cross-reference" />
                <asp:RadioButton ID="rbEncounterNumber" runat="server" GroupName="EncounterID" Text="Encounter number" />
                <asp:RadioButton ID="rbGalraNoEncounterId" runat="server" GroupName="EncounterID" Text="Internal ID" /></td></tr>
        <tr><td><asp:Label ID="Label16" runat="server" Text="Transport" /></td>
            <td><asp:RadioButton ID="rbTransportWebService" runat="server" GroupName="Transport" Text="Web service" />
                <asp:RadioButton ID="rbTransportHTTP" runat="server" GroupName="Transport" Text="HTTP" /></td></tr>
        <tr><td><asp:Label ID="Label17" runat="server" Text="URL" /></td>
            <td><asp:TextBox ID="txtUrl" runat="server" /></td></tr>
        <tr><td><asp:Label ID="Label18" runat="server" Text="Identity key" /></td>
            <td><asp:TextBox ID="txtIdentityKey" runat="server" /></td></tr>
        <tr><td><asp:Label ID="Label19" runat="server" Text="HTTP version" /></td>
            <td><asp:RadioButton ID="rbHttpVersion11" runat="server" GroupName="HttpVersion" Text="1.1" />
                <asp:RadioButton ID="rbHttpVersion10" runat="server" GroupName="HttpVersion" Text="1.0" /></td></tr>
        <tr><td><asp:Label ID="Label20" runat="server" Text="Security protocol" /></td>
            <td><asp:RadioButton ID="rbHttpProtocolTLS" runat="server" GroupName="HttpProtocol" Text="TLS" />
                <asp:RadioButton ID="rbHttpProtocolSsl3" runat="server" GroupName="HttpProtocol" Text="SSL3" /></td></tr>
    </table>
    <h3><asp:Label ID="Label21" runat="server" Text="Logins by location" /></h3>
    <asp:GridView ID="grvUserIdPwdList" runat="server" AutoGenerateSelectButton="true" OnSelectedIndexChanged="grvUserIdPwdList_SelectedIndexChanged" />
    <p>
        <asp:LinkButton ID="lnkBtnAdd" runat="server" Text="Add" OnClick="lnkBtnAdd_Click" CausesValidation="false" />
        <asp:LinkButton ID="lnkBtnEdit" runat="server" Text="Edit" OnClick="lnkBtnEdit_Click" CausesValidation="false" Enabled="false" />
        <asp:LinkButton ID="lnkBtnDelete" runat="server" Text="Delete" OnClick="lnkBtnDelete_Click" CausesValidation="false" Enabled="false" />
    </p>
    <asp:Panel ID="pnlAddLoginInfo" runat="server" Visible="false">
        <asp:ValidationSummary ID="RegisterUserValidationSummary" runat="server" ValidationGroup="LoginInfo" />
        <p><asp:Label ID="LocationLabel" runat="server" AssociatedControlID="ddlLocation" Text="Location" />
            <asp:DropDownList ID="ddlLocation" runat="server" />
            <asp:RequiredFieldValidator ID="LocationRequired" runat="server" ControlToValidate="ddlLocation" ErrorMessage="Location is required." Text="*" ValidationGroup="LoginInfo" /></p>
        <p><asp:Label ID="UserNameLabel" runat="server" AssociatedControlID="txtUserName" Text="User name" />
            <asp:TextBox ID="txtUserName" runat="server" />
            <asp:RequiredFieldValidator ID="UserNameRequired" runat="server" ControlToValidate="txtUserName" ErrorMessage="User name is required." Text="*" ValidationGroup="LoginInfo" /></p>
        <p><asp:Label ID="PasswordLabel" runat="server" AssociatedControlID="txtPassword" Text="Password" />
            <asp:TextBox ID="txtPassword" runat="server" />
            <asp:RequiredFieldValidator ID="PasswordRequired" runat="server" ControlToValidate="txtPassword" ErrorMessage="Password is required." Text="*" ValidationGroup="LoginInfo" /></p>
        <p><asp:Button ID="btnCreateUser" runat="server" Text="Create" OnClick="btnCreateUser_Click" ValidationGroup="LoginInfo" />
            <asp:Button ID="btnCancelAdd" runat="server" Text="Cancel" OnClick="btnCancelAdd_Click" CausesValidation="false" /></p>
    </asp:Panel>
</asp:Content>
