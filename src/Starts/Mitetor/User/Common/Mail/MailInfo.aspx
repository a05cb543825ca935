<%@ Page language="c#" Codebehind="MailInfo.aspx.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Common.Mail.MailInfo" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>空室お知らせメール</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h1>空室お知らせメール</h1>
<p>ご希望のプランに空室が出ましたらメールでお知らせします。</p>
<table>
<tr><th>施設名</th><td><asp:Label id="lblFacilityName" runat="server" /></td></tr>
<tr><th>プラン名</th><td><asp:Label id="lblPlanName" runat="server" /></td></tr>
<tr><th>ご利用日</th><td><asp:Label id="lblCheckInDate" runat="server" /></td></tr>
<tr><th>人数</th><td><asp:Label id="lblPerson" runat="server" />名</td></tr>
</table>
<asp:Label id="lblFacilityId" runat="server" Visible="false" /><asp:Label id="lblPlanId" runat="server" Visible="false" /><asp:Label id="lblPlanCategory" runat="server" Visible="false" />
<asp:Button id="btnMailReg" runat="server" Text="空室お知らせメールを登録する" />
<asp:Button id="btnCalendar" runat="server" Text="空室カレンダーへ" />
</form>
</body>
</html>
