<%@ Page language="c#" Codebehind="MailReg.aspx.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Common.Mail.MailReg" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>空室お知らせメール登録</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h1>空室お知らせメール登録</h1>
<table>
<tr><th>施設名</th><td><asp:Label id="lblFacilityName" runat="server" /></td></tr>
<tr><th>プラン名</th><td><asp:Label id="lblPlanName" runat="server" /><asp:Label id="lblPlanId" runat="server" Visible="false" /></td></tr>
<tr><th>ご利用日</th><td><asp:Label id="lblCheckInDate" runat="server" /></td></tr>
<tr><th>人数</th><td><asp:Label id="lblPerson" runat="server" /></td></tr>
<tr><th>お名前</th><td><asp:Label id="lblName" runat="server" /></td></tr>
<tr><th><asp:CheckBox id="chkMailAddress" runat="server" Text="PC" /></th><td><asp:TextBox id="txtMailAddress" runat="server" /></td></tr>
<tr><th><asp:CheckBox id="chkMobileMailAddress" runat="server" Text="携帯" /></th><td><asp:TextBox id="txtMobileMailAddress" runat="server" /></td></tr>
</table>
<asp:Button id="btnConf" runat="server" Text="確認する" />
</form>
</body>
</html>
