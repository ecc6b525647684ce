<%@ Page Title="Tags" Language="C#" MasterPageFile="~/Site1.Master" AutoEventWireup="false" Inherits="Assignment4.EditTags" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <h2>Tags</h2>
    <asp:GridView ID="grvEditTags" runat="server" DataSourceID="SqlDataSourceTags" DataKeyNames="TagId" AutoGenerateSelectButton="true" />
    <p><asp:CheckBox ID="ChBVisible" runat="server" Text="Visible" /></p>
    <p>Name <asp:TextBox ID="txtContent" runat="server" />
        <asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="txtContent" ErrorMessage="A name is required" Text="*" /></p>
    <asp:Button ID="btnUpdate" runat="server" Text="Update" />
    <asp:Label ID="lblMessage" runat="server" />
    <asp:SqlDataSource ID="SqlDataSourceTags" runat="server" ConnectionString="<%$ ConnectionStrings:learningConnectionString %>" ProviderName="<%$ ConnectionStrings:learningConnectionString.ProviderName %>"
        SelectCommand="SELECT TagId, TagName, Visible FROM Tags ORDER BY TagId" />
</asp:Content>
