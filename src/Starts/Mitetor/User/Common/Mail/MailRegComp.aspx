<%@ Page language="c#" Codebehind="MailRegComp.aspx.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Common.Mail.MailRegComp" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>空室お知らせメール登録完了</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h1>空室お知らせメールの登録が完了しました</h1>
<p><asp:Label id="lblFacilityName" runat="server" /> に空室が出ましたらメールでお知らせします。</p>
<p>お問い合わせ：<asp:HyperLink id="lnkMail" runat="server" /></p>
<asp:Button id="vCancel" runat="server" Text="戻る" />
</form>
</body>
</html>
