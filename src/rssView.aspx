<%@ Page Language="C#" AutoEventWireup="false" Inherits="Assignment4.rssView" ContentType="text/xml" %><?xml version="1.0" encoding="utf-8"?>
<rss version="2.0">
<channel>
<title><%= getTitle() %></title>
<link><%= FormatForXML(Request.Url.AbsoluteUri) %></link>
<description><%= getDescription() %></description>
<asp:Panel ID="pnlQuiz" runat="server"><asp:Repeater ID="rptQuizzes" runat="server"><ItemTemplate>
<item>
<title><%# FormatForXML(Eval("QuizName")) %></title>
<link><%# GetLink(Eval("QuizId")) %></link>
<description><%# FormatForXML(Eval("QuizDescription")) %></description>
<author><%# GetUser(Eval("UserId")) %></author>
<enclosure url="<%# GetPicture(Eval("QuizPicture")) %>" length="0" type="image/<%# System.IO.Path.GetExtension(Eval("QuizPicture").ToString()).TrimStart('.') %>" />
<pubDate><%# Convert.ToDateTime(Eval("QuizDate")).ToString("r") %></pubDate>
</item>
</ItemTemplate></asp:Repeater></asp:Panel>
<asp:Panel ID="pnlComments" runat="server"><asp:Repeater ID="rptComments" runat="server"><ItemTemplate>
<item>
<title><%# FormatForXML(Eval("CommentContent")) %></title>
<link><%# GetLink(Eval("QuizId")) %></link>
<description><%# FormatForXML(Eval("CommentContent")) %></description>
<author><%# GetUser(Eval("UserId")) %></author>
<pubDate><%# Convert.ToDateTime(Eval("CommentDate")).ToString("r") %></pubDate>
</item>
</ItemTemplate></asp:Repeater></asp:Panel>
</channel>
</rss>
