<%@ Page Title="Edit Quiz Questions" Language="C#" MasterPageFile="~/Site1.Master" AutoEventWireup="false" Inherits="Assignment4.EditQuizQuestion" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <h2>Edit Quiz Questions</h2>
    <asp:GridView ID="GridView1" runat="server" DataSourceID="SqlDataSourceQuizQuestions" AutoGenerateColumns="false">
        <Columns>
            <asp:TemplateField HeaderText="Number"><ItemTemplate><%# getIndex() %></ItemTemplate></asp:TemplateField>
            <asp:TemplateField HeaderText="Question"><ItemTemplate><a href='EditQuizQuestion.aspx?QuizId=<%# Eval("QuizId") %>&amp;QuizQuestionId=<%# Eval("Quiz_QuestionId") %>'><%# Eval("Quiz_QuestionContent") %></a></ItemTemplate></asp:TemplateField>
            <asp:TemplateField HeaderText="Picture"><ItemTemplate><img src='<%# getPicture((string)Eval("Quiz_QuestionPictureUrl")) %>' width="80" alt="" /></ItemTemplate></asp:TemplateField>
        </Columns>
    </asp:GridView>
    <asp:SqlDataSource ID="SqlDataSourceQuizQuestions" runat="server" ConnectionString="<%$ ConnectionStrings:learningConnectionString %>" ProviderName="<%$ ConnectionStrings:learningConnectionString.ProviderName %>"
        SelectCommand="SELECT Quiz_QuestionId, QuizId, Quiz_QuestionContent, Quiz_QuestionPictureUrl FROM Quiz_Questions WHERE QuizId = @QuizId ORDER BY Quiz_QuestionId">
        <SelectParameters><asp:QueryStringParameter Name="QuizId" QueryStringField="QuizId" Type="Int32" /></SelectParameters>
    </asp:SqlDataSource>
    <asp:Button ID="btnAddAnotherQuestion" runat="server" Text="Add another question" CausesValidation="false" />
    <asp:Panel ID="pnlFields" runat="server">
    <p>Question <asp:TextBox ID="txtQuestion" runat="server" />
        <asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="txtQuestion" ErrorMessage="Question is required" Text="*" /></p>
    <p>Answer 1 <asp:TextBox ID="txtPossibleAnswer1" runat="server" />
        <asp:RequiredFieldValidator ID="RequiredFieldValidator2" runat="server" ControlToValidate="txtPossibleAnswer1" ErrorMessage="Answer 1 is required" Text="*" /></p>
    <p>Answer 2 <asp:TextBox ID="txtPossibleAnswer2" runat="server" />
        <asp:RequiredFieldValidator ID="RequiredFieldValidator3" runat="server" ControlToValidate="txtPossibleAnswer2" ErrorMessage="Answer 2 is required" Text="*" /></p>
    <p>Answer 3 <asp:TextBox ID="txtPossibleAnswer3" runat="server" />
        <asp:RequiredFieldValidator ID="RequiredFieldValidator4" runat="server" ControlToValidate="txtPossibleAnswer3" ErrorMessage="Answer 3 is required" Text="*" /></p>
    <p>Answer 4 <asp:TextBox ID="txtPossibleAnswer4" runat="server" />
        <asp:RequiredFieldValidator ID="RequiredFieldValidator5" runat="server" ControlToValidate="txtPossibleAnswer4" ErrorMessage="Answer 4 is required" Text="*" /></p>
    <p>Correct answer <asp:DropDownList ID="drpPossibleAnswers" runat="server">
            <asp:ListItem Value="1" /><asp:ListItem Value="2" /><asp:ListItem Value="3" /><asp:ListItem Value="4" />
        </asp:DropDownList></p>
    <p>Explanation <asp:TextBox ID="txtAnswerExplenation" runat="server" TextMode="MultiLine" />
        <asp:RequiredFieldValidator ID="RequiredFieldValidator6" runat="server" ControlToValidate="txtAnswerExplenation" ErrorMessage="Explanation is required" Text="*" /></p>
    <p>Picture <asp:FileUpload ID="fuPictureUrl" runat="server" /></p>
    <asp:ValidationSummary ID="ValidationSummary1" runat="server" />
    <asp:Button ID="btnAddQuestion" runat="server" Text="Update" />
    </asp:Panel>
    <asp:Label ID="lblMessage" runat="server" />
</asp:Content>
