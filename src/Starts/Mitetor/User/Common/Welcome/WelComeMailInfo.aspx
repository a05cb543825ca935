<%@ Page language="c#" Codebehind="WelComeMailInfo.aspx.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Common.Welcome.WelComeMailInfo" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>ご宿泊アンケート</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h1>ご宿泊アンケート</h1>
<p>ご宿泊日：<%= resDate %>　施設：<%= resHotel %></p>
<asp:Panel id="Panel1" runat="server" />
<asp:Button id="Send" runat="server" Text="送信する" />
</form>
</body>
</html>
