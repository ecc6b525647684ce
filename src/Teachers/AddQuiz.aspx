<%@ Page Title="Add Quiz" Language="C#" MasterPageFile="~/Site1.Master" AutoEventWireup="false" Inherits="Assignment4.AddQuiz" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <h2>Add Quiz</h2>
    <asp:HiddenField ID="hdnDBTags" runat="server" />
    <asp:HiddenField ID="hdnSelectedTags" runat="server" />
    <p>Name <asp:TextBox ID="txtName" runat="server" />
        <asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="txtName" ErrorMessage="Name is required" Text="*" /></p>
    <p>Description <asp:TextBox ID="txtDescription" runat="server" TextMode="MultiLine" />
        <asp:RequiredFieldValidator ID="RequiredFieldValidator2" runat="server" ControlToValidate="txtDescription" ErrorMessage="Description is required" Text="*" /></p>
    <p>Picture <asp:FileUpload ID="fileUploadPicture" runat="server" /></p>
    <p>Tags <input id="tagInput" list="knownTags" placeholder="names, separated by commas" /><datalist id="knownTags"></datalist></p>
    <asp:ValidationSummary ID="ValidationSummary1" runat="server" />
    <asp:Button ID="btnCreate" runat="server" Text="Create Quiz" />
    <asp:Label ID="lblMessage" runat="server" />
    <script src="../Scripts/tags.js"></script>
</asp:Content>
