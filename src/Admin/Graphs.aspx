<%@ Page Title="Graphs" Language="C#" MasterPageFile="~/Site1.Master" AutoEventWireup="false" Inherits="Assignment4.Graphs" %>
<asp:Content ContentPlaceHolderID="head" runat="server">
    <script>var labelType = 'Native', useGradients = false;</script>
    <style>.query-color { display: inline-block; width: 12px; margin-right: 4px; }</style>
    <script src="/Scripts/jit.js"></script>
</asp:Content>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <h2>Visitors</h2>
    <asp:DropDownList ID="drpSelectPage" runat="server">
        <asp:ListItem Value="-1" Text="Select pages" />
        <asp:ListItem Value="0" Text="Quiz overview pages" />
        <asp:ListItem Value="1" Text="Play quiz pages" />
        <asp:ListItem Value="2" Text="Profile pages" />
    </asp:DropDownList>
    <asp:DropDownList ID="drpSelectYear" runat="server" AppendDataBoundItems="true">
        <asp:ListItem Value="-1" Text="Select year" />
        <asp:ListItem Value="0" Text="All years" />
    </asp:DropDownList>
    <asp:DropDownList ID="drpSelectMonth" runat="server">
        <asp:ListItem Value="-1" Text="Select month" />
        <asp:ListItem Value="0" Text="All months" />
        <asp:ListItem Value="1" /><asp:ListItem Value="2" /><asp:ListItem Value="3" /><asp:ListItem Value="4" />
        <asp:ListItem Value="5" /><asp:ListItem Value="6" /><asp:ListItem Value="7" /><asp:ListItem Value="8" />
        <asp:ListItem Value="9" /><asp:ListItem Value="10" /><asp:ListItem Value="11" /><asp:ListItem Value="12" />
    </asp:DropDownList>
    <asp:Button ID="btnGenerate" runat="server" Text="Generate" />
    <asp:Label ID="lblMessage" runat="server" />
    <asp:Literal ID="ltrGraphBar" runat="server" />
    <asp:Panel ID="pnlGraph" runat="server">
        <div id="infovis" style="width: 800px; height: 400px; background: #1a1a1a;"></div>
        <ul id="id-list"></ul>
        <a id="update" href="#" class="white">Update</a>
        <a id="switch-orientation" href="#">Orientation</a>
    </asp:Panel>
</asp:Content>
