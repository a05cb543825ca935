<%@ Page language="c#" Codebehind="MailRegConf.aspx.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Common.Mail.MailRegConf" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>空室お知らせメール登録確認</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h1>空室お知らせメール登録内容の確認</h1>
<table>
<tr><th>施設名</th><td><asp:Label id="lblFacilityName" runat="server" /></td></tr>
<tr><th>プラン名</th><td><asp:Label id="lblPlanName" runat="server" /><asp:Label id="lblPlanID" runat="server" Visible="false" /></td></tr>
<tr><th>ご利用日</th><td><asp:Label id="lblCheckInDate" runat="server" /></td></tr>
<tr><th>人数</th><td><asp:Label id="lblPerson" runat="server" /></td></tr>
<tr><th>お名前</th><td><asp:Label id="lblName" runat="server" /></td></tr>
</table>
<asp:Panel id="pnlEmail" runat="server">PC：<asp:Label id="lblEmail" runat="server" /></asp:Panel>
<asp:Panel id="pnlMobileEmail" runat="server">携帯：<asp:Label id="lblMobileEmail" runat="server" /></asp:Panel>
<div style="display:none"><asp:CheckBox id="chkmailaddresschk" runat="server" /><asp:CheckBox id="chkMobilemailaddresschk" runat="server" /></div>
<asp:Button id="vCancel" runat="server" Text="登録する" />
</form>
</body>
</html>
