<%@ Page Title="Comments" Language="C#" MasterPageFile="~/Site1.Master" AutoEventWireup="false" Inherits="Assignment4.EditComments" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <h2>Comments Waiting for Approval</h2>
    <asp:GridView ID="grvComments" runat="server" DataSourceID="SqlDataSourceSelectNotVisibleComments" AutoGenerateColumns="false">
        <Columns>
            <asp:BoundField DataField="CommentContent" HeaderText="Comment" />
            <asp:BoundField DataField="QuizName" HeaderText="Quiz" />
            <asp:BoundField DataField="CommentDate" HeaderText="Date" />
            <asp:TemplateField><ItemTemplate><a href='EditComments.aspx?EditCommentId=<%# Eval("CommentId") %>'>Edit</a> <a href='EditComments.aspx?ApproveCommentId=<%# Eval("CommentId") %>'>Approve</a> <a href='EditComments.aspx?DeleteCommentId=<%# Eval("CommentId") %>'>Delete</a></ItemTemplate></asp:TemplateField>
        </Columns>
    </asp:GridView>
    <asp:SqlDataSource ID="SqlDataSourceSelectNotVisibleComments" runat="server" ConnectionString="<%$ ConnectionStrings:learningConnectionString %>" ProviderName="<%$ ConnectionStrings:learningConnectionString.ProviderName %>"
        SelectCommand="SELECT Comments.CommentId, Comments.CommentContent, Quizes.QuizName, Comments.CommentDate FROM Comments LEFT JOIN Quizes ON Comments.QuizId = Quizes.QuizId WHERE Comments.CommentVisible = @Visible ORDER BY Comments.CommentId">
        <SelectParameters><asp:Parameter Name="Visible" Type="Boolean" DefaultValue="false" /></SelectParameters>
    </asp:SqlDataSource>
    <p><asp:TextBox ID="txtComment" runat="server" TextMode="MultiLine" />
        <asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="txtComment" ErrorMessage="Comment is required" Text="*" /></p>
    <asp:Button ID="btnUpdate" runat="server" Text="Update" />
    <asp:Label ID="lblMessage" runat="server" />
</asp:Content>
