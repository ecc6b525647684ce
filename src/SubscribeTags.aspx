<%@ Page Title="Subscribe to Tags" Language="C#" MasterPageFile="~/Site1.Master" AutoEventWireup="false" Inherits="Assignment4.SubscribeTags" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <h2>Subscribe to Tags</h2>
    <asp:GridView ID="grvTagSubscribe" runat="server" DataSourceID="SqlDataSourceTags" DataKeyNames="TagId" AutoGenerateColumns="false" AutoGenerateSelectButton="true">
        <Columns><asp:BoundField DataField="TagName" HeaderText="Tag" /></Columns>
    </asp:GridView>
    <asp:SqlDataSource ID="SqlDataSourceTags" runat="server" ConnectionString="<%$ ConnectionStrings:learningConnectionString %>" ProviderName="<%$ ConnectionStrings:learningConnectionString.ProviderName %>"
        SelectCommand="SELECT TagId, TagName FROM Tags WHERE Visible = @Visible ORDER BY TagName">
        <SelectParameters><asp:Parameter Name="Visible" Type="Boolean" DefaultValue="true" /></SelectParameters>
    </asp:SqlDataSource>
    <asp:Label ID="lblMessage" runat="server" />
</asp:Content>
