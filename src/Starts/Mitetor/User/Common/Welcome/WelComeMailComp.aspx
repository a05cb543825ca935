<%@ Page language="c#" Codebehind="WelComeMailComp.aspx.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Common.Welcome.WelComeMailComp" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>ご宿泊アンケート</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h1>アンケートへのご協力ありがとうございました</h1>
<asp:Button id="Button1" runat="server" Text="TOPへ" />
</form>
</body>
</html>
