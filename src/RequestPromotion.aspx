<%@ Page Title="Promotion" Language="C#" MasterPageFile="~/Site1.Master" AutoEventWireup="false" Inherits="Assignment4.RequestPromotion" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <h2>Request Promotion</h2>
    <asp:DropDownList ID="drpPromotion" runat="server" DataSourceID="SqlDataSourcePromotion" DataTextField="PromotionTypeName" DataValueField="PromotionTypeId" AppendDataBoundItems="true">
        <asp:ListItem Value="-1" Text="Select Promotion" />
    </asp:DropDownList>
    <asp:SqlDataSource ID="SqlDataSourcePromotion" runat="server" ConnectionString="<%$ ConnectionStrings:learningConnectionString %>" ProviderName="<%$ ConnectionStrings:learningConnectionString.ProviderName %>"
        SelectCommand="SELECT PromotionTypeId, PromotionTypeName FROM PromotionTypes ORDER BY PromotionTypeId" />
    <asp:Button ID="btnPromote" runat="server" Text="Request" />
    <asp:Label ID="lblMessage" runat="server" />
</asp:Content>
