<%@ Page Title="Ranking Points" Language="C#" MasterPageFile="~/Site1.Master" AutoEventWireup="false" Inherits="Assignment4.EditRankingPoints" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <h2>Ranking Points</h2>
    <asp:GridView ID="grvRankings" runat="server" DataSourceID="SqlDataSourceSelectRankingPoints" DataKeyNames="RankingPointId" AutoGenerateSelectButton="true" />
    <p>Value <asp:TextBox ID="txtValue" runat="server" />
        <asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="txtValue" ErrorMessage="A value is required" Text="*" />
        <asp:RegularExpressionValidator ID="RegularExpressionValidator1" runat="server" ControlToValidate="txtValue" ValidationExpression="\d+" ErrorMessage="The value must be a whole number" Text="*" /></p>
    <asp:Button ID="btnEdit" runat="server" Text="Edit" />
    <asp:Label ID="lblMessage" runat="server" />
    <asp:SqlDataSource ID="SqlDataSourceSelectRankingPoints" runat="server" ConnectionString="<%$ ConnectionStrings:learningConnectionString %>" ProviderName="<%$ ConnectionStrings:learningConnectionString.ProviderName %>"
        SelectCommand="SELECT RankingPointId, RankingPointType, RankingPointValue FROM RankingPoints ORDER BY RankingPointId" />
</asp:Content>
