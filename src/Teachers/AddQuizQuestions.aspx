<%@ Page Title="Add Quiz Questions" Language="C#" MasterPageFile="~/Site1.Master" AutoEventWireup="false" Inherits="Assignment4.AddQuizQuestions" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <h2>Add Quiz Questions</h2>
    <asp:Panel ID="pnlAddQustionsContent" runat="server">
    <p><asp:Label ID="lblNumberOfQuestionsLeft" runat="server" /></p>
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
    <asp:Button ID="btnAddQuestion" runat="server" Text="Add Question" />
    <asp:ValidationSummary ID="ValidationSummary1" runat="server" />
    </asp:Panel>
    <asp:Label ID="lblMessage" runat="server" />
    <asp:Panel ID="pnlQuizSubmitted" runat="server" Visible="false"><p>The quiz has been submitted with its six questions.</p></asp:Panel>
</asp:Content>
