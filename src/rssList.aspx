<%@ Page Title="RSS" Language="C#" MasterPageFile="~/Site1.Master" AutoEventWireup="false" Inherits="Assignment4.rssList" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <h2>RSS Feeds</h2>
    <p><asp:Button ID="btnQuizzesAdded" runat="server" Text="Latest Quizzes" CausesValidation="false" />
        <asp:Button ID="btnCommentsAdded" runat="server" Text="Latest Comments" CausesValidation="false" /></p>
    <p><asp:DropDownList ID="drpUsers" runat="server" DataSourceID="SqlDataSourceProfile" DataTextField="TeacherName" DataValueField="UserId" AppendDataBoundItems="true">
            <asp:ListItem Value="-1" Text="Select Teacher" />
        </asp:DropDownList>
        <asp:Button ID="btnTeacher" runat="server" Text="Latest Quizzes By Teacher" /></p>
    <asp:SqlDataSource ID="SqlDataSourceProfile" runat="server" ConnectionString="<%$ ConnectionStrings:learningConnectionString %>" ProviderName="<%$ ConnectionStrings:learningConnectionString.ProviderName %>"
        SelectCommand="SELECT Profiles.UserId, Profiles.ProfileName || ' ' || Profiles.ProfileSurname AS TeacherName FROM (Profiles INNER JOIN aspnet_UsersInRoles ON Profiles.UserId = aspnet_UsersInRoles.UserId) INNER JOIN aspnet_Roles ON aspnet_UsersInRoles.RoleId = aspnet_Roles.RoleId WHERE aspnet_Roles.RoleName = @RoleName ORDER BY TeacherName">
        <SelectParameters><asp:Parameter Name="RoleName" DefaultValue="Teacher" /></SelectParameters>
    </asp:SqlDataSource>
    <asp:Label ID="lblMessage" runat="server" />
</asp:Content>
