<%@ Page language="c#" Codebehind="OnsenMailConfirmCancel.aspx.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Common.Mail.OnsenMailConfirmCancel" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>空室お知らせメール登録一覧</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h1><%= strUserName %> 様の空室お知らせメール</h1>
<table border="1">
<tr><th>ご利用日</th><th>施設名</th><th>プラン名</th><th>登録日</th><th>最終日</th><th>最終送信日</th><th>空室状況</th><th>状況</th></tr>
<% for (int i = startIndex; i < startIndex + 2 && i < count; i++) { %>
<tr><td><%= strCheckIndate[i] %></td><td><%= strHouseName[i] %></td><td><%= strPlanName[i] %></td><td><%= strLoginDate[i] %></td><td><%= strPlanDate[i] %></td><td><%= strEmailHistory[i] %></td><td><%= strHouseCondition[i] %></td><td><%= strBStock[i] %></td></tr>
<% } %>
</table>
<p><%= iNowPage %> / <%= iPageNum %> ページ <asp:Label id="lblPageNum" runat="server" Visible="false" /><asp:Label id="Label1" runat="server" Visible="false" />
<% if (iNowPage > 1) { %><asp:LinkButton id="lastPage" runat="server" Text="前へ" /><% } %>
<% if (iNowPage < iPageNum) { %><asp:LinkButton id="cmdNextPage" runat="server" Text="次へ" /><% } %>
<asp:LinkButton id="next" runat="server" Visible="false" /></p>
</form>
</body>
</html>
