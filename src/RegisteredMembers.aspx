<%@ Page Title="Members" Language="C#" MasterPageFile="~/Site1.Master" AutoEventWireup="false" Inherits="Assignment4.RegisteredMembers" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <h2>Members</h2>
    <asp:GridView ID="GridView1" runat="server" DataSourceID="SqlDataSourceProfileViewer" />
    <asp:SqlDataSource ID="SqlDataSourceProfileViewer" runat="server" ConnectionString="<%$ ConnectionStrings:learningConnectionString %>" ProviderName="<%$ ConnectionStrings:learningConnectionString.ProviderName %>"
        SelectCommand="SELECT aspnet_Users.UserName, Profiles.ProfileName, Profiles.ProfileSurname, Profiles.ProfileHobbies FROM Profiles INNER JOIN aspnet_Users ON Profiles.UserId = aspnet_Users.UserId ORDER BY aspnet_Users.UserName" />
</asp:Content>
