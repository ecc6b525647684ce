<%@ Page Title="Promotions" Language="C#" MasterPageFile="~/Site1.Master" AutoEventWireup="false" Inherits="Assignment4.ApprovePromotion" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <h2>Promotion Requests</h2>
    <asp:GridView ID="grvPromotions" runat="server" DataSourceID="SqlDataSourcePromotions" DataKeyNames="PromotionRequestId" AutoGenerateSelectButton="true" SelectedRowStyle-BackColor="LightBlue" />
    <asp:Button ID="btnApprove" runat="server" Text="Approve" />
    <asp:Button ID="btnDeny" runat="server" Text="Deny" />
    <asp:Label ID="lblMessage" runat="server" />
    <asp:SqlDataSource ID="SqlDataSourcePromotions" runat="server" ConnectionString="<%$ ConnectionStrings:learningConnectionString %>" ProviderName="<%$ ConnectionStrings:learningConnectionString.ProviderName %>"
        SelectCommand="SELECT PromotionsRequest.PromotionRequestId, aspnet_Users.UserName, PromotionTypes.PromotionTypeName FROM (PromotionsRequest INNER JOIN aspnet_Users ON PromotionsRequest.UserId = aspnet_Users.UserId) INNER JOIN PromotionTypes ON PromotionsRequest.PromotionTypeId = PromotionTypes.PromotionTypeId ORDER BY PromotionsRequest.PromotionRequestId" />
</asp:Content>
