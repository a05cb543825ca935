<%@ Page language="c#" Codebehind="ReserveCancelComp.aspx.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Common.Reserve.ReserveCancelComp" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>予約の取消完了</title></head>
<body>
<form id="Form1" method="post" runat="server">
<p>予約番号 <asp:Label id="lblReserveNo" runat="server" /> を取り消しました。</p>
<asp:Button id="btnReserveConf" runat="server" Text="予約照会へ" />
</form>
</body>
</html>
