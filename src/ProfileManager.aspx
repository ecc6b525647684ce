<%@ Page Title="My Profile" Language="C#" MasterPageFile="~/Site1.Master" AutoEventWireup="false" Inherits="Assignment4.ProfileManager" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <h2>My Profile</h2>
    <p>Name <asp:TextBox ID="txtName" runat="server" />
        <asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="txtName" ErrorMessage="Name is required" Text="*" /></p>
    <p>Surname <asp:TextBox ID="txtSurname" runat="server" />
        <asp:RequiredFieldValidator ID="RequiredFieldValidator2" runat="server" ControlToValidate="txtSurname" ErrorMessage="Surname is required" Text="*" /></p>
    <p>Date of birth <asp:DropDownList ID="DropDownDay" runat="server" /> <asp:DropDownList ID="DropDownMonth" runat="server" /> <asp:DropDownList ID="DropDownYear" runat="server" /></p>
    <p>Hobbies <asp:TextBox ID="txtHobbies" runat="server" TextMode="MultiLine" />
        <asp:RequiredFieldValidator ID="RequiredFieldValidator3" runat="server" ControlToValidate="txtHobbies" ErrorMessage="Hobbies are required" Text="*" /></p>
    <p>Avatar <asp:FileUpload ID="fileUpl" runat="server" /></p>
    <asp:ValidationSummary ID="ValidationSummary1" runat="server" />
    <asp:Button ID="btnSubmit" runat="server" Text="Update" />
    <asp:Label ID="lblMessage" runat="server" />
</asp:Content>
