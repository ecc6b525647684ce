<%@ Page Title="Edit Quiz" Language="C#" MasterPageFile="~/Site1.Master" AutoEventWireup="false" Inherits="Assignment4.EditQuiz" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <h2>Edit Quiz</h2>
    <asp:HiddenField ID="hdnDBTags" runat="server" />
    <asp:HiddenField ID="hdnSelectedTags" runat="server" />
    <asp:GridView ID="grvQuiz" runat="server" DataSourceID="SqlDataSourceGetQuizes" AutoGenerateColumns="false">
        <Columns>
            <asp:BoundField DataField="QuizName" HeaderText="Name" />
            <asp:BoundField DataField="QuizDescription" HeaderText="Description" />
            <asp:TemplateField HeaderText="Date"><ItemTemplate><%# getDate((DateTime)Eval("QuizDate")) %></ItemTemplate></asp:TemplateField>
            <asp:TemplateField HeaderText="Picture"><ItemTemplate><img src='<%# getPicture((string)Eval("QuizPicture")) %>' width="80" alt="" /></ItemTemplate></asp:TemplateField>
            <asp:TemplateField><ItemTemplate><a href='EditQuiz.aspx?QuizId=<%# Eval("QuizId") %>'>Edit</a> <a href='EditQuizQuestion.aspx?QuizId=<%# Eval("QuizId") %>'>Questions</a></ItemTemplate></asp:TemplateField>
        </Columns>
    </asp:GridView>
    <asp:SqlDataSource ID="SqlDataSourceGetQuizes" runat="server" ConnectionString="<%$ ConnectionStrings:learningConnectionString %>" ProviderName="<%$ ConnectionStrings:learningConnectionString.ProviderName %>"
        SelectCommand="SELECT QuizId, QuizName, QuizDescription, QuizDate, QuizPicture FROM Quizes ORDER BY QuizId DESC" />
    <asp:Panel ID="pnlFields" runat="server">
    <p>Name <asp:TextBox ID="txtName" runat="server" />
        <asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="txtName" ErrorMessage="Name is required" Text="*" /></p>
    <p>Description <asp:TextBox ID="txtDescription" runat="server" TextMode="MultiLine" />
        <asp:RequiredFieldValidator ID="RequiredFieldValidator2" runat="server" ControlToValidate="txtDescription" ErrorMessage="Description is required" Text="*" /></p>
    <p>Picture <asp:FileUpload ID="fuImage" runat="server" /></p>
    <ul id="quizTags"><asp:Literal ID="ltrTags" runat="server" /></ul>
    <p>Tags <input id="tagInput" list="knownTags" placeholder="names, separated by commas" /><datalist id="knownTags"></datalist></p>
    <asp:ValidationSummary ID="ValidationSummary1" runat="server" />
    <asp:Button ID="btnUpdate" runat="server" Text="Update" OnClick="btnUpdate_Quiz" />
    <script src="../Scripts/tags.js"></script>
    </asp:Panel>
    <asp:Label ID="lblMessage" runat="server" />
</asp:Content>
