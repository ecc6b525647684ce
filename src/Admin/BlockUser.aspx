<%@ Page Title="Block Users" Language="C#" MasterPageFile="~/Site1.Master" AutoEventWireup="false" Inherits="Assignment4.BlockUser" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <h2>Block Users</h2>
    <asp:GridView ID="grvUsers" runat="server" DataSourceID="SqlDataSourceProfiles" DataKeyNames="UserId" AutoGenerateSelectButton="true" />
    <asp:SqlDataSource ID="SqlDataSourceProfiles" runat="server" ConnectionString="<%$ ConnectionStrings:learningConnectionString %>" ProviderName="<%$ ConnectionStrings:learningConnectionString.ProviderName %>"
        SelectCommand="SELECT Profiles.UserId, aspnet_Users.UserName, Profiles.ProfileName, Profiles.ProfileSurname, Profiles.ProfileBlocked FROM Profiles INNER JOIN aspnet_Users ON Profiles.UserId = aspnet_Users.UserId ORDER BY Profiles.UserId" />
    <asp:Button ID="btnBlock" runat="server" Text="Block" />
    <asp:Button ID="btnUnblock" runat="server" Text="Unblock" />
    <asp:Label ID="lblMessage" runat="server" />
</asp:Content>
